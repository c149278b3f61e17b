<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Etc_BookID_Detail2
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Btn_Exit As System.Windows.Forms.Button
    Public WithEvents lbl1 As System.Windows.Forms.Label
    Public WithEvents ImgFind As System.Windows.Forms.PictureBox
    Public WithEvents txtBookName As System.Windows.Forms.TextBox
    Public WithEvents txtBookWritterName As System.Windows.Forms.TextBox
    Public WithEvents txtBookSyuppannsya As System.Windows.Forms.TextBox
    Public WithEvents txtBookHokanbasyo As System.Windows.Forms.TextBox
    Public WithEvents txtBookNaiyou As System.Windows.Forms.TextBox
    Public WithEvents txtBookBunrui1 As System.Windows.Forms.TextBox
    Public WithEvents txtBookKasidasi1 As System.Windows.Forms.TextBox
    Public WithEvents txtBookKasidasi2 As System.Windows.Forms.TextBox
    Public WithEvents lbl3 As System.Windows.Forms.Label
    Public WithEvents lbl2 As System.Windows.Forms.Label
    Public WithEvents lbl7 As System.Windows.Forms.Label
    Public WithEvents lbl8 As System.Windows.Forms.Label
    Public WithEvents lbl5 As System.Windows.Forms.Label
    Public WithEvents lbl9 As System.Windows.Forms.Label
    Public WithEvents lbl6 As System.Windows.Forms.Label
    Friend WithEvents btmYoyaku As M_Button.M_Button
    Friend WithEvents btmPrint As M_Button.M_Button
    Friend WithEvents btmQuit As M_Button.M_Button
    Friend WithEvents btmKansou As M_Button.M_Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Btn_Exit = New System.Windows.Forms.Button
        Me.lbl1 = New System.Windows.Forms.Label
        Me.ImgFind = New System.Windows.Forms.PictureBox
        Me.txtBookName = New System.Windows.Forms.TextBox
        Me.txtBookWritterName = New System.Windows.Forms.TextBox
        Me.txtBookSyuppannsya = New System.Windows.Forms.TextBox
        Me.txtBookHokanbasyo = New System.Windows.Forms.TextBox
        Me.txtBookNaiyou = New System.Windows.Forms.TextBox
        Me.txtBookBunrui1 = New System.Windows.Forms.TextBox
        Me.txtBookKasidasi1 = New System.Windows.Forms.TextBox
        Me.txtBookKasidasi2 = New System.Windows.Forms.TextBox
        Me.lbl3 = New System.Windows.Forms.Label
        Me.lbl2 = New System.Windows.Forms.Label
        Me.lbl7 = New System.Windows.Forms.Label
        Me.lbl8 = New System.Windows.Forms.Label
        Me.lbl5 = New System.Windows.Forms.Label
        Me.lbl9 = New System.Windows.Forms.Label
        Me.lbl6 = New System.Windows.Forms.Label
        Me.btmKansou = New M_Button.M_Button
        Me.btmYoyaku = New M_Button.M_Button
        Me.btmPrint = New M_Button.M_Button
        Me.btmQuit = New M_Button.M_Button
        Me.SuspendLayout()
        '
        'Btn_Exit
        '
        Me.Btn_Exit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Exit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Btn_Exit.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Exit.Location = New System.Drawing.Point(-318, -119)
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.Size = New System.Drawing.Size(160, 64)
        Me.Btn_Exit.TabIndex = 1
        Me.Btn_Exit.Text = "戻　る"
        '
        'lbl1
        '
        Me.lbl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl1.Location = New System.Drawing.Point(8, 8)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl1.Size = New System.Drawing.Size(559, 391)
        Me.lbl1.TabIndex = 27
        '
        'ImgFind
        '
        Me.ImgFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ImgFind.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ImgFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImgFind.Location = New System.Drawing.Point(8, 416)
        Me.ImgFind.Name = "ImgFind"
        Me.ImgFind.Size = New System.Drawing.Size(14, 18)
        Me.ImgFind.TabIndex = 29
        Me.ImgFind.TabStop = False
        Me.ImgFind.Visible = False
        '
        'txtBookName
        '
        Me.txtBookName.AcceptsReturn = True
        Me.txtBookName.AutoSize = False
        Me.txtBookName.BackColor = System.Drawing.SystemColors.Window
        Me.txtBookName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBookName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBookName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBookName.Location = New System.Drawing.Point(152, 24)
        Me.txtBookName.MaxLength = 0
        Me.txtBookName.Multiline = True
        Me.txtBookName.Name = "txtBookName"
        Me.txtBookName.ReadOnly = True
        Me.txtBookName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBookName.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBookName.Size = New System.Drawing.Size(401, 79)
        Me.txtBookName.TabIndex = 38
        Me.txtBookName.TabStop = False
        Me.txtBookName.Text = ""
        '
        'txtBookWritterName
        '
        Me.txtBookWritterName.AcceptsReturn = True
        Me.txtBookWritterName.AutoSize = False
        Me.txtBookWritterName.BackColor = System.Drawing.SystemColors.Window
        Me.txtBookWritterName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBookWritterName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBookWritterName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBookWritterName.Location = New System.Drawing.Point(152, 104)
        Me.txtBookWritterName.MaxLength = 0
        Me.txtBookWritterName.Multiline = True
        Me.txtBookWritterName.Name = "txtBookWritterName"
        Me.txtBookWritterName.ReadOnly = True
        Me.txtBookWritterName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBookWritterName.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBookWritterName.Size = New System.Drawing.Size(401, 63)
        Me.txtBookWritterName.TabIndex = 37
        Me.txtBookWritterName.TabStop = False
        Me.txtBookWritterName.Text = ""
        '
        'txtBookSyuppannsya
        '
        Me.txtBookSyuppannsya.AcceptsReturn = True
        Me.txtBookSyuppannsya.AutoSize = False
        Me.txtBookSyuppannsya.BackColor = System.Drawing.SystemColors.Window
        Me.txtBookSyuppannsya.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBookSyuppannsya.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBookSyuppannsya.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBookSyuppannsya.Location = New System.Drawing.Point(152, 200)
        Me.txtBookSyuppannsya.MaxLength = 0
        Me.txtBookSyuppannsya.Name = "txtBookSyuppannsya"
        Me.txtBookSyuppannsya.ReadOnly = True
        Me.txtBookSyuppannsya.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBookSyuppannsya.Size = New System.Drawing.Size(401, 28)
        Me.txtBookSyuppannsya.TabIndex = 36
        Me.txtBookSyuppannsya.TabStop = False
        Me.txtBookSyuppannsya.Text = ""
        '
        'txtBookHokanbasyo
        '
        Me.txtBookHokanbasyo.AcceptsReturn = True
        Me.txtBookHokanbasyo.AutoSize = False
        Me.txtBookHokanbasyo.BackColor = System.Drawing.SystemColors.Window
        Me.txtBookHokanbasyo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBookHokanbasyo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBookHokanbasyo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBookHokanbasyo.Location = New System.Drawing.Point(152, 232)
        Me.txtBookHokanbasyo.MaxLength = 0
        Me.txtBookHokanbasyo.Name = "txtBookHokanbasyo"
        Me.txtBookHokanbasyo.ReadOnly = True
        Me.txtBookHokanbasyo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBookHokanbasyo.Size = New System.Drawing.Size(401, 28)
        Me.txtBookHokanbasyo.TabIndex = 35
        Me.txtBookHokanbasyo.TabStop = False
        Me.txtBookHokanbasyo.Text = ""
        '
        'txtBookNaiyou
        '
        Me.txtBookNaiyou.AcceptsReturn = True
        Me.txtBookNaiyou.AutoSize = False
        Me.txtBookNaiyou.BackColor = System.Drawing.SystemColors.Window
        Me.txtBookNaiyou.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBookNaiyou.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBookNaiyou.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBookNaiyou.Location = New System.Drawing.Point(152, 264)
        Me.txtBookNaiyou.MaxLength = 0
        Me.txtBookNaiyou.Multiline = True
        Me.txtBookNaiyou.Name = "txtBookNaiyou"
        Me.txtBookNaiyou.ReadOnly = True
        Me.txtBookNaiyou.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBookNaiyou.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBookNaiyou.Size = New System.Drawing.Size(401, 94)
        Me.txtBookNaiyou.TabIndex = 34
        Me.txtBookNaiyou.TabStop = False
        Me.txtBookNaiyou.Text = ""
        '
        'txtBookBunrui1
        '
        Me.txtBookBunrui1.AcceptsReturn = True
        Me.txtBookBunrui1.AutoSize = False
        Me.txtBookBunrui1.BackColor = System.Drawing.SystemColors.Window
        Me.txtBookBunrui1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBookBunrui1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBookBunrui1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBookBunrui1.Location = New System.Drawing.Point(152, 168)
        Me.txtBookBunrui1.MaxLength = 0
        Me.txtBookBunrui1.Name = "txtBookBunrui1"
        Me.txtBookBunrui1.ReadOnly = True
        Me.txtBookBunrui1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBookBunrui1.Size = New System.Drawing.Size(241, 28)
        Me.txtBookBunrui1.TabIndex = 33
        Me.txtBookBunrui1.TabStop = False
        Me.txtBookBunrui1.Text = ""
        '
        'txtBookKasidasi1
        '
        Me.txtBookKasidasi1.AcceptsReturn = True
        Me.txtBookKasidasi1.AutoSize = False
        Me.txtBookKasidasi1.BackColor = System.Drawing.SystemColors.Window
        Me.txtBookKasidasi1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBookKasidasi1.Font = New System.Drawing.Font("HGP創英角ﾎﾟｯﾌﾟ体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBookKasidasi1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBookKasidasi1.Location = New System.Drawing.Point(120, 360)
        Me.txtBookKasidasi1.MaxLength = 0
        Me.txtBookKasidasi1.Name = "txtBookKasidasi1"
        Me.txtBookKasidasi1.ReadOnly = True
        Me.txtBookKasidasi1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBookKasidasi1.Size = New System.Drawing.Size(33, 28)
        Me.txtBookKasidasi1.TabIndex = 32
        Me.txtBookKasidasi1.Text = ""
        '
        'txtBookKasidasi2
        '
        Me.txtBookKasidasi2.AcceptsReturn = True
        Me.txtBookKasidasi2.AutoSize = False
        Me.txtBookKasidasi2.BackColor = System.Drawing.SystemColors.Window
        Me.txtBookKasidasi2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBookKasidasi2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBookKasidasi2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBookKasidasi2.Location = New System.Drawing.Point(152, 360)
        Me.txtBookKasidasi2.MaxLength = 0
        Me.txtBookKasidasi2.Name = "txtBookKasidasi2"
        Me.txtBookKasidasi2.ReadOnly = True
        Me.txtBookKasidasi2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBookKasidasi2.Size = New System.Drawing.Size(401, 28)
        Me.txtBookKasidasi2.TabIndex = 31
        Me.txtBookKasidasi2.TabStop = False
        Me.txtBookKasidasi2.Text = ""
        '
        'lbl3
        '
        Me.lbl3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl3.Location = New System.Drawing.Point(24, 104)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl3.Size = New System.Drawing.Size(121, 23)
        Me.lbl3.TabIndex = 44
        Me.lbl3.Text = "かいたひと"
        '
        'lbl2
        '
        Me.lbl2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl2.Location = New System.Drawing.Point(24, 24)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl2.Size = New System.Drawing.Size(120, 23)
        Me.lbl2.TabIndex = 43
        Me.lbl2.Text = "本のなまえ"
        '
        'lbl7
        '
        Me.lbl7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl7.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl7.Location = New System.Drawing.Point(24, 232)
        Me.lbl7.Name = "lbl7"
        Me.lbl7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl7.Size = New System.Drawing.Size(121, 23)
        Me.lbl7.TabIndex = 42
        Me.lbl7.Text = "ほかんばしょ"
        '
        'lbl8
        '
        Me.lbl8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl8.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl8.Location = New System.Drawing.Point(24, 264)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl8.Size = New System.Drawing.Size(129, 89)
        Me.lbl8.TabIndex = 41
        Me.lbl8.Text = "ないよう　　　　けんめい"
        '
        'lbl5
        '
        Me.lbl5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl5.Location = New System.Drawing.Point(24, 176)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl5.Size = New System.Drawing.Size(81, 23)
        Me.lbl5.TabIndex = 40
        Me.lbl5.Text = "ぶんるい"
        '
        'lbl9
        '
        Me.lbl9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl9.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl9.Location = New System.Drawing.Point(24, 360)
        Me.lbl9.Name = "lbl9"
        Me.lbl9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl9.Size = New System.Drawing.Size(81, 23)
        Me.lbl9.TabIndex = 39
        Me.lbl9.Text = "かしだし"
        '
        'lbl6
        '
        Me.lbl6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl6.Location = New System.Drawing.Point(24, 208)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl6.Size = New System.Drawing.Size(129, 23)
        Me.lbl6.TabIndex = 30
        Me.lbl6.Text = "しゅっぱんしゃ"
        '
        'btmKansou
        '
        Me.btmKansou.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btmKansou.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btmKansou.BtnStyle = M_Button.emunType.XPStyle.System
        Me.btmKansou.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btmKansou.Location = New System.Drawing.Point(24, 408)
        Me.btmKansou.Name = "btmKansou"
        Me.btmKansou.Size = New System.Drawing.Size(168, 32)
        Me.btmKansou.TabIndex = 45
        Me.btmKansou.Text = "どくしょかんそう"
        Me.btmKansou.Visible = False
        '
        'btmYoyaku
        '
        Me.btmYoyaku.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btmYoyaku.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btmYoyaku.BtnStyle = M_Button.emunType.XPStyle.System
        Me.btmYoyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btmYoyaku.Location = New System.Drawing.Point(200, 408)
        Me.btmYoyaku.Name = "btmYoyaku"
        Me.btmYoyaku.Size = New System.Drawing.Size(120, 32)
        Me.btmYoyaku.TabIndex = 46
        Me.btmYoyaku.Text = "よやく"
        Me.btmYoyaku.Visible = False
        '
        'btmPrint
        '
        Me.btmPrint.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btmPrint.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btmPrint.BtnStyle = M_Button.emunType.XPStyle.System
        Me.btmPrint.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btmPrint.Location = New System.Drawing.Point(328, 408)
        Me.btmPrint.Name = "btmPrint"
        Me.btmPrint.Size = New System.Drawing.Size(120, 32)
        Me.btmPrint.TabIndex = 47
        Me.btmPrint.Text = "いんさつ"
        Me.btmPrint.Visible = False
        '
        'btmQuit
        '
        Me.btmQuit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btmQuit.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btmQuit.BtnStyle = M_Button.emunType.XPStyle.System
        Me.btmQuit.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btmQuit.Location = New System.Drawing.Point(456, 408)
        Me.btmQuit.Name = "btmQuit"
        Me.btmQuit.Size = New System.Drawing.Size(120, 32)
        Me.btmQuit.TabIndex = 48
        Me.btmQuit.Text = "もどる"
        '
        'frm_Etc_BookID_Detail2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 12)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(586, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.btmQuit)
        Me.Controls.Add(Me.btmPrint)
        Me.Controls.Add(Me.btmYoyaku)
        Me.Controls.Add(Me.btmKansou)
        Me.Controls.Add(Me.txtBookName)
        Me.Controls.Add(Me.txtBookWritterName)
        Me.Controls.Add(Me.txtBookSyuppannsya)
        Me.Controls.Add(Me.txtBookHokanbasyo)
        Me.Controls.Add(Me.txtBookNaiyou)
        Me.Controls.Add(Me.txtBookBunrui1)
        Me.Controls.Add(Me.txtBookKasidasi1)
        Me.Controls.Add(Me.txtBookKasidasi2)
        Me.Controls.Add(Me.lbl3)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.lbl7)
        Me.Controls.Add(Me.lbl8)
        Me.Controls.Add(Me.lbl5)
        Me.Controls.Add(Me.lbl9)
        Me.Controls.Add(Me.lbl6)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.ImgFind)
        Me.Controls.Add(Me.Btn_Exit)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frm_Etc_BookID_Detail2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "しょうさい"
        Me.ResumeLayout(False)

    End Sub

End Class
