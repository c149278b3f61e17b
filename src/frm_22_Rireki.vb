' Windows form that looks up one library item by its registration number and lists every loan of
' that item within a date range in a read-only grid. Pressing Enter in the number box runs
' Book_Name, which calls GetBookInfo to store the found number in Book_No. Jisseki then calls
' CreateRireki, which fills status-specific work tables through CreateKasidasi_WK1 to WK3, merges
' them into DataTable_WK, and copies them into tblRireki, which is bound to DG_Rireki, sorted by
' the numeric status. The constructor and Load read the same XML settings file: Mode chooses child
' wording and grid layout (0) or the standard ones, and Flg_SeitoName can mask names. Empty or
' invalid date boxes fall back to the year that starts on the most recent April 1.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text
Imports System.IO
Public Class frm_22_Rireki
    ''' <summary>
    ''' Settings file beside the executable. Load reads Mode, UseMstDir and Flg_SeitoName from it.
    ''' School below holds the same path, and ReadXml reads that path again in the constructor,
    ''' before the controls exist.
    ''' </summary>
    Private TenkenFILENAME As String = Application.StartupPath & "\SpJrConfig.xml"  '読み込み先ファイル
    ''' <summary>
    ''' Filled in Load from MC.Str.GetServerConnection and used as the connection string by
    ''' GetBookInfo. The loan queries receive their connection string as a parameter instead of
    ''' reading this field.
    ''' </summary>
    Private Connection As String                                        '接続文字列
    Private VerticalScrollBarWidth As Integer                           'バーティカルスクロールバーの幅
    Private oConn As New SqlConnection
    Private oCommand As New SqlCommand
    Private oDataReader As SqlDataReader                                 'データーリーダー
    ''' <summary>
    ''' Registration number of the book currently shown. GetBookInfo sets it from the number box on
    ''' success and to 0 when nothing matches. Book_Name also resets it to 0 on failure, and Button6
    ''' resets it on clear. Every path that lists loans skips the query while it is 0.
    ''' </summary>
    Private Book_No As Double                                           '入力された登録番号
    ''' <summary>
    ''' Starts at -1 and is overwritten in Load only if the settings file has a Mode element. Every
    ''' Select on it treats anything but 0 as the standard case, so a missing file gives the
    ''' standard wording and grid layout.
    ''' </summary>
    Private Mode As Integer = -1                                        '利用者の処理モード(0:児童モード、1:生徒モード)
    Private Strubg As String                                            '読み込み先フォルダ
    ''' <summary>
    ''' Read in Load. When it is 1, each loan query replaces the borrower's name with a row of
    ''' asterisks before the row is stored.
    ''' </summary>
    Private Flg_SeitoName As Integer                                    '生徒の氏名を表示する(0)・しない(1)
    Private m_clsResql As clsReSql = Nothing
    Private m_oleConn As SqlClient.SqlConnection = Nothing
    Private m_Connection As String
    Public Cls As Integer
    Private TC As Integer
    Private m_School_Mode As Integer
    Private m_Strubg As String
#Region "逆引きのため未来貸出を集計するバッファテーブル"
    ''' <summary>
    ''' Grid source. Jisseki rebuilds it on each search by importing rows from a sorted view of
    ''' DataTable_WK. Its row count is what the result label reports.
    ''' </summary>
    Friend WithEvents tblRireki As New DataTable
    ''' <summary>
    ''' Work tables, one per loan status. Each CreateKasidasi_WK method clears and refills its own
    ''' table. All of them share tblRireki's nine-column schema in the same order, because rows are
    ''' copied with ItemArray and filled by column index.
    ''' </summary>
    Friend WithEvents tblKasidasi_WK1 As New DataTable
    Friend WithEvents tblKasidasi_WK2 As New DataTable
    Friend WithEvents tblKasidasi_WK3 As New DataTable
    Friend WithEvents tblKasidasi_WK4 As New DataTable
    ''' <summary>
    ''' Unsorted merge of the work tables, built by CreateRireki and read by Jisseki through a
    ''' DataView sorted on 状況_LONG.
    ''' </summary>
    Friend WithEvents DataTable_WK As New DataTable

#End Region
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"  '読み込み先ファイル
    Private m_ClsSerchCute As ClsSerchCute = Nothing
    ''' <summary>
    ''' Set in the constructor when m_ClsSerchCute reports at least one record from
    ''' GetRecCount_OthersBooksNo. It raises the number box's MaxLength to 20 and makes Book_Name
    ''' translate and trim the entered number through SerchBookNo.
    ''' </summary>
    Private m_bOthersBookNo1 As Boolean = False
    ''' <summary>
    ''' Set in the constructor when GetRecCount_OthersGestsNo reports at least one record.
    ''' </summary>
    Private m_bOthersGuestNo1 As Boolean = False
    ''' <summary>
    ''' Both flags are read in Load from MC.Ctr. CD_FLG cuts the entered number to its first 10
    ''' characters. CD_FLG2 drops its last character. The KeyPress and Validating handlers apply
    ''' them in that order.
    ''' </summary>
    Private CD_FLG As Boolean
    Private CD_FLG2 As Boolean
    ''' <summary>
    ''' Length of the number text just before CD_FLG2 removes its final character. For example,
    ''' "1234567890X" gives 11, and Mid keeps the first 10 characters.
    ''' </summary>
    Private Cute_Len As Integer
#Region "初期処理"
    ''' <summary>
    ''' Ordering matters here. ReadXml and the m_ClsSerchCute lookups run before
    ''' InitializeComponent, so they can only set fields. Anything that touches a control, such as
    ''' MaxLength, must come after InitializeComponent.
    ''' </summary>
    Public Sub New(ByVal gBaseInfo As BaseInfo)
        MyBase.New()
        '初期処理（各クラスの初期関係をここに）
        clsInitialization()
        m_ClsSerchCute = New ClsSerchCute()
        ReadXml()
        ' m_ClsSerchCute is given the value of MC.Str.GetServerConnection before the two record
        ' counts are requested. Both counts therefore depend on that connection succeeding.
        m_ClsSerchCute.Conn(MC.Str.GetServerConnection())
        If m_ClsSerchCute.GetRecCount_OthersBooksNo() > 0 Then
            Me.m_bOthersBookNo1 = True
        End If
        If m_ClsSerchCute.GetRecCount_OthersGestsNo() > 0 Then
            Me.m_bOthersGuestNo1 = True
        End If
        InitializeComponent()
        ' txt_TourokuNo only exists once InitializeComponent has run. The 20-character limit
        ' matches the 20-byte cut that Book_Name applies in the same case.
        If Me.m_bOthersBookNo1 = True Then
            Me.txt_TourokuNo.MaxLength = 20
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Creates fresh clsReSql and SqlConnection instances for the m_ fields. It runs first in the
    ''' constructor.
    ''' </summary>
    Private Sub clsInitialization()
        m_clsResql = New clsReSql
        m_oleConn = New SqlClient.SqlConnection
    End Sub
#Region "フォームロード"
    ''' <summary>
    ''' Loads the settings, sets the default date range, builds the grid schema and grid style,
    ''' applies Mode-specific captions, and reads the two reader-input flags. TableStyele must run
    ''' before CreateStyle or CreateStyle_2, because those bind DG_Rireki to tblRireki and need its
    ''' columns to exist.
    ''' </summary>
    Private Sub frm_32_Rireki_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txt_TourokuNo.Focus()
        If File.Exists(TenkenFILENAME) Then   '存在するか (Trueでファイルあり)
            Dim FileFlg As Integer = 1
            Dim tr As New System.Xml.XmlTextReader(TenkenFILENAME)
            ' Clearing the resolver stops the reader from fetching external DTDs or entities that
            ' the settings file might reference.
            tr.XmlResolver = Nothing

            '次のノードを読み込む
            While tr.Read()
                ' Every node is checked by local name, and ReadString returns the element's text
                ' content. Mode and Flg_SeitoName go through CInt, so they must hold integer text.
                If tr.LocalName = "Mode" Then
                    Mode = CInt(tr.ReadString())
                End If
                If tr.LocalName = "UseMstDir" Then
                    Strubg = tr.ReadString()
                End If
                If tr.LocalName = "Flg_SeitoName" Then
                    Flg_SeitoName = CInt(tr.ReadString())
                End If
            End While
            tr.Close()
        End If

        ' Kept for GetBookInfo. CreateRireki is given the same source again by Jisseki.
        Connection = MC.Str.GetServerConnection()
        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth  'スクロールバーの幅

        ' Month(Now) - 1 is below 3 only for January to March. In that case the range starts on
        ' April 1 of the previous year. For example, in February the start year is Year(Now) - 1.
        ' From April onward (4 - 1 = 3), it is the current year.
        Select Case Month(Now) - 1
            Case Is < 3
                txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
            Case Else
                txt_Date1.Text = CStr(Year(Now)) & "/04/01"
        End Select
        ' The end date defaults to today. Later code compares it as a yyyy/MM/dd string.
        txt_Date2.Text = Format(Now, "yyyy/MM/dd")

        'テーブルスタイル作成
        Call TableStyele()

        '0:児童モード 1:生徒モード
        Select Case Mode
            ' Mode 0 uses the hiragana grid captions and labels from CreateStyle. Any other value,
            ' including the default -1, uses CreateStyle_2 and kanji captions.
            Case 0
                CreateStyle()
                Me.GroupBox2.Text = "本のばんごうをにゅうりょくしてください。"
                Me.Label10.Text = "ばんごう"
                Me.Label13.Text = "きかん"
                Me.Button7.Text = "もどる"
            Case Else
                CreateStyle_2()
                Me.GroupBox2.Text = "調べる本の番号を入力して下さい。"
                Me.Label10.Text = "登録番号"
                Me.Label13.Text = "期間"
                Me.Button7.Text = "戻る"

        End Select
        ' Read once per load. Changing the reader settings elsewhere takes effect only when the
        ' form is opened again.
        CD_FLG = MC.Ctr.GetCD_FLG
        CD_FLG2 = MC.Ctr.GetCute_CD_FLG
    End Sub
#End Region
#Region "もどる"
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Close()
    End Sub
#End Region
#Region "キーダウン"
    ''' <summary>
    ''' Only fires while KeyPreview is True, which the focus handlers of txt_TourokuNo arrange.
    ''' Enter then moves to the next control instead of reaching the number box.
    ''' </summary>
    Private Sub Form32_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub
#End Region

#Region "テーブルスタイル作成"
    ''' <summary>
    ''' Resets all six tables to the same nine columns. The column order is the contract for the
    ''' index-based fills in the CreateKasidasi_WK methods and for the ItemArray copies in
    ''' CreateRireki: 0 loan date, 1 user (filled with the department), 2 sex, 3 name, 4 user
    ''' number, 5 return date, 6 due date, 7 status mark, 8 numeric status.
    ''' </summary>
    Private Sub TableStyele()

#Region "グリッドのバインティングテーブルを設定します"
        ' Rows are cleared before the columns, so the tables can be rebuilt even after earlier
        ' searches have filled them.
        tblRireki.Clear()
        tblRireki.Columns.Clear()

        tblRireki.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
        tblRireki.Columns.Add(New DataColumn("利用者", GetType(System.String)))
        tblRireki.Columns.Add(New DataColumn("性別", GetType(System.String)))
        tblRireki.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
        tblRireki.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
        tblRireki.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
        tblRireki.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
        tblRireki.Columns.Add(New DataColumn("状況", GetType(System.String)))
        tblRireki.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
#End Region

#Region "グリッドのバインティングテーブルを設定します"
        tblKasidasi_WK1.Clear()
        tblKasidasi_WK1.Columns.Clear()

        tblKasidasi_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
        tblKasidasi_WK1.Columns.Add(New DataColumn("利用者", GetType(System.String)))
        tblKasidasi_WK1.Columns.Add(New DataColumn("性別", GetType(System.String)))
        tblKasidasi_WK1.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
        tblKasidasi_WK1.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
        tblKasidasi_WK1.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
        tblKasidasi_WK1.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
        tblKasidasi_WK1.Columns.Add(New DataColumn("状況", GetType(System.String)))
        tblKasidasi_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
#End Region

#Region "グリッドのバインティングテーブルを設定します"
        tblKasidasi_WK2.Clear()
        tblKasidasi_WK2.Columns.Clear()

        tblKasidasi_WK2.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
        tblKasidasi_WK2.Columns.Add(New DataColumn("利用者", GetType(System.String)))
        tblKasidasi_WK2.Columns.Add(New DataColumn("性別", GetType(System.String)))
        tblKasidasi_WK2.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
        tblKasidasi_WK2.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
        tblKasidasi_WK2.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
        tblKasidasi_WK2.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
        tblKasidasi_WK2.Columns.Add(New DataColumn("状況", GetType(System.String)))
        tblKasidasi_WK2.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
#End Region
#Region "グリッドのバインティングテーブルを設定します"
        tblKasidasi_WK3.Clear()
        tblKasidasi_WK3.Columns.Clear()

        tblKasidasi_WK3.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
        tblKasidasi_WK3.Columns.Add(New DataColumn("利用者", GetType(System.String)))
        tblKasidasi_WK3.Columns.Add(New DataColumn("性別", GetType(System.String)))
        tblKasidasi_WK3.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
        tblKasidasi_WK3.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
        tblKasidasi_WK3.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
        tblKasidasi_WK3.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
        tblKasidasi_WK3.Columns.Add(New DataColumn("状況", GetType(System.String)))
        tblKasidasi_WK3.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
#End Region
#Region "グリッドのバインティングテーブルを設定します"
        tblKasidasi_WK4.Clear()
        tblKasidasi_WK4.Columns.Clear()

        tblKasidasi_WK4.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
        tblKasidasi_WK4.Columns.Add(New DataColumn("利用者", GetType(System.String)))
        tblKasidasi_WK4.Columns.Add(New DataColumn("性別", GetType(System.String)))
        tblKasidasi_WK4.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
        tblKasidasi_WK4.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
        tblKasidasi_WK4.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
        tblKasidasi_WK4.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
        tblKasidasi_WK4.Columns.Add(New DataColumn("状況", GetType(System.String)))
        tblKasidasi_WK4.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
#End Region

#Region "グリッドのバインティングテーブルを設定します"
        DataTable_WK.Clear()
        DataTable_WK.Columns.Clear()

        DataTable_WK.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
        DataTable_WK.Columns.Add(New DataColumn("利用者", GetType(System.String)))
        DataTable_WK.Columns.Add(New DataColumn("性別", GetType(System.String)))
        DataTable_WK.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
        DataTable_WK.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
        DataTable_WK.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
        DataTable_WK.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
        DataTable_WK.Columns.Add(New DataColumn("状況", GetType(System.String)))
        DataTable_WK.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
#End Region
    End Sub
#End Region
    ''' <summary>
    ''' Child-mode layout for DG_Rireki, with hiragana headers. It adds a single DataGridTableStyle
    ''' whose column styles show only the mapped columns listed here. Columns of tblRireki that have
    ''' no style, such as 性別 or 状況_LONG, stay off screen.
    ''' </summary>
    Private Sub CreateStyle()
        Dim tableStyle1 As New System.Windows.Forms.DataGridTableStyle
        ' Each column style copies the grid's selection back color and font into its edit TextBox.
        ' The grid is made read-only below, so these settings only affect how a selected cell is
        ' drawn.
        tableStyle1.PreferredRowHeight = 24
        tableStyle1.RowHeadersVisible = True

        '日付
        Dim column0 As New DataGridTextAlignColumn
        column0.HeaderText = "かりたひ"
        column0.MappingName = "貸出年月日"
        column0.Width = 120
        column0.NullText = ""
        column0.Alignment = HorizontalAlignment.Center
        column0.TextAlign = HorizontalAlignment.Right
        column0.TextBox.BackColor = DG_Rireki.SelectionBackColor
        column0.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        column0.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(column0)

        Dim DGCStyle_RETDATE As New DataGridTextAlignColumn
        DGCStyle_RETDATE.HeaderText = "かえしたひ"
        DGCStyle_RETDATE.MappingName = "返却年月日"
        DGCStyle_RETDATE.Width = 120
        DGCStyle_RETDATE.NullText = ""
        DGCStyle_RETDATE.Alignment = HorizontalAlignment.Center
        DGCStyle_RETDATE.TextAlign = HorizontalAlignment.Right
        DGCStyle_RETDATE.TextBox.BackColor = DG_Rireki.SelectionBackColor
        DGCStyle_RETDATE.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        DGCStyle_RETDATE.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(DGCStyle_RETDATE)


        Dim column4 As New DataGridTextAlignColumn
        column4.HeaderText = ""
        column4.MappingName = "状況"
        column4.Width = 50
        column4.NullText = ""
        column4.Alignment = HorizontalAlignment.Center
        column4.TextAlign = HorizontalAlignment.Center
        column4.TextBox.BackColor = DG_Rireki.SelectionBackColor
        column4.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        column4.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(column4)

        '返却予定日
        Dim column5 As New DataGridTextAlignColumn
        column5.HeaderText = "かえすひ"
        column5.MappingName = "返却予定日"
        column5.Width = 120
        column5.NullText = ""
        column5.Alignment = HorizontalAlignment.Center
        column5.TextAlign = HorizontalAlignment.Right
        column5.TextBox.BackColor = DG_Rireki.SelectionBackColor
        column5.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        column5.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(column5)

        '利用者番号
        Dim column10 As New DataGridTextAlignColumn
        column10.HeaderText = "ばんごう"
        column10.MappingName = "利用者番号"
        column10.Width = 120
        ' A ten-digit zero-padded format, so user number 123 displays as 0000000123. A class loan,
        ' stored with number 0, shows as ten zeros.
        column10.Format = "0000000000"
        column10.NullText = ""
        column10.Alignment = HorizontalAlignment.Center
        column10.TextAlign = HorizontalAlignment.Right
        column10.TextBox.BackColor = DG_Rireki.SelectionBackColor
        column10.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        column10.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(column10)

        '学年
        Dim column2 As New DataGridTextAlignColumn
        column2.HeaderText = "ねん"
        column2.MappingName = "学年"
        column2.Width = 60
        column2.NullText = ""
        column2.Alignment = HorizontalAlignment.Center
        column2.TextAlign = HorizontalAlignment.Right
        column2.TextBox.BackColor = DG_Rireki.SelectionBackColor
        column2.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        column2.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(column2)

        'クラス
        Dim column3 As New DataGridTextAlignColumn
        column3.HeaderText = "くみ"
        column3.MappingName = "クラス"
        column3.Width = 50
        column3.NullText = ""
        column3.Alignment = HorizontalAlignment.Center
        column3.TextAlign = HorizontalAlignment.Right
        column3.TextBox.BackColor = DG_Rireki.SelectionBackColor
        column3.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        column3.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(column3)

        '利用者氏名
        Dim DGCStyle_Name_Ippan As New DataGridTextAlignColumn
        DGCStyle_Name_Ippan.HeaderText = "なまえ"
        DGCStyle_Name_Ippan.MappingName = "利用者氏名"
        DGCStyle_Name_Ippan.Width = 320
        DGCStyle_Name_Ippan.NullText = ""
        DGCStyle_Name_Ippan.Alignment = HorizontalAlignment.Center
        DGCStyle_Name_Ippan.TextAlign = HorizontalAlignment.Left
        DGCStyle_Name_Ippan.TextBox.BackColor = DG_Rireki.SelectionBackColor
        DGCStyle_Name_Ippan.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        DGCStyle_Name_Ippan.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(DGCStyle_Name_Ippan)

        tableStyle1.AlternatingBackColor = Color.AliceBlue
        tableStyle1.GridLineColor = Color.SlateGray

        ' DataSource is assigned both before and after the style is added. The style therefore
        ' attaches to the tblRireki binding, and the CurrencyManager fetched below is for that
        ' same source.
        DG_Rireki.DataSource = tblRireki
        DG_Rireki.TableStyles.Add(tableStyle1)  '常に呼ぶようにする
        DG_Rireki.CaptionVisible = False
        DG_Rireki.ParentRowsVisible = False
        DG_Rireki.GridLineColor = Color.SlateGray
        ' Index 0 is the style added just above, because each Load adds exactly one style. Turning
        ' sorting off keeps the order produced by Jisseki.
        DG_Rireki.TableStyles(0).RowHeaderWidth = 25
        DG_Rireki.TableStyles(0).AllowSorting = False
        DG_Rireki.PreferredRowHeight = 15
        DG_Rireki.DataSource = tblRireki
        DG_Rireki.ReadOnly = True
        'グリッドの扱い
        Dim cm As CurrencyManager = BindingContext(DG_Rireki.DataSource)
        Dim dv As DataView = cm.List
        dv.AllowNew = False

    End Sub

    ''' <summary>
    ''' Standard-mode layout. It has the same structure as CreateStyle, but uses kanji headers, has
    ''' no grade or class columns, and sets blue headers with white text.
    ''' </summary>
    Private Sub CreateStyle_2()
        Dim tableStyle1 As New System.Windows.Forms.DataGridTableStyle
        tableStyle1.PreferredRowHeight = 24
        tableStyle1.RowHeadersVisible = True

        '貸出日
        Dim column0 As New DataGridTextAlignColumn
        column0.HeaderText = "貸出日"
        column0.MappingName = "貸出年月日"
        column0.Width = 120
        column0.NullText = ""
        column0.Alignment = HorizontalAlignment.Center
        column0.TextAlign = HorizontalAlignment.Right
        column0.TextBox.BackColor = DG_Rireki.SelectionBackColor
        column0.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        column0.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(column0)

        Dim DGCStyle_RETDATE As New DataGridTextAlignColumn
        With DGCStyle_RETDATE
            .HeaderText = "返却日"
            .MappingName = "返却年月日"
            .Width = 120
            .NullText = ""
            .Alignment = HorizontalAlignment.Center
            .TextAlign = HorizontalAlignment.Right
            .TextBox.BackColor = DG_Rireki.SelectionBackColor
            .TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
            .TextBox.Font = DG_Rireki.Font
            tableStyle1.GridColumnStyles.Add(DGCStyle_RETDATE)
        End With

        Dim column4 As New DataGridTextAlignColumn
        column4.HeaderText = ""
        column4.MappingName = "状況"
        column4.Width = 50
        column4.NullText = ""
        column4.Alignment = HorizontalAlignment.Center
        column4.TextAlign = HorizontalAlignment.Center
        column4.TextBox.BackColor = DG_Rireki.SelectionBackColor
        column4.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        column4.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(column4)

        '返却予定日
        Dim column5 As New DataGridTextAlignColumn
        column5.HeaderText = "返却予定日"
        column5.MappingName = "返却予定日"
        column5.Width = 120
        column5.NullText = ""
        column5.Alignment = HorizontalAlignment.Center
        column5.TextAlign = HorizontalAlignment.Right
        column5.TextBox.BackColor = DG_Rireki.SelectionBackColor
        column5.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        column5.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(column5)

        '利用者番号
        Dim column10 As New DataGridTextAlignColumn
        column10.HeaderText = "利用者番号"
        column10.MappingName = "利用者番号"
        column10.Width = 120
        column10.Format = "0000000000"
        column10.NullText = ""
        column10.Alignment = HorizontalAlignment.Center
        column10.TextAlign = HorizontalAlignment.Right
        column10.TextBox.BackColor = DG_Rireki.SelectionBackColor
        column10.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        column10.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(column10)

        '利用者氏名
        Dim DGCStyle_Name_Ippan As New DataGridTextAlignColumn
        DGCStyle_Name_Ippan.HeaderText = "利用者氏名"
        DGCStyle_Name_Ippan.MappingName = "利用者氏名"
        DGCStyle_Name_Ippan.Width = 320
        DGCStyle_Name_Ippan.NullText = ""
        DGCStyle_Name_Ippan.Alignment = HorizontalAlignment.Center
        DGCStyle_Name_Ippan.TextAlign = HorizontalAlignment.Left
        DGCStyle_Name_Ippan.TextBox.BackColor = DG_Rireki.SelectionBackColor
        DGCStyle_Name_Ippan.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        DGCStyle_Name_Ippan.TextBox.Font = DG_Rireki.Font
        tableStyle1.GridColumnStyles.Add(DGCStyle_Name_Ippan)

        tableStyle1.AlternatingBackColor = Color.AliceBlue
        tableStyle1.GridLineColor = Color.SlateGray

        DG_Rireki.DataSource = tblRireki
        DG_Rireki.TableStyles.Add(tableStyle1)  '常に呼ぶようにする
        DG_Rireki.CaptionVisible = False
        DG_Rireki.ParentRowsVisible = False
        DG_Rireki.TableStyles(0).RowHeaderWidth = 25
        DG_Rireki.TableStyles(0).AllowSorting = False
        DG_Rireki.PreferredRowHeight = 15
        ' These header colors are set only in this layout. Child mode keeps the grid's default
        ' header colors.
        DG_Rireki.HeaderBackColor = Color.Blue
        DG_Rireki.HeaderForeColor = Color.White
        DG_Rireki.DataSource = tblRireki
        DG_Rireki.ReadOnly = True
        'グリッドの扱い
        Dim cm As CurrencyManager = BindingContext(DG_Rireki.DataSource)
        Dim dv As DataView = cm.List
        dv.AllowNew = False

    End Sub

    ''' <summary>
    ''' Makes sure every table has its schema, builds the date condition once, and runs the three
    ''' status queries with it. It then appends the rows of WK1, WK2, WK3 and WK4 to DataTable_WK in
    ''' that order. Jisseki clears DataTable_WK before calling it, so rows do not pile up across
    ''' searches.
    ''' </summary>
    Private Function CreateRireki(ByVal IN_Connection As String) As Boolean
        Dim WK_LONG As Int64

        ' Columns are only rebuilt when a table has none. Existing schemas, and the column order
        ' the fills depend on, are left alone.
        If tblRireki.Columns.Count = 0 Then
            tblRireki.Clear()
            tblRireki.Columns.Clear()

            tblRireki.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
            tblRireki.Columns.Add(New DataColumn("利用者", GetType(System.String)))
            tblRireki.Columns.Add(New DataColumn("性別", GetType(System.String)))
            tblRireki.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
            tblRireki.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
            tblRireki.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
            tblRireki.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
            tblRireki.Columns.Add(New DataColumn("状況", GetType(System.String)))
            tblRireki.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        If tblKasidasi_WK1.Columns.Count = 0 Then
            tblKasidasi_WK1.Clear()
            tblKasidasi_WK1.Columns.Clear()

            tblKasidasi_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("利用者", GetType(System.String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("性別", GetType(System.String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況", GetType(System.String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        If tblKasidasi_WK2.Columns.Count = 0 Then
            tblKasidasi_WK2.Clear()
            tblKasidasi_WK2.Columns.Clear()

            tblKasidasi_WK2.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("利用者", GetType(System.String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("性別", GetType(System.String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況", GetType(System.String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        If tblKasidasi_WK3.Columns.Count = 0 Then
            tblKasidasi_WK3.Clear()
            tblKasidasi_WK3.Columns.Clear()

            tblKasidasi_WK3.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("利用者", GetType(System.String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("性別", GetType(System.String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況", GetType(System.String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        If tblKasidasi_WK4.Columns.Count = 0 Then
            tblKasidasi_WK4.Clear()
            tblKasidasi_WK4.Columns.Clear()

            tblKasidasi_WK4.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
            tblKasidasi_WK4.Columns.Add(New DataColumn("利用者", GetType(System.String)))
            tblKasidasi_WK4.Columns.Add(New DataColumn("性別", GetType(System.String)))
            tblKasidasi_WK4.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
            tblKasidasi_WK4.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
            tblKasidasi_WK4.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
            tblKasidasi_WK4.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
            tblKasidasi_WK4.Columns.Add(New DataColumn("状況", GetType(System.String)))
            tblKasidasi_WK4.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        If DataTable_WK.Columns.Count = 0 Then
            DataTable_WK.Clear()
            DataTable_WK.Columns.Clear()

            DataTable_WK.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
            DataTable_WK.Columns.Add(New DataColumn("利用者", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("性別", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
            DataTable_WK.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
            DataTable_WK.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))

            DataTable_WK.Columns.Add(New DataColumn("状況", GetType(System.String)))
            DataTable_WK.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        '図書についての貸出レコード検索
        Dim Work_Where As String = GetWhereKojin()

#Region "「×」貸出が行われている（返却予定日超過）"
        ' WK1 holds items still on loan whose due date is before today, marked × with numeric
        ' status 1.
        Call CreateKasidasi_WK1(Book_No, IN_Connection, Work_Where)
#End Region

#Region "「△」貸出が行われている（返却予定日内）"   '返却予定日が今日と同日か未来日付
        ' WK2 holds items still on loan that are due today or later, marked △ with status 2.
        Call CreateKasidasi_WK2(Book_No, IN_Connection, Work_Where)
#End Region

#Region "「○」返却が行われている"
        ' WK3 holds returned loans, marked ○ with status 5. All three queries use the same Book_No
        ' and the same date condition, so the shown range limits every status equally.
        Call CreateKasidasi_WK3(Book_No, IN_Connection, Work_Where)
#End Region

        '返却予定日を過ぎて貸し出し中(1)　先頭
        For WK_LONG = 0 To tblKasidasi_WK1.Rows.Count - 1 Step 1
            ' Rows are copied by ItemArray position. This only works because DataTable_WK and the
            ' work tables have identical column order. AcceptChanges after each add marks the row
            ' as unchanged.
            DataTable_WK.Rows.Add(tblKasidasi_WK1.Rows(WK_LONG).ItemArray)
            DataTable_WK.AcceptChanges()
        Next WK_LONG
        '貸し出し中で返却予定日内(2)　中間
        For WK_LONG = 0 To tblKasidasi_WK2.Rows.Count - 1 Step 1
            DataTable_WK.Rows.Add(tblKasidasi_WK2.Rows(WK_LONG).ItemArray)
            DataTable_WK.AcceptChanges()
        Next WK_LONG
        '返却済み(5)　後半
        For WK_LONG = 0 To tblKasidasi_WK3.Rows.Count - 1 Step 1
            DataTable_WK.Rows.Add(tblKasidasi_WK3.Rows(WK_LONG).ItemArray)
            DataTable_WK.AcceptChanges()
        Next WK_LONG
        ' WK4 is appended last in the same way. It is cleared only by Button6 and the schema setup
        ' in this form.
        For WK_LONG = 0 To tblKasidasi_WK4.Rows.Count - 1 Step 1
            DataTable_WK.Rows.Add(tblKasidasi_WK4.Rows(WK_LONG).ItemArray)
            DataTable_WK.AcceptChanges()
        Next WK_LONG
        Return False
    End Function
    ''' <summary>
    ''' 図書のWHERE
    '''         戻り値は構成要素をANDで連結させた構成条件文字列とする
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function GetWhereKojin() As String
        ' Builds the loan-date condition from the two date boxes. When neither box passes
        ' MC.Str.IsNull as non-empty, it falls back to the year from April 1 to March 31. The
        ' result holds at most one condition and is empty if none could be built.
        Dim W_Date As String = ""

        Dim ALWhere As ArrayList

        '要素
        Dim Work As String

        Dim WhereString As String = ""

        Dim ItemText2 As String = ""

        Work = ""
        ALWhere = New ArrayList

        ' This runs when MC.Str.IsNull reports either box as non-empty. Only text that IsDate
        ' accepts is copied into W_Date or ItemText2. An unparsable box is treated as blank.
        If MC.Str.IsNull(Me.txt_Date1.Text) = False Or MC.Str.IsNull(Me.txt_Date2.Text) = False Then

            '日付計算

            '開始(From)
            If IsDate(Me.txt_Date1.Text) Then
                W_Date = Me.txt_Date1.Text
            End If
            '終了(To)
            If IsDate(Me.txt_Date2.Text) Then
                ItemText2 = Me.txt_Date2.Text
            End If
            ' A valid start date wins. It passes ">" to MC.Str.ConvWhereCondition together with
            ' both dates. If only the end date is valid, "<" is passed instead.
            If IsDate(W_Date) Then '開始日付が入っている
                '開始日付から検索
                Work = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(W_Date, ItemText2, ">")
            ElseIf IsDate(ItemText2) Then '終了日付が入っている
                'この日まで
                Work = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(W_Date, ItemText2, "<")
            ElseIf IsDate(W_Date) And IsDate(ItemText2) Then
                'この期間
                Work = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(W_Date, ItemText2, Nothing)
            End If
            If Not Work = "" Then  '構成データがある
                ' Doubled single quotes in the generated condition are collapsed to one before it
                ' is stored in the list.
                Work = Replace(Work, "''", "'")
                ALWhere.Add(Work)
            End If
        Else
            '一個も入っていない場合、当年度にする
            If (Not IsDate(Me.txt_Date1.Text)) And (Not IsDate(Me.txt_Date2.Text)) Then


                ' Fallback range: the year from April 1 to the following March 31. For example, in
                ' May it runs from this year's 04/01 to next year's 03/31. In February it runs
                ' from last year's 04/01 to this year's 03/31.
                Select Case Month(Now) - 1
                    Case Is < 3
                        W_Date = CStr(Year(DateAdd(DateInterval.Year, -1, Now))) & "/04/01"
                        ItemText2 = CStr(Year(Now)) & "/03/31"
                    Case Else
                        W_Date = CStr(Year(Now)) & "/04/01"
                        ItemText2 = CStr(Year(Now) + 1) & "/03/31"
                End Select

                If IsDate(W_Date) Then '開始日付が入っている
                    '開始日付から検索
                    Work = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(W_Date, ItemText2, ">")
                ElseIf IsDate(ItemText2) Then '終了日付が入っている
                    'この日まで
                    Work = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(W_Date, ItemText2, "<")
                ElseIf IsDate(W_Date) And IsDate(Me.txt_Date2.Text) Then
                    'この期間
                    Work = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(W_Date, ItemText2, Nothing)
                End If
                If Not Work = "" Then  '構成データがある
                    Work = Replace(Work, "''", "'")
                    ALWhere.Add(Work)
                End If
            End If
        End If

        '戻り値の作成
        If Not IsNothing(ALWhere) Then
            ' The list holds zero or one condition here. An empty list gives whatever
            ' MC.Str.ConvWhereAddOfAnd returns for it, and the query methods add the clause only
            ' when that result is non-blank after Trim.
            WhereString = MC.Str.ConvWhereAddOfAnd(ALWhere)
            ALWhere.Clear()
        End If
        Return WhereString
    End Function

    ''' <summary>
    ''' Fills tblKasidasi_WK1 with loans of IN_BOOK_NO that are still out and past their due date.
    ''' It returns True once all rows are read. On any exception it shows the message and returns
    ''' False, leaving the rows added so far. The connection and reader are closed in every case.
    ''' </summary>
    Public Function CreateKasidasi_WK1(ByVal IN_BOOK_NO As Double, ByVal IN_CONNECTION As String, ByVal IN_WHERE As String) As Boolean
        '******************************************
        'メソッド概要
        '   入力された図書についてDB検索（貸出中・返却予定日超過）
        '   
        'パラメータ
        '
        '戻り値   　Boolean　処理がうまく出来たかどうか
        '******************************************

        Dim oConn As New SqlConnection
        Dim oComm As New SqlCommand
        Dim oReader As SqlDataReader = Nothing

        '出力用テーブルをクリア
        tblKasidasi_WK1.Rows.Clear()

        ' Rows are cleared first so each call shows only this query's results. The schema is added
        ' only if the table has no columns yet.
        If tblKasidasi_WK1.Columns.Count = 0 Then
            tblKasidasi_WK1.Clear()
            tblKasidasi_WK1.Columns.Clear()

            tblKasidasi_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("利用者", GetType(System.String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("性別", GetType(System.String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況", GetType(System.String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        '検索BookNo別貸出SQL作成
        Dim strSQL As String = ""
        ' Column aliases and the constant status columns are read by name in the loop below.
        ' Renaming them in the SQL requires matching changes to the oReader.Item calls.
        strSQL = "SELECT "
        strSQL += "Ｔ＿貸出.貸出年月日, "

        strSQL += "ISNULL(Ｔ＿貸出.学科,'') AS 利用者_学科, "
        strSQL += "(CASE Ｔ＿利用者.性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '未登録' END) AS 利用者_性別, "
        strSQL += "Ｔ＿利用者.利用者氏名, "
        strSQL += "Ｔ＿利用者.ふりがな, "
        strSQL += "Ｔ＿貸出.生徒番号, "
        strSQL += "Ｔ＿貸出.返却年月日, "
        strSQL += "Ｔ＿貸出.返却予定日, "
        strSQL += "'×' AS 状況, "
        strSQL += "1 AS 状況_LONG "
        strSQL += "FROM ((Ｔ＿貸出 "
        ' The LEFT JOIN keeps loans whose 生徒番号 has no user record. Those rows get null name and
        ' furigana, and the CASE gives 未登録 for sex. The INNER JOINs drop loans whose book or book
        ' detail row is missing.
        strSQL += "LEFT JOIN Ｔ＿利用者 ON Ｔ＿貸出.生徒番号 = Ｔ＿利用者.利用者番号) "
        strSQL += "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSQL += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        ' The number is concatenated as text, so 1234 becomes "=1234". Book_No comes from
        ' GetBookInfo, which only accepts text that IsNumeric passes and that matches a book row.
        strSQL += "WHERE Ｔ＿貸出.登録番号=" & IN_BOOK_NO & " "
        strSQL += "AND Ｔ＿貸出.貸出中フラグ=1 "
        ' Today is inserted as a yyyy/MM/dd literal. A loan due yesterday lands here, while one
        ' due today is picked up by WK2's >= condition instead. Together the two queries cover
        ' every loan still out exactly once.
        strSQL += "AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' "

        ' The date condition is wrapped in parentheses before joining with AND, so any OR inside
        ' it cannot escape the rest of the WHERE clause.
        If IN_WHERE.Trim.Length > 0 Then   '図書についてのWHEREがある場合
            strSQL += "AND (" & IN_WHERE & ") "
        End If

        ' The earliest due date comes first, so the longest-overdue loan tops this group. Jisseki
        ' keeps that order only as far as the DataView sort on 状況_LONG allows.
        strSQL += "ORDER BY Ｔ＿貸出.返却予定日 ASC ,Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "

        'ふりがなが入っていない場合の為
        Dim WorkFurigana As String = ""

        Try
            oConn.ConnectionString = IN_CONNECTION
            oComm.Connection = oConn
            oComm.CommandText = strSQL
            oConn.Open()
            oReader = oComm.ExecuteReader

            '貸出表　(BookNo・貸出年月日・利用者・性別・名前・利用者番号)
            While oReader.Read

                'ふりがな項目初期化
                WorkFurigana = ""
                ' Child mode prefers furigana. Null furigana falls back to the name, or to an
                ' empty string if the name is null too. Empty furigana also falls back to the
                ' name. Standard mode always uses the name, with null giving an empty string.
                Select Case Mode
                    Case 0

                        If oReader.Item("ふりがな") Is System.DBNull.Value Then
                            If oReader.Item("利用者氏名") Is System.DBNull.Value Then
                                WorkFurigana = ""
                            Else
                                WorkFurigana = CStr(oReader.Item("利用者氏名")).ToString
                            End If
                        Else
                            ' The furigana is known not to be DBNull here. An empty value falls
                            ' back to the name, which is converted with CStr and so assumes the
                            ' name is not null.
                            If oReader.Item("ふりがな") = "" Then
                                WorkFurigana = CStr(oReader.Item("利用者氏名")).ToString
                            Else
                                WorkFurigana = CStr(oReader.Item("ふりがな"))
                                ' Converting to full width and then to hiragana turns stored
                                ' half-width or katakana readings into full-width hiragana. For
                                ' example, ｱｲｳ becomes アイウ and then あいう.
                                WorkFurigana = StrConv(WorkFurigana, VbStrConv.Wide)
                                WorkFurigana = StrConv(WorkFurigana, VbStrConv.Hiragana)
                            End If
                        End If
                    Case Else
                        If oReader.Item("利用者氏名") Is System.DBNull.Value Then
                            WorkFurigana = ""
                        Else
                            WorkFurigana = CStr(oReader.Item("利用者氏名")).ToString
                        End If
                End Select


                ' Masking happens after the name is chosen, so it applies in both modes. Class
                ' loans are still labelled, because the IIf below checks 生徒番号 before using
                ' WorkFurigana.
                If Flg_SeitoName = 1 Then
                    WorkFurigana = "**************************"
                End If

                ' The row is created with only the loan date. The remaining eight cells are then
                ' filled by index on the newly added last row. Index 1 (利用者) receives the
                ' department value, and index 3 receives the name or the class-loan label.
                tblKasidasi_WK1.Rows.Add(New Object() {oReader.Item("貸出年月日")})
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(1) = oReader.Item("利用者_学科")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(2) = oReader.Item("利用者_性別")
                ' A 生徒番号 of 0 marks a loan to a class rather than a person, and it shows the fixed
                ' label *クラス貸出* instead of a name.
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(3) = IIf(oReader.Item("生徒番号") = 0, "*クラス貸出*", WorkFurigana)
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(4) = oReader.Item("生徒番号")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(5) = oReader.Item("返却年月日")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(6) = oReader.Item("返却予定日")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(7) = oReader.Item("状況")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(8) = oReader.Item("状況_LONG")

                ' AcceptChanges after each row leaves the table with no pending changes, so later
                ' Clear and ImportRow calls see plain unchanged rows.
                tblKasidasi_WK1.AcceptChanges()
            End While

            Return True
        Catch ex As Exception
            ' Errors are shown to the user and reported as False. CreateRireki does not read the
            ' result and carries on with the other queries.
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            ' Closing the reader before the connection releases the result set first. Both are
            ' checked for Nothing, because either step may have failed before they were assigned.
            If oReader IsNot Nothing Then oReader.Close()
            If oConn IsNot Nothing Then oConn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Fills tblKasidasi_WK2 with loans of IN_BOOK_NO that are still out and due today or later. It
    ''' builds rows, masks names and handles errors exactly like CreateKasidasi_WK1.
    ''' </summary>
    Public Function CreateKasidasi_WK2(ByVal IN_BOOK_NO As Double, ByVal IN_CONNECTION As String, ByVal IN_WHERE As String) As Boolean
        '******************************************
        'メソッド概要
        '   入力された図書についてDB検索（貸出中・返却予定日内）
        '   
        'パラメータ
        '
        '戻り値   　Boolean　処理がうまく出来たかどうか
        '******************************************

        Dim oConn As New SqlConnection
        Dim oComm As New SqlCommand
        Dim oReader As SqlDataReader = Nothing

        '出力用テーブルをクリア
        tblKasidasi_WK2.Rows.Clear()

        If tblKasidasi_WK2.Columns.Count = 0 Then
            tblKasidasi_WK2.Clear()
            tblKasidasi_WK2.Columns.Clear()

            tblKasidasi_WK2.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("利用者", GetType(System.String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("性別", GetType(System.String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況", GetType(System.String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        '検索BookNo別貸出SQL作成
        Dim strSQL As String = ""
        strSQL = "SELECT "
        strSQL += "Ｔ＿貸出.貸出年月日, "

        strSQL += "ISNULL(Ｔ＿貸出.学科,'') AS 利用者_学科, "
        strSQL += "(CASE Ｔ＿利用者.性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '未登録' END) AS 利用者_性別, "
        strSQL += "Ｔ＿利用者.利用者氏名, "
        strSQL += "Ｔ＿利用者.ふりがな, "
        strSQL += "Ｔ＿貸出.生徒番号, "
        strSQL += "Ｔ＿貸出.返却年月日, "
        strSQL += "Ｔ＿貸出.返却予定日, "
        strSQL += "'△' AS 状況, "
        strSQL += "2 AS 状況_LONG "
        strSQL += "FROM ((Ｔ＿貸出 "
        strSQL += "LEFT JOIN Ｔ＿利用者 ON Ｔ＿貸出.生徒番号 = Ｔ＿利用者.利用者番号) "
        strSQL += "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSQL += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        strSQL += "WHERE Ｔ＿貸出.登録番号=" & IN_BOOK_NO & " "
        strSQL += "AND Ｔ＿貸出.貸出中フラグ=1 "
        ' This is the complement of WK1's condition for loans still out, so a loan due today
        ' counts as within its period.
        strSQL += "AND Ｔ＿貸出.返却予定日 >= '" & Format(Now, "yyyy/MM/dd") & "' "

        If IN_WHERE.Trim.Length > 0 Then   '図書についてのWHEREがある場合
            strSQL += "AND (" & IN_WHERE & ") "
        End If

        ' Newest loan date first. This differs from WK1, which orders by due date.
        strSQL += "ORDER BY Ｔ＿貸出.貸出年月日 DESC "

        'ふりがなが入っていない場合の為
        Dim WorkFurigana As String = ""

        Try
            oConn.ConnectionString = IN_CONNECTION
            oComm.Connection = oConn
            oComm.CommandText = strSQL
            oConn.Open()
            oReader = oComm.ExecuteReader

            '貸出表　(BookNo・貸出年月日・利用者・性別・名前・利用者番号)
            While oReader.Read

                'ふりがな項目初期化
                WorkFurigana = ""
                Select Case Mode
                    Case 0


                        If oReader.Item("ふりがな") Is System.DBNull.Value Then
                            If oReader.Item("利用者氏名") Is System.DBNull.Value Then
                                WorkFurigana = ""
                            Else
                                WorkFurigana = CStr(oReader.Item("利用者氏名")).ToString
                            End If
                        Else
                            If oReader.Item("ふりがな") = "" Then
                                WorkFurigana = CStr(oReader.Item("利用者氏名")).ToString
                            Else
                                WorkFurigana = CStr(oReader.Item("ふりがな"))
                                WorkFurigana = StrConv(WorkFurigana, VbStrConv.Wide)
                                WorkFurigana = StrConv(WorkFurigana, VbStrConv.Hiragana)
                            End If
                        End If
                    Case Else
                        If oReader.Item("利用者氏名") Is System.DBNull.Value Then
                            WorkFurigana = ""
                        Else
                            WorkFurigana = CStr(oReader.Item("利用者氏名")).ToString
                        End If

                End Select

                If Flg_SeitoName = 1 Then
                    WorkFurigana = "**************************"
                End If

                tblKasidasi_WK2.Rows.Add(New Object() {oReader.Item("貸出年月日")})

                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(1) = oReader.Item("利用者_学科")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(2) = oReader.Item("利用者_性別")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(3) = IIf(oReader.Item("生徒番号") = 0, "*クラス貸出*", WorkFurigana)
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(4) = oReader.Item("生徒番号")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(5) = oReader.Item("返却年月日")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(6) = oReader.Item("返却予定日")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(7) = oReader.Item("状況")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(8) = oReader.Item("状況_LONG")

                tblKasidasi_WK2.AcceptChanges()
            End While

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            If oReader IsNot Nothing Then oReader.Close()
            If oConn IsNot Nothing Then oConn.Close()

        End Try


    End Function
    ''' <summary>
    ''' Fills tblKasidasi_WK3 with returned loans of IN_BOOK_NO, whatever their due date. It builds
    ''' rows and handles errors like the other two query methods.
    ''' </summary>
    Public Function CreateKasidasi_WK3(ByVal IN_BOOK_NO As Double, ByVal IN_CONNECTION As String, ByVal IN_WHERE As String) As Boolean
        '******************************************
        'メソッド概要
        '   入力された図書についてDB検索（返却済み）
        '   
        'パラメータ
        '
        '戻り値   　Boolean　処理がうまく出来たかどうか
        '******************************************

        Dim oConn As New SqlConnection
        Dim oComm As New SqlCommand
        Dim oReader As SqlDataReader = Nothing

        '出力用テーブルをクリア
        Dim Kasi_Cnt As Integer = 0
        tblKasidasi_WK3.Rows.Clear()

        If tblKasidasi_WK3.Columns.Count = 0 Then
            tblKasidasi_WK3.Clear()
            tblKasidasi_WK3.Columns.Clear()

            tblKasidasi_WK3.Columns.Add(New DataColumn("貸出年月日", GetType(System.DateTime)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("利用者", GetType(System.String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("性別", GetType(System.String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("利用者氏名", GetType(System.String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("利用者番号", GetType(System.Double)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却年月日", GetType(System.DateTime)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却予定日", GetType(System.DateTime)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況", GetType(System.String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        '検索BookNo別貸出SQL作成
        Dim strSQL As String = ""

        '配列順序を変更(テキストとのカラム位置を合わせる為)
        strSQL = "SELECT " & vbCrLf
        ' The line breaks added to this query only affect how the text reads when inspected. SQL
        ' Server treats them as whitespace.
        strSQL += "Ｔ＿貸出.貸出年月日, " & vbCrLf

        strSQL += "ISNULL(Ｔ＿貸出.学科,'') AS 利用者_学科, " & vbCrLf
        strSQL += "(CASE Ｔ＿利用者.性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '未登録' END) AS 利用者_性別, "
        strSQL += "Ｔ＿利用者.利用者氏名, "
        strSQL += "Ｔ＿利用者.ふりがな, "
        strSQL += "Ｔ＿貸出.生徒番号, " & vbCrLf
        strSQL += "Ｔ＿貸出.返却年月日, " & vbCrLf
        strSQL += "Ｔ＿貸出.返却予定日, " & vbCrLf
        strSQL += "'○' AS 状況, " & vbCrLf
        strSQL += "5 AS 状況_LONG " & vbCrLf
        strSQL += "FROM ((Ｔ＿貸出 " & vbCrLf
        strSQL += "LEFT JOIN Ｔ＿利用者 ON Ｔ＿貸出.生徒番号 = Ｔ＿利用者.利用者番号) " & vbCrLf
        strSQL += "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) " & vbCrLf
        strSQL += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf
        strSQL += "WHERE Ｔ＿貸出.登録番号=" & IN_BOOK_NO & " " & vbCrLf
        ' Flag 0 selects finished loans. There is no due-date test, so every returned loan in the
        ' date range appears, late or not.
        strSQL += "AND Ｔ＿貸出.貸出中フラグ=0 " & vbCrLf

        If IN_WHERE.Trim.Length > 0 Then   '図書についてのWHEREがある場合
            strSQL += "AND (" & IN_WHERE & ") " & vbCrLf
        End If

        ' Most recent loan first, then due date and registration number as tie-breakers.
        strSQL += "ORDER BY Ｔ＿貸出.貸出年月日 DESC ,Ｔ＿貸出.返却予定日 ASC,  Ｔ＿貸出.登録番号 ASC "

        'ふりがなが入っていない場合の為
        Dim WorkFurigana As String = ""

        Try
            oConn.ConnectionString = IN_CONNECTION
            oComm.Connection = oConn
            oComm.CommandText = strSQL
            oConn.Open()
            oReader = oComm.ExecuteReader

            '貸出表　(BookNo・貸出年月日・利用者・性別・名前・利用者番号)
            While oReader.Read

                'ふりがな項目初期化
                WorkFurigana = ""
                Select Case Mode
                    Case 0

                        '児童
                        If oReader.Item("ふりがな") Is System.DBNull.Value Then
                            If oReader.Item("利用者氏名") Is System.DBNull.Value Then
                                WorkFurigana = ""
                            Else
                                WorkFurigana = CStr(oReader.Item("利用者氏名")).ToString
                            End If
                        Else
                            If oReader.Item("ふりがな") = "" Then
                                WorkFurigana = CStr(oReader.Item("利用者氏名")).ToString
                            Else
                                WorkFurigana = CStr(oReader.Item("ふりがな"))
                                WorkFurigana = StrConv(WorkFurigana, VbStrConv.Wide)
                                WorkFurigana = StrConv(WorkFurigana, VbStrConv.Hiragana)
                            End If
                        End If

                    Case Else

                        '生徒
                        If oReader.Item("利用者氏名") Is System.DBNull.Value Then
                            WorkFurigana = ""
                        Else
                            WorkFurigana = CStr(oReader.Item("利用者氏名")).ToString
                        End If

                End Select

                If Flg_SeitoName = 1 Then
                    WorkFurigana = "**************************"
                End If

                tblKasidasi_WK3.Rows.Add(New Object() {oReader.Item("貸出年月日")})

                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(1) = oReader.Item("利用者_学科")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(2) = oReader.Item("利用者_性別")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(3) = IIf(oReader.Item("生徒番号") = 0, "*クラス貸出*", WorkFurigana)
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(4) = oReader.Item("生徒番号")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(5) = oReader.Item("返却年月日")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(6) = oReader.Item("返却予定日")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(7) = oReader.Item("状況")

                '返却済み
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(8) = oReader.Item("状況_LONG")

                tblKasidasi_WK3.AcceptChanges()

                Kasi_Cnt = Kasi_Cnt + 1

            End While

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            If oReader IsNot Nothing Then oReader.Close()

            If oConn IsNot Nothing Then oConn.Close()

        End Try

    End Function

    ''' <summary>
    ''' Runs the loan search for Book_No and refreshes the grid. With Book_No at 0 it skips the
    ''' query and leaves tblRireki as it was. In either case, an empty result resets invalid date
    ''' boxes to the defaults and returns focus to the number box, and a non-empty result selects
    ''' the first row.
    ''' </summary>
    Private Sub Jisseki()
        '資料の貸出情報を一覧に表示する
        Dim WAL_WORK As New ArrayList
        Dim W_Al_Gaku As New ArrayList
        Dim tmp As String

        tmp = Strubg


        '資料があった

        If (Book_No <> 0) Then
            '一覧初期化
            tblRireki.Rows.Clear()
            DataTable_WK.Rows.Clear()

            ' The connection source is read fresh here, not taken from the Connection field.
            Call CreateRireki(MC.Str.GetServerConnection)

            Dim DaVi As New DataView(DataTable_WK) '全データのソース 

            ' Sorting on the numeric status orders the groups as overdue (1), on loan (2), then
            ' returned (5). This is why each query stores a number next to its symbol.
            DaVi.Sort = "状況_LONG ASC"

            Dim DRV As DataRowView
            ' ImportRow copies each row with its values into tblRireki, which shares the same
            ' schema. The grid is then rebound to the refilled table.
            For Each DRV In DaVi
                'データグリッドに追加
                tblRireki.ImportRow(DRV.Row)
            Next DRV
            DG_Rireki.DataSource = tblRireki

        Else
            txt_TourokuNo.Focus()
        End If

        ' An empty grid means no loans matched or no book is selected. The number box is cleared
        ' only when the start date is invalid, and that same branch also resets the start date.
        If tblRireki.Rows.Count = 0 Then
            If Not (IsDate(Me.txt_Date1.Text)) Then      ''表示される最初の日付
                Me.txt_TourokuNo.Text = ""
                Me.txt_Date1.Mask = ""
                Me.txt_Date1.Mask = "####/##/##"
                Select Case Month(Now) - 1
                    Case Is < 3
                        Me.txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
                    Case Else
                        Me.txt_Date1.Text = CStr(Year(Now)) & "/04/01"
                End Select
            End If

            If Not (IsDate(Me.txt_Date2.Text)) Then      ''表示される最後の日付
                Me.txt_Date2.Mask = ""
                Me.txt_Date2.Mask = "####/##/##"
                Me.txt_Date2.Text = Format(Now, "yyyy/MM/dd")
            End If
            txt_TourokuNo.Focus()
        Else
            '先頭行を選択
            Me.DG_Rireki.CurrentCell = New DataGridCell(0, 0)
            ' Cell (0, 0) always exists here because the table has at least one row. Selecting
            ' that row highlights the first, most urgent loan.
            DG_Rireki.Select(Me.DG_Rireki.CurrentCell.RowNumber)
            txt_TourokuNo.Focus()
        End If

    End Sub
#Region "TextBox4_KeyPress"
    ''' <summary>
    ''' Keys other than digits, letters and backspace are swallowed. The rest of the handler still
    ''' runs for every key, so each keystroke empties the grid's tables and repairs invalid dates.
    ''' The search itself only starts when Enter arrives with text in the box.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_TourokuNo.KeyPress
        '数字・英字・BackSpace以外は無効
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack And (Char.ToUpper(e.KeyChar) < "A"c Or Char.ToUpper(e.KeyChar) > "Z"c) Then
            ' Setting Handled only stops the character from reaching the box. It does not end this
            ' handler.
            e.Handled = True
        End If
        Dim enc As Encoding = Encoding.GetEncoding("Shift_Jis")
        ' Each keystroke clears the grid rows, but the label keeps its last text until a search
        ' rewrites it or Button6 hides it.
        tblRireki.Rows.Clear()
        DataTable_WK.Rows.Clear()
        '期間１が不正
        If Not (IsDate(Me.txt_Date1.Text)) Then      ''表示される最初の日付
            Select Case Month(Now) - 1
                Case Is < 3
                    Me.txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
                Case Else
                    Me.txt_Date1.Text = CStr(Year(Now)) & "/04/01"
            End Select
        End If
        '期間２が不正
        If Not (IsDate(Me.txt_Date2.Text)) Then    ''表示される最後の日付
            Me.txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        End If


        'ＣＤリーダー入力の場合入力確定時
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            ' Enter only arrives here while KeyPreview is False, which txt_TourokuNo_GotFocus
            ' arranges. Otherwise the form's own Enter handling would move focus before this
            ' handler saw the key.
            If Len(Me.txt_TourokuNo.Text) > 0 Then          ''何か入力された
                If CD_FLG = True Then
                    ' With both flags on, the cuts apply in sequence. For example, a 12-character
                    ' scan becomes 10 characters and then 9.
                    Me.txt_TourokuNo.Text = Mid(Me.txt_TourokuNo.Text, 1, 10)
                End If
                If CD_FLG2 = True Then
                    Cute_Len = Len(Me.txt_TourokuNo.Text)
                    ' This assumes the text is at least one character long, which the outer length
                    ' check guarantees.
                    Me.txt_TourokuNo.Text = Mid(Me.txt_TourokuNo.Text, 1, Cute_Len - 1)
                End If

                ' Book_Name sets or resets Book_No, and Jisseki reads it. The order of these two
                ' calls is required.
                Call Book_Name()    '１レコードのみ
                Call Jisseki()

                Me.LBL.Visible = True
                If Book_No <> 0 Then
                    If Mode = 0 Then
                        ' The count is the number of loan rows shown, so one borrower with two
                        ' loans in the range adds 2.
                        LBL.Text = "このほんをかりた人は、" & Format(tblRireki.Rows.Count, "#,##0") & "人です。"
                    Else
                        LBL.Text = "この資料を借りた人数は、" & Format(tblRireki.Rows.Count, "#,##0") & "人です。"
                    End If
                End If

            End If
        End If

    End Sub

#End Region

#Region "TextBox4_Validating"
    ''' <summary>
    ''' Runs when focus leaves the number box. It applies the same reader cuts as the Enter path and
    ''' then looks the book up. A non-numeric entry or an unknown number shows 資料が存在しません in the
    ''' title box, empties the number and call-number boxes, and resets both dates to the defaults.
    ''' </summary>
    Private Sub txt_TourokuNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_TourokuNo.Validating
        'ＣＤリーダー入力の場合入力確定時
        Dim Com As New SqlCommand
        Dim Conn As New SqlConnection
        Dim enc As Encoding = Encoding.GetEncoding("Shift_Jis")
        If CD_FLG = True Then
            Me.txt_TourokuNo.Text = Mid(Me.txt_TourokuNo.Text, 1, 10)
        End If

        If Len(Me.txt_TourokuNo.Text) > 0 Then  '文字入力が行われた時
            If CD_FLG2 = True Then
                Cute_Len = Len(Me.txt_TourokuNo.Text)
                Me.txt_TourokuNo.Text = Mid(Me.txt_TourokuNo.Text, 1, Cute_Len - 1)
            End If
        End If

        If Len(Me.txt_TourokuNo.Text) > 0 Then
            ' OrElse keeps non-numeric text away from GetBookInfo, whose Double parameter would
            ' otherwise receive an unconvertible string. A successful lookup clears the number box
            ' as a side effect.
            If Not IsNumeric(Me.txt_TourokuNo.Text) OrElse Not GetBookInfo(Me.txt_TourokuNo.Text) Then
                Me.txt_Syomei.Text = "資料が存在しません"
                Me.txt_TourokuNo.Text = ""
                txt_Seikyu.Text = ""
                Me.txt_Date1.Mask = ""
                Me.txt_Date1.Mask = "####/##/##"
                Me.txt_Date2.Mask = ""
                Me.txt_Date2.Mask = "####/##/##"
                Select Case Month(Now) - 1
                    Case Is < 3
                        Me.txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
                    Case Else
                        Me.txt_Date1.Text = CStr(Year(Now)) & "/04/01"
                End Select
                Me.txt_Date2.Text = Format(Now, "yyyy/MM/dd")
                txt_TourokuNo.Focus()
            End If
        End If
    End Sub
#End Region

#Region "TextBox4_Validated"
    Private Sub txt_TourokuNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_TourokuNo.Validated
        ' Any character that takes two bytes in Shift_JIS counts as full width. In that case the
        ' whole text is narrowed with StrConv, for example full-width digits to ASCII digits.
        If Not IsHalf(CStr(Me.txt_TourokuNo.Text)) Then
            Me.txt_TourokuNo.Text = StrConv(Me.txt_TourokuNo.Text, VbStrConv.Narrow)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Checks the entered number before Jisseki. In the other-book-numbers case it first swaps in
    ''' the number returned by SerchBookNo, if any, and limits the text to 20 Shift_JIS bytes. It
    ''' then accepts the number only when it is numeric and GetBookInfo finds it. A failed lookup
    ''' clears the boxes, repairs invalid dates and sets Book_No to 0.
    ''' </summary>
    Private Sub Book_Name()
        Dim Com As New SqlCommand
        Dim Conn As New SqlConnection
        Dim enc As Encoding
        If Len(Me.txt_TourokuNo.Text) > 0 Then
            Dim bkNo As String = ""
            If (m_bOthersBookNo1) Then
                '他資料を検索する
                bkNo = m_ClsSerchCute.SerchBookNo(Me.txt_TourokuNo.Text)
                ' An empty result from SerchBookNo keeps the typed text unchanged.
                If (bkNo <> "") Then
                    Me.txt_TourokuNo.Text = bkNo
                End If
                enc = Encoding.GetEncoding("Shift_Jis")
                ' Text of 20 or more bytes is cut to its first 20 bytes and decoded again. For
                ' example, 25 ASCII characters become their first 20. The caret is then moved to
                ' the end of the shortened text.
                If enc.GetByteCount(Me.txt_TourokuNo.Text) > 19 Then
                    'バイト数が19より大きかったら
                    'もとの文字列から20バイト分取出す
                    Me.txt_TourokuNo.Text = _
                        New String(enc.GetChars( _
                            enc.GetBytes(Me.txt_TourokuNo.Text), _
                            0, 20) _
                        )
                    '最後の文字の後にカーソルを移動
                    Me.txt_TourokuNo.SelectionStart = Len(Me.txt_TourokuNo.Text)
                End If
            Else
                enc = Encoding.GetEncoding("Shift_Jis")
            End If
        End If

        If Len(Me.txt_TourokuNo.Text) > 0 Then
            ' The length is checked once, before GetBookInfo runs. A successful lookup empties the
            ' box without taking the Else branch.
            If Not IsNumeric(Me.txt_TourokuNo.Text) OrElse Not GetBookInfo(Me.txt_TourokuNo.Text) Then
                Me.txt_Syomei.Text = ""
                Me.txt_TourokuNo.Text = ""
                txt_Seikyu.Text = ""
                Me.txt_Date1.Mask = ""
                Me.txt_Date1.Mask = "####/##/##"
                Me.txt_Date2.Mask = ""
                Me.txt_Date2.Mask = "####/##/##"
                If Not (IsDate(Me.txt_Date1.Text)) Then      ''表示される最初の日付
                    Select Case Month(Now) - 1
                        Case Is < 3
                            Me.txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
                        Case Else
                            Me.txt_Date1.Text = CStr(Year(Now)) & "/04/01"
                    End Select
                End If
                If Not (IsDate(Me.txt_Date2.Text)) Then      ''表示される最後の日付
                    Me.txt_Date2.Text = Format(Now, "yyyy/MM/dd")
                End If
                txt_TourokuNo.Focus()

                ' Resetting here guarantees that Jisseki, which runs next, skips the query after a
                ' failed lookup.
                Book_No = 0
            End If
        Else
            ' An empty box at entry clears the title and call number but keeps Book_No. Jisseki
            ' then searches the previous book again.
            Me.txt_Syomei.Text = ""
            Me.txt_Seikyu.Text = ""
        End If
    End Sub
#Region "図書情報取得　⇒　Funcに変更"
    ''' <summary>
    ''' Looks up the title and call number for the number in IN_BOOK_NO. When no row exists it sets
    ''' Book_No to 0, shows a Mode-specific message and returns False. On success it fills
    ''' txt_Syomei and txt_Seikyu, sets Book_No from the number box and clears that box. Exceptions
    ''' are shown and return False without touching Book_No.
    ''' </summary>
    Private Function GetBookInfo(ByVal IN_BOOK_NO As Double) As Boolean
        Dim oConn As New SqlConnection
        Dim oComm As New SqlCommand
        Dim oReader As SqlDataReader = Nothing

        Dim strSQL As String

        strSQL = "SELECT Ｔ＿図書詳細.書名, Ｔ＿図書詳細.書名かな, Ｔ＿図書.請求番号 "
        strSQL += "FROM Ｔ＿図書 "
        strSQL += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        ' The number is concatenated as text. It only reaches this point after the callers'
        ' IsNumeric check.
        strSQL += "WHERE Ｔ＿図書.登録番号 = " & IN_BOOK_NO

        Try
            oConn.ConnectionString = Connection
            oComm.Connection = oConn
            oComm.CommandText = strSQL
            oConn.Open()
            oReader = oComm.ExecuteReader

            ' HasRows is tested before Read, so the not-found message appears without reading the
            ' result set.
            If Not oReader.HasRows Then  '見つからなかった
                Book_No = 0
                If Mode = 0 Then
                    MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("入力した登録番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Return False
            End If

            oReader.Read()

            ' Book_No is taken from the text box, converted implicitly to Double, rather than from
            ' IN_BOOK_NO. Both hold the same number in the callers shown.
            Book_No = txt_TourokuNo.Text
            Me.txt_Syomei.Text = oReader.Item("書名")
            If IsDBNull(oReader.Item("請求番号")) Then
                txt_Seikyu.Text = ""
            Else
                txt_Seikyu.Text = CStr(oReader.Item("請求番号")).ToString()
            End If
            ' Clearing the box after a hit leaves the number ready for the next scan, while the
            ' title and call number stay on screen.
            txt_TourokuNo.Clear()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Only the failure path returns from inside the Try. Success falls through the Finally
            ' block to Return True.
            Return False
        Finally
            If oReader IsNot Nothing Then oReader.Close()
            If oConn IsNot Nothing Then oConn.Close()

        End Try
        Return True
    End Function
#End Region
#Region "クリア"
    ''' <summary>
    ''' Resets the screen to its starting state. It clears the text boxes, Book_No and the grid and
    ''' work tables, restores the default date range, removes the barcode picture and hides the
    ''' result label.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        '請求番号
        txt_Seikyu.Text = ""
        Me.txt_Syomei.Text = ""
        Me.txt_TourokuNo.Text = ""

        Book_No = 0
        'テーブルクリア
        tblRireki.Rows.Clear()
        tblKasidasi_WK1.Rows.Clear()
        tblKasidasi_WK2.Rows.Clear()
        tblKasidasi_WK3.Rows.Clear()
        tblKasidasi_WK4.Rows.Clear()

        Select Case Month(Now) - 1
            Case Is < 3
                Me.txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
            Case Else
                Me.txt_Date1.Text = CStr(Year(Now)) & "/04/01"
        End Select
        Me.txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        txt_TourokuNo.Focus()


        PB_BarcodeLogo1.Image = Nothing
        Me.LBL.Visible = False
    End Sub
#End Region
    ''' <summary>
    ''' Returns False as soon as any character takes two bytes in Shift_JIS, and True when every
    ''' character is single-byte. An empty string leaves the function without a Return, so it yields
    ''' the Boolean default False.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean
        Dim i As Long
        Dim enc As Encoding = Encoding.GetEncoding("Shift_Jis")

        If Len(Value) > 0 Then
            For i = 1 To Len(Value)
                '全角
                If enc.GetByteCount(Mid(Value, i, 1)) = 2 Then
                    Return False
                End If
            Next i
            Return True
        End If
    End Function

    ''' <summary>
    ''' Works with KeyPreview. A carriage return moves to the next tab stop and is marked handled,
    ''' so the focused control never receives it.
    ''' </summary>
    Private Sub frm_22_Rireki_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            SelectNextControl(ActiveControl, True, True, False, True)
            e.Handled = True
        End If
    End Sub

    Private Sub txt_TourokuNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_TourokuNo.LostFocus
        ' Leaving the number box re-enables form-level key previewing, so Enter in the date boxes
        ' moves focus forward.
        Me.KeyPreview = True
    End Sub

    Private Sub txt_TourokuNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_TourokuNo.GotFocus
        ' Turned off while the number box has focus, so Enter reaches TextBox4_KeyPress and starts
        ' the search instead of being consumed by the form.
        Me.KeyPreview = False
    End Sub

#Region "貸出期間入力してkeyがある時仮表示"
    ''' <summary>
    ''' Re-runs the search for the current Book_No whenever the end date is left with both dates
    ''' valid. The count label is only updated when a book is selected. An invalid date shows a
    ''' Mode-specific message and refocuses the first invalid box, checking the start date before
    ''' the end date.
    ''' </summary>
    Private Sub txt_Date2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Date2.Validated
        If IsDate(Me.txt_Date1.Text) And IsDate(Me.txt_Date2.Text) Then
            Call Jisseki()

            If Book_No <> 0 Then
                Me.LBL.Visible = True
                If Mode = 0 Then
                    LBL.Text = "このほんをかりた人は、" & Format(tblRireki.Rows.Count, "#,##0") & "人です。"
                Else
                    LBL.Text = "この資料を借りた人数は、" & Format(tblRireki.Rows.Count, "#,##0") & "人です。"
                End If
            End If
        Else
            If Not IsDate(Me.txt_Date1.Text) Then      ''表示される最初の日付
                If Mode = 0 Then
                    MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("期間の設定が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                txt_Date1.Focus()
                Exit Sub
            ElseIf Not IsDate(Me.txt_Date2.Text) Then    ''表示される最後の日付
                If Mode = 0 Then
                    MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("期間の設定が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                txt_Date2.Focus()
                Exit Sub
            End If
        End If
    End Sub
#End Region
#Region "ファイルからファイル一覧"
    ''' <summary>
    ''' Appends the files matching searchPattern in folder, then recurses into each subfolder, so
    ''' each folder's own files come before those of its children. The list is shared across the
    ''' recursion. Exceptions from Directory.GetFiles or GetDirectories, such as a missing or denied
    ''' folder, propagate to the caller.
    ''' </summary>
    Private Sub GetAllFiles(ByVal folder As String, ByVal searchPattern As String, _
           ByRef files As ArrayList)
        Dim f As String

        '任意のフォルダにあるファイルを再帰的に調べる
        'フォルダについて
        files.AddRange(System.IO.Directory.GetFiles(folder, searchPattern))

        'サブフォルダについて
        For Each f In System.IO.Directory.GetDirectories(folder)
            '再帰する
            GetAllFiles(f, searchPattern, files)
        Next
    End Sub
#End Region

#Region "ファイル読み込み"
    ''' <summary>
    ''' xmlファイルから読み込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadXml()
        ' Runs in the constructor before the controls exist. It resets Cls and TC to 0 and keeps
        ' only UseMstDir, in m_Strubg. Load later reads the same file again for the fields the
        ' form needs.
        Dim FileCheck As Boolean = False

        Cls = 0
        TC = 0

        If System.IO.File.Exists(School) Then   '存在するか (Trueでファイルあり)
            Dim FileFlg As Integer = 1

            Dim tr As New System.Xml.XmlTextReader(School)
            tr.XmlResolver = Nothing

            '次のノードを読み込む
            While tr.Read()

                ' Only the UseMstDir element is matched. Other settings in the file are ignored
                ' here.
                If tr.LocalName = "UseMstDir" Then
                    m_Strubg = tr.ReadString()
                End If

            End While
            tr.Close()
        End If
    End Sub
#End Region
End Class
