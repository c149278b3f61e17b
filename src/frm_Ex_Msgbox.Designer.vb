<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Ex_Msgbox
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PB_1 As System.Windows.Forms.PictureBox
    Friend WithEvents PB_2 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Btn_Quit As System.Windows.Forms.Button
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents txt_Msg As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
 Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_Ex_Msgbox))
        Me.PB_1 = New System.Windows.Forms.PictureBox
        Me.PB_2 = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Btn_Quit = New System.Windows.Forms.Button
        Me.Btn_OK = New System.Windows.Forms.Button
        Me.txt_Msg = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'PB_1
        '
        Me.PB_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PB_1.Location = New System.Drawing.Point(8, 8)
        Me.PB_1.Name = "PB_1"
        Me.PB_1.Size = New System.Drawing.Size(168, 240)
        Me.PB_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_1.TabIndex = 0
        Me.PB_1.TabStop = False
        '
        'PB_2
        '
        Me.PB_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PB_2.Location = New System.Drawing.Point(8, 8)
        Me.PB_2.Name = "PB_2"
        Me.PB_2.Size = New System.Drawing.Size(168, 240)
        Me.PB_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_2.TabIndex = 1
        Me.PB_2.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'Btn_Quit
        '
        Me.Btn_Quit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Quit.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_Quit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Quit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Btn_Quit.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Quit.Image = CType(resources.GetObject("Btn_Quit.Image"), System.Drawing.Image)
        Me.Btn_Quit.Location = New System.Drawing.Point(328, 264)
        Me.Btn_Quit.Name = "Btn_Quit"
        Me.Btn_Quit.Size = New System.Drawing.Size(136, 40)
        Me.Btn_Quit.TabIndex = 1
        Me.Btn_Quit.TabStop = False
        Me.Btn_Quit.Tag = ""
        Me.Btn_Quit.Text = "キャンセル"
        '
        'Btn_OK
        '
        Me.Btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_OK.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Btn_OK.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_OK.Image = CType(resources.GetObject("Btn_OK.Image"), System.Drawing.Image)
        Me.Btn_OK.Location = New System.Drawing.Point(144, 264)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(136, 40)
        Me.Btn_OK.TabIndex = 0
        Me.Btn_OK.TabStop = False
        Me.Btn_OK.Text = "O  K"
        '
        'txt_Msg
        '
        Me.txt_Msg.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Msg.Location = New System.Drawing.Point(184, 8)
        Me.txt_Msg.Name = "txt_Msg"
        Me.txt_Msg.Size = New System.Drawing.Size(416, 240)
        Me.txt_Msg.TabIndex = 2
        '
        'frm_Ex_Msgbox
        '
        Me.AcceptButton = Me.Btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.LemonChiffon
        Me.CancelButton = Me.Btn_Quit
        Me.ClientSize = New System.Drawing.Size(610, 312)
        Me.Controls.Add(Me.txt_Msg)
        Me.Controls.Add(Me.Btn_Quit)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.PB_1)
        Me.Controls.Add(Me.PB_2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_Ex_Msgbox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "　　"
        Me.ResumeLayout(False)

    End Sub


End Class
