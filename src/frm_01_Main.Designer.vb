<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_01_Main
   Inherits System.Windows.Forms.Form

   Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
   Friend WithEvents Label18 As System.Windows.Forms.Label
   Friend WithEvents Label14 As System.Windows.Forms.Label
   Friend WithEvents Label6 As System.Windows.Forms.Label
   Friend WithEvents Button4 As System.Windows.Forms.Button
   Friend WithEvents Button3 As System.Windows.Forms.Button
   Friend WithEvents Button2 As System.Windows.Forms.Button
   Friend WithEvents Button1 As System.Windows.Forms.Button
   Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
   Friend WithEvents Label9 As System.Windows.Forms.Label
   Friend WithEvents Timer1 As System.Windows.Forms.Timer
   Friend WithEvents txt_SPJr_Version2 As System.Windows.Forms.TextBox
   Friend WithEvents Lbl_1 As System.Windows.Forms.Label
   Friend WithEvents Lbl_4 As System.Windows.Forms.Label
   Friend WithEvents Lbl_3 As System.Windows.Forms.Label
   Friend WithEvents Lbl_5 As System.Windows.Forms.Label
   Friend WithEvents Lbl_2 As System.Windows.Forms.Label
   Friend WithEvents Label3 As System.Windows.Forms.Label
   Friend WithEvents Label4 As System.Windows.Forms.Label
   Friend WithEvents Label5 As System.Windows.Forms.Label
   Friend WithEvents Label2 As System.Windows.Forms.Label

   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If components IsNot Nothing Then components.Dispose()
      End If
      MyBase.Dispose(disposing)
   End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txt_no = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_SPJr_Version = New System.Windows.Forms.Label()
        Me.M_Button1 = New M_Button.M_Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Lbl_4 = New System.Windows.Forms.Label()
        Me.Lbl_1 = New System.Windows.Forms.Label()
        Me.Lbl_2 = New System.Windows.Forms.Label()
        Me.Lbl_3 = New System.Windows.Forms.Label()
        Me.Lbl_5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_SPJr_Version2 = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PictureBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt_no
        '
        Me.txt_no.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_no.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt_no.Location = New System.Drawing.Point(790, 545)
        Me.txt_no.Multiline = True
        Me.txt_no.Name = "txt_no"
        Me.txt_no.Size = New System.Drawing.Size(176, 8)
        Me.txt_no.TabIndex = 82
        Me.txt_no.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(852, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 83
        Me.Label1.Text = "バージョン："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_SPJr_Version
        '
        Me.txt_SPJr_Version.BackColor = System.Drawing.Color.Transparent
        Me.txt_SPJr_Version.Location = New System.Drawing.Point(920, 8)
        Me.txt_SPJr_Version.Name = "txt_SPJr_Version"
        Me.txt_SPJr_Version.Size = New System.Drawing.Size(56, 16)
        Me.txt_SPJr_Version.TabIndex = 84
        Me.txt_SPJr_Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'M_Button1
        '
        Me.M_Button1.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.M_Button1.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.M_Button1.BtnStyle = M_Button.emunType.XPStyle.OrangeState
        Me.M_Button1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Button1.Location = New System.Drawing.Point(517, 818)
        Me.M_Button1.Name = "M_Button1"
        Me.M_Button1.Size = New System.Drawing.Size(882, 72)
        Me.M_Button1.TabIndex = 85
        Me.M_Button1.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(43, 580)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(602, 48)
        Me.TextBox1.TabIndex = 106
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(786, 492)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(36, 27)
        Me.Label18.TabIndex = 105
        Me.Label18.Text = "1"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(822, 567)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(59, 21)
        Me.Label14.TabIndex = 101
        Me.Label14.Text = "ようび"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(-83, 253)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 24)
        Me.Label6.TabIndex = 92
        Me.Label6.Text = "しらべる"
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button4.Location = New System.Drawing.Point(165, 145)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(186, 104)
        Me.Button4.TabIndex = 97
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button3.Location = New System.Drawing.Point(384, 183)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(186, 104)
        Me.Button3.TabIndex = 96
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button2.Location = New System.Drawing.Point(804, 153)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(186, 104)
        Me.Button2.TabIndex = 95
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(650, 40)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(213, 104)
        Me.Button1.TabIndex = 94
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Controls.Add(Me.Lbl_4)
        Me.PictureBox1.Controls.Add(Me.Lbl_1)
        Me.PictureBox1.Controls.Add(Me.Lbl_2)
        Me.PictureBox1.Controls.Add(Me.Lbl_3)
        Me.PictureBox1.Controls.Add(Me.Lbl_5)
        Me.PictureBox1.Controls.Add(Me.Label2)
        Me.PictureBox1.Controls.Add(Me.Label3)
        Me.PictureBox1.Controls.Add(Me.Label4)
        Me.PictureBox1.Controls.Add(Me.Label5)
        Me.PictureBox1.Controls.Add(Me.Label14)
        Me.PictureBox1.Controls.Add(Me.Label18)
        Me.PictureBox1.Controls.Add(Me.Label9)
        Me.PictureBox1.Controls.Add(Me.Label1)
        Me.PictureBox1.Controls.Add(Me.txt_SPJr_Version2)
        Me.PictureBox1.Location = New System.Drawing.Point(0, -34)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(990, 727)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 103
        Me.PictureBox1.TabStop = False
        '
        'Lbl_4
        '
        Me.Lbl_4.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_4.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_4.Location = New System.Drawing.Point(12, 217)
        Me.Lbl_4.Name = "Lbl_4"
        Me.Lbl_4.Size = New System.Drawing.Size(241, 101)
        Me.Lbl_4.TabIndex = 128
        Me.Lbl_4.Text = "本の実績照会"
        Me.Lbl_4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_1
        '
        Me.Lbl_1.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_1.Location = New System.Drawing.Point(340, 72)
        Me.Lbl_1.Name = "Lbl_1"
        Me.Lbl_1.Size = New System.Drawing.Size(275, 96)
        Me.Lbl_1.TabIndex = 127
        Me.Lbl_1.Text = "本をかりる・かえす"
        Me.Lbl_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_2
        '
        Me.Lbl_2.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_2.Location = New System.Drawing.Point(744, 201)
        Me.Lbl_2.Name = "Lbl_2"
        Me.Lbl_2.Size = New System.Drawing.Size(202, 86)
        Me.Lbl_2.TabIndex = 132
        Me.Lbl_2.Text = "本をさがす"
        Me.Lbl_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_3
        '
        Me.Lbl_3.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_3.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_3.Location = New System.Drawing.Point(160, 145)
        Me.Lbl_3.Name = "Lbl_3"
        Me.Lbl_3.Size = New System.Drawing.Size(238, 83)
        Me.Lbl_3.TabIndex = 129
        Me.Lbl_3.Text = "個人実績照会"
        Me.Lbl_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_5
        '
        Me.Lbl_5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_5.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_5.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Lbl_5.Location = New System.Drawing.Point(470, 164)
        Me.Lbl_5.Name = "Lbl_5"
        Me.Lbl_5.Size = New System.Drawing.Size(380, 91)
        Me.Lbl_5.TabIndex = 131
        Me.Lbl_5.Text = "   個人利用実績（世界冒険旅行）"
        Me.Lbl_5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(786, 525)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 27)
        Me.Label2.TabIndex = 107
        Me.Label2.Text = "1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(823, 497)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 21)
        Me.Label3.TabIndex = 99
        Me.Label3.Text = "がつ"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(823, 531)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 21)
        Me.Label4.TabIndex = 100
        Me.Label4.Text = "にち"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(785, 561)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 27)
        Me.Label5.TabIndex = 102
        Me.Label5.Text = "　"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(24, 38)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(413, 29)
        Me.Label9.TabIndex = 107
        Me.Label9.Text = "　　　　　　　　　　　　　　　　　　　　"
        '
        'txt_SPJr_Version2
        '
        Me.txt_SPJr_Version2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_SPJr_Version2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_SPJr_Version2.Location = New System.Drawing.Point(922, 40)
        Me.txt_SPJr_Version2.Name = "txt_SPJr_Version2"
        Me.txt_SPJr_Version2.Size = New System.Drawing.Size(84, 12)
        Me.txt_SPJr_Version2.TabIndex = 120
        '
        'Timer1
        '
        '
        'frm_01_Main
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(974, 684)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.M_Button1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.txt_no)
        Me.MinimizeBox = False
        Me.Name = "frm_01_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ToolTip1.SetToolTip(Me, "しょりをえらんでください。")
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PictureBox1.ResumeLayout(False)
        Me.PictureBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
   Private components As System.ComponentModel.IContainer
   Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
   Friend WithEvents txt_no As System.Windows.Forms.TextBox
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents M_Button1 As M_Button.M_Button
   Friend WithEvents txt_SPJr_Version As System.Windows.Forms.Label
End Class
