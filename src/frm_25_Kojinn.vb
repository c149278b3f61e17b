Imports System
Imports System.IO
Imports System.Data
Imports System.Drawing
Imports System.Text
Imports system.Data.SqlClient
Imports System.Drawing.Printing
Imports VBReport7.Document
''' <summary>
''' Looks up a library user by the number typed or scanned into txt_SeitoNo and lists that user's
''' loans for a date period in DG_KojinnRireki. Seito_NoK resolves the user and sets the shared
''' Seito_No, which Jisseki requires before it does anything. Jisseki calls CreateKojinRireki, which
''' builds a date filter with GetWhereTannin and fills three work tables with overdue, current and
''' returned loans. It merges them into DataTable_WK, then copies them sorted by rank into the bound
''' tblKojinRireki. Enter in the number box, leaving it, and leaving the end date each run this
''' lookup-then-list sequence, with Mode picking hiragana-only or kanji wording.
''' </summary>
Public Class frm_25_Kojinn
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Loaded in Form1_Load from MC.Ctr.GetCD_FLG; when True, the Enter handler keeps only the
    ''' first 10 characters of the entered number.
    ''' </summary>
    Dim CD_FLG As Boolean
    ''' <summary>
    ''' Loaded from MC.Ctr.GetCute_CD_FLG; when True, the number box accepts 20 characters and the
    ''' Enter handler drops the last character, so 12345678901 becomes 1234567890.
    ''' </summary>
    Dim CD_FLG2 As Boolean
    ''' <summary>
    ''' Length of the entered number, measured just before the last character is dropped under
    ''' CD_FLG2.
    ''' </summary>
    Dim Cute_Len As Integer
    ''' <summary>
    ''' Configuration file read by ReadXml and Form1_Load, looked for in the folder of the running
    ''' executable.
    ''' </summary>
    Dim TenkenFILENAME As String = Application.StartupPath & "\SpJrConfig.xml"
    ''' <summary>
    ''' Server connection string set in Form1_Load; Seito_NoK and GetCD_FLG open their connections
    ''' with it, while the loan queries receive it as an argument.
    ''' </summary>
    Dim Connection As String
    Dim VerticalScrollBarWidth As Integer
    ''' <summary>
    ''' Number of the user last found by Seito_NoK, or 0 when none was found; Jisseki and the count
    ''' label act only when it is non-zero, so Seito_NoK must run first.
    ''' </summary>
    Dim Seito_No As Double
    ''' <summary>
    ''' Stays -1 until the configuration supplies a value; 0 selects hiragana-only captions, headers
    ''' and messages, and any other value selects the kanji wording.
    ''' </summary>
    Dim Mode As Integer = -1
    ''' <summary>
    ''' Text of the UseMstDir configuration element.
    ''' </summary>
    Dim Strubg As String
    ''' <summary>
    ''' When the configuration sets this to 1, every loan query shows a row of asterisks in place of
    ''' the title.
    ''' </summary>
    Dim Flg_BookName As Integer
    Dim Nagasa As Integer
    ''' <summary>
    ''' Search helper connected in the constructor; its record counts set the two flags below, and
    ''' its SerchGuestNo maps an entered guest number to a user number.
    ''' </summary>
    Private m_ClsSerchCute As ClsSerchCute = Nothing
    ''' <summary>
    ''' True when GetRecCount_OthersBooksNo returns a positive count; it widens the number box to 20
    ''' characters.
    ''' </summary>
    Private m_bOthersBookNo1 As Boolean = False
    ''' <summary>
    ''' True when GetRecCount_OthersGestsNo returns a positive count; the Enter and Validated
    ''' handlers then pass the entry through SerchGuestNo and cap it at 20 Shift_JIS bytes.
    ''' </summary>
    Private m_bOthersGuestNo1 As Boolean = False
    ''' <summary>
    ''' Reads the configuration, connects the search helper and sets both Others flags before the
    ''' controls are built, so the flags are ready when the box length is set below.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        m_ClsSerchCute = New ClsSerchCute

        Call ReadXml()

        m_ClsSerchCute.Conn(MC.Str.GetServerConnection)
        If m_ClsSerchCute.GetRecCount_OthersBooksNo > 0 Then
            m_bOthersBookNo1 = True
        End If
        If m_ClsSerchCute.GetRecCount_OthersGestsNo > 0 Then
            m_bOthersGuestNo1 = True
        End If

        InitializeComponent()

        ' This step follows InitializeComponent because txt_SeitoNo is created there; setting
        ' MaxLength earlier would reference a control that does not yet exist.
        If m_bOthersBookNo1 = True Then
            Me.txt_SeitoNo.MaxLength = 20
        End If

    End Sub

    ''' <summary>
    ''' Re-reads the same configuration elements as ReadXml. It then sets the connection string, the
    ''' default period, the grid layout and captions for the current Mode, and the number box
    ''' length.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Xml_LoadFlg As Integer
        Dim xmlRdr As System.Xml.XmlTextReader
        ' A missing configuration file leaves Mode, Strubg and Flg_BookName at whatever the
        ' constructor's ReadXml call set.
        If System.IO.File.Exists(TenkenFILENAME) Then
            Xml_LoadFlg = 1
            xmlRdr = New System.Xml.XmlTextReader(TenkenFILENAME)


            While xmlRdr.Read()
                If xmlRdr.LocalName = "Mode" Then
                    ' CInt raises an exception if the element's text is not a number.
                    Mode = CInt(xmlRdr.ReadString)
                End If
                If xmlRdr.LocalName = "UseMstDir" Then
                    Strubg = xmlRdr.ReadString
                End If
                If xmlRdr.LocalName = "Flg_BookName" Then
                    Flg_BookName = CInt(xmlRdr.ReadString)
                End If
            End While

            xmlRdr.Close()

        End If
        Connection = MC.Str.GetServerConnection()

        '期間の設定
        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth
        ' The default period starts on April 1 of the current fiscal year. Month(Now) - 1 is 0 to
        ' 2 for January to March, which take the previous calendar year, and 3 to 11 for April to
        ' December, which take this year. In February the start is April 1 of last year; in May it
        ' is April 1 of this year.
        Select Case Month(Now) - 1
            Case 0, 1, 2
                txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"

            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                txt_Date1.Text = CStr(Year(Now)) & "/04/01"

        End Select

        ' The period ends today by default, written in the same yyyy/MM/dd form as the start.
        txt_Date2.Text = Format(Now, "yyyy/MM/dd")

        ' Grid style and captions follow Mode; CreateSeitoRireki and CreateSeitoRireki_2 build the
        ' same columns and differ in header text.
        If Mode = 0 Then
            Call CreateSeitoRireki()
            Button7.Text = "もどる"
            Me.GroupBox1.Text = "りようカードのばんごうをにゅうりょくしてください。"
            Me.Label1.Text = "ばんごう"
            Me.Label7.Text = "きかん"
            Me.Label3.Text = "ねん"
            Me.Label5.Text = "くみ"
        Else
            Call CreateSeitoRireki_2()
            Button7.Text = "戻る"
            Me.GroupBox1.Text = "利用カードの番号を入力して下さい。"
            Me.Label1.Text = "利用者番号"
            Me.Label7.Text = "期間"
            Me.Label3.Text = "年"
            Me.Label5.Text = "組"
        End If
        Me.TopMost = True

        CD_FLG = MC.Ctr.GetCD_FLG
        CD_FLG2 = MC.Ctr.GetCute_CD_FLG
        ' With CD_FLG2 set, the box accepts up to 20 characters, the same length allowed when the
        ' Others book flag is on.
        If CD_FLG2 = True Then
            
            Me.txt_SeitoNo.MaxLength = 20

        End If

    End Sub


    ''' <summary>
    ''' Closes the form; nothing is cleared or saved first.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Enter is turned into a Tab keystroke. The form receives KeyDown for its child controls only
    ''' while KeyPreview is True, and the number box switches KeyPreview off while it has focus.
    ''' </summary>
    Private Sub Form32_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub
    ''' <summary>
    ''' Defines the eight columns of tblKojinRireki and a grid style with hiragana headers for Mode
    ''' 0, then binds the table to DG_KojinnRireki as read-only. The columns must keep the same
    ''' names and order as DataTable_WK and the three work tables, since rows are moved between
    ''' them.
    ''' </summary>
    Private Function CreateSeitoRireki() As Long
        Dim myGridTable As New DataGridTableStyle()

        Dim myBoundColumn As DataGridTextAlignColumn
        Dim myBoundColumn_BANGO As DataGridTextAlignColumn
        Dim myBoundColumn_SEKI As DataGridTextAlignColumn
        Dim myBoundColumn_ORD As DataGridTextAlignColumn
        Dim myBoundColumn_ORD2 As DataGridTextAlignColumn
        Dim myBoundColumn_DT As DataGridTextAlignColumn

        myGridTable.PreferredRowHeight = 24
        '行ヘッダを表示  
        myGridTable.RowHeadersVisible = True


        ' Clearing first lets the columns be redefined without duplicate-name errors when the
        ' table already has a schema.
        tblKojinRireki.Columns.Clear()
        tblKojinRireki.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("登録番号", GetType(Double)))
        tblKojinRireki.Columns.Add(New DataColumn("書名", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
        tblKojinRireki.Columns.Add(New DataColumn("返却年月日", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
        tblKojinRireki.Columns.Add(New DataColumn("状況", GetType(String)))
        ' 状況_LONG holds the numeric rank Jisseki sorts on; neither it nor 貸出中フラグ gets a column
        ' style below.
        tblKojinRireki.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        '貸出中以外のデータカラム
        myBoundColumn_DT = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_DT.HeaderText = "かりたひ"
        ' マッピング名の設定  
        myBoundColumn_DT.MappingName = "貸出年月日"
        '幅の指定  
        myBoundColumn_DT.Width = 120
        '列に表示する文字列がないときの設定値  
        myBoundColumn_DT.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_DT.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_DT.TextAlign = HorizontalAlignment.Right
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_DT.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_DT.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_DT.TextBox.Font = DG_KojinnRireki.Font
        ' Styles appear in the order they are added, so the visible order is loan date, return
        ' date, status mark, due date, number, title.
        myGridTable.GridColumnStyles.Add(myBoundColumn_DT)

        '貸出中以外のデータカラム
        myBoundColumn_DT = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_DT.HeaderText = "かえしたひ"
        ' マッピング名の設定  
        myBoundColumn_DT.MappingName = "返却年月日"
        '幅の指定  
        myBoundColumn_DT.Width = 120
        '列に表示する文字列がないときの設定値  
        myBoundColumn_DT.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_DT.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_DT.TextAlign = HorizontalAlignment.Right
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_DT.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_DT.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_DT.TextBox.Font = DG_KojinnRireki.Font
        myGridTable.GridColumnStyles.Add(myBoundColumn_DT)

        '状況のカラム
        myBoundColumn_SEKI = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_SEKI.HeaderText = ""
        ' マッピング名の設定  
        myBoundColumn_SEKI.MappingName = "状況"
        '幅の指定  
        myBoundColumn_SEKI.Width = 50
        '列に表示する文字列がないときの設定値  
        myBoundColumn_SEKI.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_SEKI.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_SEKI.TextAlign = HorizontalAlignment.Center
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_SEKI.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_SEKI.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_SEKI.TextBox.Font = DG_KojinnRireki.Font
        ' The status column has an empty header and shows the ×, △ or ○ mark set by the loan query
        ' that produced the row.
        myGridTable.GridColumnStyles.Add(myBoundColumn_SEKI)

        '貸出中以外のデータカラム
        myBoundColumn_DT = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_DT.HeaderText = "かえすひ"
        ' マッピング名の設定  
        myBoundColumn_DT.MappingName = "返却予定日"
        '幅の指定  
        myBoundColumn_DT.Width = 120
        '列に表示する文字列がないときの設定値  
        myBoundColumn_DT.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_DT.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_DT.TextAlign = HorizontalAlignment.Right
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_DT.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_DT.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_DT.TextBox.Font = DG_KojinnRireki.Font
        myGridTable.GridColumnStyles.Add(myBoundColumn_DT)

        '番号のカラム
        myBoundColumn_BANGO = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_BANGO.HeaderText = "ばんごう"
        ' マッピング名の設定  
        myBoundColumn_BANGO.MappingName = "登録番号"
        '幅の指定  
        myBoundColumn_BANGO.Width = 120
        ' Pads the number to ten digits, so 123 shows as 0000000123.
        myBoundColumn_BANGO.Format = "0000000000"
        '列に表示する文字列がないときの設定値  
        myBoundColumn_BANGO.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_BANGO.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_BANGO.TextAlign = HorizontalAlignment.Right
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_BANGO.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_BANGO.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_BANGO.TextBox.Font = DG_KojinnRireki.Font
        myGridTable.GridColumnStyles.Add(myBoundColumn_BANGO)

        '書名のカラム
        myBoundColumn_SEKI = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_SEKI.HeaderText = "本のなまえ"
        ' マッピング名の設定  
        myBoundColumn_SEKI.MappingName = "書名"
        '幅の指定  
        myBoundColumn_SEKI.Width = 410
        '列に表示する文字列がないときの設定値  
        myBoundColumn_SEKI.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_SEKI.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_SEKI.TextAlign = HorizontalAlignment.Left
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_SEKI.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_SEKI.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_SEKI.TextBox.Font = DG_KojinnRireki.Font
        myGridTable.GridColumnStyles.Add(myBoundColumn_SEKI)


        ' Alternate rows are tinted. Sorting is turned off below so the rank order built by
        ' Jisseki stays as shown.
        myGridTable.AlternatingBackColor = Color.AliceBlue
        myGridTable.GridLineColor = Color.SlateGray
        DG_KojinnRireki.TableStyles.Add(myGridTable)
        DG_KojinnRireki.CaptionVisible = False
        DG_KojinnRireki.ReadOnly = True

        DG_KojinnRireki.ParentRowsVisible = False
        DG_KojinnRireki.GridLineColor = Color.SlateGray
        ' TableStyles(0) is the first style in the grid, which is the one added above when the
        ' grid started with none.
        DG_KojinnRireki.TableStyles(0).RowHeaderWidth = 25
        DG_KojinnRireki.TableStyles(0).AllowSorting = False
        DG_KojinnRireki.PreferredRowHeight = 15
        DG_KojinnRireki.DataSource = tblKojinRireki
        Dim cm As CurrencyManager
        DG_KojinnRireki.ReadOnly = True
        ' For a DataTable source, the CurrencyManager's list is the table's DefaultView, so the
        ' cast to DataView succeeds. AllowNew = False removes the empty new-row line from the
        ' grid.
        cm = CType(BindingContext(DG_KojinnRireki.DataSource), CurrencyManager)
        Dim v As DataView
        v = CType(CType(cm.List, Object), DataView)
        v.AllowNew = False
        ' The result is always 0.
        Return 0

    End Function
    ''' <summary>
    ''' Same columns, widths and binding as CreateSeitoRireki, with kanji headers; Form1_Load uses
    ''' it for every Mode other than 0.
    ''' </summary>
    Private Function CreateSeitoRireki_2() As Long
        Dim myGridTable As New DataGridTableStyle()

        Dim myBoundColumn As DataGridTextAlignColumn
        Dim myBoundColumn_BANGO As DataGridTextAlignColumn
        Dim myBoundColumn_SEKI As DataGridTextAlignColumn
        Dim myBoundColumn_ORD As DataGridTextAlignColumn
        Dim myBoundColumn_ORD2 As DataGridTextAlignColumn
        Dim myBoundColumn_DT As DataGridTextAlignColumn

        myGridTable.PreferredRowHeight = 24
        '行ヘッダを表示  
        myGridTable.RowHeadersVisible = True


        tblKojinRireki.Columns.Clear()
        tblKojinRireki.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("登録番号", GetType(Double)))
        tblKojinRireki.Columns.Add(New DataColumn("書名", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
        tblKojinRireki.Columns.Add(New DataColumn("返却年月日", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
        tblKojinRireki.Columns.Add(New DataColumn("状況", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        '貸出中以外のデータカラム
        myBoundColumn_DT = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_DT.HeaderText = "貸出日"
        ' マッピング名の設定  
        myBoundColumn_DT.MappingName = "貸出年月日"
        '幅の指定  
        myBoundColumn_DT.Width = 120
        '列に表示する文字列がないときの設定値  
        myBoundColumn_DT.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_DT.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_DT.TextAlign = HorizontalAlignment.Right
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_DT.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_DT.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_DT.TextBox.Font = DG_KojinnRireki.Font
        myGridTable.GridColumnStyles.Add(myBoundColumn_DT)

        '貸出中以外のデータカラム
        myBoundColumn_DT = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_DT.HeaderText = "返却日"
        ' マッピング名の設定  
        myBoundColumn_DT.MappingName = "返却年月日"
        '幅の指定  
        myBoundColumn_DT.Width = 120
        '列に表示する文字列がないときの設定値  
        myBoundColumn_DT.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_DT.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_DT.TextAlign = HorizontalAlignment.Right
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_DT.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_DT.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_DT.TextBox.Font = DG_KojinnRireki.Font
        myGridTable.GridColumnStyles.Add(myBoundColumn_DT)
        '状況のカラム
        myBoundColumn_SEKI = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_SEKI.HeaderText = ""
        ' マッピング名の設定  
        myBoundColumn_SEKI.MappingName = "状況"
        '幅の指定  
        myBoundColumn_SEKI.Width = 50
        '列に表示する文字列がないときの設定値  
        myBoundColumn_SEKI.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_SEKI.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_SEKI.TextAlign = HorizontalAlignment.Center
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_SEKI.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_SEKI.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_SEKI.TextBox.Font = DG_KojinnRireki.Font
        myGridTable.GridColumnStyles.Add(myBoundColumn_SEKI)

        '貸出中以外のデータカラム
        myBoundColumn_DT = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_DT.HeaderText = "返却予定日"
        ' マッピング名の設定  
        myBoundColumn_DT.MappingName = "返却予定日"
        '幅の指定  
        myBoundColumn_DT.Width = 120
        '列に表示する文字列がないときの設定値  
        myBoundColumn_DT.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_DT.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_DT.TextAlign = HorizontalAlignment.Right
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_DT.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_DT.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_DT.TextBox.Font = DG_KojinnRireki.Font
        myGridTable.GridColumnStyles.Add(myBoundColumn_DT)

        '番号のカラム
        myBoundColumn_BANGO = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_BANGO.HeaderText = "登録番号"
        ' マッピング名の設定  
        myBoundColumn_BANGO.MappingName = "登録番号"
        '幅の指定  
        myBoundColumn_BANGO.Width = 120
        ' Same ten-digit zero padding as the Mode 0 number column.
        myBoundColumn_BANGO.Format = "0000000000"
        '列に表示する文字列がないときの設定値  
        myBoundColumn_BANGO.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_BANGO.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_BANGO.TextAlign = HorizontalAlignment.Right
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_BANGO.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_BANGO.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_BANGO.TextBox.Font = DG_KojinnRireki.Font
        myGridTable.GridColumnStyles.Add(myBoundColumn_BANGO)

        '書名のカラム
        myBoundColumn_SEKI = New DataGridTextAlignColumn()
        '列ヘッダー名の設定
        myBoundColumn_SEKI.HeaderText = "資料名"
        ' マッピング名の設定  
        myBoundColumn_SEKI.MappingName = "書名"
        '幅の指定  
        myBoundColumn_SEKI.Width = 410
        '列に表示する文字列がないときの設定値  
        myBoundColumn_SEKI.NullText = ""
        '列ヘッダーの配置
        myBoundColumn_SEKI.Alignment = HorizontalAlignment.Center
        '列の配置  
        myBoundColumn_SEKI.TextAlign = HorizontalAlignment.Left
        ' 文字列を入力する時に使うテキスト・ボックスを表すDataGridTextBoxの関連付け  
        myBoundColumn_SEKI.TextBox.BackColor = Me.DG_KojinnRireki.SelectionBackColor
        myBoundColumn_SEKI.TextBox.ImeMode = ImeMode.Hiragana
        myBoundColumn_SEKI.TextBox.Font = DG_KojinnRireki.Font
        myGridTable.GridColumnStyles.Add(myBoundColumn_SEKI)


        myGridTable.AlternatingBackColor = Color.AliceBlue
        myGridTable.GridLineColor = Color.SlateGray
        DG_KojinnRireki.TableStyles.Add(myGridTable)
        DG_KojinnRireki.CaptionVisible = False
        DG_KojinnRireki.ReadOnly = True

        DG_KojinnRireki.ParentRowsVisible = False
        DG_KojinnRireki.GridLineColor = Color.SlateGray
        DG_KojinnRireki.TableStyles(0).RowHeaderWidth = 25
        DG_KojinnRireki.TableStyles(0).AllowSorting = False
        DG_KojinnRireki.PreferredRowHeight = 15
        DG_KojinnRireki.DataSource = tblKojinRireki
        Dim cm As CurrencyManager
        DG_KojinnRireki.ReadOnly = True
        cm = CType(BindingContext(DG_KojinnRireki.DataSource), CurrencyManager)
        Dim v As DataView
        v = CType(CType(cm.List, Object), DataView)
        ' As in CreateSeitoRireki, this blocks the grid's new-row line on the bound view.
        v.AllowNew = False
        Return 0

    End Function
    ''' <summary>
    ''' Runs on every keystroke in the number box. Each keystroke filters the character, empties the
    ''' shown history and repairs invalid period boxes. Only Enter goes on to trim the number,
    ''' resolve the user and load the history.
    ''' </summary>
    Private Sub txt_SeitoNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_SeitoNo.KeyPress
        Dim enc As System.Text.Encoding
        'SP0160-s
        enc = System.Text.Encoding.GetEncoding("Shift_Jis")
        'SP0160-e
        '数字・BACKSPACE・数値・A～Z以外は受け付けない
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And _
           e.KeyChar.ToString <> ControlChars.Back And _
           (Char.ToUpper(e.KeyChar) < "A"c Or Char.ToUpper(e.KeyChar) > "Z"c) Then
            ' Any other key, Enter included, is marked handled so it is not typed into the box;
            ' the rest of the handler still sees the key, so Enter continues to the lookup below.
            e.Handled = True
        End If

        ' Keeping KeyPreview off stops the form-level Enter handlers from moving focus before this
        ' handler acts on Enter.
        Me.KeyPreview = False

        ' Full-width characters are narrowed to half-width, so a full-width １２３ becomes 123 before
        ' IsNumeric and CDbl see it.
        If Me.IsHalf(txt_SeitoNo.Text) = False Then
            txt_SeitoNo.Text = StrConv(txt_SeitoNo.Text, VbStrConv.Narrow)
        End If

        ' Any keystroke empties the displayed history, so a list never stays next to a number that
        ' is being edited.
        tblKojinRireki.Rows.Clear()
        Me.DataTable_WK.Rows.Clear()

        ' An invalid period start is reset to the same fiscal-year default used in Form1_Load.
        If IsDate(txt_Date1.Text) = False Then

            Select Case Month(Now) - 1
                Case 0, 1, 2
                    txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"

                Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                    txt_Date1.Text = CStr(Year(Now)) & "/04/01"

            End Select


        End If

        If IsDate(txt_Date2.Text) = False Then
            txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        End If

        ' Cleared before the lookup so a failed lookup leaves no earlier user active.
        Seito_No = 0

        If e.KeyChar = ChrW(Keys.Enter) Then
            If Len(txt_SeitoNo.Text) > 0 Then

                ' The two trims run in this order. With both flags on, 123456789012 is first cut
                ' to 1234567890 and then loses its last character, giving 123456789.
                If CD_FLG = True Then
                    txt_SeitoNo.Text = Mid(txt_SeitoNo.Text, 1, 10)
                End If
                If CD_FLG2 = True Then
                    ' The box cannot be empty here, because Len > 0 was checked above and the
                    ' ten-character cut keeps at least one character.
                    Cute_Len = Len(Me.txt_SeitoNo.Text)
                    '変更 2014/12/11
                    txt_SeitoNo.Text = Mid(txt_SeitoNo.Text, 1, Cute_Len - 1)

                End If

                Dim Str_UserId As String = ""

                ' When guest numbers are enabled, SerchGuestNo may return a user number for the
                ' entry; an empty result keeps the entry as typed.
                If m_bOthersGuestNo1 = True Then
                    Str_UserId = ""
                    Str_UserId = m_ClsSerchCute.SerchGuestNo(txt_SeitoNo.Text)

                    If Str_UserId <> "" Then
                        txt_SeitoNo.Text = Str_UserId
                    End If

                    enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                    ' An entry over 19 Shift_JIS bytes is cut to the characters in its first 20
                    ' bytes, so a 25-digit entry keeps its first 20 digits; the caret then moves
                    ' to the end.
                    If enc.GetByteCount(txt_SeitoNo.Text) > 19 Then
                        txt_SeitoNo.Text = _
                        New String(enc.GetChars(enc.GetBytes(txt_SeitoNo.Text), 0, 20))
                        txt_SeitoNo.SelectionStart = Len(txt_SeitoNo.Text)
                    End If

                Else
                    enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                End If

                ' Letters pass the key filter but fail IsNumeric here unless the guest lookup
                ' replaced them with a number.
                If Len(txt_SeitoNo.Text) > 0 Then
                    If IsNumeric(txt_SeitoNo.Text) = False Then
                        MsgBox("入力方式が違います", , "入力エラー")
                        txt_SeitoNo.Focus()
                        Exit Sub
                    End If
                End If
                ' Seito_NoK must run before Jisseki because it sets Seito_No, which Jisseki checks
                ' before loading anything.
                Seito_NoK(CDbl(txt_SeitoNo.Text))
                Jisseki()

                LBL.Visible = True
                ' The count comes from the rows left in tblKojinRireki after Jisseki; 1234 rows
                ' show as 1,234 through the #,##0 format.
                If Seito_No <> 0 Then
                    Select Case Mode
                        Case 0
                            LBL.Text = "あなたがかりた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "さつです。"
                        Case Else
                            LBL.Text = "あなたが借りた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "冊です。"
                    End Select
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Reloads the history for Seito_No by merging the three loan queries into DataTable_WK and
    ''' copying the rows into tblKojinRireki sorted by 状況_LONG. It then selects the first row, or,
    ''' when nothing was found, clears the number box and restores any invalid period box to its
    ''' default.
    ''' </summary>
    Private Sub Jisseki()
        Dim ar As New ArrayList
        Dim File_List As New ArrayList
        Dim Path_FileSave As String = Strubg
        Dim DTV As DataView
        Dim DT_WK As DataTable
        Dim DR As DataRowView
        If Seito_No <> 0 Then
            tblKojinRireki.Rows.Clear()
            Me.DataTable_WK.Rows.Clear()
            Call CreateKojinRireki(MC.Str.GetServerConnection)

            DT_WK = Me.DataTable_WK.Clone
            DTV = New DataView(DataTable_WK)

            ' Sorting on the rank puts overdue loans (1) first, loans not yet due (2) next and
            ' returned loans (5) last.
            DTV.Sort = "状況_LONG"

            ' ImportRow adds a copy of each row to the bound table in the view's sorted order,
            ' leaving DataTable_WK as the merged source.
            For Each DR In DTV
                Me.tblKojinRireki.ImportRow(DR.Row)
            Next
            DG_KojinnRireki.DataSource = tblKojinRireki

        Else
            txt_SeitoNo.Focus()
        End If

        ' An empty result also covers a failed lookup, where Seito_No is 0. The number box is
        ' cleared so the next entry starts fresh.
        If tblKojinRireki.Rows.Count = 0 Then
            Me.txt_SeitoNo.Text = ""
            If IsDate(txt_Date1.Text) = False Then
                ' The mask is removed and reapplied before the default date is written.
                txt_Date1.Mask = ""
                txt_Date1.Mask = "####/##/##"
                Select Case Month(Now) - 1
                    Case 0, 1, 2
                        txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"

                    Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                        txt_Date1.Text = CStr(Year(Now)) & "/04/01"
                End Select
            End If

            If IsDate(txt_Date2.Text) = False Then
                txt_Date2.Mask = ""
                txt_Date2.Mask = "####/##/##"
                txt_Date2.Text = Format(Now, "yyyy/MM/dd")
            End If


            Me.txt_SeitoNo.Focus()
        Else
            ' Selects the first row so the top of the ranked list is highlighted, then returns
            ' focus to the number box for the next entry.
            Me.DG_KojinnRireki.CurrentCell = New DataGridCell(0, 0)
            Me.DG_KojinnRireki.Select(Me.DG_KojinnRireki.CurrentCell.RowNumber)
            Me.txt_SeitoNo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Collects the files under folder that match searchPattern, depth first. The folder's own
    ''' matches are appended, then each subfolder is searched recursively into the same list, so the
    ''' caller's list gathers every level.
    ''' </summary>
    Private Sub GetAllFiles(ByVal folder As String, ByVal searchPattern As String,
    ByRef files As ArrayList)
        'searchPatternにマッチするファイルを探す
        Dim fs As String() = System.IO.Directory.GetFiles(folder, searchPattern)
        files.AddRange(fs)

        'サブフォルダのファイルを探す
        Dim ds As String() = System.IO.Directory.GetDirectories(folder)
        For Each d As String In ds
            GetAllFiles(d, searchPattern, files)
        Next d
    End Sub
    ''' <summary>
    ''' Looks up the user in Ｔ＿利用者 by number. On a match it sets Seito_No, shows the name or its
    ''' reading and clears the box. Otherwise it sets Seito_No to 0 and shows an error in the
    ''' current Mode's wording.
    ''' </summary>
    Private Sub Seito_NoK(ByVal Seito As Double)
        Dim Connection1 As New SqlConnection         '接続を管理します
        Dim MyCommand As New SqlCommand              '実行するコマンドの定義

        Dim myReader As SqlDataReader = Nothing      '読み込み


        Dim SQLtxt As String
        SQLtxt = "SELECT 利用者, 利用者氏名, ふりがな "
        SQLtxt = SQLtxt & "FROM Ｔ＿利用者 "
        SQLtxt = SQLtxt & "WHERE 利用者番号= "
        SQLtxt = SQLtxt & "@Seito"

        'Connectionの設定
        Connection1.ConnectionString = Connection

        'Commandの設定
        MyCommand.Connection = Connection1
        MyCommand.CommandText = SQLtxt
        ' The number goes in as a command parameter, not as part of the SQL text.
        MyCommand.Parameters.AddWithValue("@Seito", Seito)

        'データベースを開く
        Try
        Connection1.Open()

        myReader = MyCommand.ExecuteReader()

        ' Only the first matching row is read.
        If myReader.HasRows = True Then
            myReader.Read()

            Seito_No = CStr(Seito)
            Dim furigana As String = ""
            ' Mode 0 shows the reading as full-width hiragana, so a half-width katakana reading is
            ' first widened and then converted to hiragana. A null or empty reading falls back to
            ' the full name, and every other Mode shows the full name.
            Select Case Mode
                Case 0
                    If myReader("ふりがな") Is System.DBNull.Value Then
                        furigana = myReader("利用者氏名").ToString()
                    Else
                        If myReader("ふりがな") = "" Then
                            furigana = myReader("利用者氏名").ToString()
                        Else
                            furigana = CType(myReader("ふりがな"), String)

                            furigana = StrConv(furigana, VbStrConv.Wide)
                            furigana = StrConv(furigana, VbStrConv.Hiragana)
                        End If
                    End If
                Case Else
                    furigana = myReader("利用者氏名").ToString()
            End Select

            Me.lbl_Furigana.Text = furigana
            ' The box is cleared once the user is found; the name label now identifies the user.
            Me.txt_SeitoNo.Clear()
        Else
            Seito_No = 0

            If Mode = 0 Then
                MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", _
                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)

            Else
                MessageBox.Show("入力された利用者番号が、間違っています。", _
                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End If

            txt_SeitoNo.Focus()
        End If

        Catch ex As Exception
            ' Any database or conversion error leaves no active user, so a following Jisseki loads
            ' nothing.
            Seito_No = 0
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Finally
        'データベースを閉じる
        If Not (myReader Is Nothing) Then
            myReader.Close()
        End If
        'コネクション
        If Not (Connection1 Is Nothing) Then
            Connection1.Close()
        End If
        End Try
    End Sub
    ''' <summary>
    ''' Makes sure tblKojinRireki and DataTable_WK have the shared eight-column layout and builds
    ''' the date filter once for all three loan queries. It then appends their rows to DataTable_WK
    ''' in query order: overdue, current, returned.
    ''' </summary>
    Private Function CreateKojinRireki _
    (ByVal IN_Connection As String) As Boolean

        Dim Str_WHERE_Tannin As String = ""

        Dim Connection1 As New SqlConnection         '接続を管理します
        Dim MyCommand As New SqlCommand                '実行するコマンドの定義

        ' The schema is created only when missing, so columns already set up by CreateSeitoRireki
        ' are kept.
        If tblKojinRireki.Columns.Count = 0 Then
            tblKojinRireki.Clear()
            tblKojinRireki.Columns.Clear()


            tblKojinRireki.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            tblKojinRireki.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            tblKojinRireki.Columns.Add(New DataColumn("書名", GetType(String)))
            tblKojinRireki.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
            tblKojinRireki.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            tblKojinRireki.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
            tblKojinRireki.Columns.Add(New DataColumn("状況", GetType(String)))
            tblKojinRireki.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        End If

        If Me.DataTable_WK.Columns.Count = 0 Then
            Me.DataTable_WK.Clear()
            Me.DataTable_WK.Columns.Clear()

            Me.DataTable_WK.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            Me.DataTable_WK.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            Me.DataTable_WK.Columns.Add(New DataColumn("書名", GetType(String)))
            Me.DataTable_WK.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
            Me.DataTable_WK.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            Me.DataTable_WK.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
            Me.DataTable_WK.Columns.Add(New DataColumn("状況", GetType(String)))
            Me.DataTable_WK.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        End If

        ' One filter string serves all three queries, so they cover the same period.
        Str_WHERE_Tannin = GetWhereTannin()


        Call CreateKasidasi_WK1(Seito_No, IN_Connection, Str_WHERE_Tannin)

        Call CreateKasidasi_WK2(Seito_No, IN_Connection, Str_WHERE_Tannin)

        Call CreateKasidasi_WK3(Seito_No, IN_Connection, Str_WHERE_Tannin)


        For i As Long = 0 To Me.tblKasidasi_WK1.Rows.Count - 1


            ' Rows are added from ItemArray, which places values by position. The work tables and
            ' DataTable_WK must keep the same column order, or values would land in the wrong
            ' columns.
            Me.DataTable_WK.Rows.Add(Me.tblKasidasi_WK1.Rows(i).ItemArray)
            ' AcceptChanges marks each added row as unchanged.
            DataTable_WK.AcceptChanges()

        Next
        For i As Long = 0 To Me.tblKasidasi_WK2.Rows.Count - 1


            Me.DataTable_WK.Rows.Add(Me.tblKasidasi_WK2.Rows(i).ItemArray)
            DataTable_WK.AcceptChanges()
        Next
        For i As Long = 0 To Me.tblKasidasi_WK3.Rows.Count - 1


            Me.DataTable_WK.Rows.Add(Me.tblKasidasi_WK3.Rows(i).ItemArray)
            DataTable_WK.AcceptChanges()
        Next
    End Function
    ''' <summary>
    ''' Builds the SQL condition on Ｔ＿貸出.貸出年月日 from the two period boxes, or from the current fiscal
    ''' year when both are empty. It returns the condition joined by MC.Str.ConvWhereAddOfAnd; no
    ''' condition may be built at all.
    ''' </summary>
    Private Function GetWhereTannin() As String

        Dim Str_WHERE_Tannin As String = ""
        Dim Str_Tannin_Joken As String = ""
        Dim Str_Tannin_Joken1 As String = ""
        Dim StrDate1 As String = ""
        Dim StrDate2 As String = ""
        Dim Ary_List As New ArrayList


        ' When MC.Str.IsNull reports text in either box, only boxes that hold valid dates supply
        ' bounds.
        If (MC.Str.IsNull(txt_Date1.Text) = False) Or _
           (MC.Str.IsNull(txt_Date2.Text) = False) Then

            If IsDate(txt_Date1.Text) = True Then
                If MC.Str.IsNull(txt_Date1.Text) = False Then
                    StrDate1 = txt_Date1.Text
                End If
            End If
            If IsDate(txt_Date2.Text) = True Then
                If MC.Str.IsNull(txt_Date2.Text) = False Then
                    StrDate2 = txt_Date2.Text
                End If
            End If
            ' A valid start passes both dates with the > flag to MC.Str.ConvWhereCondition; with
            ' only a valid end, the < flag is passed instead.
            If IsDate(StrDate1) = True Then
                Str_Tannin_Joken = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(StrDate1, StrDate2, ">")
            Else
                If IsDate(StrDate2) = True Then
                    Str_Tannin_Joken = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(StrDate1, StrDate2, "<")
                Else
                    If IsDate(StrDate1) = True And IsDate(StrDate2) = True Then
                        Str_Tannin_Joken = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(StrDate1, StrDate2, Nothing)
                    End If
                End If
            End If

            If Str_Tannin_Joken <> "" Then
                ' Doubled single quotes in the returned condition are collapsed to one before it
                ' is stored.
                Str_Tannin_Joken = Replace(Str_Tannin_Joken, "''", "'")
                Ary_List.Add(Str_Tannin_Joken)
            End If
        Else
            ' With both boxes empty, the period is the whole fiscal year. In February it runs from
            ' April 1 of last year to March 31 of this year; in May, from April 1 of this year to
            ' March 31 of next year.
            If IsDate(txt_Date1.Text) = False And IsDate(txt_Date2.Text) = False Then

                Select Case Month(Now) - 1
                    Case 0, 1, 2
                        StrDate1 = CStr(Year(DateAdd(DateInterval.Year, -1, Now))) & "/04/01"
                        StrDate2 = CStr(Year(Now)) & "/03/31"


                    Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                        StrDate1 = CStr(Year(Now)) & "/04/01"
                        StrDate2 = CStr(Year(Now) + 1) & "/03/31"

                End Select


                If IsDate(StrDate1) = True Then
                    Str_Tannin_Joken = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(StrDate1, StrDate2, ">")
                Else
                    If IsDate(StrDate2) = True Then
                        Str_Tannin_Joken = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(StrDate1, StrDate2, "<")
                    Else
                        If IsDate(StrDate1) = True And IsDate(txt_Date2.Text) = True Then
                            Str_Tannin_Joken = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(StrDate1, StrDate2, Nothing)
                        End If
                    End If
                End If

                If Str_Tannin_Joken <> "" Then
                    Str_Tannin_Joken = Replace(Str_Tannin_Joken, "''", "'")
                    Ary_List.Add(Str_Tannin_Joken)
                End If
            End If
        End If
        ' Ary_List is created at the start of the function, so this branch always runs, also when
        ' the list is empty.
        If IsNothing(Ary_List) = False Then
            Str_WHERE_Tannin = MC.Str.ConvWhereAddOfAnd(Ary_List)

            Ary_List.Clear()
        End If

        Return Str_WHERE_Tannin

    End Function
    ''' <summary>
    ''' Fills tblKasidasi_WK1 with the user's overdue loans: still on loan (flag 1) with a due date
    ''' before today. Rows are marked × with rank 1 and ordered by due date, loan date and number.
    ''' Returns True on success; on an error it shows the message and returns False.
    ''' </summary>
    Public Function CreateKasidasi_WK1 _
    (ByVal IN_USER_NO As Double, ByVal IN_CONNECTION As String, ByVal IN_WHERE As String) As Boolean

        Dim Connection1 As New SqlConnection         '接続を管理します
        Dim MyCommand As New SqlCommand                '実行するコマンドの定義
        Dim myReader As SqlDataReader = Nothing              '読み込み

        ' Rows are cleared on every call so repeated lookups do not pile up.
        tblKasidasi_WK1.Rows.Clear()

        If tblKasidasi_WK1.Columns.Count = 0 Then
            tblKasidasi_WK1.Clear()
            tblKasidasi_WK1.Columns.Clear()


            tblKasidasi_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("書名", GetType(String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況", GetType(String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        End If


        Dim SQLtxt As String
        SQLtxt = "SELECT " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿貸出.貸出年月日, " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿貸出.登録番号, " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿図書詳細.書名, " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿貸出.貸出中フラグ, " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿貸出.返却年月日, " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿貸出.返却予定日, " & vbCrLf
        ' The status mark and rank are constants in the SELECT, so every row this query returns
        ' carries them.
        SQLtxt = SQLtxt & "'×' AS 状況, " & vbCrLf
        SQLtxt = SQLtxt & "1 AS 状況_LONG " & vbCrLf


        SQLtxt = SQLtxt & "FROM ((Ｔ＿貸出 " & vbCrLf
        SQLtxt = SQLtxt & "LEFT JOIN Ｔ＿利用者 ON Ｔ＿貸出.生徒番号 = Ｔ＿利用者.利用者番号) " & vbCrLf
        SQLtxt = SQLtxt & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) " & vbCrLf
        SQLtxt = SQLtxt & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf


        SQLtxt = SQLtxt & "WHERE Ｔ＿貸出.生徒番号=@USER_NO " & vbCrLf
        SQLtxt = SQLtxt & "AND Ｔ＿貸出.貸出中フラグ=1 " & vbCrLf
        ' Today's date is written into the SQL text as a yyyy/MM/dd literal, while the user number
        ' goes in as the @USER_NO parameter.
        SQLtxt = SQLtxt & "AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' " & vbCrLf
        ' The period filter is wrapped in parentheses so its own conditions stay grouped under
        ' this AND.
        If IN_WHERE.Trim.Length > 0 Then
            SQLtxt = SQLtxt & "AND (" & IN_WHERE & ") " & vbCrLf
        End If
        SQLtxt = SQLtxt & "ORDER BY Ｔ＿貸出.返却予定日 ASC ," _
                         & "Ｔ＿貸出.貸出年月日 ASC, " _
                         & "Ｔ＿貸出.登録番号 ASC "

        Try

            'Connectionの設定
            Connection1.ConnectionString = IN_CONNECTION

            'Commandの設定
            MyCommand.Connection = Connection1
            MyCommand.CommandText = SQLtxt
            MyCommand.Parameters.AddWithValue("@USER_NO", IN_USER_NO)

            'データベースを開く
            Connection1.Open()

            myReader = MyCommand.ExecuteReader()

            Do While (myReader.Read() = True)
                Dim Shomei As String = ""
                ' Flg_BookName = 1 hides every title behind asterisks.
                If Flg_BookName = 1 Then
                    Shomei = "**************************"
                Else
                    Shomei = CType(myReader("書名"), String).ToString()
                End If

                ' The row starts with only the loan date; columns 1 to 7 are then filled by index
                ' in the table's column order. 書名かな is read by the query but not stored.
                tblKasidasi_WK1.Rows.Add(New Object() {myReader("貸出年月日")})
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(1) = myReader("登録番号")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(2) = Shomei
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(3) = myReader("貸出中フラグ")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(4) = myReader("返却年月日")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(5) = myReader("返却予定日")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(6) = myReader("状況")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(7) = myReader("状況_LONG")
                ' AcceptChanges marks each new row as unchanged.
                tblKasidasi_WK1.AcceptChanges()
            Loop

            Return True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return False
        Finally
            'データベースを閉じる
            If Not (myReader Is Nothing) Then
                myReader.Close()
            End If
            'コネクション
            If Not (Connection1 Is Nothing) Then
                Connection1.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Same as CreateKasidasi_WK1 for loans still out and not yet overdue. Rows are marked △ with
    ''' rank 2 and ordered by newest loan first, then by number.
    ''' </summary>
    Public Function CreateKasidasi_WK2 _
    (ByVal IN_USER_NO As Double, ByVal IN_CONNECTION As String, ByVal IN_WHERE As String) As Boolean

        Dim Connection1 As New SqlConnection         '接続を管理します
        Dim MyCommand As New SqlCommand                '実行するコマンドの定義
        Dim myReader As SqlDataReader = Nothing              '読み込み

        tblKasidasi_WK2.Rows.Clear()

        If tblKasidasi_WK2.Columns.Count = 0 Then
            tblKasidasi_WK2.Clear()
            tblKasidasi_WK2.Columns.Clear()
            tblKasidasi_WK2.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("書名", GetType(String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況", GetType(String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If


        Dim SQLtxt As String
        SQLtxt = "SELECT "
        SQLtxt = SQLtxt & "Ｔ＿貸出.貸出年月日, "
        SQLtxt = SQLtxt & "Ｔ＿貸出.登録番号, "
        SQLtxt = SQLtxt & "Ｔ＿図書詳細.書名, " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿貸出.貸出中フラグ, "
        SQLtxt = SQLtxt & "Ｔ＿貸出.返却年月日, "
        SQLtxt = SQLtxt & "Ｔ＿貸出.返却予定日, "
        SQLtxt = SQLtxt & "'△' AS 状況, "
        SQLtxt = SQLtxt & "2 AS 状況_LONG "

        SQLtxt = SQLtxt & "FROM ((Ｔ＿貸出 "
        SQLtxt = SQLtxt & "LEFT JOIN Ｔ＿利用者 ON Ｔ＿貸出.生徒番号 = Ｔ＿利用者.利用者番号) "
        SQLtxt = SQLtxt & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        SQLtxt = SQLtxt & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "


        SQLtxt = SQLtxt & "WHERE Ｔ＿貸出.生徒番号=@USER_NO "
        SQLtxt = SQLtxt & "AND Ｔ＿貸出.貸出中フラグ=1 "
        ' A loan due today lands here and not in CreateKasidasi_WK1, which takes only due dates
        ' before today.
        SQLtxt = SQLtxt & "AND Ｔ＿貸出.返却予定日 >= '" & Format(Now, "yyyy/MM/dd") & "' "
        If IN_WHERE.Trim.Length > 0 Then
            SQLtxt = SQLtxt & "AND (" & IN_WHERE & ") "
        End If
        SQLtxt = SQLtxt & "ORDER BY Ｔ＿貸出.貸出年月日 DESC, " _
                         & "Ｔ＿貸出.登録番号 ASC "

        Try

            'Connectionの設定
            Connection1.ConnectionString = IN_CONNECTION

            'Commandの設定
            MyCommand.Connection = Connection1
            MyCommand.CommandText = SQLtxt
            MyCommand.Parameters.AddWithValue("@USER_NO", IN_USER_NO)

            'データベースを開く
            Connection1.Open()

            myReader = MyCommand.ExecuteReader()

            Do While (myReader.Read() = True)
                Dim Shomei As String = ""
                If Flg_BookName = 1 Then
                    Shomei = "**************************"
                Else
                    Shomei = CType(myReader("書名"), String).ToString()
                End If
                ' Columns are filled by index, as in CreateKasidasi_WK1.
                tblKasidasi_WK2.Rows.Add(New Object() {myReader("貸出年月日")})
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(1) = myReader("登録番号")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(2) = Shomei
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(3) = myReader("貸出中フラグ")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(4) = myReader("返却年月日")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(5) = myReader("返却予定日")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(6) = myReader("状況")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(7) = myReader("状況_LONG")
                tblKasidasi_WK2.AcceptChanges()
            Loop

            Return True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return False
        Finally
            'データベースを閉じる
            If Not (myReader Is Nothing) Then
                myReader.Close()
            End If
            'コネクション
            If Not (Connection1 Is Nothing) Then
                Connection1.Close()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Fills tblKasidasi_WK3 with the user's returned loans (flag 0) in the period. Rows are marked
    ''' ○ with rank 5 and ordered by newest loan first, then by due date and number.
    ''' </summary>
    Public Function CreateKasidasi_WK3 _
    (ByVal IN_USER_NO As Double, ByVal IN_CONNECTION As String, ByVal IN_WHERE As String) As Boolean

        Dim Connection1 As New SqlConnection         '接続を管理します
        Dim MyCommand As New SqlCommand                '実行するコマンドの定義
        Dim myReader As SqlDataReader = Nothing              '読み込み

        Dim WK_Hit_Count As Integer = 0

        tblKasidasi_WK3.Rows.Clear()

        If tblKasidasi_WK3.Columns.Count = 0 Then
            tblKasidasi_WK3.Clear()
            tblKasidasi_WK3.Columns.Clear()

            tblKasidasi_WK3.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("書名", GetType(String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況", GetType(String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        End If

        Dim SQLtxt As String
        SQLtxt = "SELECT "
        SQLtxt = SQLtxt & "Ｔ＿貸出.貸出年月日, "
        SQLtxt = SQLtxt & "Ｔ＿貸出.登録番号, "
        SQLtxt = SQLtxt & "Ｔ＿図書詳細.書名, " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        SQLtxt = SQLtxt & "Ｔ＿貸出.貸出中フラグ, "
        SQLtxt = SQLtxt & "Ｔ＿貸出.返却年月日, "
        SQLtxt = SQLtxt & "Ｔ＿貸出.返却予定日, "
        SQLtxt = SQLtxt & "'○' AS 状況, "
        SQLtxt = SQLtxt & "5 AS 状況_LONG "


        SQLtxt = SQLtxt & "FROM ((Ｔ＿貸出 "
        SQLtxt = SQLtxt & "LEFT JOIN Ｔ＿利用者 ON Ｔ＿貸出.生徒番号 = Ｔ＿利用者.利用者番号) "
        SQLtxt = SQLtxt & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        SQLtxt = SQLtxt & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "


        SQLtxt = SQLtxt & "WHERE Ｔ＿貸出.生徒番号=@USER_NO "
        ' Returned loans have no due-date test, so every returned loan that passes the period
        ' filter appears.
        SQLtxt = SQLtxt & "AND Ｔ＿貸出.貸出中フラグ=0 "
        If IN_WHERE.Trim.Length > 0 Then
            SQLtxt = SQLtxt & "AND (" & IN_WHERE & ") "
        End If
        SQLtxt = SQLtxt & "ORDER BY Ｔ＿貸出.貸出年月日 DESC ," _
                         & "Ｔ＿貸出.返却予定日 ASC, " _
                         & " Ｔ＿貸出.登録番号 ASC "

        Try

            'Connectionの設定
            Connection1.ConnectionString = IN_CONNECTION

            'Commandの設定
            MyCommand.Connection = Connection1
            MyCommand.CommandText = SQLtxt
            MyCommand.Parameters.AddWithValue("@USER_NO", IN_USER_NO)

            'データベースを開く
            Connection1.Open()

            myReader = MyCommand.ExecuteReader()

            Do While (myReader.Read() = True)
                Dim Shomei As String = ""
                If Flg_BookName = 1 Then
                    Shomei = "**************************"
                Else
                    Shomei = CType(myReader("書名"), String).ToString()
                End If

                tblKasidasi_WK3.Rows.Add(New Object() {myReader("貸出年月日")})
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(1) = myReader("登録番号")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(2) = Shomei
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(3) = myReader("貸出中フラグ")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(4) = myReader("返却年月日")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(5) = myReader("返却予定日")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(6) = myReader("状況")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(7) = myReader("状況_LONG")
                tblKasidasi_WK3.AcceptChanges()
                ' Counts the rows read; the count stays inside this function.
                WK_Hit_Count = WK_Hit_Count + 1
            Loop

            Return True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return False
        Finally
            'データベースを閉じる
            If Not (myReader Is Nothing) Then
                myReader.Close()
            End If
            'コネクション
            If Not (Connection1 Is Nothing) Then
                Connection1.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Resets the form for the next user. It clears the number, class and name labels, every work
    ''' and display table, the count label and the barcode image, then restores the default period
    ''' and focuses the number box.
    ''' </summary>
    Private Sub btu_Printing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btu_Printing.Click

        txt_SeitoNo.Text = ""
        lb_Nen.Text = ""
        lb_Kumi.Text = ""
        lbl_Furigana.Text = ""
        Seito_No = 0
        tblKojinRireki.Rows.Clear()
        tblKasidasi_WK1.Rows.Clear()
        tblKasidasi_WK2.Rows.Clear()
        tblKasidasi_WK3.Rows.Clear()
        tblKasidasi_WK4.Rows.Clear()
        Me.DataTable_WK.Rows.Clear()

        Me.LBL.Visible = False
        PB_BarcodeLogo1.Image = Nothing

        ' Same fiscal-year default as Form1_Load: April 1 of last year in January to March,
        ' otherwise April 1 of this year.
        Select Case Month(Now) - 1
            Case 0, 1, 2
                txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                txt_Date1.Text = CStr(Year(Now)) & "/04/01"
        End Select

        txt_Date2.Text = Format(Now, "yyyy/MM/dd")

        txt_SeitoNo.Focus()
    End Sub
    ''' <summary>
    ''' Returns True when every character takes one byte in Shift_JIS and False at the first
    ''' two-byte character, so 12A gives True and １２ gives False. An empty value reaches no Return,
    ''' so the function yields its default, False.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean
        Dim i As Long

        Dim enc As System.Text.Encoding
        enc = System.Text.Encoding.GetEncoding("Shift_Jis")
        If Len(Value) = 0 Then
        Else
            For i = 1 To Len(Value)
                '１バイトでない文字がある場合、Exit
                If enc.GetByteCount(Mid(Value, i, 1)) = 2 Then
                    Return False
                End If
            Next
            Return True
        End If
    End Function


    ''' <summary>
    ''' While KeyPreview is True, Enter moves focus to the next tab stop, wrapping from the last
    ''' control to the first, and is consumed so no control receives it.
    ''' </summary>
    Private Sub frm_25_Kojinn_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(13) Then
            Me.SelectNextControl(Me.ActiveControl, True, True, False, True)
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Leaving the end date with both boxes valid reloads the history for the current user.
    ''' Otherwise the start box is checked first, and the first invalid box is reported and given
    ''' focus.
    ''' </summary>
    Private Sub txt_Date2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Date2.Validated

        If IsDate(txt_Date1.Text) = True And IsDate(txt_Date2.Text) = True Then
            Jisseki()
            ' Jisseki loads nothing without a found user, so the count label is updated only when
            ' Seito_No is set.
            If Seito_No <> 0 Then
                Me.LBL.Visible = True
                If Seito_No <> 0 Then
                    Select Case Mode
                        Case 0
                            Me.LBL.Text = "あなたがかりた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "さつです。"
                        Case Else
                            Me.LBL.Text = "あなたが借りた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "冊です。"
                    End Select
                End If
            End If
        Else
            If IsDate(txt_Date1.Text) = False Then
                If Mode = 0 Then
                    MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Else
                    MessageBox.Show("期間の設定が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If
                txt_Date1.Focus()
                Exit Sub
            End If
            If IsDate(txt_Date2.Text) = False Then
                If Mode = 0 Then
                    MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Else
                    MessageBox.Show("期間の設定が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If
                txt_Date2.Focus()
                Exit Sub
            End If
        End If
    End Sub


    ''' <summary>
    ''' Restores KeyPreview once the number box loses focus, so Enter again moves focus between the
    ''' other controls.
    ''' </summary>
    Private Sub txt_SeitoNo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_SeitoNo.LostFocus
        Me.KeyPreview = True
    End Sub


    ''' <summary>
    ''' Turns KeyPreview off while the number box has focus, so Enter reaches the box's own KeyPress
    ''' handler.
    ''' </summary>
    Private Sub txt_SeitoNo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_SeitoNo.GotFocus
        Me.KeyPreview = False
    End Sub

    Private Sub txt_SeitoNo_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_SeitoNo.Validating
        Dim mystring As System.Text.Encoding
        mystring = System.Text.Encoding.GetEncoding("Shift_Jis")

    End Sub

    ''' <summary>
    ''' Runs the same lookup-then-list path as Enter when focus leaves the number box, but without
    ''' the CD_FLG and CD_FLG2 trims. Narrowing runs both before and after the guest lookup, so a
    ''' replaced value is half-width too.
    ''' </summary>
    Private Sub txt_SeitoNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_SeitoNo.Validated
        Dim Enc As System.Text.Encoding
        If Me.IsHalf(txt_SeitoNo.Text) = False Then
            txt_SeitoNo.Text = StrConv(txt_SeitoNo.Text, VbStrConv.Narrow)
        End If

        Dim Str_UserId As String = ""

        If m_bOthersGuestNo1 = True Then
            Str_UserId = ""
            Str_UserId = m_ClsSerchCute.SerchGuestNo(txt_SeitoNo.Text)

            If Str_UserId <> "" Then
                txt_SeitoNo.Text = Str_UserId
            End If

            Enc = System.Text.Encoding.GetEncoding("Shift_Jis")
            If Enc.GetByteCount(txt_SeitoNo.Text) > 19 Then
                txt_SeitoNo.Text =
                New String(Enc.GetChars(Enc.GetBytes(txt_SeitoNo.Text), 0, 20))
                txt_SeitoNo.SelectionStart = Len(txt_SeitoNo.Text)
            End If

        Else
            Enc = System.Text.Encoding.GetEncoding("Shift_Jis")
        End If

        Me.KeyPreview = False

        If Me.IsHalf(txt_SeitoNo.Text) = False Then
            txt_SeitoNo.Text = StrConv(txt_SeitoNo.Text, VbStrConv.Narrow)
        End If

        ' Invalid period boxes are reset to their defaults before the lookup, so GetWhereTannin
        ' gets usable dates.
        If IsDate(txt_Date1.Text) = False Then

            Select Case Month(Now) - 1
                Case 0, 1, 2
                    txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"

                Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                    txt_Date1.Text = CStr(Year(Now)) & "/04/01"
            End Select

        End If
        If IsDate(txt_Date2.Text) = False Then
            txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        End If

        ' A non-numeric entry clears the box and every user label and stops; an empty entry leaves
        ' Seito_No at 0 and loads nothing.
        Seito_No = 0
        If Len(txt_SeitoNo.Text) > 0 Then
            If IsNumeric(txt_SeitoNo.Text) = False Then
                If Mode = 0 Then
                    MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Else
                    MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If
                txt_SeitoNo.Focus()
                txt_SeitoNo.Text = ""
                lb_Nen.Text = ""
                lb_Kumi.Text = ""
                lbl_Furigana.Text = ""
                LBL.Text = ""
                Exit Sub
            End If
            ' Seito_NoK clears the box on success, but the number has already been passed in and
            ' Seito_No holds it for Jisseki.
            Seito_NoK(CDbl(txt_SeitoNo.Text))
            Jisseki()
            Me.LBL.Visible = True
            If Seito_No <> 0 Then
                Select Case Mode
                    Case 0
                        Me.LBL.Text = "あなたがかりた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "さつです。"
                    Case Else
                        Me.LBL.Text = "あなたが借りた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "冊です。"
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads CD有無 from the first row of Ｔ＿基本情報 and returns True only when it is 1. Any error
    ''' returns False, including a table with no rows, where reading the field after a failed Read
    ''' raises an exception.
    ''' </summary>
    Public Function GetCD_FLG() As Boolean

        Dim Connection1 As New SqlConnection       '接続を管理します
        Dim MyCommand As New SqlCommand            '実行するコマンドの定義
        Dim myReader As SqlDataReader = Nothing    '読み込み
        Dim SQLtxt As String                       '実行するコマンドの文字列

        Try

            SQLtxt = "SELECT CD有無 "
            SQLtxt = SQLtxt & "FROM Ｔ＿基本情報"

            'Connectionの設定
            Connection1.ConnectionString = Connection

            'Commandの設定
            MyCommand.Connection = Connection1
            MyCommand.CommandText = SQLtxt

            'データベースを開く
            Connection1.Open()

            myReader = MyCommand.ExecuteReader()
            myReader.Read()
            If myReader("CD有無") = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        Finally
            'データベースを閉じる
            If Not (myReader Is Nothing) Then
                myReader.Close()
            End If
            'コネクション
            If Not (Connection1 Is Nothing) Then
                Connection1.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Scans every node of the configuration file and takes Mode, UseMstDir and Flg_BookName from
    ''' the elements with those local names. A missing file leaves the fields unchanged, and a later
    ''' element with the same name overwrites an earlier one.
    ''' </summary>
    Private Sub ReadXml()

        Dim Xml_LoadFlg As Boolean = False

        Dim Xml_LoadFlg2 As Integer
        Dim xmlRdr As System.Xml.XmlTextReader
        If System.IO.File.Exists(TenkenFILENAME) Then
            Xml_LoadFlg2 = 1
            xmlRdr = New System.Xml.XmlTextReader(TenkenFILENAME)


            While xmlRdr.Read()
                If xmlRdr.LocalName = "Mode" Then
                    ' CInt raises an exception for non-numeric text, which reaches the constructor
                    ' that calls this method.
                    Mode = CInt(xmlRdr.ReadString)
                End If
                If xmlRdr.LocalName = "UseMstDir" Then
                    Strubg = xmlRdr.ReadString
                End If
                If xmlRdr.LocalName = "Flg_BookName" Then
                    Flg_BookName = CInt(xmlRdr.ReadString)
                End If
            End While

            xmlRdr.Close()

        End If

    End Sub

End Class
