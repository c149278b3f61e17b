Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.M_B05 = New M_Button.M_Button
        Me.M_B03 = New M_Button.M_Button
        Me.M_B01 = New M_Button.M_Button
        Me.M_B95 = New M_Button.M_Button
        Me.M_B94 = New M_Button.M_Button
        Me.M_B93 = New M_Button.M_Button
        Me.M_B92 = New M_Button.M_Button
        Me.M_B91 = New M_Button.M_Button
        Me.M_B85 = New M_Button.M_Button
        Me.M_B83 = New M_Button.M_Button
        Me.M_B81 = New M_Button.M_Button
        Me.M_B75 = New M_Button.M_Button
        Me.M_B74 = New M_Button.M_Button
        Me.M_B73 = New M_Button.M_Button
        Me.M_B72 = New M_Button.M_Button
        Me.M_B71 = New M_Button.M_Button
        Me.M_B65 = New M_Button.M_Button
        Me.M_B64 = New M_Button.M_Button
        Me.M_B63 = New M_Button.M_Button
        Me.M_B62 = New M_Button.M_Button
        Me.M_B61 = New M_Button.M_Button
        Me.M_B55 = New M_Button.M_Button
        Me.M_B54 = New M_Button.M_Button
        Me.M_B53 = New M_Button.M_Button
        Me.M_B52 = New M_Button.M_Button
        Me.M_B51 = New M_Button.M_Button
        Me.M_B45 = New M_Button.M_Button
        Me.M_B44 = New M_Button.M_Button
        Me.M_B43 = New M_Button.M_Button
        Me.M_B42 = New M_Button.M_Button
        Me.M_B41 = New M_Button.M_Button
        Me.M_B35 = New M_Button.M_Button
        Me.M_B34 = New M_Button.M_Button
        Me.M_B33 = New M_Button.M_Button
        Me.M_B32 = New M_Button.M_Button
        Me.M_B31 = New M_Button.M_Button
        Me.M_B25 = New M_Button.M_Button
        Me.M_B24 = New M_Button.M_Button
        Me.M_B23 = New M_Button.M_Button
        Me.M_B22 = New M_Button.M_Button
        Me.M_B21 = New M_Button.M_Button
        Me.M_B15 = New M_Button.M_Button
        Me.M_B14 = New M_Button.M_Button
        Me.M_B13 = New M_Button.M_Button
        Me.M_B12 = New M_Button.M_Button
        Me.M_B11 = New M_Button.M_Button
        Me.M_Button46 = New M_Button.M_Button
        Me.M_Button47 = New M_Button.M_Button
        Me.M_Button48 = New M_Button.M_Button
        Me.M_Button49 = New M_Button.M_Button
        Me.M_Button50 = New M_Button.M_Button
        Me.M_Button41 = New M_Button.M_Button
        Me.M_Button42 = New M_Button.M_Button
        Me.M_Button43 = New M_Button.M_Button
        Me.M_Button44 = New M_Button.M_Button
        Me.M_Button45 = New M_Button.M_Button
        Me.M_Button36 = New M_Button.M_Button
        Me.M_Button37 = New M_Button.M_Button
        Me.M_Button38 = New M_Button.M_Button
        Me.M_Button39 = New M_Button.M_Button
        Me.M_Button40 = New M_Button.M_Button
        Me.M_Button31 = New M_Button.M_Button
        Me.M_Button32 = New M_Button.M_Button
        Me.M_Button33 = New M_Button.M_Button
        Me.M_Button34 = New M_Button.M_Button
        Me.M_Button35 = New M_Button.M_Button
        Me.M_Button26 = New M_Button.M_Button
        Me.M_Button27 = New M_Button.M_Button
        Me.M_Button28 = New M_Button.M_Button
        Me.M_Button29 = New M_Button.M_Button
        Me.M_Button30 = New M_Button.M_Button
        Me.M_Button21 = New M_Button.M_Button
        Me.M_Button22 = New M_Button.M_Button
        Me.M_Button23 = New M_Button.M_Button
        Me.M_Button24 = New M_Button.M_Button
        Me.M_Button25 = New M_Button.M_Button
        Me.M_Button16 = New M_Button.M_Button
        Me.M_Button17 = New M_Button.M_Button
        Me.M_Button18 = New M_Button.M_Button
        Me.M_Button19 = New M_Button.M_Button
        Me.M_Button20 = New M_Button.M_Button
        Me.M_Button11 = New M_Button.M_Button
        Me.M_Button12 = New M_Button.M_Button
        Me.M_Button13 = New M_Button.M_Button
        Me.M_Button14 = New M_Button.M_Button
        Me.M_Button15 = New M_Button.M_Button
        Me.M_Button6 = New M_Button.M_Button
        Me.M_Button7 = New M_Button.M_Button
        Me.M_Button8 = New M_Button.M_Button
        Me.M_Button9 = New M_Button.M_Button
        Me.M_Button10 = New M_Button.M_Button
        Me.M_Button5 = New M_Button.M_Button
        Me.M_Button4 = New M_Button.M_Button
        Me.M_Button3 = New M_Button.M_Button
        Me.M_Button2 = New M_Button.M_Button
        Me.M_Button1 = New M_Button.M_Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.M_B013 = New M_Button.M_Button
        Me.M_B012 = New M_Button.M_Button
        Me.M_B011 = New M_Button.M_Button
        Me.M_B010 = New M_Button.M_Button
        Me.M_B009 = New M_Button.M_Button
        Me.M_B008 = New M_Button.M_Button
        Me.M_B007 = New M_Button.M_Button
        Me.M_B006 = New M_Button.M_Button
        Me.M_B005 = New M_Button.M_Button
        Me.M_B004 = New M_Button.M_Button
        Me.M_B003 = New M_Button.M_Button
        Me.M_B002 = New M_Button.M_Button
        Me.M_B001 = New M_Button.M_Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.M_Bn = New M_Button.M_Button
        Me.M_Ba = New M_Button.M_Button
        Me.M_Bo = New M_Button.M_Button
        Me.M_Bb = New M_Button.M_Button
        Me.M_Bp = New M_Button.M_Button
        Me.M_Bc = New M_Button.M_Button
        Me.M_Bq = New M_Button.M_Button
        Me.M_Bd = New M_Button.M_Button
        Me.M_Br = New M_Button.M_Button
        Me.M_Be = New M_Button.M_Button
        Me.M_Bs = New M_Button.M_Button
        Me.M_Bf = New M_Button.M_Button
        Me.M_Bt = New M_Button.M_Button
        Me.M_Bg = New M_Button.M_Button
        Me.M_Bu = New M_Button.M_Button
        Me.M_Bh = New M_Button.M_Button
        Me.M_Bv = New M_Button.M_Button
        Me.M_Bi = New M_Button.M_Button
        Me.M_Bw = New M_Button.M_Button
        Me.M_Bj = New M_Button.M_Button
        Me.M_Bx = New M_Button.M_Button
        Me.M_Bk = New M_Button.M_Button
        Me.M_By = New M_Button.M_Button
        Me.M_Bl = New M_Button.M_Button
        Me.M_Bz = New M_Button.M_Button
        Me.M_Bm = New M_Button.M_Button
        Me.M_B8 = New M_Button.M_Button
        Me.M_B2 = New M_Button.M_Button
        Me.M_B7 = New M_Button.M_Button
        Me.M_B1 = New M_Button.M_Button
        Me.M_B6 = New M_Button.M_Button
        Me.M_B0 = New M_Button.M_Button
        Me.M_B5 = New M_Button.M_Button
        Me.M_B4 = New M_Button.M_Button
        Me.M_B9 = New M_Button.M_Button
        Me.M_B3 = New M_Button.M_Button
        Me.but_search = New M_Button.M_Button
        Me.pl_Content = New System.Windows.Forms.Panel
        Me.txt_Naiyou = New System.Windows.Forms.TextBox
        Me.pl_Author = New System.Windows.Forms.Panel
        Me.txt_Tyosyameir = New System.Windows.Forms.TextBox
        Me.pl_name = New System.Windows.Forms.Panel
        Me.txt_Syomei = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.M_Bre = New M_Button.M_Button
        Me.M_Bdel = New M_Button.M_Button
        Me.M_Bsp = New M_Button.M_Button
        Me.M_Button51 = New M_Button.M_Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txt_KeyWord = New System.Windows.Forms.TextBox
        Me.grp_Search = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.pl_Keyword = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.but_Decision = New M_Button.M_Button
        Me.cob_Narabi3 = New System.Windows.Forms.ComboBox
        Me.cob_Narabi2 = New System.Windows.Forms.ComboBox
        Me.cob_Narabi1 = New System.Windows.Forms.ComboBox
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Grid_Search = New System.Windows.Forms.DataGrid
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pl_Content.SuspendLayout()
        Me.pl_Author.SuspendLayout()
        Me.pl_name.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.grp_Search.SuspendLayout()
        Me.pl_Keyword.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.Grid_Search, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.M_Button46)
        Me.Panel1.Controls.Add(Me.M_Button47)
        Me.Panel1.Controls.Add(Me.M_Button48)
        Me.Panel1.Controls.Add(Me.M_Button49)
        Me.Panel1.Controls.Add(Me.M_Button50)
        Me.Panel1.Controls.Add(Me.M_Button41)
        Me.Panel1.Controls.Add(Me.M_Button42)
        Me.Panel1.Controls.Add(Me.M_Button43)
        Me.Panel1.Controls.Add(Me.M_Button44)
        Me.Panel1.Controls.Add(Me.M_Button45)
        Me.Panel1.Controls.Add(Me.M_Button36)
        Me.Panel1.Controls.Add(Me.M_Button37)
        Me.Panel1.Controls.Add(Me.M_Button38)
        Me.Panel1.Controls.Add(Me.M_Button39)
        Me.Panel1.Controls.Add(Me.M_Button40)
        Me.Panel1.Controls.Add(Me.M_Button31)
        Me.Panel1.Controls.Add(Me.M_Button32)
        Me.Panel1.Controls.Add(Me.M_Button33)
        Me.Panel1.Controls.Add(Me.M_Button34)
        Me.Panel1.Controls.Add(Me.M_Button35)
        Me.Panel1.Controls.Add(Me.M_Button26)
        Me.Panel1.Controls.Add(Me.M_Button27)
        Me.Panel1.Controls.Add(Me.M_Button28)
        Me.Panel1.Controls.Add(Me.M_Button29)
        Me.Panel1.Controls.Add(Me.M_Button30)
        Me.Panel1.Controls.Add(Me.M_Button21)
        Me.Panel1.Controls.Add(Me.M_Button22)
        Me.Panel1.Controls.Add(Me.M_Button23)
        Me.Panel1.Controls.Add(Me.M_Button24)
        Me.Panel1.Controls.Add(Me.M_Button25)
        Me.Panel1.Controls.Add(Me.M_Button16)
        Me.Panel1.Controls.Add(Me.M_Button17)
        Me.Panel1.Controls.Add(Me.M_Button18)
        Me.Panel1.Controls.Add(Me.M_Button19)
        Me.Panel1.Controls.Add(Me.M_Button20)
        Me.Panel1.Controls.Add(Me.M_Button11)
        Me.Panel1.Controls.Add(Me.M_Button12)
        Me.Panel1.Controls.Add(Me.M_Button13)
        Me.Panel1.Controls.Add(Me.M_Button14)
        Me.Panel1.Controls.Add(Me.M_Button15)
        Me.Panel1.Controls.Add(Me.M_Button6)
        Me.Panel1.Controls.Add(Me.M_Button7)
        Me.Panel1.Controls.Add(Me.M_Button8)
        Me.Panel1.Controls.Add(Me.M_Button9)
        Me.Panel1.Controls.Add(Me.M_Button10)
        Me.Panel1.Controls.Add(Me.M_Button5)
        Me.Panel1.Controls.Add(Me.M_Button4)
        Me.Panel1.Controls.Add(Me.M_Button3)
        Me.Panel1.Controls.Add(Me.M_Button2)
        Me.Panel1.Controls.Add(Me.M_Button1)
        Me.Panel1.Location = New System.Drawing.Point(210, 192)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(648, 296)
        Me.Panel1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LightCyan
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.M_B05)
        Me.Panel3.Controls.Add(Me.M_B03)
        Me.Panel3.Controls.Add(Me.M_B01)
        Me.Panel3.Controls.Add(Me.M_B95)
        Me.Panel3.Controls.Add(Me.M_B94)
        Me.Panel3.Controls.Add(Me.M_B93)
        Me.Panel3.Controls.Add(Me.M_B92)
        Me.Panel3.Controls.Add(Me.M_B91)
        Me.Panel3.Controls.Add(Me.M_B85)
        Me.Panel3.Controls.Add(Me.M_B83)
        Me.Panel3.Controls.Add(Me.M_B81)
        Me.Panel3.Controls.Add(Me.M_B75)
        Me.Panel3.Controls.Add(Me.M_B74)
        Me.Panel3.Controls.Add(Me.M_B73)
        Me.Panel3.Controls.Add(Me.M_B72)
        Me.Panel3.Controls.Add(Me.M_B71)
        Me.Panel3.Controls.Add(Me.M_B65)
        Me.Panel3.Controls.Add(Me.M_B64)
        Me.Panel3.Controls.Add(Me.M_B63)
        Me.Panel3.Controls.Add(Me.M_B62)
        Me.Panel3.Controls.Add(Me.M_B61)
        Me.Panel3.Controls.Add(Me.M_B55)
        Me.Panel3.Controls.Add(Me.M_B54)
        Me.Panel3.Controls.Add(Me.M_B53)
        Me.Panel3.Controls.Add(Me.M_B52)
        Me.Panel3.Controls.Add(Me.M_B51)
        Me.Panel3.Controls.Add(Me.M_B45)
        Me.Panel3.Controls.Add(Me.M_B44)
        Me.Panel3.Controls.Add(Me.M_B43)
        Me.Panel3.Controls.Add(Me.M_B42)
        Me.Panel3.Controls.Add(Me.M_B41)
        Me.Panel3.Controls.Add(Me.M_B35)
        Me.Panel3.Controls.Add(Me.M_B34)
        Me.Panel3.Controls.Add(Me.M_B33)
        Me.Panel3.Controls.Add(Me.M_B32)
        Me.Panel3.Controls.Add(Me.M_B31)
        Me.Panel3.Controls.Add(Me.M_B25)
        Me.Panel3.Controls.Add(Me.M_B24)
        Me.Panel3.Controls.Add(Me.M_B23)
        Me.Panel3.Controls.Add(Me.M_B22)
        Me.Panel3.Controls.Add(Me.M_B21)
        Me.Panel3.Controls.Add(Me.M_B15)
        Me.Panel3.Controls.Add(Me.M_B14)
        Me.Panel3.Controls.Add(Me.M_B13)
        Me.Panel3.Controls.Add(Me.M_B12)
        Me.Panel3.Controls.Add(Me.M_B11)
        Me.Panel3.Location = New System.Drawing.Point(-1, -1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(664, 296)
        Me.Panel3.TabIndex = 50
        '
        'M_B05
        '
        Me.M_B05.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B05.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B05.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B05.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B05.Location = New System.Drawing.Point(8, 232)
        Me.M_B05.Name = "M_B05"
        Me.M_B05.Size = New System.Drawing.Size(52, 47)
        Me.M_B05.TabIndex = 49
        Me.M_B05.Text = "ん"
        '
        'M_B03
        '
        Me.M_B03.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B03.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B03.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B03.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B03.Location = New System.Drawing.Point(8, 120)
        Me.M_B03.Name = "M_B03"
        Me.M_B03.Size = New System.Drawing.Size(52, 47)
        Me.M_B03.TabIndex = 47
        Me.M_B03.Text = "を"
        '
        'M_B01
        '
        Me.M_B01.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B01.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B01.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B01.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B01.Location = New System.Drawing.Point(8, 8)
        Me.M_B01.Name = "M_B01"
        Me.M_B01.Size = New System.Drawing.Size(52, 47)
        Me.M_B01.TabIndex = 45
        Me.M_B01.Text = "わ"
        '
        'M_B95
        '
        Me.M_B95.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B95.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B95.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B95.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B95.Location = New System.Drawing.Point(72, 232)
        Me.M_B95.Name = "M_B95"
        Me.M_B95.Size = New System.Drawing.Size(52, 47)
        Me.M_B95.TabIndex = 44
        Me.M_B95.Text = "ろ"
        '
        'M_B94
        '
        Me.M_B94.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B94.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B94.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B94.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B94.Location = New System.Drawing.Point(72, 176)
        Me.M_B94.Name = "M_B94"
        Me.M_B94.Size = New System.Drawing.Size(52, 47)
        Me.M_B94.TabIndex = 43
        Me.M_B94.Text = "れ"
        '
        'M_B93
        '
        Me.M_B93.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B93.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B93.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B93.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B93.Location = New System.Drawing.Point(72, 120)
        Me.M_B93.Name = "M_B93"
        Me.M_B93.Size = New System.Drawing.Size(52, 47)
        Me.M_B93.TabIndex = 42
        Me.M_B93.Text = "る"
        '
        'M_B92
        '
        Me.M_B92.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B92.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B92.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B92.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B92.Location = New System.Drawing.Point(72, 64)
        Me.M_B92.Name = "M_B92"
        Me.M_B92.Size = New System.Drawing.Size(52, 47)
        Me.M_B92.TabIndex = 41
        Me.M_B92.Text = "り"
        '
        'M_B91
        '
        Me.M_B91.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B91.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B91.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B91.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B91.Location = New System.Drawing.Point(72, 8)
        Me.M_B91.Name = "M_B91"
        Me.M_B91.Size = New System.Drawing.Size(52, 47)
        Me.M_B91.TabIndex = 40
        Me.M_B91.Text = "ら"
        '
        'M_B85
        '
        Me.M_B85.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B85.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B85.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B85.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B85.Location = New System.Drawing.Point(136, 232)
        Me.M_B85.Name = "M_B85"
        Me.M_B85.Size = New System.Drawing.Size(52, 47)
        Me.M_B85.TabIndex = 39
        Me.M_B85.Text = "よ"
        '
        'M_B83
        '
        Me.M_B83.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B83.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B83.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B83.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B83.Location = New System.Drawing.Point(136, 120)
        Me.M_B83.Name = "M_B83"
        Me.M_B83.Size = New System.Drawing.Size(52, 47)
        Me.M_B83.TabIndex = 37
        Me.M_B83.Text = "ゆ"
        '
        'M_B81
        '
        Me.M_B81.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B81.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B81.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B81.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B81.Location = New System.Drawing.Point(136, 8)
        Me.M_B81.Name = "M_B81"
        Me.M_B81.Size = New System.Drawing.Size(52, 47)
        Me.M_B81.TabIndex = 35
        Me.M_B81.Text = "や"
        '
        'M_B75
        '
        Me.M_B75.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B75.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B75.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B75.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B75.Location = New System.Drawing.Point(200, 232)
        Me.M_B75.Name = "M_B75"
        Me.M_B75.Size = New System.Drawing.Size(52, 47)
        Me.M_B75.TabIndex = 34
        Me.M_B75.Text = "も"
        '
        'M_B74
        '
        Me.M_B74.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B74.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B74.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B74.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B74.Location = New System.Drawing.Point(200, 176)
        Me.M_B74.Name = "M_B74"
        Me.M_B74.Size = New System.Drawing.Size(52, 47)
        Me.M_B74.TabIndex = 33
        Me.M_B74.Text = "め"
        '
        'M_B73
        '
        Me.M_B73.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B73.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B73.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B73.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B73.Location = New System.Drawing.Point(200, 120)
        Me.M_B73.Name = "M_B73"
        Me.M_B73.Size = New System.Drawing.Size(52, 47)
        Me.M_B73.TabIndex = 32
        Me.M_B73.Text = "む"
        '
        'M_B72
        '
        Me.M_B72.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B72.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B72.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B72.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B72.Location = New System.Drawing.Point(200, 64)
        Me.M_B72.Name = "M_B72"
        Me.M_B72.Size = New System.Drawing.Size(52, 47)
        Me.M_B72.TabIndex = 31
        Me.M_B72.Text = "み"
        '
        'M_B71
        '
        Me.M_B71.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B71.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B71.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B71.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B71.Location = New System.Drawing.Point(200, 8)
        Me.M_B71.Name = "M_B71"
        Me.M_B71.Size = New System.Drawing.Size(52, 47)
        Me.M_B71.TabIndex = 30
        Me.M_B71.Text = "ま"
        '
        'M_B65
        '
        Me.M_B65.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B65.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B65.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B65.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B65.Location = New System.Drawing.Point(264, 232)
        Me.M_B65.Name = "M_B65"
        Me.M_B65.Size = New System.Drawing.Size(52, 47)
        Me.M_B65.TabIndex = 29
        Me.M_B65.Text = "ほ"
        '
        'M_B64
        '
        Me.M_B64.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B64.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B64.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B64.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B64.Location = New System.Drawing.Point(264, 176)
        Me.M_B64.Name = "M_B64"
        Me.M_B64.Size = New System.Drawing.Size(52, 47)
        Me.M_B64.TabIndex = 28
        Me.M_B64.Text = "へ"
        '
        'M_B63
        '
        Me.M_B63.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B63.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B63.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B63.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B63.Location = New System.Drawing.Point(264, 120)
        Me.M_B63.Name = "M_B63"
        Me.M_B63.Size = New System.Drawing.Size(52, 47)
        Me.M_B63.TabIndex = 27
        Me.M_B63.Text = "ふ"
        '
        'M_B62
        '
        Me.M_B62.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B62.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B62.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B62.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B62.Location = New System.Drawing.Point(264, 64)
        Me.M_B62.Name = "M_B62"
        Me.M_B62.Size = New System.Drawing.Size(52, 47)
        Me.M_B62.TabIndex = 26
        Me.M_B62.Text = "ひ"
        '
        'M_B61
        '
        Me.M_B61.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B61.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B61.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B61.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B61.Location = New System.Drawing.Point(264, 8)
        Me.M_B61.Name = "M_B61"
        Me.M_B61.Size = New System.Drawing.Size(52, 47)
        Me.M_B61.TabIndex = 25
        Me.M_B61.Text = "は"
        '
        'M_B55
        '
        Me.M_B55.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B55.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B55.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B55.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B55.Location = New System.Drawing.Point(328, 232)
        Me.M_B55.Name = "M_B55"
        Me.M_B55.Size = New System.Drawing.Size(52, 47)
        Me.M_B55.TabIndex = 24
        Me.M_B55.Text = "の"
        '
        'M_B54
        '
        Me.M_B54.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B54.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B54.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B54.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B54.Location = New System.Drawing.Point(328, 176)
        Me.M_B54.Name = "M_B54"
        Me.M_B54.Size = New System.Drawing.Size(52, 47)
        Me.M_B54.TabIndex = 23
        Me.M_B54.Text = "ね"
        '
        'M_B53
        '
        Me.M_B53.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B53.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B53.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B53.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B53.Location = New System.Drawing.Point(328, 120)
        Me.M_B53.Name = "M_B53"
        Me.M_B53.Size = New System.Drawing.Size(52, 47)
        Me.M_B53.TabIndex = 22
        Me.M_B53.Text = "ぬ"
        '
        'M_B52
        '
        Me.M_B52.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B52.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B52.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B52.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B52.Location = New System.Drawing.Point(328, 64)
        Me.M_B52.Name = "M_B52"
        Me.M_B52.Size = New System.Drawing.Size(52, 47)
        Me.M_B52.TabIndex = 21
        Me.M_B52.Text = "に"
        '
        'M_B51
        '
        Me.M_B51.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B51.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B51.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B51.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B51.Location = New System.Drawing.Point(328, 8)
        Me.M_B51.Name = "M_B51"
        Me.M_B51.Size = New System.Drawing.Size(52, 47)
        Me.M_B51.TabIndex = 20
        Me.M_B51.Text = "な"
        '
        'M_B45
        '
        Me.M_B45.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B45.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B45.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B45.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B45.Location = New System.Drawing.Point(392, 232)
        Me.M_B45.Name = "M_B45"
        Me.M_B45.Size = New System.Drawing.Size(52, 47)
        Me.M_B45.TabIndex = 19
        Me.M_B45.Text = "と"
        '
        'M_B44
        '
        Me.M_B44.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B44.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B44.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B44.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B44.Location = New System.Drawing.Point(392, 176)
        Me.M_B44.Name = "M_B44"
        Me.M_B44.Size = New System.Drawing.Size(52, 47)
        Me.M_B44.TabIndex = 18
        Me.M_B44.Text = "て"
        '
        'M_B43
        '
        Me.M_B43.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B43.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B43.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B43.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B43.Location = New System.Drawing.Point(392, 120)
        Me.M_B43.Name = "M_B43"
        Me.M_B43.Size = New System.Drawing.Size(52, 47)
        Me.M_B43.TabIndex = 17
        Me.M_B43.Text = "つ"
        '
        'M_B42
        '
        Me.M_B42.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B42.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B42.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B42.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B42.Location = New System.Drawing.Point(392, 64)
        Me.M_B42.Name = "M_B42"
        Me.M_B42.Size = New System.Drawing.Size(52, 47)
        Me.M_B42.TabIndex = 16
        Me.M_B42.Text = "ち"
        '
        'M_B41
        '
        Me.M_B41.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B41.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B41.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B41.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B41.Location = New System.Drawing.Point(392, 8)
        Me.M_B41.Name = "M_B41"
        Me.M_B41.Size = New System.Drawing.Size(52, 47)
        Me.M_B41.TabIndex = 15
        Me.M_B41.Text = "た"
        '
        'M_B35
        '
        Me.M_B35.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B35.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B35.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B35.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B35.Location = New System.Drawing.Point(456, 232)
        Me.M_B35.Name = "M_B35"
        Me.M_B35.Size = New System.Drawing.Size(52, 47)
        Me.M_B35.TabIndex = 14
        Me.M_B35.Text = "そ"
        '
        'M_B34
        '
        Me.M_B34.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B34.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B34.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B34.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B34.Location = New System.Drawing.Point(456, 176)
        Me.M_B34.Name = "M_B34"
        Me.M_B34.Size = New System.Drawing.Size(52, 47)
        Me.M_B34.TabIndex = 13
        Me.M_B34.Text = "せ"
        '
        'M_B33
        '
        Me.M_B33.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B33.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B33.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B33.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B33.Location = New System.Drawing.Point(456, 120)
        Me.M_B33.Name = "M_B33"
        Me.M_B33.Size = New System.Drawing.Size(52, 47)
        Me.M_B33.TabIndex = 12
        Me.M_B33.Text = "す"
        '
        'M_B32
        '
        Me.M_B32.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B32.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B32.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B32.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B32.Location = New System.Drawing.Point(456, 64)
        Me.M_B32.Name = "M_B32"
        Me.M_B32.Size = New System.Drawing.Size(52, 47)
        Me.M_B32.TabIndex = 11
        Me.M_B32.Text = "し"
        '
        'M_B31
        '
        Me.M_B31.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B31.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B31.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B31.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B31.Location = New System.Drawing.Point(456, 8)
        Me.M_B31.Name = "M_B31"
        Me.M_B31.Size = New System.Drawing.Size(52, 47)
        Me.M_B31.TabIndex = 10
        Me.M_B31.Text = "さ"
        '
        'M_B25
        '
        Me.M_B25.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B25.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B25.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B25.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B25.Location = New System.Drawing.Point(520, 232)
        Me.M_B25.Name = "M_B25"
        Me.M_B25.Size = New System.Drawing.Size(52, 47)
        Me.M_B25.TabIndex = 9
        Me.M_B25.Text = "こ"
        '
        'M_B24
        '
        Me.M_B24.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B24.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B24.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B24.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B24.Location = New System.Drawing.Point(520, 176)
        Me.M_B24.Name = "M_B24"
        Me.M_B24.Size = New System.Drawing.Size(52, 47)
        Me.M_B24.TabIndex = 8
        Me.M_B24.Text = "け"
        '
        'M_B23
        '
        Me.M_B23.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B23.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B23.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B23.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B23.Location = New System.Drawing.Point(520, 120)
        Me.M_B23.Name = "M_B23"
        Me.M_B23.Size = New System.Drawing.Size(52, 47)
        Me.M_B23.TabIndex = 7
        Me.M_B23.Text = "く"
        '
        'M_B22
        '
        Me.M_B22.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B22.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B22.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B22.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B22.Location = New System.Drawing.Point(520, 64)
        Me.M_B22.Name = "M_B22"
        Me.M_B22.Size = New System.Drawing.Size(52, 47)
        Me.M_B22.TabIndex = 6
        Me.M_B22.Text = "き"
        '
        'M_B21
        '
        Me.M_B21.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B21.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B21.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B21.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B21.Location = New System.Drawing.Point(520, 8)
        Me.M_B21.Name = "M_B21"
        Me.M_B21.Size = New System.Drawing.Size(52, 47)
        Me.M_B21.TabIndex = 5
        Me.M_B21.Text = "か"
        '
        'M_B15
        '
        Me.M_B15.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B15.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B15.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B15.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B15.Location = New System.Drawing.Point(584, 232)
        Me.M_B15.Name = "M_B15"
        Me.M_B15.Size = New System.Drawing.Size(52, 47)
        Me.M_B15.TabIndex = 4
        Me.M_B15.Text = "お"
        '
        'M_B14
        '
        Me.M_B14.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B14.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B14.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B14.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B14.Location = New System.Drawing.Point(584, 176)
        Me.M_B14.Name = "M_B14"
        Me.M_B14.Size = New System.Drawing.Size(52, 47)
        Me.M_B14.TabIndex = 3
        Me.M_B14.Text = "え"
        '
        'M_B13
        '
        Me.M_B13.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B13.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B13.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B13.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B13.Location = New System.Drawing.Point(584, 120)
        Me.M_B13.Name = "M_B13"
        Me.M_B13.Size = New System.Drawing.Size(52, 47)
        Me.M_B13.TabIndex = 2
        Me.M_B13.Text = "う"
        '
        'M_B12
        '
        Me.M_B12.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B12.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B12.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B12.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B12.Location = New System.Drawing.Point(584, 64)
        Me.M_B12.Name = "M_B12"
        Me.M_B12.Size = New System.Drawing.Size(52, 47)
        Me.M_B12.TabIndex = 1
        Me.M_B12.Text = "い"
        '
        'M_B11
        '
        Me.M_B11.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B11.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B11.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B11.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B11.Location = New System.Drawing.Point(584, 8)
        Me.M_B11.Name = "M_B11"
        Me.M_B11.Size = New System.Drawing.Size(52, 47)
        Me.M_B11.TabIndex = 0
        Me.M_B11.Text = "あ"
        '
        'M_Button46
        '
        Me.M_Button46.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button46.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button46.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button46.Location = New System.Drawing.Point(16, 232)
        Me.M_Button46.Name = "M_Button46"
        Me.M_Button46.Size = New System.Drawing.Size(55, 47)
        Me.M_Button46.TabIndex = 49
        Me.M_Button46.Text = "M_Button46"
        '
        'M_Button47
        '
        Me.M_Button47.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button47.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button47.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button47.Location = New System.Drawing.Point(16, 176)
        Me.M_Button47.Name = "M_Button47"
        Me.M_Button47.Size = New System.Drawing.Size(55, 47)
        Me.M_Button47.TabIndex = 48
        Me.M_Button47.Text = "M_Button47"
        '
        'M_Button48
        '
        Me.M_Button48.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button48.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button48.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button48.Location = New System.Drawing.Point(16, 120)
        Me.M_Button48.Name = "M_Button48"
        Me.M_Button48.Size = New System.Drawing.Size(55, 47)
        Me.M_Button48.TabIndex = 47
        Me.M_Button48.Text = "M_Button48"
        '
        'M_Button49
        '
        Me.M_Button49.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button49.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button49.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button49.Location = New System.Drawing.Point(16, 64)
        Me.M_Button49.Name = "M_Button49"
        Me.M_Button49.Size = New System.Drawing.Size(55, 47)
        Me.M_Button49.TabIndex = 46
        Me.M_Button49.Text = "M_Button49"
        '
        'M_Button50
        '
        Me.M_Button50.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button50.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button50.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button50.Location = New System.Drawing.Point(16, 8)
        Me.M_Button50.Name = "M_Button50"
        Me.M_Button50.Size = New System.Drawing.Size(55, 47)
        Me.M_Button50.TabIndex = 45
        Me.M_Button50.Text = "M_Button50"
        '
        'M_Button41
        '
        Me.M_Button41.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button41.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button41.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button41.Location = New System.Drawing.Point(80, 232)
        Me.M_Button41.Name = "M_Button41"
        Me.M_Button41.Size = New System.Drawing.Size(55, 47)
        Me.M_Button41.TabIndex = 44
        Me.M_Button41.Text = "M_Button41"
        '
        'M_Button42
        '
        Me.M_Button42.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button42.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button42.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button42.Location = New System.Drawing.Point(80, 176)
        Me.M_Button42.Name = "M_Button42"
        Me.M_Button42.Size = New System.Drawing.Size(55, 47)
        Me.M_Button42.TabIndex = 43
        Me.M_Button42.Text = "M_Button42"
        '
        'M_Button43
        '
        Me.M_Button43.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button43.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button43.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button43.Location = New System.Drawing.Point(80, 120)
        Me.M_Button43.Name = "M_Button43"
        Me.M_Button43.Size = New System.Drawing.Size(55, 47)
        Me.M_Button43.TabIndex = 42
        Me.M_Button43.Text = "M_Button43"
        '
        'M_Button44
        '
        Me.M_Button44.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button44.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button44.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button44.Location = New System.Drawing.Point(80, 64)
        Me.M_Button44.Name = "M_Button44"
        Me.M_Button44.Size = New System.Drawing.Size(55, 47)
        Me.M_Button44.TabIndex = 41
        Me.M_Button44.Text = "M_Button44"
        '
        'M_Button45
        '
        Me.M_Button45.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button45.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button45.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button45.Location = New System.Drawing.Point(80, 8)
        Me.M_Button45.Name = "M_Button45"
        Me.M_Button45.Size = New System.Drawing.Size(55, 47)
        Me.M_Button45.TabIndex = 40
        Me.M_Button45.Text = "M_Button45"
        '
        'M_Button36
        '
        Me.M_Button36.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button36.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button36.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button36.Location = New System.Drawing.Point(144, 232)
        Me.M_Button36.Name = "M_Button36"
        Me.M_Button36.Size = New System.Drawing.Size(55, 47)
        Me.M_Button36.TabIndex = 39
        Me.M_Button36.Text = "M_Button36"
        '
        'M_Button37
        '
        Me.M_Button37.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button37.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button37.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button37.Location = New System.Drawing.Point(144, 176)
        Me.M_Button37.Name = "M_Button37"
        Me.M_Button37.Size = New System.Drawing.Size(55, 47)
        Me.M_Button37.TabIndex = 38
        Me.M_Button37.Text = "M_Button37"
        '
        'M_Button38
        '
        Me.M_Button38.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button38.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button38.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button38.Location = New System.Drawing.Point(144, 120)
        Me.M_Button38.Name = "M_Button38"
        Me.M_Button38.Size = New System.Drawing.Size(55, 47)
        Me.M_Button38.TabIndex = 37
        Me.M_Button38.Text = "M_Button38"
        '
        'M_Button39
        '
        Me.M_Button39.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button39.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button39.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button39.Location = New System.Drawing.Point(144, 64)
        Me.M_Button39.Name = "M_Button39"
        Me.M_Button39.Size = New System.Drawing.Size(55, 47)
        Me.M_Button39.TabIndex = 36
        Me.M_Button39.Text = "M_Button39"
        '
        'M_Button40
        '
        Me.M_Button40.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button40.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button40.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button40.Location = New System.Drawing.Point(144, 8)
        Me.M_Button40.Name = "M_Button40"
        Me.M_Button40.Size = New System.Drawing.Size(55, 47)
        Me.M_Button40.TabIndex = 35
        Me.M_Button40.Text = "M_Button40"
        '
        'M_Button31
        '
        Me.M_Button31.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button31.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button31.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button31.Location = New System.Drawing.Point(208, 232)
        Me.M_Button31.Name = "M_Button31"
        Me.M_Button31.Size = New System.Drawing.Size(55, 47)
        Me.M_Button31.TabIndex = 34
        Me.M_Button31.Text = "M_Button31"
        '
        'M_Button32
        '
        Me.M_Button32.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button32.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button32.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button32.Location = New System.Drawing.Point(208, 176)
        Me.M_Button32.Name = "M_Button32"
        Me.M_Button32.Size = New System.Drawing.Size(55, 47)
        Me.M_Button32.TabIndex = 33
        Me.M_Button32.Text = "M_Button32"
        '
        'M_Button33
        '
        Me.M_Button33.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button33.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button33.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button33.Location = New System.Drawing.Point(208, 120)
        Me.M_Button33.Name = "M_Button33"
        Me.M_Button33.Size = New System.Drawing.Size(55, 47)
        Me.M_Button33.TabIndex = 32
        Me.M_Button33.Text = "M_Button33"
        '
        'M_Button34
        '
        Me.M_Button34.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button34.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button34.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button34.Location = New System.Drawing.Point(208, 64)
        Me.M_Button34.Name = "M_Button34"
        Me.M_Button34.Size = New System.Drawing.Size(55, 47)
        Me.M_Button34.TabIndex = 31
        Me.M_Button34.Text = "M_Button34"
        '
        'M_Button35
        '
        Me.M_Button35.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button35.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button35.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button35.Location = New System.Drawing.Point(208, 8)
        Me.M_Button35.Name = "M_Button35"
        Me.M_Button35.Size = New System.Drawing.Size(55, 47)
        Me.M_Button35.TabIndex = 30
        Me.M_Button35.Text = "M_Button35"
        '
        'M_Button26
        '
        Me.M_Button26.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button26.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button26.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button26.Location = New System.Drawing.Point(272, 232)
        Me.M_Button26.Name = "M_Button26"
        Me.M_Button26.Size = New System.Drawing.Size(55, 47)
        Me.M_Button26.TabIndex = 29
        Me.M_Button26.Text = "M_Button26"
        '
        'M_Button27
        '
        Me.M_Button27.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button27.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button27.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button27.Location = New System.Drawing.Point(272, 176)
        Me.M_Button27.Name = "M_Button27"
        Me.M_Button27.Size = New System.Drawing.Size(55, 47)
        Me.M_Button27.TabIndex = 28
        Me.M_Button27.Text = "M_Button27"
        '
        'M_Button28
        '
        Me.M_Button28.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button28.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button28.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button28.Location = New System.Drawing.Point(272, 120)
        Me.M_Button28.Name = "M_Button28"
        Me.M_Button28.Size = New System.Drawing.Size(55, 47)
        Me.M_Button28.TabIndex = 27
        Me.M_Button28.Text = "M_Button28"
        '
        'M_Button29
        '
        Me.M_Button29.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button29.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button29.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button29.Location = New System.Drawing.Point(272, 64)
        Me.M_Button29.Name = "M_Button29"
        Me.M_Button29.Size = New System.Drawing.Size(55, 47)
        Me.M_Button29.TabIndex = 26
        Me.M_Button29.Text = "M_Button29"
        '
        'M_Button30
        '
        Me.M_Button30.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button30.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button30.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button30.Location = New System.Drawing.Point(272, 8)
        Me.M_Button30.Name = "M_Button30"
        Me.M_Button30.Size = New System.Drawing.Size(55, 47)
        Me.M_Button30.TabIndex = 25
        Me.M_Button30.Text = "M_Button30"
        '
        'M_Button21
        '
        Me.M_Button21.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button21.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button21.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button21.Location = New System.Drawing.Point(336, 232)
        Me.M_Button21.Name = "M_Button21"
        Me.M_Button21.Size = New System.Drawing.Size(55, 47)
        Me.M_Button21.TabIndex = 24
        Me.M_Button21.Text = "M_Button21"
        '
        'M_Button22
        '
        Me.M_Button22.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button22.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button22.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button22.Location = New System.Drawing.Point(336, 176)
        Me.M_Button22.Name = "M_Button22"
        Me.M_Button22.Size = New System.Drawing.Size(55, 47)
        Me.M_Button22.TabIndex = 23
        Me.M_Button22.Text = "M_Button22"
        '
        'M_Button23
        '
        Me.M_Button23.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button23.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button23.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button23.Location = New System.Drawing.Point(336, 120)
        Me.M_Button23.Name = "M_Button23"
        Me.M_Button23.Size = New System.Drawing.Size(55, 47)
        Me.M_Button23.TabIndex = 22
        Me.M_Button23.Text = "M_Button23"
        '
        'M_Button24
        '
        Me.M_Button24.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button24.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button24.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button24.Location = New System.Drawing.Point(336, 64)
        Me.M_Button24.Name = "M_Button24"
        Me.M_Button24.Size = New System.Drawing.Size(55, 47)
        Me.M_Button24.TabIndex = 21
        Me.M_Button24.Text = "M_Button24"
        '
        'M_Button25
        '
        Me.M_Button25.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button25.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button25.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button25.Location = New System.Drawing.Point(336, 8)
        Me.M_Button25.Name = "M_Button25"
        Me.M_Button25.Size = New System.Drawing.Size(55, 47)
        Me.M_Button25.TabIndex = 20
        Me.M_Button25.Text = "M_Button25"
        '
        'M_Button16
        '
        Me.M_Button16.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button16.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button16.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button16.Location = New System.Drawing.Point(400, 232)
        Me.M_Button16.Name = "M_Button16"
        Me.M_Button16.Size = New System.Drawing.Size(55, 47)
        Me.M_Button16.TabIndex = 19
        Me.M_Button16.Text = "M_Button16"
        '
        'M_Button17
        '
        Me.M_Button17.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button17.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button17.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button17.Location = New System.Drawing.Point(400, 176)
        Me.M_Button17.Name = "M_Button17"
        Me.M_Button17.Size = New System.Drawing.Size(55, 47)
        Me.M_Button17.TabIndex = 18
        Me.M_Button17.Text = "M_Button17"
        '
        'M_Button18
        '
        Me.M_Button18.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button18.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button18.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button18.Location = New System.Drawing.Point(400, 120)
        Me.M_Button18.Name = "M_Button18"
        Me.M_Button18.Size = New System.Drawing.Size(55, 47)
        Me.M_Button18.TabIndex = 17
        Me.M_Button18.Text = "M_Button18"
        '
        'M_Button19
        '
        Me.M_Button19.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button19.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button19.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button19.Location = New System.Drawing.Point(400, 64)
        Me.M_Button19.Name = "M_Button19"
        Me.M_Button19.Size = New System.Drawing.Size(55, 47)
        Me.M_Button19.TabIndex = 16
        Me.M_Button19.Text = "M_Button19"
        '
        'M_Button20
        '
        Me.M_Button20.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button20.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button20.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button20.Location = New System.Drawing.Point(400, 8)
        Me.M_Button20.Name = "M_Button20"
        Me.M_Button20.Size = New System.Drawing.Size(55, 47)
        Me.M_Button20.TabIndex = 15
        Me.M_Button20.Text = "M_Button20"
        '
        'M_Button11
        '
        Me.M_Button11.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button11.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button11.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button11.Location = New System.Drawing.Point(464, 232)
        Me.M_Button11.Name = "M_Button11"
        Me.M_Button11.Size = New System.Drawing.Size(55, 47)
        Me.M_Button11.TabIndex = 14
        Me.M_Button11.Text = "M_Button11"
        '
        'M_Button12
        '
        Me.M_Button12.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button12.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button12.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button12.Location = New System.Drawing.Point(464, 176)
        Me.M_Button12.Name = "M_Button12"
        Me.M_Button12.Size = New System.Drawing.Size(55, 47)
        Me.M_Button12.TabIndex = 13
        Me.M_Button12.Text = "M_Button12"
        '
        'M_Button13
        '
        Me.M_Button13.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button13.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button13.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button13.Location = New System.Drawing.Point(464, 120)
        Me.M_Button13.Name = "M_Button13"
        Me.M_Button13.Size = New System.Drawing.Size(55, 47)
        Me.M_Button13.TabIndex = 12
        Me.M_Button13.Text = "M_Button13"
        '
        'M_Button14
        '
        Me.M_Button14.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button14.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button14.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button14.Location = New System.Drawing.Point(464, 64)
        Me.M_Button14.Name = "M_Button14"
        Me.M_Button14.Size = New System.Drawing.Size(55, 47)
        Me.M_Button14.TabIndex = 11
        Me.M_Button14.Text = "M_Button14"
        '
        'M_Button15
        '
        Me.M_Button15.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button15.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button15.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button15.Location = New System.Drawing.Point(464, 8)
        Me.M_Button15.Name = "M_Button15"
        Me.M_Button15.Size = New System.Drawing.Size(55, 47)
        Me.M_Button15.TabIndex = 10
        Me.M_Button15.Text = "M_Button15"
        '
        'M_Button6
        '
        Me.M_Button6.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button6.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button6.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button6.Location = New System.Drawing.Point(528, 232)
        Me.M_Button6.Name = "M_Button6"
        Me.M_Button6.Size = New System.Drawing.Size(55, 47)
        Me.M_Button6.TabIndex = 9
        Me.M_Button6.Text = "M_Button6"
        '
        'M_Button7
        '
        Me.M_Button7.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button7.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button7.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button7.Location = New System.Drawing.Point(528, 176)
        Me.M_Button7.Name = "M_Button7"
        Me.M_Button7.Size = New System.Drawing.Size(55, 47)
        Me.M_Button7.TabIndex = 8
        Me.M_Button7.Text = "M_Button7"
        '
        'M_Button8
        '
        Me.M_Button8.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button8.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button8.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button8.Location = New System.Drawing.Point(528, 120)
        Me.M_Button8.Name = "M_Button8"
        Me.M_Button8.Size = New System.Drawing.Size(55, 47)
        Me.M_Button8.TabIndex = 7
        Me.M_Button8.Text = "M_Button8"
        '
        'M_Button9
        '
        Me.M_Button9.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button9.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button9.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button9.Location = New System.Drawing.Point(528, 64)
        Me.M_Button9.Name = "M_Button9"
        Me.M_Button9.Size = New System.Drawing.Size(55, 47)
        Me.M_Button9.TabIndex = 6
        Me.M_Button9.Text = "M_Button9"
        '
        'M_Button10
        '
        Me.M_Button10.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button10.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button10.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button10.Location = New System.Drawing.Point(528, 8)
        Me.M_Button10.Name = "M_Button10"
        Me.M_Button10.Size = New System.Drawing.Size(55, 47)
        Me.M_Button10.TabIndex = 5
        Me.M_Button10.Text = "M_Button10"
        '
        'M_Button5
        '
        Me.M_Button5.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button5.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button5.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button5.Location = New System.Drawing.Point(592, 232)
        Me.M_Button5.Name = "M_Button5"
        Me.M_Button5.Size = New System.Drawing.Size(55, 47)
        Me.M_Button5.TabIndex = 4
        Me.M_Button5.Text = "M_Button5"
        '
        'M_Button4
        '
        Me.M_Button4.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button4.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button4.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button4.Location = New System.Drawing.Point(592, 176)
        Me.M_Button4.Name = "M_Button4"
        Me.M_Button4.Size = New System.Drawing.Size(55, 47)
        Me.M_Button4.TabIndex = 3
        Me.M_Button4.Text = "M_Button4"
        '
        'M_Button3
        '
        Me.M_Button3.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button3.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button3.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button3.Location = New System.Drawing.Point(592, 120)
        Me.M_Button3.Name = "M_Button3"
        Me.M_Button3.Size = New System.Drawing.Size(55, 47)
        Me.M_Button3.TabIndex = 2
        Me.M_Button3.Text = "M_Button3"
        '
        'M_Button2
        '
        Me.M_Button2.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button2.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button2.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button2.Location = New System.Drawing.Point(592, 64)
        Me.M_Button2.Name = "M_Button2"
        Me.M_Button2.Size = New System.Drawing.Size(55, 47)
        Me.M_Button2.TabIndex = 1
        Me.M_Button2.Text = "M_Button2"
        '
        'M_Button1
        '
        Me.M_Button1.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button1.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Button1.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Button1.Location = New System.Drawing.Point(592, 8)
        Me.M_Button1.Name = "M_Button1"
        Me.M_Button1.Size = New System.Drawing.Size(55, 47)
        Me.M_Button1.TabIndex = 0
        Me.M_Button1.Text = "M_Button1"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.M_B013)
        Me.Panel2.Controls.Add(Me.M_B012)
        Me.Panel2.Controls.Add(Me.M_B011)
        Me.Panel2.Controls.Add(Me.M_B010)
        Me.Panel2.Controls.Add(Me.M_B009)
        Me.Panel2.Controls.Add(Me.M_B008)
        Me.Panel2.Controls.Add(Me.M_B007)
        Me.Panel2.Controls.Add(Me.M_B006)
        Me.Panel2.Controls.Add(Me.M_B005)
        Me.Panel2.Controls.Add(Me.M_B004)
        Me.Panel2.Controls.Add(Me.M_B003)
        Me.Panel2.Controls.Add(Me.M_B002)
        Me.Panel2.Controls.Add(Me.M_B001)
        Me.Panel2.Location = New System.Drawing.Point(10, 192)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 296)
        Me.Panel2.TabIndex = 1
        '
        'M_B013
        '
        Me.M_B013.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B013.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B013.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B013.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B013.Location = New System.Drawing.Point(8, 124)
        Me.M_B013.Name = "M_B013"
        Me.M_B013.Size = New System.Drawing.Size(52, 47)
        Me.M_B013.TabIndex = 62
        Me.M_B013.Text = "＊"
        '
        'M_B012
        '
        Me.M_B012.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B012.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B012.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B012.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B012.Location = New System.Drawing.Point(8, 64)
        Me.M_B012.Name = "M_B012"
        Me.M_B012.Size = New System.Drawing.Size(52, 47)
        Me.M_B012.TabIndex = 61
        Me.M_B012.Text = "゜"
        '
        'M_B011
        '
        Me.M_B011.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B011.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B011.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B011.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B011.Location = New System.Drawing.Point(8, 8)
        Me.M_B011.Name = "M_B011"
        Me.M_B011.Size = New System.Drawing.Size(52, 47)
        Me.M_B011.TabIndex = 60
        Me.M_B011.Text = "゛"
        '
        'M_B010
        '
        Me.M_B010.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B010.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B010.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B010.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B010.Location = New System.Drawing.Point(72, 232)
        Me.M_B010.Name = "M_B010"
        Me.M_B010.Size = New System.Drawing.Size(52, 47)
        Me.M_B010.TabIndex = 59
        Me.M_B010.Text = "ー"
        '
        'M_B009
        '
        Me.M_B009.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B009.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B009.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B009.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B009.Location = New System.Drawing.Point(72, 176)
        Me.M_B009.Name = "M_B009"
        Me.M_B009.Size = New System.Drawing.Size(52, 47)
        Me.M_B009.TabIndex = 58
        Me.M_B009.Text = "ょ"
        '
        'M_B008
        '
        Me.M_B008.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B008.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B008.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B008.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B008.Location = New System.Drawing.Point(72, 120)
        Me.M_B008.Name = "M_B008"
        Me.M_B008.Size = New System.Drawing.Size(52, 47)
        Me.M_B008.TabIndex = 57
        Me.M_B008.Text = "ゅ"
        '
        'M_B007
        '
        Me.M_B007.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B007.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B007.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B007.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B007.Location = New System.Drawing.Point(72, 64)
        Me.M_B007.Name = "M_B007"
        Me.M_B007.Size = New System.Drawing.Size(52, 47)
        Me.M_B007.TabIndex = 56
        Me.M_B007.Text = "ゃ"
        '
        'M_B006
        '
        Me.M_B006.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B006.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B006.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B006.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B006.Location = New System.Drawing.Point(72, 8)
        Me.M_B006.Name = "M_B006"
        Me.M_B006.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.M_B006.Size = New System.Drawing.Size(52, 47)
        Me.M_B006.TabIndex = 55
        Me.M_B006.Text = "っ"
        '
        'M_B005
        '
        Me.M_B005.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B005.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B005.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B005.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B005.Location = New System.Drawing.Point(136, 232)
        Me.M_B005.Name = "M_B005"
        Me.M_B005.Size = New System.Drawing.Size(52, 47)
        Me.M_B005.TabIndex = 54
        Me.M_B005.Text = "ぉ"
        '
        'M_B004
        '
        Me.M_B004.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B004.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B004.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B004.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B004.Location = New System.Drawing.Point(136, 176)
        Me.M_B004.Name = "M_B004"
        Me.M_B004.Size = New System.Drawing.Size(52, 47)
        Me.M_B004.TabIndex = 53
        Me.M_B004.Text = "ぇ"
        '
        'M_B003
        '
        Me.M_B003.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B003.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B003.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B003.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B003.Location = New System.Drawing.Point(136, 120)
        Me.M_B003.Name = "M_B003"
        Me.M_B003.Size = New System.Drawing.Size(52, 47)
        Me.M_B003.TabIndex = 52
        Me.M_B003.Text = "ぅ"
        '
        'M_B002
        '
        Me.M_B002.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B002.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B002.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B002.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B002.Location = New System.Drawing.Point(136, 64)
        Me.M_B002.Name = "M_B002"
        Me.M_B002.Size = New System.Drawing.Size(52, 47)
        Me.M_B002.TabIndex = 51
        Me.M_B002.Text = "ぃ"
        '
        'M_B001
        '
        Me.M_B001.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B001.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B001.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B001.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B001.Location = New System.Drawing.Point(136, 8)
        Me.M_B001.Name = "M_B001"
        Me.M_B001.Size = New System.Drawing.Size(52, 47)
        Me.M_B001.TabIndex = 50
        Me.M_B001.Text = "ぁ"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.M_Bn)
        Me.Panel4.Controls.Add(Me.M_Ba)
        Me.Panel4.Controls.Add(Me.M_Bo)
        Me.Panel4.Controls.Add(Me.M_Bb)
        Me.Panel4.Controls.Add(Me.M_Bp)
        Me.Panel4.Controls.Add(Me.M_Bc)
        Me.Panel4.Controls.Add(Me.M_Bq)
        Me.Panel4.Controls.Add(Me.M_Bd)
        Me.Panel4.Controls.Add(Me.M_Br)
        Me.Panel4.Controls.Add(Me.M_Be)
        Me.Panel4.Controls.Add(Me.M_Bs)
        Me.Panel4.Controls.Add(Me.M_Bf)
        Me.Panel4.Controls.Add(Me.M_Bt)
        Me.Panel4.Controls.Add(Me.M_Bg)
        Me.Panel4.Controls.Add(Me.M_Bu)
        Me.Panel4.Controls.Add(Me.M_Bh)
        Me.Panel4.Controls.Add(Me.M_Bv)
        Me.Panel4.Controls.Add(Me.M_Bi)
        Me.Panel4.Controls.Add(Me.M_Bw)
        Me.Panel4.Controls.Add(Me.M_Bj)
        Me.Panel4.Controls.Add(Me.M_Bx)
        Me.Panel4.Controls.Add(Me.M_Bk)
        Me.Panel4.Controls.Add(Me.M_By)
        Me.Panel4.Controls.Add(Me.M_Bl)
        Me.Panel4.Controls.Add(Me.M_Bz)
        Me.Panel4.Controls.Add(Me.M_Bm)
        Me.Panel4.Location = New System.Drawing.Point(10, 488)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(983, 120)
        Me.Panel4.TabIndex = 2
        '
        'M_Bn
        '
        Me.M_Bn.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bn.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bn.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bn.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bn.Location = New System.Drawing.Point(880, 8)
        Me.M_Bn.Name = "M_Bn"
        Me.M_Bn.Size = New System.Drawing.Size(52, 47)
        Me.M_Bn.TabIndex = 85
        Me.M_Bn.Text = "Ｎ"
        '
        'M_Ba
        '
        Me.M_Ba.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Ba.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Ba.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Ba.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Ba.Location = New System.Drawing.Point(48, 8)
        Me.M_Ba.Name = "M_Ba"
        Me.M_Ba.Size = New System.Drawing.Size(52, 47)
        Me.M_Ba.TabIndex = 84
        Me.M_Ba.Text = "Ａ"
        '
        'M_Bo
        '
        Me.M_Bo.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bo.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bo.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bo.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bo.Location = New System.Drawing.Point(112, 64)
        Me.M_Bo.Name = "M_Bo"
        Me.M_Bo.Size = New System.Drawing.Size(52, 47)
        Me.M_Bo.TabIndex = 82
        Me.M_Bo.Text = "Ｏ"
        '
        'M_Bb
        '
        Me.M_Bb.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bb.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bb.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bb.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bb.Location = New System.Drawing.Point(112, 8)
        Me.M_Bb.Name = "M_Bb"
        Me.M_Bb.Size = New System.Drawing.Size(52, 47)
        Me.M_Bb.TabIndex = 81
        Me.M_Bb.Text = "Ｂ"
        '
        'M_Bp
        '
        Me.M_Bp.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bp.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bp.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bp.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bp.Location = New System.Drawing.Point(176, 64)
        Me.M_Bp.Name = "M_Bp"
        Me.M_Bp.Size = New System.Drawing.Size(52, 47)
        Me.M_Bp.TabIndex = 79
        Me.M_Bp.Text = "Ｐ"
        '
        'M_Bc
        '
        Me.M_Bc.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bc.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bc.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bc.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bc.Location = New System.Drawing.Point(176, 8)
        Me.M_Bc.Name = "M_Bc"
        Me.M_Bc.Size = New System.Drawing.Size(52, 47)
        Me.M_Bc.TabIndex = 78
        Me.M_Bc.Text = "Ｃ"
        '
        'M_Bq
        '
        Me.M_Bq.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bq.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bq.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bq.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bq.Location = New System.Drawing.Point(240, 64)
        Me.M_Bq.Name = "M_Bq"
        Me.M_Bq.Size = New System.Drawing.Size(52, 47)
        Me.M_Bq.TabIndex = 76
        Me.M_Bq.Text = "Ｑ"
        '
        'M_Bd
        '
        Me.M_Bd.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bd.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bd.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bd.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bd.Location = New System.Drawing.Point(240, 8)
        Me.M_Bd.Name = "M_Bd"
        Me.M_Bd.Size = New System.Drawing.Size(52, 47)
        Me.M_Bd.TabIndex = 75
        Me.M_Bd.Text = "Ｄ"
        '
        'M_Br
        '
        Me.M_Br.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Br.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Br.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Br.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Br.Location = New System.Drawing.Point(304, 64)
        Me.M_Br.Name = "M_Br"
        Me.M_Br.Size = New System.Drawing.Size(52, 47)
        Me.M_Br.TabIndex = 73
        Me.M_Br.Text = "Ｒ"
        '
        'M_Be
        '
        Me.M_Be.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Be.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Be.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Be.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Be.Location = New System.Drawing.Point(304, 8)
        Me.M_Be.Name = "M_Be"
        Me.M_Be.Size = New System.Drawing.Size(52, 47)
        Me.M_Be.TabIndex = 72
        Me.M_Be.Text = "Ｅ"
        '
        'M_Bs
        '
        Me.M_Bs.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bs.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bs.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bs.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bs.Location = New System.Drawing.Point(368, 64)
        Me.M_Bs.Name = "M_Bs"
        Me.M_Bs.Size = New System.Drawing.Size(52, 47)
        Me.M_Bs.TabIndex = 70
        Me.M_Bs.Text = "Ｓ"
        '
        'M_Bf
        '
        Me.M_Bf.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bf.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bf.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bf.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bf.Location = New System.Drawing.Point(368, 8)
        Me.M_Bf.Name = "M_Bf"
        Me.M_Bf.Size = New System.Drawing.Size(52, 47)
        Me.M_Bf.TabIndex = 69
        Me.M_Bf.Text = "Ｆ"
        '
        'M_Bt
        '
        Me.M_Bt.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bt.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bt.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bt.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bt.Location = New System.Drawing.Point(432, 64)
        Me.M_Bt.Name = "M_Bt"
        Me.M_Bt.Size = New System.Drawing.Size(52, 47)
        Me.M_Bt.TabIndex = 67
        Me.M_Bt.Text = "Ｔ"
        '
        'M_Bg
        '
        Me.M_Bg.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bg.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bg.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bg.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bg.Location = New System.Drawing.Point(432, 8)
        Me.M_Bg.Name = "M_Bg"
        Me.M_Bg.Size = New System.Drawing.Size(52, 47)
        Me.M_Bg.TabIndex = 66
        Me.M_Bg.Text = "Ｇ"
        '
        'M_Bu
        '
        Me.M_Bu.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bu.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bu.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bu.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bu.Location = New System.Drawing.Point(496, 64)
        Me.M_Bu.Name = "M_Bu"
        Me.M_Bu.Size = New System.Drawing.Size(52, 47)
        Me.M_Bu.TabIndex = 64
        Me.M_Bu.Text = "Ｕ"
        '
        'M_Bh
        '
        Me.M_Bh.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bh.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bh.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bh.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bh.Location = New System.Drawing.Point(496, 8)
        Me.M_Bh.Name = "M_Bh"
        Me.M_Bh.Size = New System.Drawing.Size(52, 47)
        Me.M_Bh.TabIndex = 63
        Me.M_Bh.Text = "Ｈ"
        '
        'M_Bv
        '
        Me.M_Bv.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bv.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bv.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bv.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bv.Location = New System.Drawing.Point(560, 64)
        Me.M_Bv.Name = "M_Bv"
        Me.M_Bv.Size = New System.Drawing.Size(52, 47)
        Me.M_Bv.TabIndex = 61
        Me.M_Bv.Text = "Ｖ"
        '
        'M_Bi
        '
        Me.M_Bi.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bi.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bi.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bi.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bi.Location = New System.Drawing.Point(560, 8)
        Me.M_Bi.Name = "M_Bi"
        Me.M_Bi.Size = New System.Drawing.Size(52, 47)
        Me.M_Bi.TabIndex = 60
        Me.M_Bi.Text = "Ｉ"
        '
        'M_Bw
        '
        Me.M_Bw.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bw.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bw.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bw.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bw.Location = New System.Drawing.Point(624, 64)
        Me.M_Bw.Name = "M_Bw"
        Me.M_Bw.Size = New System.Drawing.Size(52, 47)
        Me.M_Bw.TabIndex = 58
        Me.M_Bw.Text = "Ｗ"
        '
        'M_Bj
        '
        Me.M_Bj.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bj.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bj.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bj.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bj.Location = New System.Drawing.Point(624, 8)
        Me.M_Bj.Name = "M_Bj"
        Me.M_Bj.Size = New System.Drawing.Size(52, 47)
        Me.M_Bj.TabIndex = 57
        Me.M_Bj.Text = "Ｊ"
        '
        'M_Bx
        '
        Me.M_Bx.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bx.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bx.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bx.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bx.Location = New System.Drawing.Point(688, 64)
        Me.M_Bx.Name = "M_Bx"
        Me.M_Bx.Size = New System.Drawing.Size(52, 47)
        Me.M_Bx.TabIndex = 55
        Me.M_Bx.Text = "Ｘ"
        '
        'M_Bk
        '
        Me.M_Bk.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bk.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bk.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bk.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bk.Location = New System.Drawing.Point(688, 8)
        Me.M_Bk.Name = "M_Bk"
        Me.M_Bk.Size = New System.Drawing.Size(52, 47)
        Me.M_Bk.TabIndex = 54
        Me.M_Bk.Text = "Ｋ"
        '
        'M_By
        '
        Me.M_By.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_By.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_By.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_By.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_By.Location = New System.Drawing.Point(752, 64)
        Me.M_By.Name = "M_By"
        Me.M_By.Size = New System.Drawing.Size(52, 47)
        Me.M_By.TabIndex = 52
        Me.M_By.Text = "Ｙ"
        '
        'M_Bl
        '
        Me.M_Bl.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bl.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bl.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bl.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bl.Location = New System.Drawing.Point(752, 8)
        Me.M_Bl.Name = "M_Bl"
        Me.M_Bl.Size = New System.Drawing.Size(52, 47)
        Me.M_Bl.TabIndex = 51
        Me.M_Bl.Text = "Ｌ"
        '
        'M_Bz
        '
        Me.M_Bz.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bz.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bz.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bz.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bz.Location = New System.Drawing.Point(816, 64)
        Me.M_Bz.Name = "M_Bz"
        Me.M_Bz.Size = New System.Drawing.Size(52, 47)
        Me.M_Bz.TabIndex = 49
        Me.M_Bz.Text = "Ｚ"
        '
        'M_Bm
        '
        Me.M_Bm.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bm.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bm.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bm.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bm.Location = New System.Drawing.Point(816, 8)
        Me.M_Bm.Name = "M_Bm"
        Me.M_Bm.Size = New System.Drawing.Size(52, 47)
        Me.M_Bm.TabIndex = 48
        Me.M_Bm.Text = "Ｍ"
        '
        'M_B8
        '
        Me.M_B8.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B8.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B8.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B8.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B8.Location = New System.Drawing.Point(72, 176)
        Me.M_B8.Name = "M_B8"
        Me.M_B8.Size = New System.Drawing.Size(52, 47)
        Me.M_B8.TabIndex = 77
        Me.M_B8.Text = "８"
        '
        'M_B2
        '
        Me.M_B2.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B2.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B2.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B2.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B2.Location = New System.Drawing.Point(8, 120)
        Me.M_B2.Name = "M_B2"
        Me.M_B2.Size = New System.Drawing.Size(52, 47)
        Me.M_B2.TabIndex = 74
        Me.M_B2.Text = "２"
        '
        'M_B7
        '
        Me.M_B7.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B7.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B7.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B7.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B7.Location = New System.Drawing.Point(72, 120)
        Me.M_B7.Name = "M_B7"
        Me.M_B7.Size = New System.Drawing.Size(52, 47)
        Me.M_B7.TabIndex = 71
        Me.M_B7.Text = "７"
        '
        'M_B1
        '
        Me.M_B1.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B1.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B1.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B1.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B1.Location = New System.Drawing.Point(8, 64)
        Me.M_B1.Name = "M_B1"
        Me.M_B1.Size = New System.Drawing.Size(52, 47)
        Me.M_B1.TabIndex = 68
        Me.M_B1.Text = "１"
        '
        'M_B6
        '
        Me.M_B6.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B6.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B6.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B6.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B6.Location = New System.Drawing.Point(72, 64)
        Me.M_B6.Name = "M_B6"
        Me.M_B6.Size = New System.Drawing.Size(52, 47)
        Me.M_B6.TabIndex = 65
        Me.M_B6.Text = "６"
        '
        'M_B0
        '
        Me.M_B0.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B0.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B0.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B0.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B0.Location = New System.Drawing.Point(8, 8)
        Me.M_B0.Name = "M_B0"
        Me.M_B0.Size = New System.Drawing.Size(52, 47)
        Me.M_B0.TabIndex = 62
        Me.M_B0.Text = "０"
        '
        'M_B5
        '
        Me.M_B5.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B5.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B5.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B5.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B5.Location = New System.Drawing.Point(72, 8)
        Me.M_B5.Name = "M_B5"
        Me.M_B5.Size = New System.Drawing.Size(52, 47)
        Me.M_B5.TabIndex = 59
        Me.M_B5.Text = "５"
        '
        'M_B4
        '
        Me.M_B4.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B4.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B4.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B4.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B4.Location = New System.Drawing.Point(8, 232)
        Me.M_B4.Name = "M_B4"
        Me.M_B4.Size = New System.Drawing.Size(52, 47)
        Me.M_B4.TabIndex = 86
        Me.M_B4.Text = "４"
        '
        'M_B9
        '
        Me.M_B9.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B9.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B9.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B9.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B9.Location = New System.Drawing.Point(72, 232)
        Me.M_B9.Name = "M_B9"
        Me.M_B9.Size = New System.Drawing.Size(52, 47)
        Me.M_B9.TabIndex = 83
        Me.M_B9.Text = "９"
        '
        'M_B3
        '
        Me.M_B3.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_B3.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_B3.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_B3.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_B3.Location = New System.Drawing.Point(8, 176)
        Me.M_B3.Name = "M_B3"
        Me.M_B3.Size = New System.Drawing.Size(52, 47)
        Me.M_B3.TabIndex = 80
        Me.M_B3.Text = "３"
        '
        'but_search
        '
        Me.but_search.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.but_search.BtnShape = CType(0, M_Button.emunType.BtnShape)
        Me.but_search.BtnStyle = CType(2, M_Button.emunType.XPStyle)
        Me.but_search.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_search.ForeColor = System.Drawing.Color.Red
        Me.but_search.Location = New System.Drawing.Point(632, 128)
        Me.but_search.Name = "but_search"
        Me.but_search.Size = New System.Drawing.Size(128, 48)
        Me.but_search.TabIndex = 10
        Me.but_search.Text = "さがす"
        '
        'pl_Content
        '
        Me.pl_Content.Controls.Add(Me.txt_Naiyou)
        Me.pl_Content.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pl_Content.Location = New System.Drawing.Point(200, 143)
        Me.pl_Content.Name = "pl_Content"
        Me.pl_Content.Size = New System.Drawing.Size(424, 34)
        Me.pl_Content.TabIndex = 9
        '
        'txt_Naiyou
        '
        Me.txt_Naiyou.Font = New System.Drawing.Font("Franklin Gothic Medium", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Naiyou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_Naiyou.Location = New System.Drawing.Point(8, 2)
        Me.txt_Naiyou.MaxLength = 255
        Me.txt_Naiyou.Name = "txt_Naiyou"
        Me.txt_Naiyou.Size = New System.Drawing.Size(408, 29)
        Me.txt_Naiyou.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txt_Naiyou, "ほんのないようをにゅうりょくします。")
        '
        'pl_Author
        '
        Me.pl_Author.Controls.Add(Me.txt_Tyosyameir)
        Me.pl_Author.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pl_Author.Location = New System.Drawing.Point(200, 106)
        Me.pl_Author.Name = "pl_Author"
        Me.pl_Author.Size = New System.Drawing.Size(424, 34)
        Me.pl_Author.TabIndex = 8
        '
        'txt_Tyosyameir
        '
        Me.txt_Tyosyameir.Font = New System.Drawing.Font("Franklin Gothic Medium", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Tyosyameir.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_Tyosyameir.Location = New System.Drawing.Point(8, 3)
        Me.txt_Tyosyameir.Name = "txt_Tyosyameir"
        Me.txt_Tyosyameir.Size = New System.Drawing.Size(408, 29)
        Me.txt_Tyosyameir.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txt_Tyosyameir, "かいたひとのなまえをにゅうりょくします。")
        '
        'pl_name
        '
        Me.pl_name.Controls.Add(Me.txt_Syomei)
        Me.pl_name.Location = New System.Drawing.Point(200, 69)
        Me.pl_name.Name = "pl_name"
        Me.pl_name.Size = New System.Drawing.Size(424, 34)
        Me.pl_name.TabIndex = 7
        '
        'txt_Syomei
        '
        Me.txt_Syomei.Font = New System.Drawing.Font("Franklin Gothic Medium", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Syomei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_Syomei.Location = New System.Drawing.Point(8, 3)
        Me.txt_Syomei.MaxLength = 255
        Me.txt_Syomei.Name = "txt_Syomei"
        Me.txt_Syomei.Size = New System.Drawing.Size(408, 29)
        Me.txt_Syomei.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txt_Syomei, "ほんのなまえをにゅうりょくします。")
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Blue
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(16, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 29)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "かいたひと"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Blue
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(16, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 29)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "本のなまえ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Blue
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(16, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 29)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "本のないよう"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.M_B0)
        Me.Panel6.Controls.Add(Me.M_B5)
        Me.Panel6.Controls.Add(Me.M_B1)
        Me.Panel6.Controls.Add(Me.M_B6)
        Me.Panel6.Controls.Add(Me.M_B7)
        Me.Panel6.Controls.Add(Me.M_B2)
        Me.Panel6.Controls.Add(Me.M_B3)
        Me.Panel6.Controls.Add(Me.M_B8)
        Me.Panel6.Controls.Add(Me.M_B4)
        Me.Panel6.Controls.Add(Me.M_B9)
        Me.Panel6.Location = New System.Drawing.Point(858, 192)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(135, 296)
        Me.Panel6.TabIndex = 4
        '
        'M_Bre
        '
        Me.M_Bre.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bre.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bre.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bre.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bre.Location = New System.Drawing.Point(600, 624)
        Me.M_Bre.Name = "M_Bre"
        Me.M_Bre.Size = New System.Drawing.Size(216, 56)
        Me.M_Bre.TabIndex = 9
        Me.M_Bre.Text = "やりなおし"
        '
        'M_Bdel
        '
        Me.M_Bdel.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bdel.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bdel.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bdel.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bdel.Location = New System.Drawing.Point(368, 624)
        Me.M_Bdel.Name = "M_Bdel"
        Me.M_Bdel.Size = New System.Drawing.Size(216, 56)
        Me.M_Bdel.TabIndex = 10
        Me.M_Bdel.Text = "１もじけす"
        '
        'M_Bsp
        '
        Me.M_Bsp.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Bsp.BtnShape = CType(1, M_Button.emunType.BtnShape)
        Me.M_Bsp.BtnStyle = CType(1, M_Button.emunType.XPStyle)
        Me.M_Bsp.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Bsp.Location = New System.Drawing.Point(136, 624)
        Me.M_Bsp.Name = "M_Bsp"
        Me.M_Bsp.Size = New System.Drawing.Size(216, 56)
        Me.M_Bsp.TabIndex = 11
        Me.M_Bsp.Text = "１もじあける"
        '
        'M_Button51
        '
        Me.M_Button51.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button51.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.M_Button51.BtnShape = CType(0, M_Button.emunType.BtnShape)
        Me.M_Button51.BtnStyle = CType(2, M_Button.emunType.XPStyle)
        Me.M_Button51.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Button51.Location = New System.Drawing.Point(836, 624)
        Me.M_Button51.Name = "M_Button51"
        Me.M_Button51.Size = New System.Drawing.Size(144, 56)
        Me.M_Button51.TabIndex = 11
        Me.M_Button51.Text = "もどる"
        '
        'txt_KeyWord
        '
        Me.txt_KeyWord.Font = New System.Drawing.Font("Franklin Gothic Medium", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_KeyWord.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_KeyWord.Location = New System.Drawing.Point(8, 3)
        Me.txt_KeyWord.MaxLength = 255
        Me.txt_KeyWord.Name = "txt_KeyWord"
        Me.txt_KeyWord.Size = New System.Drawing.Size(408, 29)
        Me.txt_KeyWord.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txt_KeyWord, "さがしているほんのじょうほうをにゅうりょくします。")
        '
        'grp_Search
        '
        Me.grp_Search.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_Search.Controls.Add(Me.Label17)
        Me.grp_Search.Controls.Add(Me.Label9)
        Me.grp_Search.Controls.Add(Me.Label7)
        Me.grp_Search.Controls.Add(Me.pl_Keyword)
        Me.grp_Search.Controls.Add(Me.Label6)
        Me.grp_Search.Controls.Add(Me.GroupBox1)
        Me.grp_Search.Controls.Add(Me.pl_Author)
        Me.grp_Search.Controls.Add(Me.pl_name)
        Me.grp_Search.Controls.Add(Me.Label2)
        Me.grp_Search.Controls.Add(Me.Label1)
        Me.grp_Search.Controls.Add(Me.but_search)
        Me.grp_Search.Controls.Add(Me.pl_Content)
        Me.grp_Search.Controls.Add(Me.Label3)
        Me.grp_Search.Controls.Add(Me.Panel7)
        Me.grp_Search.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grp_Search.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grp_Search.ForeColor = System.Drawing.Color.Red
        Me.grp_Search.Location = New System.Drawing.Point(8, 8)
        Me.grp_Search.Name = "grp_Search"
        Me.grp_Search.Size = New System.Drawing.Size(976, 184)
        Me.grp_Search.TabIndex = 12
        Me.grp_Search.TabStop = False
        Me.grp_Search.Text = "本をさがす"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.White
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(354, 76)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(344, 32)
        Me.Label17.TabIndex = 357
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label17.Visible = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.AliceBlue
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label9.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(648, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 40)
        Me.Label9.TabIndex = 349
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.AliceBlue
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(640, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 48)
        Me.Label7.TabIndex = 348
        Me.Label7.Text = "さがしたさつすう"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pl_Keyword
        '
        Me.pl_Keyword.Controls.Add(Me.txt_KeyWord)
        Me.pl_Keyword.Location = New System.Drawing.Point(200, 32)
        Me.pl_Keyword.Name = "pl_Keyword"
        Me.pl_Keyword.Size = New System.Drawing.Size(424, 34)
        Me.pl_Keyword.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Blue
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(16, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(184, 29)
        Me.Label6.TabIndex = 347
        Me.Label6.Text = "キーワード"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.but_Decision)
        Me.GroupBox1.Controls.Add(Me.cob_Narabi3)
        Me.GroupBox1.Controls.Add(Me.cob_Narabi2)
        Me.GroupBox1.Controls.Add(Me.cob_Narabi1)
        Me.GroupBox1.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Red
        Me.GroupBox1.Location = New System.Drawing.Point(774, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(198, 136)
        Me.GroupBox1.TabIndex = 346
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "さがした本のじゅんばん"
        '
        'but_Decision
        '
        Me.but_Decision.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.but_Decision.BtnShape = CType(0, M_Button.emunType.BtnShape)
        Me.but_Decision.BtnStyle = CType(2, M_Button.emunType.XPStyle)
        Me.but_Decision.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Decision.ForeColor = System.Drawing.Color.Red
        Me.but_Decision.Location = New System.Drawing.Point(158, 24)
        Me.but_Decision.Name = "but_Decision"
        Me.but_Decision.Size = New System.Drawing.Size(38, 104)
        Me.but_Decision.TabIndex = 11
        Me.but_Decision.Text = "きめる"
        '
        'cob_Narabi3
        '
        Me.cob_Narabi3.Location = New System.Drawing.Point(6, 104)
        Me.cob_Narabi3.Name = "cob_Narabi3"
        Me.cob_Narabi3.Size = New System.Drawing.Size(146, 23)
        Me.cob_Narabi3.TabIndex = 2
        '
        'cob_Narabi2
        '
        Me.cob_Narabi2.Location = New System.Drawing.Point(6, 64)
        Me.cob_Narabi2.Name = "cob_Narabi2"
        Me.cob_Narabi2.Size = New System.Drawing.Size(146, 23)
        Me.cob_Narabi2.TabIndex = 1
        '
        'cob_Narabi1
        '
        Me.cob_Narabi1.Location = New System.Drawing.Point(6, 24)
        Me.cob_Narabi1.Name = "cob_Narabi1"
        Me.cob_Narabi1.Size = New System.Drawing.Size(146, 23)
        Me.cob_Narabi1.TabIndex = 0
        '
        'Panel7
        '
        Me.Panel7.Location = New System.Drawing.Point(632, 22)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(120, 96)
        Me.Panel7.TabIndex = 350
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Grid_Search)
        Me.Panel5.Location = New System.Drawing.Point(8, 200)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1034, 416)
        Me.Panel5.TabIndex = 13
        Me.Panel5.Visible = False
        '
        'Grid_Search
        '
        Me.Grid_Search.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Grid_Search.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.Grid_Search.CaptionBackColor = System.Drawing.Color.White
        Me.Grid_Search.CaptionFont = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Grid_Search.CaptionForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Grid_Search.DataMember = ""
        Me.Grid_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Grid_Search.HeaderFont = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Grid_Search.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid_Search.Location = New System.Drawing.Point(2, 3)
        Me.Grid_Search.Name = "Grid_Search"
        Me.Grid_Search.RowHeaderWidth = 31
        Me.Grid_Search.Size = New System.Drawing.Size(980, 418)
        Me.Grid_Search.TabIndex = 37
        Me.Grid_Search.TabStop = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(654, 616)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 24)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = ":かりられません"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Visible = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(486, 616)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 24)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = ":かしだし中"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Visible = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(614, 616)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(40, 24)
        Me.PictureBox4.TabIndex = 32
        Me.PictureBox4.TabStop = False
        Me.PictureBox4.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(446, 616)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(96, 24)
        Me.PictureBox3.TabIndex = 31
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(310, 616)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(128, 24)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = ":かりられます"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(270, 616)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(104, 24)
        Me.PictureBox1.TabIndex = 28
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(992, 698)
        Me.ControlBox = False
        Me.Controls.Add(Me.M_Bsp)
        Me.Controls.Add(Me.M_Bdel)
        Me.Controls.Add(Me.M_Bre)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.grp_Search)
        Me.Controls.Add(Me.M_Button51)
        Me.Controls.Add(Me.Panel5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.pl_Content.ResumeLayout(False)
        Me.pl_Content.PerformLayout()
        Me.pl_Author.ResumeLayout(False)
        Me.pl_Author.PerformLayout()
        Me.pl_name.ResumeLayout(False)
        Me.pl_name.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.grp_Search.ResumeLayout(False)
        Me.pl_Keyword.ResumeLayout(False)
        Me.pl_Keyword.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        CType(Me.Grid_Search, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
