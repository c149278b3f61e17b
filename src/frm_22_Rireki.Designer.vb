Partial Class frm_22_Rireki
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txt_Syomei As System.Windows.Forms.TextBox
    Friend WithEvents txt_TourokuNo As System.Windows.Forms.TextBox
    Friend WithEvents DG_Rireki As System.Windows.Forms.DataGrid
    Friend WithEvents txt_Seikyu As System.Windows.Forms.TextBox
    Friend WithEvents txt_Date2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents PB_BarcodeLogo1 As System.Windows.Forms.PictureBox
    Friend WithEvents LBL As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button6 As M_Button.M_Button
    Friend WithEvents Button7 As M_Button.M_Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txt_Date2 = New System.Windows.Forms.MaskedTextBox
        Me.txt_Date1 = New System.Windows.Forms.MaskedTextBox
        Me.txt_Seikyu = New System.Windows.Forms.TextBox
        Me.txt_Syomei = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txt_TourokuNo = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DG_Rireki = New System.Windows.Forms.DataGrid
        Me.PB_BarcodeLogo1 = New System.Windows.Forms.PictureBox
        Me.LBL = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button6 = New M_Button.M_Button
        Me.Button7 = New M_Button.M_Button
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DG_Rireki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_BarcodeLogo1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.txt_Date2)
        Me.GroupBox2.Controls.Add(Me.txt_Date1)
        Me.GroupBox2.Controls.Add(Me.txt_Seikyu)
        Me.GroupBox2.Controls.Add(Me.txt_Syomei)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txt_TourokuNo)
        Me.GroupBox2.Font = New System.Drawing.Font("HGP創英角ﾎﾟｯﾌﾟ体", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Red
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(985, 104)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'txt_Date2
        '
        Me.txt_Date2.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Date2.Location = New System.Drawing.Point(280, 64)
        Me.txt_Date2.Mask = "####/##/##"
        Me.txt_Date2.Name = "txt_Date2"
        Me.txt_Date2.Size = New System.Drawing.Size(120, 26)
        Me.txt_Date2.TabIndex = 2
        '
        'txt_Date1
        '
        Me.txt_Date1.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Date1.Location = New System.Drawing.Point(120, 64)
        Me.txt_Date1.Mask = "####/##/##"
        Me.txt_Date1.Name = "txt_Date1"
        Me.txt_Date1.Size = New System.Drawing.Size(120, 26)
        Me.txt_Date1.TabIndex = 1
        '
        'txt_Seikyu
        '
        Me.txt_Seikyu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Seikyu.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Seikyu.Location = New System.Drawing.Point(857, 26)
        Me.txt_Seikyu.Name = "txt_Seikyu"
        Me.txt_Seikyu.Size = New System.Drawing.Size(120, 26)
        Me.txt_Seikyu.TabIndex = 17
        Me.txt_Seikyu.TabStop = False
        '
        'txt_Syomei
        '
        Me.txt_Syomei.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Syomei.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Syomei.Location = New System.Drawing.Point(264, 26)
        Me.txt_Syomei.Name = "txt_Syomei"
        Me.txt_Syomei.Size = New System.Drawing.Size(585, 26)
        Me.txt_Syomei.TabIndex = 16
        Me.txt_Syomei.TabStop = False
        '
        'Label12
        '
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(248, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 23)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "～"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Blue
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(8, 64)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 25)
        Me.Label13.TabIndex = 14
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Blue
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(8, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 25)
        Me.Label10.TabIndex = 5
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_TourokuNo
        '
        Me.txt_TourokuNo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_TourokuNo.Location = New System.Drawing.Point(120, 26)
        Me.txt_TourokuNo.Name = "txt_TourokuNo"
        Me.txt_TourokuNo.Size = New System.Drawing.Size(136, 26)
        Me.txt_TourokuNo.TabIndex = 0
        Me.txt_TourokuNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txt_TourokuNo, "本のばんごうをにゅうりょくしてください。")
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.DG_Rireki)
        Me.Panel1.Font = New System.Drawing.Font("ＭＳ 明朝", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(8, 120)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(985, 500)
        Me.Panel1.TabIndex = 7
        '
        'DG_Rireki
        '
        Me.DG_Rireki.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DG_Rireki.CaptionBackColor = System.Drawing.Color.AliceBlue
        Me.DG_Rireki.DataMember = ""
        Me.DG_Rireki.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG_Rireki.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DG_Rireki.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DG_Rireki.Location = New System.Drawing.Point(0, 0)
        Me.DG_Rireki.Name = "DG_Rireki"
        Me.DG_Rireki.Size = New System.Drawing.Size(985, 500)
        Me.DG_Rireki.TabIndex = 0
        Me.DG_Rireki.TabStop = False
        '
        'PB_BarcodeLogo1
        '
        Me.PB_BarcodeLogo1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PB_BarcodeLogo1.Location = New System.Drawing.Point(8, 628)
        Me.PB_BarcodeLogo1.Name = "PB_BarcodeLogo1"
        Me.PB_BarcodeLogo1.Size = New System.Drawing.Size(72, 64)
        Me.PB_BarcodeLogo1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_BarcodeLogo1.TabIndex = 20
        Me.PB_BarcodeLogo1.TabStop = False
        '
        'LBL
        '
        Me.LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBL.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL.Location = New System.Drawing.Point(80, 660)
        Me.LBL.Name = "LBL"
        Me.LBL.Size = New System.Drawing.Size(408, 24)
        Me.LBL.TabIndex = 19
        Me.LBL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LBL.Visible = False
        '
        'Button6
        '
        Me.Button6.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.Button6.BtnShape = M_Button.emunType.BtnShape.Standard
        Me.Button6.BtnStyle = M_Button.emunType.XPStyle.NoTheme
        Me.Button6.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button6.Location = New System.Drawing.Point(712, 632)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(136, 56)
        Me.Button6.TabIndex = 21
        Me.Button6.Text = "クリア"
        '
        'Button7
        '
        Me.Button7.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.Button7.BtnShape = M_Button.emunType.BtnShape.Standard
        Me.Button7.BtnStyle = M_Button.emunType.XPStyle.NoTheme
        Me.Button7.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button7.Location = New System.Drawing.Point(856, 632)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(136, 56)
        Me.Button7.TabIndex = 22
        '
        'frm_22_Rireki
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1000, 696)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.PB_BarcodeLogo1)
        Me.Controls.Add(Me.LBL)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_22_Rireki"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.DG_Rireki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_BarcodeLogo1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
