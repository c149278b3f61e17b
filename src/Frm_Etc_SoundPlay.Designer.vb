<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Etc_SoundPlay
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DG_User = New System.Windows.Forms.DataGrid()
        Me.cmb_ClassMeibo = New System.Windows.Forms.ComboBox()
        Me.lbl_ClassMeibo = New System.Windows.Forms.Label()
        Me.lbl_NameMeibo = New System.Windows.Forms.Label()
        Me.txt_NameMeibo = New System.Windows.Forms.TextBox()
        Me.btn_Exit = New M_Button.M_Button()
        Me.btn_Find = New M_Button.M_Button()
        Me.btn_Search = New M_Button.M_Button()
        Me.M_Button2 = New M_Button.M_Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.M_Button5 = New M_Button.M_Button()
        Me.M_Button6 = New M_Button.M_Button()
        Me.M_Button3 = New M_Button.M_Button()
        Me.M_Button4 = New M_Button.M_Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.M_Button1 = New M_Button.M_Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        CType(Me.DG_User, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'DG_User
        '
        Me.DG_User.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG_User.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DG_User.CaptionBackColor = System.Drawing.Color.AliceBlue
        Me.DG_User.DataMember = ""
        Me.DG_User.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DG_User.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DG_User.Location = New System.Drawing.Point(12, 83)
        Me.DG_User.Name = "DG_User"
        Me.DG_User.Size = New System.Drawing.Size(980, 352)
        Me.DG_User.TabIndex = 3
        Me.DG_User.TabStop = False
        '
        'cmb_ClassMeibo
        '
        Me.cmb_ClassMeibo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ClassMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmb_ClassMeibo.Location = New System.Drawing.Point(152, 8)
        Me.cmb_ClassMeibo.Name = "cmb_ClassMeibo"
        Me.cmb_ClassMeibo.Size = New System.Drawing.Size(312, 27)
        Me.cmb_ClassMeibo.TabIndex = 0
        Me.cmb_ClassMeibo.TabStop = False
        '
        'lbl_ClassMeibo
        '
        Me.lbl_ClassMeibo.BackColor = System.Drawing.Color.Blue
        Me.lbl_ClassMeibo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_ClassMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_ClassMeibo.ForeColor = System.Drawing.Color.White
        Me.lbl_ClassMeibo.Location = New System.Drawing.Point(8, 8)
        Me.lbl_ClassMeibo.Name = "lbl_ClassMeibo"
        Me.lbl_ClassMeibo.Size = New System.Drawing.Size(136, 24)
        Me.lbl_ClassMeibo.TabIndex = 19
        Me.lbl_ClassMeibo.Text = "クラス"
        Me.lbl_ClassMeibo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_NameMeibo
        '
        Me.lbl_NameMeibo.BackColor = System.Drawing.Color.Blue
        Me.lbl_NameMeibo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_NameMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_NameMeibo.ForeColor = System.Drawing.Color.White
        Me.lbl_NameMeibo.Location = New System.Drawing.Point(8, 40)
        Me.lbl_NameMeibo.Name = "lbl_NameMeibo"
        Me.lbl_NameMeibo.Size = New System.Drawing.Size(136, 24)
        Me.lbl_NameMeibo.TabIndex = 20
        Me.lbl_NameMeibo.Text = "利用者名"
        Me.lbl_NameMeibo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_NameMeibo
        '
        Me.txt_NameMeibo.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_NameMeibo.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txt_NameMeibo.Location = New System.Drawing.Point(152, 40)
        Me.txt_NameMeibo.Name = "txt_NameMeibo"
        Me.txt_NameMeibo.Size = New System.Drawing.Size(312, 26)
        Me.txt_NameMeibo.TabIndex = 1
        '
        'btn_Exit
        '
        Me.btn_Exit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btn_Exit.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btn_Exit.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.btn_Exit.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Exit.Location = New System.Drawing.Point(808, 428)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(160, 56)
        Me.btn_Exit.TabIndex = 21
        Me.btn_Exit.Text = "戻　る"
        '
        'btn_Find
        '
        Me.btn_Find.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btn_Find.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btn_Find.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.btn_Find.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Find.Location = New System.Drawing.Point(796, 297)
        Me.btn_Find.Name = "btn_Find"
        Me.btn_Find.Size = New System.Drawing.Size(160, 56)
        Me.btn_Find.TabIndex = 22
        Me.btn_Find.Text = "決　定"
        '
        'btn_Search
        '
        Me.btn_Search.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btn_Search.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btn_Search.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.btn_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Search.Location = New System.Drawing.Point(808, 24)
        Me.btn_Search.Name = "btn_Search"
        Me.btn_Search.Size = New System.Drawing.Size(112, 40)
        Me.btn_Search.TabIndex = 23
        Me.btn_Search.Text = "検　索"
        '
        'M_Button2
        '
        Me.M_Button2.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button2.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.M_Button2.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.M_Button2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Button2.Location = New System.Drawing.Point(678, 112)
        Me.M_Button2.Name = "M_Button2"
        Me.M_Button2.Size = New System.Drawing.Size(112, 40)
        Me.M_Button2.TabIndex = 25
        Me.M_Button2.Text = "開始"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(984, 408)
        Me.TabControl1.TabIndex = 26
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.M_Button5)
        Me.TabPage1.Controls.Add(Me.M_Button6)
        Me.TabPage1.Controls.Add(Me.M_Button3)
        Me.TabPage1.Controls.Add(Me.M_Button4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.M_Button1)
        Me.TabPage1.Controls.Add(Me.M_Button2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(976, 382)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "音確認"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(461, 252)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(170, 24)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "SP_onepoint02"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.White
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(461, 190)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(162, 24)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "SP_jingle02"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(461, 119)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(155, 24)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "SP_chime02"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'M_Button5
        '
        Me.M_Button5.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button5.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.M_Button5.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.M_Button5.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Button5.Location = New System.Drawing.Point(268, 245)
        Me.M_Button5.Name = "M_Button5"
        Me.M_Button5.Size = New System.Drawing.Size(112, 40)
        Me.M_Button5.TabIndex = 37
        Me.M_Button5.Text = "開始"
        '
        'M_Button6
        '
        Me.M_Button6.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button6.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.M_Button6.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.M_Button6.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Button6.Location = New System.Drawing.Point(678, 245)
        Me.M_Button6.Name = "M_Button6"
        Me.M_Button6.Size = New System.Drawing.Size(112, 40)
        Me.M_Button6.TabIndex = 36
        Me.M_Button6.Text = "開始"
        '
        'M_Button3
        '
        Me.M_Button3.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button3.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.M_Button3.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.M_Button3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Button3.Location = New System.Drawing.Point(268, 183)
        Me.M_Button3.Name = "M_Button3"
        Me.M_Button3.Size = New System.Drawing.Size(112, 40)
        Me.M_Button3.TabIndex = 35
        Me.M_Button3.Text = "開始"
        '
        'M_Button4
        '
        Me.M_Button4.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button4.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.M_Button4.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.M_Button4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Button4.Location = New System.Drawing.Point(678, 183)
        Me.M_Button4.Name = "M_Button4"
        Me.M_Button4.Size = New System.Drawing.Size(112, 40)
        Me.M_Button4.TabIndex = 34
        Me.M_Button4.Text = "開始"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(107, 252)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(170, 24)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "SP_onepoint01"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(107, 190)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(162, 24)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "SP_jingle01"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(107, 119)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 24)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "SP_chime01"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'M_Button1
        '
        Me.M_Button1.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button1.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.M_Button1.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.M_Button1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Button1.Location = New System.Drawing.Point(268, 112)
        Me.M_Button1.Name = "M_Button1"
        Me.M_Button1.Size = New System.Drawing.Size(112, 40)
        Me.M_Button1.TabIndex = 26
        Me.M_Button1.Text = "開始"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ComboBox3)
        Me.TabPage2.Controls.Add(Me.ComboBox1)
        Me.TabPage2.Controls.Add(Me.btn_Find)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.ComboBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(976, 382)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "音設定"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox3.Items.AddRange(New Object() {"sp_chime01.wav", "sp_chime02.wav", "sp_jingle01.wav", "sp_jingle02.wav", "sp_onepoint01.wav", "sp_onepoint02.wav"})
        Me.ComboBox3.Location = New System.Drawing.Point(306, 171)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(312, 27)
        Me.ComboBox3.TabIndex = 38
        Me.ComboBox3.TabStop = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox1.Items.AddRange(New Object() {"sp_chime01.wav", "sp_chime02.wav", "sp_jingle01.wav", "sp_jingle02.wav", "sp_onepoint01.wav", "sp_onepoint02.wav"})
        Me.ComboBox1.Location = New System.Drawing.Point(306, 80)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(312, 27)
        Me.ComboBox1.TabIndex = 37
        Me.ComboBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(64, 171)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(227, 24)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "取り置きあり"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(64, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(227, 24)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "貸出日数超過"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(64, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(227, 24)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "貸出冊数超過"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox2.Items.AddRange(New Object() {"sp_chime01.wav", "sp_chime02.wav", "sp_jingle01.wav", "sp_jingle02.wav", "sp_onepoint01.wav", "sp_onepoint02.wav"})
        Me.ComboBox2.Location = New System.Drawing.Point(306, 123)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(312, 27)
        Me.ComboBox2.TabIndex = 2
        Me.ComboBox2.TabStop = False
        '
        'frm_Etc_SoundPlay
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(996, 496)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btn_Search)
        Me.Controls.Add(Me.btn_Exit)
        Me.Controls.Add(Me.txt_NameMeibo)
        Me.Controls.Add(Me.lbl_NameMeibo)
        Me.Controls.Add(Me.cmb_ClassMeibo)
        Me.Controls.Add(Me.lbl_ClassMeibo)
        Me.Controls.Add(Me.DG_User)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frm_Etc_SoundPlay"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "音設定"
        CType(Me.DG_User, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tblMeibo As New System.Data.DataTable
    Friend WithEvents DG_User As System.Windows.Forms.DataGrid
    Friend WithEvents cmb_ClassMeibo As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_ClassMeibo As System.Windows.Forms.Label
    Friend WithEvents lbl_NameMeibo As System.Windows.Forms.Label
    Friend WithEvents txt_NameMeibo As System.Windows.Forms.TextBox
    Friend WithEvents btn_Exit As M_Button.M_Button
    Friend WithEvents btn_Find As M_Button.M_Button
    Friend WithEvents M_Button2 As M_Button.M_Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents M_Button5 As M_Button.M_Button
    Friend WithEvents M_Button6 As M_Button.M_Button
    Friend WithEvents M_Button3 As M_Button.M_Button
    Friend WithEvents M_Button4 As M_Button.M_Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents M_Button1 As M_Button.M_Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btn_Search As M_Button.M_Button

End Class
