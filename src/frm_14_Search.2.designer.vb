Partial Class frm_14_Search
    Inherits System.Windows.Forms.Form

    Friend WithEvents txt_Disp As System.Windows.Forms.TextBox
    Friend WithEvents Grid_Search As System.Windows.Forms.DataGrid
    Friend WithEvents grp_Search As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_start As System.Windows.Forms.Label
    Friend WithEvents lbl_item As System.Windows.Forms.Label
    Friend WithEvents but_first As System.Windows.Forms.Button
    Friend WithEvents but_proceed As System.Windows.Forms.Button
    Friend WithEvents txt_start1 As System.Windows.Forms.TextBox
    Friend WithEvents cob_item1 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_1 As System.Windows.Forms.Label
    Friend WithEvents txt_start2 As System.Windows.Forms.TextBox
    Friend WithEvents cob_item2 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents txt_start3 As System.Windows.Forms.TextBox
    Friend WithEvents cob_item3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_3 As System.Windows.Forms.Label
    Friend WithEvents lbl_4 As System.Windows.Forms.Label
    Friend WithEvents cob_start1 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start2 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents but_Next As System.Windows.Forms.Button
    Friend WithEvents but_last As System.Windows.Forms.Button
    Friend WithEvents lbl_6 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lbl_or2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_and2 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbl_and As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_or As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_14_Search))
        Me.Grid_Search = New System.Windows.Forms.DataGrid()
        Me.grp_Search = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txt_Date5 = New System.Windows.Forms.MaskedTextBox()
        Me.txt_Date3 = New System.Windows.Forms.MaskedTextBox()
        Me.txt_Date1 = New System.Windows.Forms.MaskedTextBox()
        Me.cob_start3 = New System.Windows.Forms.ComboBox()
        Me.cob_start2 = New System.Windows.Forms.ComboBox()
        Me.cob_start1 = New System.Windows.Forms.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbl_or2 = New System.Windows.Forms.RadioButton()
        Me.lbl_and2 = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbl_and = New System.Windows.Forms.RadioButton()
        Me.lbl_or = New System.Windows.Forms.RadioButton()
        Me.lbl_6 = New System.Windows.Forms.Label()
        Me.txt_start3 = New System.Windows.Forms.TextBox()
        Me.cob_item3 = New System.Windows.Forms.ComboBox()
        Me.lbl_5 = New System.Windows.Forms.Label()
        Me.lbl_4 = New System.Windows.Forms.Label()
        Me.txt_start2 = New System.Windows.Forms.TextBox()
        Me.cob_item2 = New System.Windows.Forms.ComboBox()
        Me.lbl_2 = New System.Windows.Forms.Label()
        Me.lbl_3 = New System.Windows.Forms.Label()
        Me.txt_start1 = New System.Windows.Forms.TextBox()
        Me.cob_item1 = New System.Windows.Forms.ComboBox()
        Me.lbl_1 = New System.Windows.Forms.Label()
        Me.lbl_start = New System.Windows.Forms.Label()
        Me.lbl_item = New System.Windows.Forms.Label()
        Me.but_search = New M_Button.M_Button()
        Me.but_first = New System.Windows.Forms.Button()
        Me.but_proceed = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.but_Next = New System.Windows.Forms.Button()
        Me.but_last = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.but_Close = New M_Button.M_Button()
        CType(Me.Grid_Search, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Search.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid_Search
        '
        Me.Grid_Search.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.Grid_Search.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.Grid_Search.CaptionBackColor = System.Drawing.Color.White
        Me.Grid_Search.CaptionForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Grid_Search.DataMember = ""
        Me.Grid_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Grid_Search.HeaderFont = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Grid_Search.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid_Search.Location = New System.Drawing.Point(8, 208)
        Me.Grid_Search.Name = "Grid_Search"
        Me.Grid_Search.RowHeaderWidth = 31
        Me.Grid_Search.Size = New System.Drawing.Size(992, 422)
        Me.Grid_Search.TabIndex = 0
        Me.Grid_Search.TabStop = False
        '
        'grp_Search
        '
        Me.grp_Search.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.grp_Search.Controls.Add(Me.Label17)
        Me.grp_Search.Controls.Add(Me.CheckBox3)
        Me.grp_Search.Controls.Add(Me.CheckBox2)
        Me.grp_Search.Controls.Add(Me.CheckBox1)
        Me.grp_Search.Controls.Add(Me.Label16)
        Me.grp_Search.Controls.Add(Me.txt_Date5)
        Me.grp_Search.Controls.Add(Me.txt_Date3)
        Me.grp_Search.Controls.Add(Me.txt_Date1)
        Me.grp_Search.Controls.Add(Me.cob_start3)
        Me.grp_Search.Controls.Add(Me.cob_start2)
        Me.grp_Search.Controls.Add(Me.cob_start1)
        Me.grp_Search.Controls.Add(Me.Panel2)
        Me.grp_Search.Controls.Add(Me.Panel1)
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
        Me.grp_Search.Controls.Add(Me.but_search)
        Me.grp_Search.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grp_Search.ForeColor = System.Drawing.Color.Red
        Me.grp_Search.Location = New System.Drawing.Point(8, 8)
        Me.grp_Search.Name = "grp_Search"
        Me.grp_Search.Size = New System.Drawing.Size(990, 192)
        Me.grp_Search.TabIndex = 2
        Me.grp_Search.TabStop = False
        Me.grp_Search.Text = "条件設定"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.White
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(323, 80)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(344, 32)
        Me.Label17.TabIndex = 356
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label17.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox3.Location = New System.Drawing.Point(745, 136)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(39, 24)
        Me.CheckBox3.TabIndex = 355
        '
        'CheckBox2
        '
        Me.CheckBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(745, 104)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(39, 24)
        Me.CheckBox2.TabIndex = 354
        '
        'CheckBox1
        '
        Me.CheckBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(745, 72)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(39, 24)
        Me.CheckBox1.TabIndex = 353
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(715, 46)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(121, 23)
        Me.Label16.TabIndex = 352
        Me.Label16.Text = "あいまい検索"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Date5
        '
        Me.txt_Date5.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Date5.Location = New System.Drawing.Point(224, 144)
        Me.txt_Date5.Mask = "####/##/##"
        Me.txt_Date5.Name = "txt_Date5"
        Me.txt_Date5.Size = New System.Drawing.Size(136, 31)
        Me.txt_Date5.TabIndex = 342
        Me.txt_Date5.Visible = False
        '
        'txt_Date3
        '
        Me.txt_Date3.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Date3.Location = New System.Drawing.Point(224, 104)
        Me.txt_Date3.Mask = "####/##/##"
        Me.txt_Date3.Name = "txt_Date3"
        Me.txt_Date3.Size = New System.Drawing.Size(136, 31)
        Me.txt_Date3.TabIndex = 340
        Me.txt_Date3.Visible = False
        '
        'txt_Date1
        '
        Me.txt_Date1.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Date1.Location = New System.Drawing.Point(224, 64)
        Me.txt_Date1.Mask = "####/##/##"
        Me.txt_Date1.Name = "txt_Date1"
        Me.txt_Date1.Size = New System.Drawing.Size(136, 31)
        Me.txt_Date1.TabIndex = 338
        Me.txt_Date1.Visible = False
        '
        'cob_start3
        '
        Me.cob_start3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_start3.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_start3.Location = New System.Drawing.Point(224, 144)
        Me.cob_start3.Name = "cob_start3"
        Me.cob_start3.Size = New System.Drawing.Size(136, 32)
        Me.cob_start3.TabIndex = 7
        Me.cob_start3.Visible = False
        '
        'cob_start2
        '
        Me.cob_start2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_start2.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_start2.Location = New System.Drawing.Point(224, 104)
        Me.cob_start2.Name = "cob_start2"
        Me.cob_start2.Size = New System.Drawing.Size(136, 32)
        Me.cob_start2.TabIndex = 4
        Me.cob_start2.Visible = False
        '
        'cob_start1
        '
        Me.cob_start1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_start1.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_start1.Location = New System.Drawing.Point(232, 64)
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
        Me.Panel2.Location = New System.Drawing.Point(568, 104)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(128, 24)
        Me.Panel2.TabIndex = 35
        '
        'lbl_or2
        '
        Me.lbl_or2.ForeColor = System.Drawing.Color.Black
        Me.lbl_or2.Location = New System.Drawing.Point(80, 0)
        Me.lbl_or2.Name = "lbl_or2"
        Me.lbl_or2.Size = New System.Drawing.Size(48, 24)
        Me.lbl_or2.TabIndex = 31
        Me.lbl_or2.Text = "or"
        '
        'lbl_and2
        '
        Me.lbl_and2.Checked = True
        Me.lbl_and2.ForeColor = System.Drawing.Color.Black
        Me.lbl_and2.Location = New System.Drawing.Point(16, 0)
        Me.lbl_and2.Name = "lbl_and2"
        Me.lbl_and2.Size = New System.Drawing.Size(56, 24)
        Me.lbl_and2.TabIndex = 30
        Me.lbl_and2.TabStop = True
        Me.lbl_and2.Text = "and"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lbl_and)
        Me.Panel1.Controls.Add(Me.lbl_or)
        Me.Panel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(568, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(128, 24)
        Me.Panel1.TabIndex = 34
        '
        'lbl_and
        '
        Me.lbl_and.Checked = True
        Me.lbl_and.ForeColor = System.Drawing.Color.Black
        Me.lbl_and.Location = New System.Drawing.Point(16, 0)
        Me.lbl_and.Name = "lbl_and"
        Me.lbl_and.Size = New System.Drawing.Size(56, 24)
        Me.lbl_and.TabIndex = 19
        Me.lbl_and.TabStop = True
        Me.lbl_and.Text = "and"
        '
        'lbl_or
        '
        Me.lbl_or.ForeColor = System.Drawing.Color.Black
        Me.lbl_or.Location = New System.Drawing.Point(80, 0)
        Me.lbl_or.Name = "lbl_or"
        Me.lbl_or.Size = New System.Drawing.Size(48, 24)
        Me.lbl_or.TabIndex = 20
        Me.lbl_or.Text = "or"
        '
        'lbl_6
        '
        Me.lbl_6.CausesValidation = False
        Me.lbl_6.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_6.Location = New System.Drawing.Point(304, 136)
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
        Me.txt_start3.Location = New System.Drawing.Point(224, 144)
        Me.txt_start3.Name = "txt_start3"
        Me.txt_start3.Size = New System.Drawing.Size(136, 31)
        Me.txt_start3.TabIndex = 7
        Me.txt_start3.Visible = False
        '
        'cob_item3
        '
        Me.cob_item3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_item3.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_item3.Items.AddRange(New Object() {"", "書名", "書名ヨミ", "内容", "件名", "著者名", "著者名ヨミ", "分類記号", "出版社", "ISBN"})
        Me.cob_item3.Location = New System.Drawing.Point(48, 144)
        Me.cob_item3.Name = "cob_item3"
        Me.cob_item3.Size = New System.Drawing.Size(168, 32)
        Me.cob_item3.TabIndex = 6
        '
        'lbl_5
        '
        Me.lbl_5.CausesValidation = False
        Me.lbl_5.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_5.ForeColor = System.Drawing.Color.Black
        Me.lbl_5.Location = New System.Drawing.Point(24, 152)
        Me.lbl_5.Name = "lbl_5"
        Me.lbl_5.Size = New System.Drawing.Size(24, 23)
        Me.lbl_5.TabIndex = 32
        Me.lbl_5.Text = "3."
        Me.lbl_5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_4
        '
        Me.lbl_4.CausesValidation = False
        Me.lbl_4.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_4.Location = New System.Drawing.Point(304, 104)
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
        Me.txt_start2.Location = New System.Drawing.Point(224, 104)
        Me.txt_start2.Name = "txt_start2"
        Me.txt_start2.Size = New System.Drawing.Size(136, 31)
        Me.txt_start2.TabIndex = 4
        Me.txt_start2.Visible = False
        '
        'cob_item2
        '
        Me.cob_item2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_item2.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_item2.Items.AddRange(New Object() {"", "書名", "書名ヨミ", "内容", "件名", "著者名", "著者名ヨミ", "分類記号", "出版社", "ISBN"})
        Me.cob_item2.Location = New System.Drawing.Point(48, 104)
        Me.cob_item2.Name = "cob_item2"
        Me.cob_item2.Size = New System.Drawing.Size(168, 32)
        Me.cob_item2.TabIndex = 3
        '
        'lbl_2
        '
        Me.lbl_2.CausesValidation = False
        Me.lbl_2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_2.ForeColor = System.Drawing.Color.Black
        Me.lbl_2.Location = New System.Drawing.Point(24, 112)
        Me.lbl_2.Name = "lbl_2"
        Me.lbl_2.Size = New System.Drawing.Size(24, 23)
        Me.lbl_2.TabIndex = 14
        Me.lbl_2.Text = "2."
        Me.lbl_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_3
        '
        Me.lbl_3.CausesValidation = False
        Me.lbl_3.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_3.Location = New System.Drawing.Point(304, 72)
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
        Me.txt_start1.Location = New System.Drawing.Point(224, 64)
        Me.txt_start1.Name = "txt_start1"
        Me.txt_start1.Size = New System.Drawing.Size(136, 31)
        Me.txt_start1.TabIndex = 1
        Me.txt_start1.Visible = False
        '
        'cob_item1
        '
        Me.cob_item1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_item1.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cob_item1.Items.AddRange(New Object() {"", "書名", "書名ヨミ", "内容", "件名", "著者名", "著者名ヨミ", "分類記号", "出版社", "ISBN"})
        Me.cob_item1.Location = New System.Drawing.Point(48, 64)
        Me.cob_item1.Name = "cob_item1"
        Me.cob_item1.Size = New System.Drawing.Size(168, 32)
        Me.cob_item1.TabIndex = 0
        '
        'lbl_1
        '
        Me.lbl_1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_1.ForeColor = System.Drawing.Color.Black
        Me.lbl_1.Location = New System.Drawing.Point(24, 72)
        Me.lbl_1.Name = "lbl_1"
        Me.lbl_1.Size = New System.Drawing.Size(24, 23)
        Me.lbl_1.TabIndex = 3
        Me.lbl_1.Text = "1."
        Me.lbl_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_start
        '
        Me.lbl_start.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_start.ForeColor = System.Drawing.Color.Black
        Me.lbl_start.Location = New System.Drawing.Point(232, 40)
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
        Me.lbl_item.ForeColor = System.Drawing.Color.Black
        Me.lbl_item.Location = New System.Drawing.Point(72, 40)
        Me.lbl_item.Name = "lbl_item"
        Me.lbl_item.Size = New System.Drawing.Size(88, 23)
        Me.lbl_item.TabIndex = 0
        Me.lbl_item.Text = "検索項目"
        Me.lbl_item.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'but_search
        '
        Me.but_search.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.but_search.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.but_search.BtnStyle = M_Button.emunType.XPStyle.Default
        Me.but_search.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold)
        Me.but_search.ForeColor = System.Drawing.Color.Black
        Me.but_search.Location = New System.Drawing.Point(872, 128)
        Me.but_search.Name = "but_search"
        Me.but_search.Size = New System.Drawing.Size(112, 56)
        Me.but_search.TabIndex = 343
        Me.but_search.Text = "検索開始"
        '
        'but_first
        '
        Me.but_first.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.but_first.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_first.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_first.Location = New System.Drawing.Point(8, 647)
        Me.but_first.Name = "but_first"
        Me.but_first.Size = New System.Drawing.Size(32, 48)
        Me.but_first.TabIndex = 3
        Me.but_first.TabStop = False
        Me.but_first.Text = "<<"
        Me.but_first.Visible = False
        '
        'but_proceed
        '
        Me.but_proceed.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.but_proceed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_proceed.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_proceed.Location = New System.Drawing.Point(40, 647)
        Me.but_proceed.Name = "but_proceed"
        Me.but_proceed.Size = New System.Drawing.Size(32, 48)
        Me.but_proceed.TabIndex = 4
        Me.but_proceed.TabStop = False
        Me.but_proceed.Text = "<"
        Me.but_proceed.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label1.BackColor = System.Drawing.Color.Blue
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(72, 647)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 48)
        Me.Label1.TabIndex = 7
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'but_Next
        '
        Me.but_Next.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.but_Next.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_Next.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Next.Location = New System.Drawing.Point(96, 647)
        Me.but_Next.Name = "but_Next"
        Me.but_Next.Size = New System.Drawing.Size(32, 48)
        Me.but_Next.TabIndex = 8
        Me.but_Next.TabStop = False
        Me.but_Next.Text = ">"
        Me.but_Next.Visible = False
        '
        'but_last
        '
        Me.but_last.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.but_last.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_last.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_last.Location = New System.Drawing.Point(128, 647)
        Me.but_last.Name = "but_last"
        Me.but_last.Size = New System.Drawing.Size(32, 48)
        Me.but_last.TabIndex = 9
        Me.but_last.TabStop = False
        Me.but_last.Text = ">>"
        Me.but_last.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(310, 641)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(104, 24)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(350, 641)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 24)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = ":貸出可能"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(446, 641)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(40, 24)
        Me.PictureBox3.TabIndex = 16
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(576, 643)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(40, 24)
        Me.PictureBox4.TabIndex = 17
        Me.PictureBox4.TabStop = False
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(494, 641)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 24)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = ":貸出中"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(624, 643)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 24)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = ":帯出禁止"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'but_Close
        '
        Me.but_Close.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.but_Close.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.but_Close.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.but_Close.BtnStyle = M_Button.emunType.XPStyle.Default
        Me.but_Close.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold)
        Me.but_Close.ForeColor = System.Drawing.Color.Black
        Me.but_Close.Location = New System.Drawing.Point(880, 640)
        Me.but_Close.Name = "but_Close"
        Me.but_Close.Size = New System.Drawing.Size(112, 56)
        Me.but_Close.TabIndex = 344
        Me.but_Close.Text = "戻る"
        '
        'frm_14_Search
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 15)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1006, 701)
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
        Me.Controls.Add(Me.Grid_Search)
        Me.Controls.Add(Me.but_Close)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_14_Search"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ToolTip1.SetToolTip(Me, "探す本の条件を選択して下さい。")
        CType(Me.Grid_Search, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Search.ResumeLayout(False)
        Me.grp_Search.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
