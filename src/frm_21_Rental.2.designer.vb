Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーで変更できます。  
    'コード エディターを使って変更しないでください。
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Group_Code = New System.Windows.Forms.GroupBox
        Me.btn_Search2 = New System.Windows.Forms.Button
        Me.txt_AllCode = New System.Windows.Forms.TextBox
        Me.lbl_Code = New System.Windows.Forms.Label
        Me.Group_Riyousya = New System.Windows.Forms.GroupBox
        Me.txt_Torioki = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txt_Simei = New System.Windows.Forms.Label
        Me.txt_KojinEntai = New System.Windows.Forms.Label
        Me.txt_KojinYoyaku = New System.Windows.Forms.Label
        Me.txt_KojinKasidasi = New System.Windows.Forms.Label
        Me.txt_KojinMihenkyaku = New System.Windows.Forms.Label
        Me.lbl_KojinKasidasi = New System.Windows.Forms.Label
        Me.btn_Search = New System.Windows.Forms.Button
        Me.lbl_Class = New System.Windows.Forms.Label
        Me.lbl_Gakunen = New System.Windows.Forms.Label
        Me.lbl_Gakka = New System.Windows.Forms.Label
        Me.txt_GuestCode = New System.Windows.Forms.TextBox
        Me.lbl_Riyousya = New System.Windows.Forms.Label
        Me.lbl_KojinMihenkyaku = New System.Windows.Forms.Label
        Me.lbl_Class_Etc = New System.Windows.Forms.Label
        Me.lbl_Gakka_Etc = New System.Windows.Forms.Label
        Me.lbl_Gakunen_Etc = New System.Windows.Forms.Label
        Me.lbl_KojinEntai = New System.Windows.Forms.Label
        Me.lbl_KojinYoyaku = New System.Windows.Forms.Label
        Me.Group_Siryou = New System.Windows.Forms.GroupBox
        Me.lbl_Seikyu = New System.Windows.Forms.Label
        Me.txt_BooksCode = New System.Windows.Forms.TextBox
        Me.lbl_Siryou = New System.Windows.Forms.Label
        Me.lbl_BookName = New System.Windows.Forms.Label
        Me.lbl_Kasidasi = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lbl_Simei2 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbl_siryoumei = New System.Windows.Forms.Label
        Me.lbl_action = New System.Windows.Forms.Label
        Me.lbl_2 = New System.Windows.Forms.Label
        Me.lbl1 = New System.Windows.Forms.Label
        Me.lbl_Simei = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lbl_Progress = New System.Windows.Forms.Label
        Me.dgHistory = New System.Windows.Forms.DataGrid
        Me.lbl_Rental = New System.Windows.Forms.Label
        Me.txt_Rental = New System.Windows.Forms.Label
        Me.txt_Return = New System.Windows.Forms.Label
        Me.lbl_Return = New System.Windows.Forms.Label
        Me.lbl_Yotei_Etc = New System.Windows.Forms.Label
        Me.lbl_Kasidasi_Etc = New System.Windows.Forms.Label
        Me.lbl_Proc = New System.Windows.Forms.Label
        Me.Pnl_Message = New System.Windows.Forms.Panel
        Me.Mssage = New System.Windows.Forms.Label
        Me.dtp_HenkouYotei = New System.Windows.Forms.DateTimePicker
        Me.dtp_Now = New System.Windows.Forms.DateTimePicker
        Me.Button1 = New System.Windows.Forms.Button
        Me.Timer_Clear = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txt_Seito_No = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.btu_Close = New M_Button.M_Button
        Me.no2 = New M_Button.M_Button
        Me.btn_Rireki = New M_Button.M_Button
        Me.btu_Clear = New M_Button.M_Button
        Me.btu_Class = New M_Button.M_Button
        Me.btu_Henkou = New M_Button.M_Button
        Me.btu_Torikesi = New M_Button.M_Button
        Me.btu_Yoyaku = New M_Button.M_Button
        Me.btu_Henkyaku = New M_Button.M_Button
        Me.btu_Kasidasi = New M_Button.M_Button
        Me.lbl_Yotei = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Group_Code.SuspendLayout()
        Me.Group_Riyousya.SuspendLayout()
        Me.Group_Siryou.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.dgHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pnl_Message.SuspendLayout()
        Me.SuspendLayout()
        '
        'Group_Code
        '
        Me.Group_Code.Controls.Add(Me.btn_Search2)
        Me.Group_Code.Controls.Add(Me.txt_AllCode)
        Me.Group_Code.Controls.Add(Me.lbl_Code)
        Me.Group_Code.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Group_Code.Location = New System.Drawing.Point(8, 192)
        Me.Group_Code.Name = "Group_Code"
        Me.Group_Code.Size = New System.Drawing.Size(362, 56)
        Me.Group_Code.TabIndex = 0
        Me.Group_Code.TabStop = False
        Me.Group_Code.Text = "バーコード"
        Me.Group_Code.Visible = False
        '
        'btn_Search2
        '
        Me.btn_Search2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Search2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Search2.Location = New System.Drawing.Point(299, 26)
        Me.btn_Search2.Name = "btn_Search2"
        Me.btn_Search2.Size = New System.Drawing.Size(56, 24)
        Me.btn_Search2.TabIndex = 52
        Me.btn_Search2.TabStop = False
        Me.btn_Search2.Text = "検索"
        '
        'txt_AllCode
        '
        Me.txt_AllCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txt_AllCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txt_AllCode.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_AllCode.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt_AllCode.Location = New System.Drawing.Point(120, 24)
        Me.txt_AllCode.MaxLength = 20
        Me.txt_AllCode.Name = "txt_AllCode"
        Me.txt_AllCode.Size = New System.Drawing.Size(168, 23)
        Me.txt_AllCode.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txt_AllCode, "本のばんごうかりようカードのばんごうをにゅうりょくしてください。")
        '
        'lbl_Code
        '
        Me.lbl_Code.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Code.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Code.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Code.Location = New System.Drawing.Point(8, 24)
        Me.lbl_Code.Name = "lbl_Code"
        Me.lbl_Code.Size = New System.Drawing.Size(107, 23)
        Me.lbl_Code.TabIndex = 0
        Me.lbl_Code.Text = "バーコード"
        Me.lbl_Code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Group_Riyousya
        '
        Me.Group_Riyousya.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Group_Riyousya.Controls.Add(Me.txt_Torioki)
        Me.Group_Riyousya.Controls.Add(Me.Label6)
        Me.Group_Riyousya.Controls.Add(Me.Label3)
        Me.Group_Riyousya.Controls.Add(Me.txt_Simei)
        Me.Group_Riyousya.Controls.Add(Me.txt_KojinEntai)
        Me.Group_Riyousya.Controls.Add(Me.txt_KojinYoyaku)
        Me.Group_Riyousya.Controls.Add(Me.txt_KojinKasidasi)
        Me.Group_Riyousya.Controls.Add(Me.txt_KojinMihenkyaku)
        Me.Group_Riyousya.Controls.Add(Me.lbl_KojinKasidasi)
        Me.Group_Riyousya.Controls.Add(Me.btn_Search)
        Me.Group_Riyousya.Controls.Add(Me.lbl_Class)
        Me.Group_Riyousya.Controls.Add(Me.lbl_Gakunen)
        Me.Group_Riyousya.Controls.Add(Me.lbl_Gakka)
        Me.Group_Riyousya.Controls.Add(Me.txt_GuestCode)
        Me.Group_Riyousya.Controls.Add(Me.lbl_Riyousya)
        Me.Group_Riyousya.Controls.Add(Me.lbl_KojinMihenkyaku)
        Me.Group_Riyousya.Controls.Add(Me.lbl_Class_Etc)
        Me.Group_Riyousya.Controls.Add(Me.lbl_Gakka_Etc)
        Me.Group_Riyousya.Controls.Add(Me.lbl_Gakunen_Etc)
        Me.Group_Riyousya.Controls.Add(Me.lbl_KojinEntai)
        Me.Group_Riyousya.Controls.Add(Me.lbl_KojinYoyaku)
        Me.Group_Riyousya.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Group_Riyousya.ForeColor = System.Drawing.Color.Red
        Me.Group_Riyousya.Location = New System.Drawing.Point(376, 8)
        Me.Group_Riyousya.Name = "Group_Riyousya"
        Me.Group_Riyousya.Size = New System.Drawing.Size(630, 181)
        Me.Group_Riyousya.TabIndex = 1
        Me.Group_Riyousya.TabStop = False
        Me.Group_Riyousya.Text = "利用者情報"
        '
        'txt_Torioki
        '
        Me.txt_Torioki.BackColor = System.Drawing.Color.White
        Me.txt_Torioki.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Torioki.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Torioki.ForeColor = System.Drawing.Color.Black
        Me.txt_Torioki.Location = New System.Drawing.Point(550, 149)
        Me.txt_Torioki.Name = "txt_Torioki"
        Me.txt_Torioki.Size = New System.Drawing.Size(72, 24)
        Me.txt_Torioki.TabIndex = 54
        Me.txt_Torioki.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Honeydew
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(414, 149)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 24)
        Me.Label6.TabIndex = 53
        Me.Label6.Text = "取り置き"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(8, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(344, 24)
        Me.Label3.TabIndex = 52
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_Simei
        '
        Me.txt_Simei.BackColor = System.Drawing.Color.White
        Me.txt_Simei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Simei.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Simei.ForeColor = System.Drawing.Color.Black
        Me.txt_Simei.Location = New System.Drawing.Point(8, 56)
        Me.txt_Simei.Name = "txt_Simei"
        Me.txt_Simei.Size = New System.Drawing.Size(344, 32)
        Me.txt_Simei.TabIndex = 22
        Me.txt_Simei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_KojinEntai
        '
        Me.txt_KojinEntai.BackColor = System.Drawing.Color.White
        Me.txt_KojinEntai.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_KojinEntai.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_KojinEntai.ForeColor = System.Drawing.Color.Black
        Me.txt_KojinEntai.Location = New System.Drawing.Point(550, 85)
        Me.txt_KojinEntai.Name = "txt_KojinEntai"
        Me.txt_KojinEntai.Size = New System.Drawing.Size(72, 24)
        Me.txt_KojinEntai.TabIndex = 21
        Me.txt_KojinEntai.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_KojinYoyaku
        '
        Me.txt_KojinYoyaku.BackColor = System.Drawing.Color.White
        Me.txt_KojinYoyaku.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_KojinYoyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_KojinYoyaku.ForeColor = System.Drawing.Color.Black
        Me.txt_KojinYoyaku.Location = New System.Drawing.Point(550, 117)
        Me.txt_KojinYoyaku.Name = "txt_KojinYoyaku"
        Me.txt_KojinYoyaku.Size = New System.Drawing.Size(72, 24)
        Me.txt_KojinYoyaku.TabIndex = 20
        Me.txt_KojinYoyaku.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_KojinKasidasi
        '
        Me.txt_KojinKasidasi.BackColor = System.Drawing.Color.White
        Me.txt_KojinKasidasi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_KojinKasidasi.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_KojinKasidasi.ForeColor = System.Drawing.Color.Black
        Me.txt_KojinKasidasi.Location = New System.Drawing.Point(550, 21)
        Me.txt_KojinKasidasi.Name = "txt_KojinKasidasi"
        Me.txt_KojinKasidasi.Size = New System.Drawing.Size(72, 24)
        Me.txt_KojinKasidasi.TabIndex = 19
        Me.txt_KojinKasidasi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_KojinMihenkyaku
        '
        Me.txt_KojinMihenkyaku.BackColor = System.Drawing.Color.White
        Me.txt_KojinMihenkyaku.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_KojinMihenkyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_KojinMihenkyaku.ForeColor = System.Drawing.Color.Black
        Me.txt_KojinMihenkyaku.Location = New System.Drawing.Point(550, 53)
        Me.txt_KojinMihenkyaku.Name = "txt_KojinMihenkyaku"
        Me.txt_KojinMihenkyaku.Size = New System.Drawing.Size(72, 24)
        Me.txt_KojinMihenkyaku.TabIndex = 18
        Me.txt_KojinMihenkyaku.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_KojinKasidasi
        '
        Me.lbl_KojinKasidasi.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_KojinKasidasi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_KojinKasidasi.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_KojinKasidasi.ForeColor = System.Drawing.Color.Black
        Me.lbl_KojinKasidasi.Location = New System.Drawing.Point(414, 21)
        Me.lbl_KojinKasidasi.Name = "lbl_KojinKasidasi"
        Me.lbl_KojinKasidasi.Size = New System.Drawing.Size(136, 24)
        Me.lbl_KojinKasidasi.TabIndex = 17
        Me.lbl_KojinKasidasi.Text = "貸出冊数"
        Me.lbl_KojinKasidasi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_Search
        '
        Me.btn_Search.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Search.Location = New System.Drawing.Point(296, 24)
        Me.btn_Search.Name = "btn_Search"
        Me.btn_Search.Size = New System.Drawing.Size(56, 24)
        Me.btn_Search.TabIndex = 0
        Me.btn_Search.TabStop = False
        Me.btn_Search.Text = "検索"
        '
        'lbl_Class
        '
        Me.lbl_Class.BackColor = System.Drawing.Color.White
        Me.lbl_Class.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Class.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Class.ForeColor = System.Drawing.Color.Black
        Me.lbl_Class.Location = New System.Drawing.Point(96, 144)
        Me.lbl_Class.Name = "lbl_Class"
        Me.lbl_Class.Size = New System.Drawing.Size(80, 24)
        Me.lbl_Class.TabIndex = 14
        Me.lbl_Class.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_Class.Visible = False
        '
        'lbl_Gakunen
        '
        Me.lbl_Gakunen.BackColor = System.Drawing.Color.White
        Me.lbl_Gakunen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Gakunen.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Gakunen.ForeColor = System.Drawing.Color.Black
        Me.lbl_Gakunen.Location = New System.Drawing.Point(96, 120)
        Me.lbl_Gakunen.Name = "lbl_Gakunen"
        Me.lbl_Gakunen.Size = New System.Drawing.Size(80, 24)
        Me.lbl_Gakunen.TabIndex = 13
        Me.lbl_Gakunen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_Gakunen.Visible = False
        '
        'lbl_Gakka
        '
        Me.lbl_Gakka.BackColor = System.Drawing.Color.White
        Me.lbl_Gakka.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Gakka.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Gakka.ForeColor = System.Drawing.Color.Black
        Me.lbl_Gakka.Location = New System.Drawing.Point(96, 96)
        Me.lbl_Gakka.Name = "lbl_Gakka"
        Me.lbl_Gakka.Size = New System.Drawing.Size(128, 24)
        Me.lbl_Gakka.TabIndex = 12
        Me.lbl_Gakka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_GuestCode
        '
        Me.txt_GuestCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txt_GuestCode.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_GuestCode.ForeColor = System.Drawing.Color.Black
        Me.txt_GuestCode.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt_GuestCode.Location = New System.Drawing.Point(120, 24)
        Me.txt_GuestCode.MaxLength = 20
        Me.txt_GuestCode.Name = "txt_GuestCode"
        Me.txt_GuestCode.Size = New System.Drawing.Size(168, 23)
        Me.txt_GuestCode.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txt_GuestCode, "りようカードのばんごうをにゅうりょくしてください。")
        '
        'lbl_Riyousya
        '
        Me.lbl_Riyousya.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Riyousya.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Riyousya.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Riyousya.ForeColor = System.Drawing.Color.Black
        Me.lbl_Riyousya.Location = New System.Drawing.Point(8, 24)
        Me.lbl_Riyousya.Name = "lbl_Riyousya"
        Me.lbl_Riyousya.Size = New System.Drawing.Size(107, 23)
        Me.lbl_Riyousya.TabIndex = 0
        Me.lbl_Riyousya.Text = "利用者番号"
        Me.lbl_Riyousya.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_KojinMihenkyaku
        '
        Me.lbl_KojinMihenkyaku.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_KojinMihenkyaku.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_KojinMihenkyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_KojinMihenkyaku.ForeColor = System.Drawing.Color.Black
        Me.lbl_KojinMihenkyaku.Location = New System.Drawing.Point(414, 53)
        Me.lbl_KojinMihenkyaku.Name = "lbl_KojinMihenkyaku"
        Me.lbl_KojinMihenkyaku.Size = New System.Drawing.Size(136, 24)
        Me.lbl_KojinMihenkyaku.TabIndex = 10
        Me.lbl_KojinMihenkyaku.Text = "未返却冊数"
        Me.lbl_KojinMihenkyaku.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Class_Etc
        '
        Me.lbl_Class_Etc.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Class_Etc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Class_Etc.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Class_Etc.ForeColor = System.Drawing.Color.Black
        Me.lbl_Class_Etc.Location = New System.Drawing.Point(8, 144)
        Me.lbl_Class_Etc.Name = "lbl_Class_Etc"
        Me.lbl_Class_Etc.Size = New System.Drawing.Size(88, 24)
        Me.lbl_Class_Etc.TabIndex = 8
        Me.lbl_Class_Etc.Text = "クラス"
        Me.lbl_Class_Etc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_Class_Etc.Visible = False
        '
        'lbl_Gakka_Etc
        '
        Me.lbl_Gakka_Etc.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Gakka_Etc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Gakka_Etc.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Gakka_Etc.ForeColor = System.Drawing.Color.Black
        Me.lbl_Gakka_Etc.Location = New System.Drawing.Point(8, 96)
        Me.lbl_Gakka_Etc.Name = "lbl_Gakka_Etc"
        Me.lbl_Gakka_Etc.Size = New System.Drawing.Size(88, 24)
        Me.lbl_Gakka_Etc.TabIndex = 6
        Me.lbl_Gakka_Etc.Text = "学科"
        Me.lbl_Gakka_Etc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Gakunen_Etc
        '
        Me.lbl_Gakunen_Etc.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Gakunen_Etc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Gakunen_Etc.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Gakunen_Etc.ForeColor = System.Drawing.Color.Black
        Me.lbl_Gakunen_Etc.Location = New System.Drawing.Point(8, 120)
        Me.lbl_Gakunen_Etc.Name = "lbl_Gakunen_Etc"
        Me.lbl_Gakunen_Etc.Size = New System.Drawing.Size(88, 24)
        Me.lbl_Gakunen_Etc.TabIndex = 7
        Me.lbl_Gakunen_Etc.Text = "学年"
        Me.lbl_Gakunen_Etc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_Gakunen_Etc.Visible = False
        '
        'lbl_KojinEntai
        '
        Me.lbl_KojinEntai.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_KojinEntai.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_KojinEntai.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_KojinEntai.ForeColor = System.Drawing.Color.Red
        Me.lbl_KojinEntai.Location = New System.Drawing.Point(414, 85)
        Me.lbl_KojinEntai.Name = "lbl_KojinEntai"
        Me.lbl_KojinEntai.Size = New System.Drawing.Size(136, 24)
        Me.lbl_KojinEntai.TabIndex = 11
        Me.lbl_KojinEntai.Text = "延滞冊数"
        Me.lbl_KojinEntai.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_KojinYoyaku
        '
        Me.lbl_KojinYoyaku.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_KojinYoyaku.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_KojinYoyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_KojinYoyaku.ForeColor = System.Drawing.Color.Black
        Me.lbl_KojinYoyaku.Location = New System.Drawing.Point(414, 117)
        Me.lbl_KojinYoyaku.Name = "lbl_KojinYoyaku"
        Me.lbl_KojinYoyaku.Size = New System.Drawing.Size(136, 24)
        Me.lbl_KojinYoyaku.TabIndex = 9
        Me.lbl_KojinYoyaku.Text = "予約冊数"
        Me.lbl_KojinYoyaku.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Group_Siryou
        '
        Me.Group_Siryou.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Group_Siryou.Controls.Add(Me.lbl_Seikyu)
        Me.Group_Siryou.Controls.Add(Me.txt_BooksCode)
        Me.Group_Siryou.Controls.Add(Me.lbl_Siryou)
        Me.Group_Siryou.Controls.Add(Me.lbl_BookName)
        Me.Group_Siryou.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Group_Siryou.ForeColor = System.Drawing.Color.Red
        Me.Group_Siryou.Location = New System.Drawing.Point(376, 192)
        Me.Group_Siryou.Name = "Group_Siryou"
        Me.Group_Siryou.Size = New System.Drawing.Size(630, 80)
        Me.Group_Siryou.TabIndex = 2
        Me.Group_Siryou.TabStop = False
        Me.Group_Siryou.Text = "資料情報"
        '
        'lbl_Seikyu
        '
        Me.lbl_Seikyu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Seikyu.BackColor = System.Drawing.Color.White
        Me.lbl_Seikyu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Seikyu.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Seikyu.ForeColor = System.Drawing.Color.Black
        Me.lbl_Seikyu.Location = New System.Drawing.Point(534, 48)
        Me.lbl_Seikyu.Name = "lbl_Seikyu"
        Me.lbl_Seikyu.Size = New System.Drawing.Size(88, 24)
        Me.lbl_Seikyu.TabIndex = 8
        Me.lbl_Seikyu.Text = "請求番号表示"
        Me.lbl_Seikyu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_BooksCode
        '
        Me.txt_BooksCode.BackColor = System.Drawing.Color.White
        Me.txt_BooksCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txt_BooksCode.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_BooksCode.ForeColor = System.Drawing.Color.Black
        Me.txt_BooksCode.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt_BooksCode.Location = New System.Drawing.Point(112, 24)
        Me.txt_BooksCode.MaxLength = 20
        Me.txt_BooksCode.Name = "txt_BooksCode"
        Me.txt_BooksCode.Size = New System.Drawing.Size(176, 23)
        Me.txt_BooksCode.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txt_BooksCode, "本のばんごうをにゅうりょくしてください。")
        '
        'lbl_Siryou
        '
        Me.lbl_Siryou.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Siryou.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Siryou.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Siryou.ForeColor = System.Drawing.Color.Black
        Me.lbl_Siryou.Location = New System.Drawing.Point(8, 24)
        Me.lbl_Siryou.Name = "lbl_Siryou"
        Me.lbl_Siryou.Size = New System.Drawing.Size(107, 23)
        Me.lbl_Siryou.TabIndex = 0
        Me.lbl_Siryou.Text = "登録番号"
        Me.lbl_Siryou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_BookName
        '
        Me.lbl_BookName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_BookName.BackColor = System.Drawing.Color.White
        Me.lbl_BookName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_BookName.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_BookName.ForeColor = System.Drawing.Color.Black
        Me.lbl_BookName.Location = New System.Drawing.Point(8, 48)
        Me.lbl_BookName.Name = "lbl_BookName"
        Me.lbl_BookName.Size = New System.Drawing.Size(518, 24)
        Me.lbl_BookName.TabIndex = 7
        Me.lbl_BookName.Text = "資料名表示"
        Me.lbl_BookName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Kasidasi
        '
        Me.lbl_Kasidasi.BackColor = System.Drawing.Color.White
        Me.lbl_Kasidasi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Kasidasi.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Kasidasi.Location = New System.Drawing.Point(104, 128)
        Me.lbl_Kasidasi.Name = "lbl_Kasidasi"
        Me.lbl_Kasidasi.Size = New System.Drawing.Size(208, 24)
        Me.lbl_Kasidasi.TabIndex = 3
        Me.lbl_Kasidasi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.lbl_Simei2)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.lbl_siryoumei)
        Me.Panel2.Controls.Add(Me.lbl_action)
        Me.Panel2.Controls.Add(Me.lbl_2)
        Me.Panel2.Location = New System.Drawing.Point(0, 312)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1002, 115)
        Me.Panel2.TabIndex = 19
        '
        'lbl_Simei2
        '
        Me.lbl_Simei2.BackColor = System.Drawing.Color.White
        Me.lbl_Simei2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Simei2.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Simei2.Location = New System.Drawing.Point(0, 0)
        Me.lbl_Simei2.Name = "lbl_Simei2"
        Me.lbl_Simei2.Size = New System.Drawing.Size(221, 55)
        Me.lbl_Simei2.TabIndex = 8
        Me.lbl_Simei2.Text = "利用者名"
        Me.lbl_Simei2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Honeydew
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(224, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 60)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "さんが"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_siryoumei
        '
        Me.lbl_siryoumei.BackColor = System.Drawing.Color.White
        Me.lbl_siryoumei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_siryoumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_siryoumei.Location = New System.Drawing.Point(314, 0)
        Me.lbl_siryoumei.Name = "lbl_siryoumei"
        Me.lbl_siryoumei.Size = New System.Drawing.Size(475, 55)
        Me.lbl_siryoumei.TabIndex = 3
        Me.lbl_siryoumei.Text = "資料名"
        '
        'lbl_action
        '
        Me.lbl_action.BackColor = System.Drawing.Color.White
        Me.lbl_action.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_action.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_action.Location = New System.Drawing.Point(816, 0)
        Me.lbl_action.Name = "lbl_action"
        Me.lbl_action.Size = New System.Drawing.Size(182, 55)
        Me.lbl_action.TabIndex = 5
        Me.lbl_action.Text = "行動"
        Me.lbl_action.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_2
        '
        Me.lbl_2.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_2.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_2.Location = New System.Drawing.Point(784, 0)
        Me.lbl_2.Name = "lbl_2"
        Me.lbl_2.Size = New System.Drawing.Size(32, 60)
        Me.lbl_2.TabIndex = 4
        Me.lbl_2.Text = "を"
        Me.lbl_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl1
        '
        Me.lbl1.BackColor = System.Drawing.Color.Honeydew
        Me.lbl1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl1.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl1.Location = New System.Drawing.Point(240, 288)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(80, 60)
        Me.lbl1.TabIndex = 2
        Me.lbl1.Text = "さんが"
        Me.lbl1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Simei
        '
        Me.lbl_Simei.BackColor = System.Drawing.Color.White
        Me.lbl_Simei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Simei.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Simei.Location = New System.Drawing.Point(0, 288)
        Me.lbl_Simei.Name = "lbl_Simei"
        Me.lbl_Simei.Size = New System.Drawing.Size(240, 60)
        Me.lbl_Simei.TabIndex = 1
        Me.lbl_Simei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.lbl_Progress)
        Me.Panel3.Controls.Add(Me.dgHistory)
        Me.Panel3.Location = New System.Drawing.Point(0, 376)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1008, 238)
        Me.Panel3.TabIndex = 20
        '
        'lbl_Progress
        '
        Me.lbl_Progress.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_Progress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Progress.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Progress.ForeColor = System.Drawing.Color.Blue
        Me.lbl_Progress.Location = New System.Drawing.Point(320, 144)
        Me.lbl_Progress.Name = "lbl_Progress"
        Me.lbl_Progress.Size = New System.Drawing.Size(344, 99)
        Me.lbl_Progress.TabIndex = 32
        Me.lbl_Progress.Text = "現在集計中です。"
        Me.lbl_Progress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_Progress.Visible = False
        '
        'dgHistory
        '
        Me.dgHistory.DataMember = ""
        Me.dgHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgHistory.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dgHistory.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgHistory.Location = New System.Drawing.Point(0, 0)
        Me.dgHistory.Name = "dgHistory"
        Me.dgHistory.Size = New System.Drawing.Size(1008, 238)
        Me.dgHistory.TabIndex = 0
        '
        'lbl_Rental
        '
        Me.lbl_Rental.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Rental.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Rental.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Rental.Location = New System.Drawing.Point(6, 64)
        Me.lbl_Rental.Name = "lbl_Rental"
        Me.lbl_Rental.Size = New System.Drawing.Size(142, 24)
        Me.lbl_Rental.TabIndex = 21
        Me.lbl_Rental.Text = "本日貸出冊数："
        Me.lbl_Rental.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_Rental
        '
        Me.txt_Rental.BackColor = System.Drawing.Color.Snow
        Me.txt_Rental.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Rental.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Rental.Location = New System.Drawing.Point(143, 64)
        Me.txt_Rental.Name = "txt_Rental"
        Me.txt_Rental.Size = New System.Drawing.Size(72, 24)
        Me.txt_Rental.TabIndex = 22
        Me.txt_Rental.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Return
        '
        Me.txt_Return.BackColor = System.Drawing.Color.Snow
        Me.txt_Return.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Return.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Return.Location = New System.Drawing.Point(143, 88)
        Me.txt_Return.Name = "txt_Return"
        Me.txt_Return.Size = New System.Drawing.Size(72, 24)
        Me.txt_Return.TabIndex = 24
        Me.txt_Return.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_Return
        '
        Me.lbl_Return.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Return.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Return.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Return.Location = New System.Drawing.Point(6, 88)
        Me.lbl_Return.Name = "lbl_Return"
        Me.lbl_Return.Size = New System.Drawing.Size(142, 24)
        Me.lbl_Return.TabIndex = 23
        Me.lbl_Return.Text = "本日返却冊数："
        Me.lbl_Return.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Yotei_Etc
        '
        Me.lbl_Yotei_Etc.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Yotei_Etc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Yotei_Etc.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Yotei_Etc.Location = New System.Drawing.Point(8, 160)
        Me.lbl_Yotei_Etc.Name = "lbl_Yotei_Etc"
        Me.lbl_Yotei_Etc.Size = New System.Drawing.Size(96, 24)
        Me.lbl_Yotei_Etc.TabIndex = 26
        Me.lbl_Yotei_Etc.Text = "返却予定日"
        Me.lbl_Yotei_Etc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Kasidasi_Etc
        '
        Me.lbl_Kasidasi_Etc.BackColor = System.Drawing.Color.Honeydew
        Me.lbl_Kasidasi_Etc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Kasidasi_Etc.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Kasidasi_Etc.Location = New System.Drawing.Point(8, 128)
        Me.lbl_Kasidasi_Etc.Name = "lbl_Kasidasi_Etc"
        Me.lbl_Kasidasi_Etc.Size = New System.Drawing.Size(96, 24)
        Me.lbl_Kasidasi_Etc.TabIndex = 25
        Me.lbl_Kasidasi_Etc.Text = "貸出日"
        Me.lbl_Kasidasi_Etc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Proc
        '
        Me.lbl_Proc.BackColor = System.Drawing.Color.Blue
        Me.lbl_Proc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Proc.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Proc.ForeColor = System.Drawing.Color.Yellow
        Me.lbl_Proc.Location = New System.Drawing.Point(6, 8)
        Me.lbl_Proc.Name = "lbl_Proc"
        Me.lbl_Proc.Size = New System.Drawing.Size(200, 48)
        Me.lbl_Proc.TabIndex = 27
        Me.lbl_Proc.Text = "処理名"
        Me.lbl_Proc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pnl_Message
        '
        Me.Pnl_Message.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pnl_Message.BackColor = System.Drawing.Color.LightYellow
        Me.Pnl_Message.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pnl_Message.Controls.Add(Me.Mssage)
        Me.Pnl_Message.Location = New System.Drawing.Point(0, 272)
        Me.Pnl_Message.Name = "Pnl_Message"
        Me.Pnl_Message.Size = New System.Drawing.Size(998, 38)
        Me.Pnl_Message.TabIndex = 28
        '
        'Mssage
        '
        Me.Mssage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Mssage.BackColor = System.Drawing.Color.LightYellow
        Me.Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Mssage.ForeColor = System.Drawing.Color.Black
        Me.Mssage.Location = New System.Drawing.Point(0, 1)
        Me.Mssage.Name = "Mssage"
        Me.Mssage.Size = New System.Drawing.Size(998, 34)
        Me.Mssage.TabIndex = 9
        Me.Mssage.Text = "メッセージ表示"
        Me.Mssage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtp_HenkouYotei
        '
        Me.dtp_HenkouYotei.CalendarFont = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtp_HenkouYotei.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtp_HenkouYotei.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtp_HenkouYotei.Location = New System.Drawing.Point(104, 160)
        Me.dtp_HenkouYotei.MinDate = New Date(1999, 1, 1, 0, 0, 0, 0)
        Me.dtp_HenkouYotei.Name = "dtp_HenkouYotei"
        Me.dtp_HenkouYotei.Size = New System.Drawing.Size(208, 26)
        Me.dtp_HenkouYotei.TabIndex = 29
        Me.dtp_HenkouYotei.Visible = False
        '
        'dtp_Now
        '
        Me.dtp_Now.CalendarFont = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtp_Now.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtp_Now.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtp_Now.Location = New System.Drawing.Point(104, 128)
        Me.dtp_Now.MinDate = New Date(1999, 1, 1, 0, 0, 0, 0)
        Me.dtp_Now.Name = "dtp_Now"
        Me.dtp_Now.Size = New System.Drawing.Size(208, 26)
        Me.dtp_Now.TabIndex = 30
        Me.dtp_Now.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(312, 128)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 24)
        Me.Button1.TabIndex = 31
        Me.Button1.TabStop = False
        Me.Button1.Text = "..."
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txt_Seito_No
        '
        Me.txt_Seito_No.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txt_Seito_No.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txt_Seito_No.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Seito_No.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt_Seito_No.Location = New System.Drawing.Point(272, 232)
        Me.txt_Seito_No.MaxLength = 10
        Me.txt_Seito_No.Name = "txt_Seito_No"
        Me.txt_Seito_No.Size = New System.Drawing.Size(166, 23)
        Me.txt_Seito_No.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.txt_Seito_No, "本のばんごうかりようカードのばんごうをにゅうりょくしてください。")
        Me.txt_Seito_No.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBox2.Location = New System.Drawing.Point(248, 40)
        Me.TextBox2.MaxLength = 10
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(230, 23)
        Me.TextBox2.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.TextBox2, "本のばんごうかりようカードのばんごうをにゅうりょくしてください。")
        Me.TextBox2.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBox1.Location = New System.Drawing.Point(216, 8)
        Me.TextBox1.MaxLength = 10
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(230, 23)
        Me.TextBox1.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.TextBox1, "本のばんごうかりようカードのばんごうをにゅうりょくしてください。")
        Me.TextBox1.Visible = False
        '
        'btu_Close
        '
        Me.btu_Close.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btu_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btu_Close.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btu_Close.BtnStyle = M_Button.emunType.XPStyle.OrangeFlat
        Me.btu_Close.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btu_Close.Location = New System.Drawing.Point(912, 622)
        Me.btu_Close.Name = "btu_Close"
        Me.btu_Close.Size = New System.Drawing.Size(94, 56)
        Me.btu_Close.TabIndex = 33
        Me.btu_Close.TabStop = False
        Me.btu_Close.Text = "終  了(&F10)"
        '
        'no2
        '
        Me.no2.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.no2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.no2.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.no2.BtnStyle = M_Button.emunType.XPStyle.OrangeFlat
        Me.no2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.no2.Location = New System.Drawing.Point(811, 622)
        Me.no2.Name = "no2"
        Me.no2.Size = New System.Drawing.Size(94, 56)
        Me.no2.TabIndex = 34
        Me.no2.TabStop = False
        Me.no2.Text = "-     (&F9)"
        '
        'btn_Rireki
        '
        Me.btn_Rireki.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btn_Rireki.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Rireki.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btn_Rireki.BtnStyle = M_Button.emunType.XPStyle.OrangeFlat
        Me.btn_Rireki.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Rireki.Location = New System.Drawing.Point(710, 622)
        Me.btn_Rireki.Name = "btn_Rireki"
        Me.btn_Rireki.Size = New System.Drawing.Size(94, 56)
        Me.btn_Rireki.TabIndex = 35
        Me.btn_Rireki.TabStop = False
        Me.btn_Rireki.Text = "本日貸出履歴(&F8)"
        '
        'btu_Clear
        '
        Me.btu_Clear.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btu_Clear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btu_Clear.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btu_Clear.BtnStyle = M_Button.emunType.XPStyle.OrangeFlat
        Me.btu_Clear.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btu_Clear.Location = New System.Drawing.Point(610, 622)
        Me.btu_Clear.Name = "btu_Clear"
        Me.btu_Clear.Size = New System.Drawing.Size(94, 56)
        Me.btu_Clear.TabIndex = 36
        Me.btu_Clear.TabStop = False
        Me.btu_Clear.Text = "画面クリア(&F7)"
        '
        'btu_Class
        '
        Me.btu_Class.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btu_Class.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btu_Class.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btu_Class.BtnStyle = M_Button.emunType.XPStyle.OrangeFlat
        Me.btu_Class.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btu_Class.Location = New System.Drawing.Point(510, 622)
        Me.btu_Class.Name = "btu_Class"
        Me.btu_Class.Size = New System.Drawing.Size(94, 56)
        Me.btu_Class.TabIndex = 37
        Me.btu_Class.TabStop = False
        Me.btu_Class.Text = "クラス貸出(&F6)"
        '
        'btu_Henkou
        '
        Me.btu_Henkou.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btu_Henkou.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btu_Henkou.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btu_Henkou.BtnStyle = M_Button.emunType.XPStyle.OrangeFlat
        Me.btu_Henkou.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btu_Henkou.Location = New System.Drawing.Point(410, 622)
        Me.btu_Henkou.Name = "btu_Henkou"
        Me.btu_Henkou.Size = New System.Drawing.Size(94, 56)
        Me.btu_Henkou.TabIndex = 38
        Me.btu_Henkou.TabStop = False
        Me.btu_Henkou.Text = "期限日変更(&F5)"
        '
        'btu_Torikesi
        '
        Me.btu_Torikesi.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btu_Torikesi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btu_Torikesi.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btu_Torikesi.BtnStyle = M_Button.emunType.XPStyle.OrangeFlat
        Me.btu_Torikesi.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btu_Torikesi.Location = New System.Drawing.Point(309, 622)
        Me.btu_Torikesi.Name = "btu_Torikesi"
        Me.btu_Torikesi.Size = New System.Drawing.Size(94, 56)
        Me.btu_Torikesi.TabIndex = 39
        Me.btu_Torikesi.TabStop = False
        Me.btu_Torikesi.Text = "直前取消(&F4)"
        '
        'btu_Yoyaku
        '
        Me.btu_Yoyaku.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btu_Yoyaku.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btu_Yoyaku.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btu_Yoyaku.BtnStyle = M_Button.emunType.XPStyle.OrangeFlat
        Me.btu_Yoyaku.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btu_Yoyaku.Location = New System.Drawing.Point(208, 622)
        Me.btu_Yoyaku.Name = "btu_Yoyaku"
        Me.btu_Yoyaku.Size = New System.Drawing.Size(94, 56)
        Me.btu_Yoyaku.TabIndex = 40
        Me.btu_Yoyaku.TabStop = False
        Me.btu_Yoyaku.Text = "予  約(&F3)"
        '
        'btu_Henkyaku
        '
        Me.btu_Henkyaku.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btu_Henkyaku.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btu_Henkyaku.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btu_Henkyaku.BtnStyle = M_Button.emunType.XPStyle.OrangeFlat
        Me.btu_Henkyaku.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btu_Henkyaku.Location = New System.Drawing.Point(107, 622)
        Me.btu_Henkyaku.Name = "btu_Henkyaku"
        Me.btu_Henkyaku.Size = New System.Drawing.Size(94, 56)
        Me.btu_Henkyaku.TabIndex = 41
        Me.btu_Henkyaku.TabStop = False
        Me.btu_Henkyaku.Text = "返  却(&F2)"
        '
        'btu_Kasidasi
        '
        Me.btu_Kasidasi.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btu_Kasidasi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btu_Kasidasi.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btu_Kasidasi.BtnStyle = M_Button.emunType.XPStyle.OrangeFlat
        Me.btu_Kasidasi.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btu_Kasidasi.Location = New System.Drawing.Point(7, 622)
        Me.btu_Kasidasi.Name = "btu_Kasidasi"
        Me.btu_Kasidasi.Size = New System.Drawing.Size(94, 56)
        Me.btu_Kasidasi.TabIndex = 42
        Me.btu_Kasidasi.TabStop = False
        Me.btu_Kasidasi.Text = "貸  出(F1)"
        '
        'lbl_Yotei
        '
        Me.lbl_Yotei.BackColor = System.Drawing.Color.White
        Me.lbl_Yotei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Yotei.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Yotei.Location = New System.Drawing.Point(104, 160)
        Me.lbl_Yotei.Name = "lbl_Yotei"
        Me.lbl_Yotei.Size = New System.Drawing.Size(208, 24)
        Me.lbl_Yotei.TabIndex = 43
        Me.lbl_Yotei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Honeydew
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(4, 159)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(316, 30)
        Me.Label4.TabIndex = 53
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label4.Visible = False
        '
        'frm_21_Rental
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1012, 680)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txt_Seito_No)
        Me.Controls.Add(Me.btu_Kasidasi)
        Me.Controls.Add(Me.btu_Henkyaku)
        Me.Controls.Add(Me.btu_Yoyaku)
        Me.Controls.Add(Me.btu_Torikesi)
        Me.Controls.Add(Me.btu_Henkou)
        Me.Controls.Add(Me.btu_Class)
        Me.Controls.Add(Me.btu_Clear)
        Me.Controls.Add(Me.btn_Rireki)
        Me.Controls.Add(Me.no2)
        Me.Controls.Add(Me.btu_Close)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.dtp_Now)
        Me.Controls.Add(Me.Pnl_Message)
        Me.Controls.Add(Me.lbl_Proc)
        Me.Controls.Add(Me.lbl_Yotei_Etc)
        Me.Controls.Add(Me.lbl_Kasidasi_Etc)
        Me.Controls.Add(Me.txt_Rental)
        Me.Controls.Add(Me.txt_Return)
        Me.Controls.Add(Me.lbl_Return)
        Me.Controls.Add(Me.lbl_Rental)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.lbl_Kasidasi)
        Me.Controls.Add(Me.Group_Siryou)
        Me.Controls.Add(Me.Group_Riyousya)
        Me.Controls.Add(Me.Group_Code)
        Me.Controls.Add(Me.dtp_HenkouYotei)
        Me.Controls.Add(Me.lbl_Yotei)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_21_Rental"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "貸出返却"
        Me.Group_Code.ResumeLayout(False)
        Me.Group_Code.PerformLayout()
        Me.Group_Riyousya.ResumeLayout(False)
        Me.Group_Riyousya.PerformLayout()
        Me.Group_Siryou.ResumeLayout(False)
        Me.Group_Siryou.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.dgHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_Message.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
