' Shows book reservations in a grid, built from the reservation, user, book and book-detail
' tables, and prepares a second grid for a reservation ranking. Load and the txt_BookID setter
' both read the XML settings file named by School and copy the string from GetServerConnection
' into Connection. Label and YoyakuSearch later copy Connection into the shared oConn, so it must
' be set before either runs. tblYoyaku, Id, ImagePath and the shared oConn, oCommand and
' oDataReader carry state between methods. Other forms push a user code or a book ID through the
' public properties, and each property starts a lookup.
Option Explicit On

Imports System.Data.SqlClient
Partial Public Class frm_Etc_Yoyaku
  Inherits System.Windows.Forms.Form

#Region " 未選出検索用 "

#End Region

#Region " ローカルメッセージ "
#End Region

#Region " コントロール "

#End Region

#Region " フォーム "

  'インスタンス
  Public Shared Property frm_Etc_Yoyaku_Instance() As frm_Etc_Yoyaku
    Get
      ' Shared, so other forms can reach an open instance; the full-setup path of Load stores Me
      ' here.
      Return _frm_Etc_Yoyaku_Instance
    End Get
    Set(ByVal Value As frm_Etc_Yoyaku)
      _frm_Etc_Yoyaku_Instance = Value
    End Set
  End Property

  ''' <summary>
  ''' Assigning this both shows the code in txt_Code and runs SearchUserInfo with the same value, so
  ''' a caller gets the display and the lookup in one step.
  ''' </summary>
  Public Property txt_UserCodeText() As String
    Get
      Return txt_Code.Text
    End Get
    Set(ByVal Value As String)
      txt_Code.Text = Value
      SearchUserInfo(Value)
    End Set
  End Property

  Public Property txt_BookCodeText() As String
    Get
      Return lbl_BookCode1.Text
    End Get
    Set(ByVal Value As String)
      ' Only SearchBookInfo runs here, with the value as its first argument and 0 as its second,
      ' the reverse of the txt_BookID setter, and lbl_BookCode1 is not written directly.
      SearchBookInfo(Value, 0)
    End Set
  End Property

  Public Property txt_BookID() As String
    Get
      ' Returns the shared Id that YoyakuSearch compares with 0 to decide whether to limit the
      ' query to one book.
      Return Id
    End Get
    Set(ByVal Value As String)
      Id = Value
      lbl_BookCode1.Text = Value
      '基本情報ファイルの読込
      Dim tr As System.Xml.XmlTextReader
      Dim Qname As String
      ' If the settings file is missing, the XML step is skipped and School_Mode, Strubg and
      ' Flg_SeitoName keep their earlier values; unlike Load, this read leaves Flg_Yayakumei
      ' alone.
      If IO.File.Exists(School) Then
        tr = New System.Xml.XmlTextReader(School)
        While tr.Read
          'Modeの読込
          Qname = tr.LocalName
          If Qname = "Mode" Then
            ' Mode text must be numeric, because CInt raises an exception for anything else.
            School_Mode = CInt(tr.ReadString())
          End If
          'パスの読込
          If tr.LocalName() = "UseMstDir" Then
            'データの時だけそのまま読む
            Strubg = tr.ReadString()
          End If
          '生徒氏名の読込
          If tr.LocalName() = "Flg_SeitoName" Then
            'データの時だけそのまま読む
            Flg_SeitoName = tr.ReadString()
          End If
        End While
        ' Releases the file, which is reached only when the read loop finishes without an
        ' exception.
        tr.Close()
      End If
      '読出
      Cn.ConnectionString = MC.Str.GetServerConnection
      ' Set before SearchBookInfo runs below, the same order that Load keeps for Label and
      ' YoyakuSearch.
      Connection = Cn.ConnectionString

      ' Callers from frm_14_Search or frm_13_Search get the lookup first, and then Id and the
      ' label are written again so they end up as Value. Other callers get CreateStyle first, so
      ' tblYoyaku already has its columns and is bound to the grid when SearchBookInfo runs.
      Select Case OwnerFormName
        Case "frm_14_Search", "frm_13_Search"
          SearchBookInfo(0, Value)
          Id = Value
          lbl_BookCode1.Text = Value
        Case Else
          lbl_BookCode1.Text = Value
          CreateStyle()
          SearchBookInfo(0, Value)
      End Select
    End Set
  End Property

  Public Property SetUkeire_Syousai_FLG() As Integer
    Get
      ' Load takes its short path only while this flag equals 1.
      Return Ukeire_Syousai
    End Get
    Set(ByVal Value As Integer)
      Ukeire_Syousai = Value
    End Set
  End Property

  'インスタンス
  Public Shared Property frm_Etc_Yoyaku_Instance2() As frm_Etc_Yoyaku
    Get
      Return _frm_Etc_Yoyaku_Instance2
    End Get
    Set(ByVal Value As frm_Etc_Yoyaku)
      _frm_Etc_Yoyaku_Instance2 = Value
    End Set
  End Property


#End Region

#Region " フォームロード "

  Private Sub Yoyaku_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Lets the form see key presses before the focused control does.
    Me.KeyPreview = True
    '基本情報ファイルの読込
    Dim tr As System.Xml.XmlTextReader
    Dim Qname As String
    Dim value As Integer
    If IO.File.Exists(School) Then
      tr = New System.Xml.XmlTextReader(School)
      While tr.Read
        'Modeの読込
        Qname = tr.LocalName
        If Qname = "Mode" Then
          School_Mode = CInt(tr.ReadString())
        End If
        'パスの読込
        If tr.LocalName() = "UseMstDir" Then
          'データの時だけそのまま読む
          Strubg = tr.ReadString()
        End If
        '生徒氏名の読込
        If tr.LocalName() = "Flg_SeitoName" Then
          'データの時だけそのまま読む
          Flg_SeitoName = tr.ReadString()
        End If
        '常時予約名表示FLG
        If tr.LocalName = "Flg_Yayakumei" Then
          ' Only Load reads this flag; YoyakuSearch picks its masked query when it equals "1".
          Flg_Yayakumei = tr.ReadString()
        End If
      End While
      tr.Close()
    End If

    '読出
    Cn.ConnectionString = MC.Str.GetServerConnection
    Connection = Cn.ConnectionString

    ' Short path: when rows are already loaded or a book Id is set, and Ukeire_Syousai is 1, only
    ' the grid style is applied. Labels, shared instances, the search and the deadline are
    ' skipped. With Ukeire_Syousai 0 the full setup runs even if rows exist.
    If (tblYoyaku.Rows.Count > 0 Or Id <> 0) And Ukeire_Syousai = 1 Then
      'DataGridの条件設定
      CreateStyle()
      Grid_Yoyaku.Visible = True
      DG_Ranking.Visible = False
    Else


      ' Ends in a backslash because YoyakuSearch appends "Delete.jpg" directly; it must be set
      ' before YoyakuSearch runs.
      ImagePath = Application.StartupPath & "\Images\"

      'ラベル設定
      Local_Msg_Set()

      '図書検索
      frm_Etc_Yoyaku_Instance = Me
      ' Both shared properties point at this same form.
      frm_Etc_Yoyaku_Instance2 = Me

      'DataGridの条件設定
      CreateStyle()
      ' Rebuilds the ranking tables' columns from scratch on each call, unlike CreateStyle, which
      ' keeps existing columns.
      CreateStyle1()
      '予約者検索
      YoyakuSearch()
      '利用者情報表示
      Panel_User.Left = (Me.Width - LV_User.Width) / 2
      ' Centres the panel by the list's size, e.g. a form width of 1000 and a list width of 600
      ' give Left = 200. A half value such as 200.5 is rounded when it is converted to an integer.
      Panel_User.Top = (Me.Height - LV_User.Height) / 2
      Create_LV_User()

      Grid_Yoyaku.Visible = True
      DG_Ranking.Visible = False

      Dim Now_Day As Date
      Now_Day = Now()
      '保管期限
      Label()
      ' Label must run first because it sets YoyakuK; a stored deadline of 7 gives YoyakuK 6, so
      ' the box shows today plus 6 days as yyyy/MM/dd.
      txt_Kigen.Text = Format(DateAdd(DateInterval.Day, YoyakuK, Now_Day), "yyyy/MM/dd")
      ' When opened from the rental form with 返却 or へんきゃく in the book-name box, every row whose ID
      ' (column 2) equals the label text gets 選択 (column 0) ticked. For example, label "1234"
      ' ticks each row with ID 1234. Both boxes are then cleared.
      If OwnerFormName = "frm_21_Rental" Then
        If txt_BookName.Text = "返却" Or txt_BookName.Text = "へんきゃく" Then
          For value = 0 To tblYoyaku.Rows.Count - 1
            If tblYoyaku.Rows(value)(2) = lbl_BookCode1.Text Then
              tblYoyaku.Rows(value)(0) = True
            End If
          Next value
        End If
        txt_BookName.Text = ""
        lbl_BookCode1.Text = ""
      End If

    End If
  End Sub

#End Region

#Region " データグリッドビュー設定1 "

  ''' <summary>
  ''' Builds a fresh table style each call and shows five columns: 予約日, 書名, 生徒氏名, 学科 and 取消. The
  ''' DataGrid displays only the columns a table style lists, so the other columns stay hidden.
  ''' </summary>
  Private Sub CreateStyle()
    '予約者設定
    Dim RowStyle As New DataGridTableStyle()
    RowStyle.PreferredRowHeight = 24
    RowStyle.RowHeadersVisible = True
    RowStyle.AllowSorting = False

    ' Columns are built only once, so later calls from Load and the txt_BookID setter keep the
    ' loaded rows. The table style is added on the first call only, and TableStyles(0) below refers
    ' to it.
    If tblYoyaku.Columns.Count = 0 Then

      tblYoyaku.Clear()
      tblYoyaku.Columns.Clear()
      tblYoyaku.Columns.Add(New DataColumn("選択", GetType(Boolean)))
      tblYoyaku.Columns.Add(New DataColumn("予約日", GetType(Date)))
      tblYoyaku.Columns.Add(New DataColumn("ID", GetType(Long)))
      tblYoyaku.Columns.Add(New DataColumn("書名", GetType(String)))
      tblYoyaku.Columns.Add(New DataColumn("請求番号", GetType(String)))
      tblYoyaku.Columns.Add(New DataColumn("生徒番号", GetType(String)))
      tblYoyaku.Columns.Add(New DataColumn("生徒氏名", GetType(String)))
      tblYoyaku.Columns.Add(New DataColumn("学科", GetType(String)))
      tblYoyaku.Columns.Add(New DataColumn("取消", GetType(String)))
      tblYoyaku.Columns.Add(New DataColumn("印刷済フラグ", GetType(Boolean)))
      tblYoyaku.Columns.Add(New DataColumn("ふりがな", GetType(String)))
      tblYoyaku.Columns.Add(New DataColumn("性別", GetType(String)))
      ' Last, after the twelve columns that Rows.Add fills by position (取消 gets Delete.jpg).
      tblYoyaku.Columns.Add(New DataColumn("学年", GetType(String)))
      tblYoyaku.Columns.Add(New DataColumn("クラス", GetType(String)))
      tblYoyaku.Columns.Add(New DataColumn("出席番号", GetType(String)))

    End If


    '予約日（表示）
    Dim Price_Col As New DataGridTextAlignColumn()
    ' Header texts come from LOCAL_MSG entries 1, 2, 6 and 7.
    Price_Col.HeaderText = LOCAL_MSG(1)
    Price_Col.MappingName = "予約日"
    Price_Col.Width = 120
    Price_Col.NullText = ""
    ' Matches the yyyy/MM/dd format used for txt_Kigen in Load.
    Price_Col.Format = "yyyy/MM/dd"
    Price_Col.Alignment = HorizontalAlignment.Center
    Price_Col.TextAlign = HorizontalAlignment.Right
    Price_Col.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
    Price_Col.TextBox.ImeMode = ImeMode.Hiragana
    Price_Col.TextBox.Font = Grid_Yoyaku.Font
    Price_Col.ReadOnly = True
    RowStyle.GridColumnStyles.Add(Price_Col)

    '書名
    Dim Name_Col As New DataGridTextAlignColumn()
    Name_Col.HeaderText = LOCAL_MSG(2)
    Name_Col.MappingName = "書名"
    Name_Col.Width = 300
    Name_Col.NullText = ""
    Name_Col.Alignment = HorizontalAlignment.Center
    Name_Col.TextAlign = HorizontalAlignment.Left
    Name_Col.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
    Name_Col.TextBox.ImeMode = ImeMode.Hiragana
    Name_Col.TextBox.Font = Grid_Yoyaku.Font
    Name_Col.ReadOnly = True
    RowStyle.GridColumnStyles.Add(Name_Col)

    '生徒氏名
    Dim Branch_Col As New DataGridTextAlignColumn()
    Branch_Col.HeaderText = LOCAL_MSG(6)
    Branch_Col.MappingName = "生徒氏名"
    Branch_Col.Width = 250
    Branch_Col.NullText = ""
    Branch_Col.Alignment = HorizontalAlignment.Center
    Branch_Col.TextAlign = HorizontalAlignment.Left
    Branch_Col.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
    Branch_Col.TextBox.ImeMode = ImeMode.Hiragana
    Branch_Col.TextBox.Font = Grid_Yoyaku.Font
    Branch_Col.ReadOnly = True
    RowStyle.GridColumnStyles.Add(Branch_Col)

    '学科名'
    Dim adr1_col As New DataGridTextAlignColumn()
    adr1_col.HeaderText = LOCAL_MSG(7)
    adr1_col.MappingName = "学科"
    adr1_col.Width = 150
    adr1_col.NullText = ""
    adr1_col.Alignment = HorizontalAlignment.Center
    adr1_col.TextAlign = HorizontalAlignment.Left
    adr1_col.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
    adr1_col.TextBox.ImeMode = ImeMode.Hiragana
    adr1_col.TextBox.Font = Grid_Yoyaku.Font
    adr1_col.ReadOnly = True
    RowStyle.GridColumnStyles.Add(adr1_col)

    '取消 (the Delete.jpg image; a click on it releases the reservation)
    Dim Cancel_Col As New DataGridImageTextBoxColumn()
    ' The image column has no NullText, read-only flag or text-box settings, unlike the four text
    ' columns.
    Cancel_Col.HeaderText = "取消"
    Cancel_Col.MappingName = "取消"
    Cancel_Col.Width = 40
    Cancel_Col.Alignment = HorizontalAlignment.Center
    RowStyle.GridColumnStyles.Add(Cancel_Col)

    RowStyle.AlternatingBackColor = Color.Lavender
    RowStyle.GridLineColor = Color.SlateGray

    If Grid_Yoyaku.TableStyles.Count = 0 Then Grid_Yoyaku.TableStyles.Add(RowStyle) 'Mono refuses a second style with the same (empty) MappingName
    Grid_Yoyaku.DataSource = tblYoyaku
    Grid_Yoyaku.CaptionVisible = True
    Grid_Yoyaku.ParentRowsVisible = False
    Grid_Yoyaku.GridLineColor = Color.SlateGray
    ' TableStyles(0) is the style added on the first call, so on later calls these settings go to
    ' that style and the RowStyle built in this call is dropped.
    Grid_Yoyaku.TableStyles(0).RowHeaderWidth = 50
    Grid_Yoyaku.TableStyles(0).AllowSorting = False
    Grid_Yoyaku.PreferredRowHeight = 15
    Grid_Yoyaku.CaptionVisible = True


    Dim bs As CurrencyManager
    Dim dv As DataView
    ' The grid binds to the table's default DataView. Turning off AllowNew and AllowDelete removes
    ' the blank append row and stops the Delete key from removing rows.
    bs = Me.BindingContext(Grid_Yoyaku.DataSource)
    dv = bs.List
    dv.AllowNew() = False
    dv.AllowDelete() = False

  End Sub

#End Region

#Region " データグリッドビュー設定1 "

  ''' <summary>
  ''' tblRank and tblRank_Print get the same five columns, but only tblRank is bound to DG_Ranking
  ''' here.
  ''' </summary>
  Private Sub CreateStyle1()
    '予約ランキング設定
    Dim RowStyle As New DataGridTableStyle()
    RowStyle.PreferredRowHeight = 24
    RowStyle.RowHeadersVisible = True
    RowStyle.AllowSorting = False

    tblRank.Clear()
    tblRank.Columns.Clear()

    tblRank.Columns.Add(New DataColumn("順位_A", GetType(Long)))
    tblRank.Columns.Add(New DataColumn("冊数_A", GetType(Long)))
    tblRank.Columns.Add(New DataColumn("ID", GetType(Long)))
    tblRank.Columns.Add(New DataColumn("書名", GetType(String)))
    tblRank.Columns.Add(New DataColumn("請求番号", GetType(String)))

    tblRank_Print.Clear()
    tblRank_Print.Columns.Clear()

    tblRank_Print.Columns.Add(New DataColumn("順位_A", GetType(Long)))
    tblRank_Print.Columns.Add(New DataColumn("冊数_A", GetType(Long)))
    tblRank_Print.Columns.Add(New DataColumn("ID", GetType(Long)))
    tblRank_Print.Columns.Add(New DataColumn("書名", GetType(String)))
    tblRank_Print.Columns.Add(New DataColumn("請求番号", GetType(String)))

    '順位
    Dim Ranking As New DataGridTextAlignColumn()
    Ranking.HeaderText = "順位"
    Ranking.MappingName = "順位_A"
    Ranking.Width = 50
    Ranking.NullText = ""
    Ranking.Alignment = HorizontalAlignment.Center
    Ranking.TextAlign = HorizontalAlignment.Center
    ' The edit boxes take their back colour from Grid_Yoyaku but their font from DG_Ranking; the
    ' same pattern holds for all five columns.
    Ranking.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
    Ranking.TextBox.ImeMode = ImeMode.Hiragana
    Ranking.TextBox.Font = DG_Ranking.Font
    Ranking.ReadOnly = True
    RowStyle.GridColumnStyles.Add(Ranking)

    '冊数
    Dim Score As New DataGridTextAlignColumn()
    Score.HeaderText = "冊数"
    Score.MappingName = "冊数_A"
    Score.Width = 50
    Score.NullText = ""
    Score.Alignment = HorizontalAlignment.Center
    Score.TextAlign = HorizontalAlignment.Center
    Score.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
    Score.TextBox.ImeMode = ImeMode.Hiragana
    Score.TextBox.Font = DG_Ranking.Font
    Score.ReadOnly = True
    RowStyle.GridColumnStyles.Add(Score)

    '書誌番号
    Dim ID_Col As New DataGridTextAlignColumn()
    ID_Col.HeaderText = "書誌番号"
    ID_Col.MappingName = "ID"
    ID_Col.Width = 80
    ID_Col.NullText = ""
    ID_Col.Alignment = HorizontalAlignment.Center
    ID_Col.TextAlign = HorizontalAlignment.Center
    ID_Col.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
    ID_Col.TextBox.ImeMode = ImeMode.Hiragana
    ID_Col.TextBox.Font = DG_Ranking.Font
    ID_Col.ReadOnly = True
    RowStyle.GridColumnStyles.Add(ID_Col)

    '書名'
    Dim Title As New DataGridTextAlignColumn()
    Title.HeaderText = "書名"
    Title.MappingName = "書名"
    Title.Width = 200
    Title.NullText = ""
    Title.Alignment = HorizontalAlignment.Center
    Title.TextAlign = HorizontalAlignment.Center
    Title.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
    Title.TextBox.ImeMode = ImeMode.Hiragana
    Title.TextBox.Font = DG_Ranking.Font
    Title.ReadOnly = True
    RowStyle.GridColumnStyles.Add(Title)

    '請求番号'
    Dim Bra As New DataGridTextAlignColumn()
    Bra.HeaderText = "請求番号"
    Bra.MappingName = "請求番号"
    Bra.Width = 100
    Bra.NullText = ""
    Bra.Alignment = HorizontalAlignment.Center
    Bra.TextAlign = HorizontalAlignment.Center
    Bra.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
    Bra.TextBox.ImeMode = ImeMode.Hiragana
    Bra.TextBox.Font = DG_Ranking.Font
    Bra.ReadOnly = True
    RowStyle.GridColumnStyles.Add(Bra)

    RowStyle.AlternatingBackColor = Color.SandyBrown
    RowStyle.GridLineColor = Color.SlateGray

    ' Added without a count check, so TableStyles(0) below is the first style ever added to
    ' DG_Ranking.
    DG_Ranking.TableStyles.Add(RowStyle)
    DG_Ranking.DataSource = tblRank
    DG_Ranking.CaptionVisible = True
    DG_Ranking.ParentRowsVisible = False
    DG_Ranking.GridLineColor = Color.SlateGray
    DG_Ranking.TableStyles(0).RowHeaderWidth = 50
    DG_Ranking.TableStyles(0).AllowSorting = False
    DG_Ranking.PreferredRowHeight = 15
    DG_Ranking.CaptionVisible = True

    Dim bs1 As CurrencyManager
    Dim dv1 As DataView
    bs1 = Me.BindingContext(DG_Ranking.DataSource)
    dv1 = bs1.List
    dv1.AllowNew() = False
    dv1.AllowDelete() = False

  End Sub

#End Region

#Region " 保管期限取得 "

  ''' <summary>
  ''' Reads the school name and the holding period into Gakkou and YoyakuK. ISNULL gives 7 when the
  ''' period is null. If the query returns several rows the last row wins, and with no rows both
  ''' keep their earlier values.
  ''' </summary>
  Private Sub Label()
    Dim strSql As String
    strSql = "SELECT 学校名, "
    strSql = strSql & "ISNULL(Ｔ＿基本情報.予約保管期限,7)AS 予約保管期限 "
    strSql = strSql & "FROM T＿基本情報 "

    oConn.ConnectionString = Connection
    oCommand.Connection = oConn

    oCommand.CommandText = strSql
    oConn.Open()
    oDataReader = oCommand.ExecuteReader()
    While (oDataReader.Read())
      '取得データ⇒画面
      Gakkou.Text = oDataReader("学校名").ToString
      ' Values above 99 become 99 without the minus one; others lose one. For example, 7 gives 6,
      ' 99 gives 98, and 100 or 150 give 99.
      If oDataReader("予約保管期限") > 99 Then
        YoyakuK = 99
      Else
        YoyakuK = CInt(oDataReader("予約保管期限")) - 1
      End If
    End While

    If Not (oDataReader Is Nothing) Then
      oDataReader.Close()
    End If
    ' Closing returns the shared connection so YoyakuSearch can open it again with the same
    ' objects.
    If Not (oConn Is Nothing) Then
      oConn.Close()
    End If
  End Sub

#End Region

#Region " 予約者 "

  Private Sub YoyakuSearch()
    Dim strSQL As String
    '2017.03.19 自動処理の対応
    tblYoyaku.Rows.Clear()
    ' Rows are cleared before unbinding; the Finally block rebinds even when the query fails, so
    ' any rows added before a failure stay visible.
    Grid_Yoyaku.DataSource = Nothing   ' unbound while refilled: under Mono a bound grid keeps a stale row list and stops taking clicks

    ' The masked query replaces name, department, reading and gender with asterisks, while the
    ' date, ID, user number and title stay real. Both queries keep only reservations whose student
    ' number matches a user, ordered by date and then ID.
    If Flg_Yayakumei = "1" Then
      strSQL = "SELECT Ｔ＿予約.予約日, "
      strSQL = strSQL & "Ｔ＿予約.ID, "
      strSQL = strSQL & "Ｔ＿利用者.利用者番号, "
      strSQL = strSQL & "('******')AS 利用者氏名, "
      strSQL = strSQL & "('******')AS 学科, "
      strSQL = strSQL & "'' AS 請求番号, "
      strSQL = strSQL & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
      ' Single quotes in the path are doubled so the path stays inside the SQL literal. The rows
      ' added below still take 取消 from ImagePath, not from this column.
      strSQL = strSQL & "('" & Replace(ImagePath, "'", "''") & "Delete.jpg') AS 取消, "
      strSQL = strSQL & "('******')AS ふりがな, "
      strSQL = strSQL & "('**')AS 性別 "
      strSQL = strSQL & "FROM (Ｔ＿図書 INNER JOIN "
      strSQL = strSQL & "(Ｔ＿予約 LEFT JOIN Ｔ＿利用者 ON Ｔ＿予約.生徒番号 = Ｔ＿利用者.利用者番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
      strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
      strSQL = strSQL & "WHERE Ｔ＿利用者.利用者番号 Is Not Null "
      If Not (Id = 0) Then
        ' Id is pasted in as a number, so with Id 0 every book's reservations are listed.
        strSQL = strSQL & "AND Ｔ＿予約.ID = " & Id & " "
      End If
      strSQL = strSQL & "GROUP BY Ｔ＿予約.予約日, "
      strSQL = strSQL & "Ｔ＿予約.ID, "
      strSQL = strSQL & "Ｔ＿利用者.利用者番号, "
      strSQL = strSQL & "利用者氏名, "
      strSQL = strSQL & "Ｔ＿図書詳細.書名, "
      strSQL = strSQL & "ふりがな, "
      strSQL = strSQL & "性別 "
      strSQL = strSQL & "ORDER BY Ｔ＿予約.予約日 ASC, "
      strSQL = strSQL & "Ｔ＿予約.ID ASC "

    Else

      strSQL = "SELECT Ｔ＿予約.予約日, "
      strSQL = strSQL & "Ｔ＿予約.ID, "
      strSQL = strSQL & "Ｔ＿利用者.利用者番号, "
      strSQL = strSQL & "ISNULL(Ｔ＿利用者.利用者氏名,'') AS 利用者氏名, "
      strSQL = strSQL & "ISNULL(Ｔ＿利用者.利用者名,'') AS 学科, "
      strSQL = strSQL & "'' AS 請求番号, "
      strSQL = strSQL & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
      strSQL = strSQL & "('" & Replace(ImagePath, "'", "''") & "Delete.jpg') AS 取消, "
      strSQL = strSQL & "ISNULL(Ｔ＿利用者.ふりがな,'')AS ふりがな, "
      strSQL = strSQL & "ISNULL(Ｔ＿利用者.性別,'') AS 性別 "
      strSQL = strSQL & "FROM (Ｔ＿図書 INNER JOIN "
      strSQL = strSQL & "(Ｔ＿予約 LEFT JOIN Ｔ＿利用者 ON Ｔ＿予約.生徒番号 = Ｔ＿利用者.利用者番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
      strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
      strSQL = strSQL & "WHERE Ｔ＿利用者.利用者番号 Is Not Null "
      If Not (Id = 0) Then
        strSQL = strSQL & "AND Ｔ＿予約.ID = " & Id & " "
      End If
      strSQL = strSQL & "GROUP BY Ｔ＿予約.予約日, "
      strSQL = strSQL & "Ｔ＿予約.ID, "
      strSQL = strSQL & "Ｔ＿利用者.利用者番号, "
      strSQL = strSQL & "Ｔ＿利用者.利用者氏名, "
      strSQL = strSQL & "Ｔ＿利用者.利用者名, "
      strSQL = strSQL & "Ｔ＿図書詳細.書名, "
      strSQL = strSQL & "Ｔ＿利用者.ふりがな, "
      strSQL = strSQL & "Ｔ＿利用者.性別 "
      strSQL = strSQL & "ORDER BY Ｔ＿予約.予約日 ASC, "
      strSQL = strSQL & "Ｔ＿予約.ID ASC "

    End If

    Try
      oConn.ConnectionString = Connection
      oCommand.Connection = oConn

      oCommand.CommandText = strSQL
      oConn.Open()
      ' The reader is read by column name, so the aliases in both queries must keep these exact
      ' names.
      oDataReader = oCommand.ExecuteReader()



      Dim Furigana As String

      While (oDataReader.Read())
        If (IsDBNull(oDataReader("請求番号"))) Then
          If (IsDBNull(oDataReader("ふりがな"))) Then
            '取得データ⇒画面
            tblYoyaku.Rows.Add(False, _
                               CType(oDataReader("予約日"), Date), _
                               CType(oDataReader("ID"), Integer), _
                               CType(oDataReader("書名"), String), _
                               "", _
                               CType(oDataReader("利用者番号"), String), _
                               CType(oDataReader("利用者氏名"), String), _
                               CType(oDataReader("学科"), String), _
                               ImagePath & "Delete.jpg", _
                               False, _
                               "", _
                               CType(oDataReader("性別"), String))
            ' Marks each new row as unchanged, so the table holds no pending additions after
            ' loading.
            tblYoyaku.AcceptChanges()
          Else
            tblYoyaku.Rows.Add(False, _
                               CType(oDataReader("予約日"), Date), _
                               CType(oDataReader("ID"), Integer), _
                               CType(oDataReader("書名"), String), _
                               "", _
                               CType(oDataReader("利用者番号"), String), _
                               CType(oDataReader("利用者氏名"), String), _
                               CType(oDataReader("学科"), String), _
                               ImagePath & "Delete.jpg", _
                               False, _
                               CType(oDataReader("ふりがな"), String), _
                               CType(oDataReader("性別"), String))
            tblYoyaku.AcceptChanges()

          End If
        Else
          If (IsDBNull(oDataReader("ふりがな"))) Then
            '取得データ⇒画面
            tblYoyaku.Rows.Add(False, _
                               CType(oDataReader("予約日"), Date), _
                               CType(oDataReader("ID"), Integer), _
                               CType(oDataReader("書名"), String), _
                               CType(oDataReader("請求番号"), String), _
                               CType(oDataReader("利用者番号"), String), _
                               CType(oDataReader("利用者氏名"), String), _
                               CType(oDataReader("学科"), String), _
                               ImagePath & "Delete.jpg", _
                               False, _
                               "", _
                               CType(oDataReader("性別"), String))
            tblYoyaku.AcceptChanges()
          Else
            ' In School_Mode 0 the 生徒氏名 column shows the reading, converted to full width and then
            ' hiragana. For example, ﾀﾛｳ becomes タロウ and then たろう. An empty reading falls back to
            ' the name, and other modes always show the name. With masking, ****** becomes
            ' full-width asterisks.
            Furigana = ""
            Select Case School_Mode
              Case 0
                If IsDBNull(oDataReader("ふりがな")) Then
                  Furigana = CType(oDataReader("利用者氏名"), String).ToString
                Else
                  If oDataReader("ふりがな") = "" Then
                    Furigana = CType(oDataReader("利用者氏名"), String).ToString
                  Else
                    Furigana = oDataReader("ふりがな")
                    Furigana = StrConv(Furigana, VbStrConv.Wide, 0)
                    Furigana = StrConv(Furigana, VbStrConv.Hiragana, 0)
                  End If
                End If
              Case Else
                Furigana = CType(oDataReader("利用者氏名"), String).ToString
            End Select
            '取得データ⇒画面
            tblYoyaku.Rows.Add(False, _
                               CType(oDataReader("予約日"), Date), _
                               CType(oDataReader("ID"), Integer), _
                               CType(oDataReader("書名"), String), _
                               CType(oDataReader("請求番号"), String), _
                               CType(oDataReader("利用者番号"), String), _
                               Furigana, _
                               CType(oDataReader("学科"), String), _
                               ImagePath & "Delete.jpg", _
                               False, _
                               CType(oDataReader("ふりがな"), String), _
                               CType(oDataReader("性別"), String))
            tblYoyaku.AcceptChanges()
          End If
        End If
      End While

    Catch ex As System.Exception
      ' Shows the full exception text, including the stack trace, to the user; the reader and
      ' connection are closed here and again in Finally.
      MessageBox.Show(ex.ToString)
      If Not (oDataReader Is Nothing) Then
        oDataReader.Close()
      End If
      If Not (oConn Is Nothing) Then
        oConn.Close()
      End If
    Finally
      If Not (oDataReader Is Nothing) Then
        oDataReader.Close()
      End If
      If Not (oConn Is Nothing) Then
        oConn.Close()
      End If
      ' Rebinding last makes the grid pick up the refilled table in one step.
      Grid_Yoyaku.DataSource = tblYoyaku
    End Try
  End Sub

#End Region

#Region " 取消ボタン "

  Private Sub but_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Close.Click
    Me.Close()
  End Sub

#End Region

#Region " 利用者検索誘導 "

  Private Sub but_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Search.Click
    '利用者検索処理
    Dim MyForm As New frm_Etc_UserSearch
    ' Passes this form's Name as OwnerFormName before opening the search.
    MyForm.OwnerFormName = Me.Name
    ' ShowDialog blocks this form until the user search closes.
    MyForm.ShowDialog()
  End Sub

#End Region

#Region " 図書検索誘導 "

  Private Sub but_BookSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_BookSearch.Click
    '図書検索
  End Sub

#End Region

End Class
