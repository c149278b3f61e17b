Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナ で生成されたコード "

    'メモ： 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_13_Search))
        Me.Grid_Search = New System.Windows.Forms.DataGrid
        Me.but_Close = New System.Windows.Forms.Button
        Me.grp_Search = New System.Windows.Forms.GroupBox
        Me.but_search = New System.Windows.Forms.Button
        Me.lbl_Naiyou = New System.Windows.Forms.Label
        Me.lbl_Tyosyamei = New System.Windows.Forms.Label
        Me.lbl_Syomei = New System.Windows.Forms.Label
        Me.txt_Naiyou = New System.Windows.Forms.TextBox
        Me.txt_Tyosyamei = New System.Windows.Forms.TextBox
        Me.txt_Syomei = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.txt_Date5 = New System.Windows.Forms.MaskedTextBox
        Me.txt_Date3 = New System.Windows.Forms.MaskedTextBox
        Me.txt_Date1 = New System.Windows.Forms.MaskedTextBox
        Me.cob_start3 = New System.Windows.Forms.ComboBox
        Me.cob_start2 = New System.Windows.Forms.ComboBox
        Me.cob_start1 = New System.Windows.Forms.ComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lbl_or2 = New System.Windows.Forms.RadioButton
        Me.lbl_and2 = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lbl_and = New System.Windows.Forms.RadioButton
        Me.lbl_or = New System.Windows.Forms.RadioButton
        Me.but_Clear = New System.Windows.Forms.Button
        Me.lbl_6 = New System.Windows.Forms.Label
        Me.txt_start3 = New System.Windows.Forms.TextBox
        Me.cob_item3 = New System.Windows.Forms.ComboBox
        Me.lbl_5 = New System.Windows.Forms.Label
        Me.lbl_4 = New System.Windows.Forms.Label
        Me.txt_start2 = New System.Windows.Forms.TextBox
        Me.cob_item2 = New System.Windows.Forms.ComboBox
        Me.lbl_2 = New System.Windows.Forms.Label
        Me.lbl_3 = New System.Windows.Forms.Label
        Me.txt_start1 = New System.Windows.Forms.TextBox
        Me.cob_item1 = New System.Windows.Forms.ComboBox
        Me.lbl_1 = New System.Windows.Forms.Label
        Me.lbl_start = New System.Windows.Forms.Label
        Me.lbl_item = New System.Windows.Forms.Label
        Me.but_first = New System.Windows.Forms.Button
        Me.but_proceed = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.but_Next = New System.Windows.Forms.Button
        Me.but_last = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.Grid_Search, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Search.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Grid_Search
        '
        Me.Grid_Search.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Grid_Search.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.Grid_Search.CaptionBackColor = System.Drawing.Color.AliceBlue
        Me.Grid_Search.DataMember = ""
        Me.Grid_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Grid_Search.HeaderFont = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Grid_Search.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid_Search.Location = New System.Drawing.Point(8, 176)
        Me.Grid_Search.Name = "Grid_Search"
        Me.Grid_Search.Size = New System.Drawing.Size(977, 392)
        Me.Grid_Search.TabIndex = 0
        Me.Grid_Search.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Grid_Search, "やじるしをクリックしてください。")
        '
        'but_Close
        '
        Me.but_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but_Close.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_Close.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Close.Location = New System.Drawing.Point(873, 582)
        Me.but_Close.Name = "but_Close"
        Me.but_Close.Size = New System.Drawing.Size(112, 48)
        Me.but_Close.TabIndex = 5
        Me.but_Close.Text = "もどる"
        '
        'grp_Search
        '
        Me.grp_Search.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_Search.Controls.Add(Me.but_search)
        Me.grp_Search.Controls.Add(Me.lbl_Naiyou)
        Me.grp_Search.Controls.Add(Me.lbl_Tyosyamei)
        Me.grp_Search.Controls.Add(Me.lbl_Syomei)
        Me.grp_Search.Controls.Add(Me.txt_Naiyou)
        Me.grp_Search.Controls.Add(Me.txt_Tyosyamei)
        Me.grp_Search.Controls.Add(Me.txt_Syomei)
        Me.grp_Search.Controls.Add(Me.Button1)
        Me.grp_Search.Controls.Add(Me.txt_Date5)
        Me.grp_Search.Controls.Add(Me.txt_Date3)
        Me.grp_Search.Controls.Add(Me.txt_Date1)
        Me.grp_Search.Controls.Add(Me.cob_start3)
        Me.grp_Search.Controls.Add(Me.cob_start2)
        Me.grp_Search.Controls.Add(Me.cob_start1)
        Me.grp_Search.Controls.Add(Me.Panel2)
        Me.grp_Search.Controls.Add(Me.Panel1)
        Me.grp_Search.Controls.Add(Me.but_Clear)
        Me.grp_Search.Controls.Add(Me.lbl_6)
        Me.grp_Search.Controls.Add(Me.txt_start3)
        Me.grp_Search.Controls.Add(Me.cob_item3)
        Me.grp_Search.Controls.Add(Me.lbl_5)
        Me.grp_Search.Controls.Add(Me.lbl_4)
        Me.grp_Search.Controls.Add(Me.txt_start2)
        Me.grp_Search.Controls.Add(Me.cob_item2)
        Me.grp_Search.Controls.Add(Me.lbl_2)
        Me.grp_Search.Controls.Add(Me.lbl_3)
        Me.grp_Search.Controls.Add(Me.txt_start1)
        Me.grp_Search.Controls.Add(Me.cob_item1)
        Me.grp_Search.Controls.Add(Me.lbl_1)
        Me.grp_Search.Controls.Add(Me.lbl_start)
        Me.grp_Search.Controls.Add(Me.lbl_item)
        Me.grp_Search.Font = New System.Drawing.Font("HGS創英角ﾎﾟｯﾌﾟ体", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grp_Search.ForeColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(0, Byte), CType(192, Byte))
        Me.grp_Search.Location = New System.Drawing.Point(8, 8)
        Me.grp_Search.Name = "grp_Search"
        Me.grp_Search.Size = New System.Drawing.Size(976, 160)
        Me.grp_Search.TabIndex = 2
        Me.grp_Search.TabStop = False
        Me.grp_Search.Text = "本をさがす"
        '
        'but_search
        '
        Me.but_search.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but_search.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_search.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_search.Location = New System.Drawing.Point(816, 96)
        Me.but_search.Name = "but_search"
        Me.but_search.Size = New System.Drawing.Size(96, 48)
        Me.but_search.TabIndex = 3
        Me.but_search.Text = "さがす"
        '
        'lbl_Naiyou
        '
        Me.lbl_Naiyou.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(255, Byte))
        Me.lbl_Naiyou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Naiyou.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Naiyou.ForeColor = System.Drawing.Color.Black
        Me.lbl_Naiyou.Location = New System.Drawing.Point(24, 120)
        Me.lbl_Naiyou.Name = "lbl_Naiyou"
        Me.lbl_Naiyou.Size = New System.Drawing.Size(144, 32)
        Me.lbl_Naiyou.TabIndex = 348
        Me.lbl_Naiyou.Text = "本のないよう"
        Me.lbl_Naiyou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Tyosyamei
        '
        Me.lbl_Tyosyamei.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(255, Byte))
        Me.lbl_Tyosyamei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Tyosyamei.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Tyosyamei.ForeColor = System.Drawing.Color.Black
        Me.lbl_Tyosyamei.Location = New System.Drawing.Point(24, 80)
        Me.lbl_Tyosyamei.Name = "lbl_Tyosyamei"
        Me.lbl_Tyosyamei.Size = New System.Drawing.Size(144, 32)
        Me.lbl_Tyosyamei.TabIndex = 347
        Me.lbl_Tyosyamei.Text = "かいたひと"
        Me.lbl_Tyosyamei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Syomei
        '
        Me.lbl_Syomei.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(255, Byte))
        Me.lbl_Syomei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Syomei.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Syomei.ForeColor = System.Drawing.Color.Black
        Me.lbl_Syomei.Location = New System.Drawing.Point(24, 40)
        Me.lbl_Syomei.Name = "lbl_Syomei"
        Me.lbl_Syomei.Size = New System.Drawing.Size(144, 32)
        Me.lbl_Syomei.TabIndex = 346
        Me.lbl_Syomei.Text = "本のなまえ"
        Me.lbl_Syomei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Naiyou
        '
        Me.txt_Naiyou.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Naiyou.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Naiyou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_Naiyou.Location = New System.Drawing.Point(176, 120)
        Me.txt_Naiyou.Multiline = True
        Me.txt_Naiyou.Name = "txt_Naiyou"
        Me.txt_Naiyou.Size = New System.Drawing.Size(624, 32)
        Me.txt_Naiyou.TabIndex = 2
        Me.txt_Naiyou.Text = ""
        Me.ToolTip1.SetToolTip(Me.txt_Naiyou, "ないようからさがそう。")
        '
        'txt_Tyosyamei
        '
        Me.txt_Tyosyamei.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Tyosyamei.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Tyosyamei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_Tyosyamei.Location = New System.Drawing.Point(176, 80)
        Me.txt_Tyosyamei.Multiline = True
        Me.txt_Tyosyamei.Name = "txt_Tyosyamei"
        Me.txt_Tyosyamei.Size = New System.Drawing.Size(624, 32)
        Me.txt_Tyosyamei.TabIndex = 1
        Me.txt_Tyosyamei.Text = ""
        Me.ToolTip1.SetToolTip(Me.txt_Tyosyamei, "かいたひとからさがそう。")
        '
        'txt_Syomei
        '
        Me.txt_Syomei.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Syomei.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Syomei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_Syomei.Location = New System.Drawing.Point(176, 40)
        Me.txt_Syomei.Multiline = True
        Me.txt_Syomei.Name = "txt_Syomei"
        Me.txt_Syomei.Size = New System.Drawing.Size(624, 32)
        Me.txt_Syomei.TabIndex = 0
        Me.txt_Syomei.Text = ""
        Me.ToolTip1.SetToolTip(Me.txt_Syomei, "本のなまえからさがそう。")
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(704, 96)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 48)
        Me.Button1.TabIndex = 36
        Me.Button1.Text = "全件表示"
        Me.Button1.Visible = False
        '
        'txt_Date5
        '
        Me.txt_Date5.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Date5.Location = New System.Drawing.Point(272, 120)
        Me.txt_Date5.Mask = "####/##/##"
        Me.txt_Date5.Name = "txt_Date5"
        Me.txt_Date5.Size = New System.Drawing.Size(136, 31)
        Me.txt_Date5.TabIndex = 342
        Me.txt_Date5.Text = "____/__/__"
        Me.txt_Date5.Visible = False
        '
        'txt_Date3
        '
        Me.txt_Date3.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Date3.Location = New System.Drawing.Point(272, 80)
        Me.txt_Date3.Mask = "####/##/##"
        Me.txt_Date3.Name = "txt_Date3"
        Me.txt_Date3.Size = New System.Drawing.Size(136, 31)
        Me.txt_Date3.TabIndex = 340
        Me.txt_Date3.Text = "____/__/__"
        Me.txt_Date3.Visible = False
        '
        'txt_Date1
        '
        Me.txt_Date1.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Date1.Location = New System.Drawing.Point(272, 40)
        Me.txt_Date1.Mask = "####/##/##"
        Me.txt_Date1.Name = "txt_Date1"
        Me.txt_Date1.Size = New System.Drawing.Size(136, 31)
        Me.txt_Date1.TabIndex = 338
        Me.txt_Date1.Text = "____/__/__"
        Me.txt_Date1.Visible = False
        '
        'cob_start3
        '
        Me.cob_start3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_start3.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_start3.Location = New System.Drawing.Point(272, 120)
        Me.cob_start3.Name = "cob_start3"
        Me.cob_start3.Size = New System.Drawing.Size(136, 32)
        Me.cob_start3.TabIndex = 7
        Me.cob_start3.Visible = False
        '
        'cob_start2
        '
        Me.cob_start2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_start2.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_start2.Location = New System.Drawing.Point(272, 80)
        Me.cob_start2.Name = "cob_start2"
        Me.cob_start2.Size = New System.Drawing.Size(136, 32)
        Me.cob_start2.TabIndex = 4
        Me.cob_start2.Visible = False
        '
        'cob_start1
        '
        Me.cob_start1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_start1.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_start1.Location = New System.Drawing.Point(280, 40)
        Me.cob_start1.Name = "cob_start1"
        Me.cob_start1.Size = New System.Drawing.Size(136, 32)
        Me.cob_start1.TabIndex = 1
        Me.cob_start1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lbl_or2)
        Me.Panel2.Controls.Add(Me.lbl_and2)
        Me.Panel2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel2.Location = New System.Drawing.Point(504, 80)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(128, 24)
        Me.Panel2.TabIndex = 35
        '
        'lbl_or2
        '
        Me.lbl_or2.Location = New System.Drawing.Point(80, 0)
        Me.lbl_or2.Name = "lbl_or2"
        Me.lbl_or2.Size = New System.Drawing.Size(48, 24)
        Me.lbl_or2.TabIndex = 31
        Me.lbl_or2.Text = "or"
        Me.lbl_or2.Visible = False
        '
        'lbl_and2
        '
        Me.lbl_and2.Checked = True
        Me.lbl_and2.Location = New System.Drawing.Point(16, 0)
        Me.lbl_and2.Name = "lbl_and2"
        Me.lbl_and2.Size = New System.Drawing.Size(56, 24)
        Me.lbl_and2.TabIndex = 30
        Me.lbl_and2.TabStop = True
        Me.lbl_and2.Text = "And"
        Me.lbl_and2.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lbl_and)
        Me.Panel1.Controls.Add(Me.lbl_or)
        Me.Panel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(504, 48)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(128, 24)
        Me.Panel1.TabIndex = 34
        Me.Panel1.Visible = False
        '
        'lbl_and
        '
        Me.lbl_and.Checked = True
        Me.lbl_and.Location = New System.Drawing.Point(8, 0)
        Me.lbl_and.Name = "lbl_and"
        Me.lbl_and.Size = New System.Drawing.Size(56, 24)
        Me.lbl_and.TabIndex = 19
        Me.lbl_and.TabStop = True
        Me.lbl_and.Text = "And"
        Me.lbl_and.Visible = False
        '
        'lbl_or
        '
        Me.lbl_or.Location = New System.Drawing.Point(72, 0)
        Me.lbl_or.Name = "lbl_or"
        Me.lbl_or.Size = New System.Drawing.Size(48, 24)
        Me.lbl_or.TabIndex = 20
        Me.lbl_or.Text = "or"
        '
        'but_Clear
        '
        Me.but_Clear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but_Clear.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_Clear.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Clear.Location = New System.Drawing.Point(816, 96)
        Me.but_Clear.Name = "but_Clear"
        Me.but_Clear.Size = New System.Drawing.Size(96, 48)
        Me.but_Clear.TabIndex = 4
        Me.but_Clear.Text = "やりなおし"
        '
        'lbl_6
        '
        Me.lbl_6.CausesValidation = False
        Me.lbl_6.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_6.Location = New System.Drawing.Point(352, 112)
        Me.lbl_6.Name = "lbl_6"
        Me.lbl_6.Size = New System.Drawing.Size(24, 23)
        Me.lbl_6.TabIndex = 35
        Me.lbl_6.Text = "～"
        Me.lbl_6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_6.Visible = False
        '
        'txt_start3
        '
        Me.txt_start3.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_start3.Location = New System.Drawing.Point(272, 120)
        Me.txt_start3.Name = "txt_start3"
        Me.txt_start3.Size = New System.Drawing.Size(136, 31)
        Me.txt_start3.TabIndex = 7
        Me.txt_start3.Text = ""
        Me.txt_start3.Visible = False
        '
        'cob_item3
        '
        Me.cob_item3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_item3.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_item3.Items.AddRange(New Object() {"", "書名", "書名ヨミ", "新着図書", "分類記号", "著者名", "著者名ヨミ", "出版社", "ISBN", "内容", "件名"})
        Me.cob_item3.Location = New System.Drawing.Point(96, 120)
        Me.cob_item3.Name = "cob_item3"
        Me.cob_item3.Size = New System.Drawing.Size(168, 32)
        Me.cob_item3.TabIndex = 6
        Me.cob_item3.Visible = False
        '
        'lbl_5
        '
        Me.lbl_5.CausesValidation = False
        Me.lbl_5.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_5.Location = New System.Drawing.Point(72, 128)
        Me.lbl_5.Name = "lbl_5"
        Me.lbl_5.Size = New System.Drawing.Size(24, 23)
        Me.lbl_5.TabIndex = 32
        Me.lbl_5.Text = "3."
        Me.lbl_5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_5.Visible = False
        '
        'lbl_4
        '
        Me.lbl_4.CausesValidation = False
        Me.lbl_4.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_4.Location = New System.Drawing.Point(352, 80)
        Me.lbl_4.Name = "lbl_4"
        Me.lbl_4.Size = New System.Drawing.Size(24, 23)
        Me.lbl_4.TabIndex = 17
        Me.lbl_4.Text = "～"
        Me.lbl_4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_4.Visible = False
        '
        'txt_start2
        '
        Me.txt_start2.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_start2.Location = New System.Drawing.Point(272, 80)
        Me.txt_start2.Name = "txt_start2"
        Me.txt_start2.Size = New System.Drawing.Size(136, 31)
        Me.txt_start2.TabIndex = 4
        Me.txt_start2.Text = ""
        Me.txt_start2.Visible = False
        '
        'cob_item2
        '
        Me.cob_item2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_item2.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_item2.Items.AddRange(New Object() {"", "書名", "書名ヨミ", "新着図書", "分類記号", "著者名", "著者名ヨミ", "出版社", "ISBN", "内容", "件名"})
        Me.cob_item2.Location = New System.Drawing.Point(96, 80)
        Me.cob_item2.Name = "cob_item2"
        Me.cob_item2.Size = New System.Drawing.Size(168, 32)
        Me.cob_item2.TabIndex = 3
        Me.cob_item2.Visible = False
        '
        'lbl_2
        '
        Me.lbl_2.CausesValidation = False
        Me.lbl_2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_2.Location = New System.Drawing.Point(72, 88)
        Me.lbl_2.Name = "lbl_2"
        Me.lbl_2.Size = New System.Drawing.Size(24, 23)
        Me.lbl_2.TabIndex = 14
        Me.lbl_2.Text = "2."
        Me.lbl_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_2.Visible = False
        '
        'lbl_3
        '
        Me.lbl_3.CausesValidation = False
        Me.lbl_3.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_3.Location = New System.Drawing.Point(352, 48)
        Me.lbl_3.Name = "lbl_3"
        Me.lbl_3.Size = New System.Drawing.Size(24, 23)
        Me.lbl_3.TabIndex = 12
        Me.lbl_3.Text = "～"
        Me.lbl_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_3.Visible = False
        '
        'txt_start1
        '
        Me.txt_start1.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_start1.Location = New System.Drawing.Point(272, 40)
        Me.txt_start1.Name = "txt_start1"
        Me.txt_start1.Size = New System.Drawing.Size(136, 31)
        Me.txt_start1.TabIndex = 1
        Me.txt_start1.Text = ""
        Me.txt_start1.Visible = False
        '
        'cob_item1
        '
        Me.cob_item1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_item1.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_item1.Items.AddRange(New Object() {"", "書名", "書名ヨミ", "新着図書", "分類記号", "著者名", "著者名ヨミ", "出版社", "ISBN", "内容", "件名"})
        Me.cob_item1.Location = New System.Drawing.Point(96, 40)
        Me.cob_item1.Name = "cob_item1"
        Me.cob_item1.Size = New System.Drawing.Size(168, 32)
        Me.cob_item1.TabIndex = 0
        Me.cob_item1.Visible = False
        '
        'lbl_1
        '
        Me.lbl_1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_1.Location = New System.Drawing.Point(72, 48)
        Me.lbl_1.Name = "lbl_1"
        Me.lbl_1.Size = New System.Drawing.Size(24, 23)
        Me.lbl_1.TabIndex = 3
        Me.lbl_1.Text = "1."
        Me.lbl_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_1.Visible = False
        '
        'lbl_start
        '
        Me.lbl_start.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_start.Location = New System.Drawing.Point(280, 16)
        Me.lbl_start.Name = "lbl_start"
        Me.lbl_start.Size = New System.Drawing.Size(80, 23)
        Me.lbl_start.TabIndex = 1
        Me.lbl_start.Text = "検索条件"
        Me.lbl_start.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_start.Visible = False
        '
        'lbl_item
        '
        Me.lbl_item.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_item.Location = New System.Drawing.Point(120, 16)
        Me.lbl_item.Name = "lbl_item"
        Me.lbl_item.Size = New System.Drawing.Size(88, 23)
        Me.lbl_item.TabIndex = 0
        Me.lbl_item.Text = "検索項目"
        Me.lbl_item.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_item.Visible = False
        '
        'but_first
        '
        Me.but_first.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.but_first.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_first.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_first.Location = New System.Drawing.Point(8, 582)
        Me.but_first.Name = "but_first"
        Me.but_first.Size = New System.Drawing.Size(32, 48)
        Me.but_first.TabIndex = 3
        Me.but_first.TabStop = False
        Me.but_first.Text = "<<"
        Me.but_first.Visible = False
        '
        'but_proceed
        '
        Me.but_proceed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.but_proceed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_proceed.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_proceed.Location = New System.Drawing.Point(40, 582)
        Me.but_proceed.Name = "but_proceed"
        Me.but_proceed.Size = New System.Drawing.Size(32, 48)
        Me.but_proceed.TabIndex = 4
        Me.but_proceed.TabStop = False
        Me.but_proceed.Text = "<"
        Me.but_proceed.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.Blue
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(72, 582)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 48)
        Me.Label1.TabIndex = 7
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'but_Next
        '
        Me.but_Next.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.but_Next.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_Next.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Next.Location = New System.Drawing.Point(96, 582)
        Me.but_Next.Name = "but_Next"
        Me.but_Next.Size = New System.Drawing.Size(32, 48)
        Me.but_Next.TabIndex = 8
        Me.but_Next.TabStop = False
        Me.but_Next.Text = ">"
        Me.but_Next.Visible = False
        '
        'but_last
        '
        Me.but_last.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.but_last.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_last.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_last.Location = New System.Drawing.Point(128, 582)
        Me.but_last.Name = "but_last"
        Me.but_last.Size = New System.Drawing.Size(32, 48)
        Me.but_last.TabIndex = 9
        Me.but_last.TabStop = False
        Me.but_last.Text = ">>"
        Me.but_last.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(248, 576)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(104, 24)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(288, 576)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 24)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = ":貸出可能"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(392, 576)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(96, 24)
        Me.PictureBox3.TabIndex = 16
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(520, 576)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(40, 24)
        Me.PictureBox4.TabIndex = 17
        Me.PictureBox4.TabStop = False
        Me.PictureBox4.Visible = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(440, 576)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 24)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = ":貸出中"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(568, 576)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 24)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = ":帯出禁止"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Visible = False
        '
        'frm_13_Search
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 15)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(992, 636)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.but_last)
        Me.Controls.Add(Me.but_Next)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.but_proceed)
        Me.Controls.Add(Me.but_first)
        Me.Controls.Add(Me.grp_Search)
        Me.Controls.Add(Me.but_Close)
        Me.Controls.Add(Me.Grid_Search)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_13_Search"
        Me.Text = "検索&予約"
        CType(Me.Grid_Search, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Search.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
