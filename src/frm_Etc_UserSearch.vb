' Lets an operator search for library users in a SQL Server database by category, user type, phone
' number and name, list the matches in a read-only DataGrid, and pass the chosen user number back
' to the form that opened it. The constructor reads a display mode from an XML file next to the
' executable. Load then gets the connection string, picks hiragana or kanji labels by that mode,
' fills both combo boxes from master tables and styles the grid. The search button has
' GetWhereSeito build a WHERE fragment and add its parameters to the shared oCommand.
' CreateDG_MeiboList then sets that same command's text, runs it and refills tblMeibo, so the
' parameters must be added before the command executes. The decide button reads the first column
' of the current row, writes it into the owner form named by OwnerFormName, and closes.
Option Explicit On

Imports System.Data.SqlClient
Imports M_Button.M_Button
Imports System.IO


Public Class frm_Etc_UserSearch

    ''' <summary>
    ''' Shared by GetWhereSeito and CreateDG_MeiboList: parameters added in the first stay on this
    ''' command and are sent when the second executes it. CreateComboBox, cmb2 and Riyousya_Search
    ''' declare locals of the same names, which hide these fields inside those methods.
    ''' </summary>
    Private oConn As New SqlConnection
    Private oCommand As New SqlCommand
    Private oDataReader As SqlDataReader

    ''' <summary>
    ''' 0 selects the hiragana labels in LOCAL_MSG_Set and any other value selects the kanji labels.
    ''' It stays 0 when the XML file is missing or has no Mode element, so hiragana is the default.
    ''' </summary>
    Dim School_Mode As Int32
    Dim Strubg As String
    ''' <summary>
    ''' The XML file ReadXml opens to find the Mode value.
    ''' </summary>
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"

    ''' <summary>
    ''' Declared with upper bound 33, so it holds 34 entries, indices 0 to 33. LOCAL_MSG_Set fills
    ''' every index but 7, and this form reads only 0, 1, 4, 5 and 10.
    ''' </summary>
    Dim m_LOCAL_MSG(33) As String
    ''' <summary>
    ''' Set by the opening form before showing this one. btn_Find_Click_1 recognises two names; any
    ''' other value closes the dialog without passing a number anywhere.
    ''' </summary>
    Public OwnerFormName As String
    Private Connection As String

    Private ImagePath As String

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Runs in the constructor, before Load, so School_Mode is already known when LOCAL_MSG_Set
        ' chooses the labels during Load.
        ReadXml()

    End Sub

    Private Sub frm_21_Rental_UserSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Lets the form's KeyPress handler see Enter before the focused control does.
        Me.KeyPreview = True
        ' Must be set before the combo-box fills below, which open their connections with this
        ' string.
        Connection = MC.Str.GetServerConnection()

        ImagePath = Application.StartupPath & "\Images\"

        '初期表示
        LOCAL_MSG_Set()
        ' Index 10 is the window title in both modes.
        Me.Text = m_LOCAL_MSG(10)

        'コンボボックス設定

        Call CreateComboBox()
        Call cmb2()
        ' The table gets its columns before CreateDG_MeiboStyle binds the grid to it. That binding
        ' must exist before the CurrencyManager lookup on the next line, which reads the grid's
        ' DataSource.
        Call CreateDataTable()
        Call CreateDG_MeiboStyle()
        ' No new-row line before the first search either, as CreateDG_MeiboList leaves it: under Mono a
        ' click on the empty list would start editing that line and end every window.
        CType(CType(Me.BindingContext(Me.DG_User.DataSource), CurrencyManager).List, DataView).AllowNew = False

    End Sub

    '利用者区分の コンボボックス作成
    Private Sub CreateComboBox()
        ' Fills the category combo from Ｔ＿利用者区分マスタ, in whatever order the server returns the rows.
        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        Dim oDataReader As SqlDataReader
        '利用者区分

        Dim Strsql As String = "SELECT  Ｔ＿利用者区分マスタ.利用者区分 "
        Strsql = Strsql & " FROM Ｔ＿利用者区分マスタ "

        '加工
        cmb_Gakka.Items.Clear()
        ' An empty first item lets the user leave this filter unset; GetWhereSeito skips the
        ' category test when the text is blank.
        cmb_Gakka.Items.Add("")

        oConn.ConnectionString = Connection
        oCommand.Connection = oConn
        oCommand.CommandText = Strsql
        oConn.Open()
        'データリーダーにデータセット
        oDataReader = oCommand.ExecuteReader()
        'データの読み込み
        While oDataReader.Read()
            cmb_Gakka.Items.Add(CStr(oDataReader("利用者区分")))
        End While

        ' Index 0 is the blank item, so the form opens with no category filter.
        cmb_Gakka.SelectedIndex = 0


        If oConn.State = ConnectionState.Open Then
            oConn.Close()

        End If

    End Sub

    '利用者の コンボボックス作成
    Private Sub cmb2()
        ' Fills the user-type combo with type names from Ｔ＿利用者種別マスタ. The name chosen here is later
        ' turned into its ID by Riyousya_Search before it reaches the search query.
        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        Dim oDataReader As SqlDataReader = Nothing
        cmb_Riyousya1.Items.Clear()

        ' The inner Try owns the reader and command and the outer Try owns the connection; both
        ' Finally blocks run whether or not a query fails.
        Try
            oConn.ConnectionString = Connection
            oConn.Open()

            Try
                Dim strSQL As String = "SELECT  Ｔ＿利用者種別マスタ.利用者種別 "
                strSQL = strSQL + "FROM Ｔ＿利用者種別マスタ "

                With oCommand
                    .Connection = oConn
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    oDataReader = .ExecuteReader()
                End With

                '========================================================================
                'データの読み込み
                '========================================================================
                cmb_Riyousya1.Items.Add("")
                ' The blank entry added just before the rows lets the type filter stay empty. No
                ' SelectedIndex is set, so the box starts with empty text.
                While oDataReader.Read
                    cmb_Riyousya1.Items.Add(CStr(oDataReader("利用者種別")))
                End While

            Catch ex As Exception
                MessageBox.Show(ex.Message & "mdl_Common:GetCD_FLG")
                If oDataReader Is Nothing = False Then
                    oDataReader.Close()
                End If
                oCommand.Dispose()
                If oConn.State <> ConnectionState.Closed Then oConn.Close()
                oConn.Dispose()
            Finally
                If oDataReader Is Nothing = False Then
                    oDataReader.Close()
                End If
                oCommand.Dispose()
            End Try

        Catch ex As Exception
            MessageBox.Show(ex.Message & "mdl_Common:GetCD_FLG")
            If oConn.State <> ConnectionState.Closed Then oConn.Close()
            oConn.Dispose()
        Finally
            If oConn.State <> ConnectionState.Closed Then oConn.Close()
            oConn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Defines the columns of tblMeibo that the grid's column styles bind to by MappingName. The
    ''' number column is Double, which is what lets the style's "0000000000" format pad it with
    ''' zeros.
    ''' </summary>
    Private Sub CreateDataTable()

        Me.tblMeibo.Columns.Clear()
        Me.tblMeibo.Columns.Add(New DataColumn("利用者番号", GetType(Double)))
        Me.tblMeibo.Columns.Add(New DataColumn("利用者区分", GetType(String)))
        Me.tblMeibo.Columns.Add(New DataColumn("性別", GetType(String)))
        Me.tblMeibo.Columns.Add(New DataColumn("生徒氏名", GetType(String)))
        Me.tblMeibo.Columns.Add(New DataColumn("ふりがな", GetType(String)))

    End Sub

    '■初期表示設定（利用者検索一覧表）
    Private Sub CreateDG_MeiboStyle()

        'ヘッダー設定変更
        Dim dataGridTableStyle As New DataGridTableStyle
        dataGridTableStyle.PreferredRowHeight = 24
        dataGridTableStyle.RowHeadersVisible = True

        ' First column: the user number, formatted to ten digits, so a value of 42 shows as
        ' 0000000042.
        Dim styColumn01 As New DataGridTextAlignColumn
        ' Headers come from m_LOCAL_MSG, so they follow School_Mode; LOCAL_MSG_Set must run before
        ' this method, as Load ensures.
        styColumn01.HeaderText = Me.m_LOCAL_MSG(0)      ' ばんごう  
        styColumn01.MappingName = "利用者番号"          ' バインドするテーブルのカラム名
        styColumn01.Width = 120                         ' 横幅
        styColumn01.NullText = ""
        styColumn01.Alignment = HorizontalAlignment.Center
        styColumn01.TextAlign = HorizontalAlignment.Right
        styColumn01.Format = "0000000000"

        ' All five columns take the grid's selection colour, font and hiragana IME, and are
        ' read-only in the same way.
        styColumn01.TextBox.BackColor = DG_User.SelectionBackColor      ' この列の選択色を指定
        styColumn01.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana ' このカラムに入力する文字種を日本語（かな漢字）にする
        styColumn01.TextBox.Font = DG_User.Font        ' フォント設定
        styColumn01.ReadOnly = True                     ' 読み取り専用にする。
        dataGridTableStyle.GridColumnStyles.Add(styColumn01)

        Dim styColumn02 As New DataGridTextAlignColumn

        styColumn02.HeaderText = Me.m_LOCAL_MSG(1)
        styColumn02.MappingName = "利用者区分"          ' バインドするテーブルのカラム名
        styColumn02.Width = 120                         ' 横幅
        styColumn02.NullText = ""
        styColumn02.Alignment = HorizontalAlignment.Center
        styColumn02.TextAlign = HorizontalAlignment.Left

        styColumn02.TextBox.BackColor = DG_User.SelectionBackColor      ' この列の選択色を指定
        styColumn02.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana ' このカラムに入力する文字種を日本語（かな漢字）にする
        styColumn02.TextBox.Font = DG_User.Font         ' フォント設定
        styColumn02.ReadOnly = True                     ' 読み取り専用にする。
        dataGridTableStyle.GridColumnStyles.Add(styColumn02)

        Dim styColumn03 As New DataGridTextAlignColumn
        ' In hiragana mode index 4 is empty, so this column shows no header.
        styColumn03.HeaderText = Me.m_LOCAL_MSG(4)      ' 性別
        styColumn03.MappingName = "性別"          ' バインドするテーブルのカラム名
        styColumn03.Width = 100                         ' 横幅
        styColumn03.NullText = ""
        styColumn03.Alignment = HorizontalAlignment.Center
        styColumn03.TextAlign = HorizontalAlignment.Left

        styColumn03.TextBox.BackColor = DG_User.SelectionBackColor      ' この列の選択色を指定
        styColumn03.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana ' このカラムに入力する文字種を日本語（かな漢字）にする
        styColumn03.TextBox.Font = DG_User.Font        ' フォント設定
        styColumn03.ReadOnly = True                     ' 読み取り専用にする。
        dataGridTableStyle.GridColumnStyles.Add(styColumn03)

        Dim styColumn04 As New DataGridTextAlignColumn
        styColumn04.HeaderText = Me.m_LOCAL_MSG(5)
        styColumn04.MappingName = "生徒氏名"          ' バインドするテーブルのカラム名
        styColumn04.Width = 190                         ' 横幅
        styColumn04.NullText = ""
        styColumn04.Alignment = HorizontalAlignment.Center
        styColumn04.TextAlign = HorizontalAlignment.Left

        styColumn04.TextBox.BackColor = DG_User.SelectionBackColor      ' この列の選択色を指定
        styColumn04.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana ' このカラムに入力する文字種を日本語（かな漢字）にする
        styColumn04.TextBox.Font = DG_User.Font        ' フォント設定
        styColumn04.ReadOnly = True                     ' 読み取り専用にする。
        dataGridTableStyle.GridColumnStyles.Add(styColumn04)

        Dim styColumn10 As New DataGridTextAlignColumn
        ' A fixed header, the same in both modes, unlike the other four columns.
        styColumn10.HeaderText = "ふりがな"   ' ふりがな
        styColumn10.MappingName = "ふりがな"          ' バインドするテーブルのカラム名
        styColumn10.Width = 175                         ' 横幅
        styColumn10.NullText = ""
        styColumn10.Alignment = HorizontalAlignment.Center
        styColumn10.TextAlign = HorizontalAlignment.Left

        styColumn10.TextBox.BackColor = DG_User.SelectionBackColor      ' この列の選択色を指定
        styColumn10.TextBox.ImeMode = System.Windows.Forms.ImeMode.Hiragana ' このカラムに入力する文字種を日本語（かな漢字）にする
        styColumn10.TextBox.Font = DG_User.Font        ' フォント設定
        styColumn10.ReadOnly = True                     ' 読み取り専用にする。
        dataGridTableStyle.GridColumnStyles.Add(styColumn10)


        dataGridTableStyle.AlternatingBackColor = System.Drawing.Color.AliceBlue    ' 交互に色を変える
        dataGridTableStyle.GridLineColor = System.Drawing.Color.SlateGray   ' グリッド行の色
        Me.DG_User.TableStyles.Add(dataGridTableStyle)
        Me.DG_User.CaptionVisible = True
        Me.DG_User.ParentRowsVisible = False        ' 親テーブルの行を非表示
        Me.DG_User.GridLineColor = System.Drawing.Color.SlateGray     ' グリッド行の色
        ' Item(0) is the style added just above, since this form adds only that one style.
        Me.DG_User.TableStyles.Item(0).RowHeaderWidth = 50 ' グリッドビューの左端(選択の矢印があるところ)の幅
        Me.DG_User.TableStyles.Item(0).RowHeadersVisible = True   ' 左端を可視にする
        Me.DG_User.TableStyles.Item(0).AllowSorting = False   ' 行のソートを許可しない
        Me.DG_User.PreferredRowHeight = 15  ' 行の高さ
        Me.DG_User.ReadOnly = True                  ' 読み取り専用
        ' Binding last means the table and styles are ready; Load relies on this DataSource to
        ' reach the CurrencyManager.
        Me.DG_User.DataSource = Me.tblMeibo
        Me.DG_User.CaptionText = "利用者検索"

    End Sub

    Private Function GetWhereSeito() As String

        Dim strWhere As String = ""
        Dim strWhereNotDeleted() As String = New String(2) {}
        Dim strWork As String
        Dim strWhereBasho As String = ""

        Dim Coll As New ArrayList

        ' oCommand is a field reused by every search, so without this a second search would add
        ' the same parameter names again.
        oCommand.Parameters.Clear()

        '利用者区分
        If MC.Str.IsNull(Me.cmb_Gakka.Text) = False Then
            strWork = "利用者区分 = @Kubun"
            oCommand.Parameters.AddWithValue("@Kubun", Trim(Me.cmb_Gakka.Text))
            strWhereBasho = strWork
        End If

        '利用者種別
        If MC.Str.IsNull(Me.cmb_Riyousya1.Text) = False Then
            strWork = "利用者 = @Riyousya"
            ' The combo holds type names, but the 利用者 column is compared with the type's ID.
            ' Riyousya_Search returns "" when the name has no row or the lookup fails, and that
            ' empty string becomes the parameter value.
            oCommand.Parameters.AddWithValue("@Riyousya", Trim(Me.Riyousya_Search(Me.cmb_Riyousya1.Text)))
            ' Each later filter is appended with AND only when something already precedes it, so
            ' the fragment never starts with AND.
            If strWhereBasho.Trim = "" Then
                strWhereBasho = strWork
            Else
                strWhereBasho = strWhereBasho + " AND " + strWork
            End If

            Coll.Clear()
        End If

        '電話番号 
        If MC.Str.IsNull(Me.txt_Tel11.Text) = False Then
            ' One @Tel parameter serves all three phone columns. The text is wrapped in % and not
            ' trimmed, so "0312" becomes "%0312%" and matches a row if any of its three phone
            ' columns contains it.
            strWork = "Ｔ＿利用者.自宅電話 LIKE @Tel "
            strWork = strWork & "OR Ｔ＿利用者.電話２ LIKE @Tel "
            strWork = strWork & "OR Ｔ＿利用者.電話３ LIKE @Tel "
            oCommand.Parameters.AddWithValue("@Tel", "%" & Me.txt_Tel11.Text & "%")
            Coll.Add(strWork)

            If strWhereBasho.Trim = "" Then
                ' The collected fragments are passed to MC.Str.ConvWhereAddOfOr and its result is
                ' wrapped in parentheses, so the group stays together when joined to other filters
                ' with AND.
                strWhereBasho = " (" & MC.Str.ConvWhereAddOfOr(Coll) & ") "
            Else
                strWhereBasho = strWhereBasho + " AND (" & MC.Str.ConvWhereAddOfOr(Coll) & ") "
            End If

            ' Emptied so the name block starts with only its own fragments.
            Coll.Clear()
        End If

        '利用者名
        If MC.Str.IsNull(Me.txt_NameMeibo.Text) = False Then
            ' The name is matched as typed against 利用者氏名, while the same text, converted, is
            ' matched against ふりがな.
            strWork = "利用者氏名 LIKE @Name "
            oCommand.Parameters.AddWithValue("@Name", "%" + Me.txt_NameMeibo.Text + "%")
            Coll.Add(strWork)

            strWork = "ふりがな LIKE @Furigana "
            ' The furigana value is made katakana, then half-width: "やまだ" becomes "ヤマダ", then
            ' "ﾔﾏﾀﾞ", giving the pattern "%ﾔﾏﾀﾞ%". This only matches if ふりがな is stored in
            ' half-width katakana.
            oCommand.Parameters.AddWithValue("@Furigana", "%" + StrConv(StrConv(Me.txt_NameMeibo.Text, VbStrConv.Katakana), VbStrConv.Narrow) + "%")
            Coll.Add(strWork)

            If strWhereBasho.Trim = "" Then
                strWhereBasho = " (" & MC.Str.ConvWhereAddOfOr(Coll) & ") "
            Else
                strWhereBasho = strWhereBasho + " AND (" & MC.Str.ConvWhereAddOfOr(Coll) & ") "
            End If

            Coll.Clear()

        End If

        If Not IsNothing(Coll) Then
            Coll.Clear()
        End If

        Return strWhereBasho

    End Function


    '■利用者リスト用DGに一覧表示
    Private Sub CreateDG_MeiboList(ByVal SearchText As String)

        ' Runs the search and refills tblMeibo, then rebinds the grid and updates its caption.
        Dim strWhereBasho As String
        Dim strSQL As String
        Dim objCur As CurrencyManager
        Dim objDV As DataView
        Dim objDV2 As DataView

        Me.tblMeibo.Rows.Clear()
        Me.DG_User.DataSource = Nothing    ' unbound while refilled (after the clear, which resets its selection): under Mono a bound grid keeps a stale row list

        ' データテーブルをクリア
        If Me.tblMeibo.Columns.Count = 0 Then
            Me.tblMeibo.Columns.Clear()
            Me.tblMeibo.Columns.Add(New DataColumn("利用者番号", GetType(Double)))
            Me.tblMeibo.Columns.Add(New DataColumn("利用者区分", GetType(String)))
            Me.tblMeibo.Columns.Add(New DataColumn("性別", GetType(String)))
            Me.tblMeibo.Columns.Add(New DataColumn("利用者氏名", GetType(String)))
            Me.tblMeibo.Columns.Add(New DataColumn("ふりがな", GetType(String)))

        End If

        ' Must come before CommandText is set and the reader opened, because this call fills
        ' oCommand.Parameters, which the query below refers to by name.
        strWhereBasho = GetWhereSeito()


        'SQL文作成
        strSQL = "SELECT "
        strSQL = strSQL & "利用者番号, "
        ' ISNULL turns a missing category into "", so the String conversion below never meets
        ' DBNull for this column.
        strSQL = strSQL & "ISNULL(利用者区分,'') As 利用者区分, "
        ' Gender code '1' becomes 男, '2' becomes 女, and anything else, NULL included, becomes an
        ' empty string. The alias 性別_男女 is the name the read loop uses.
        strSQL = strSQL & "(CASE 性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '' END) AS 性別_男女, "
        strSQL = strSQL & "利用者氏名, "
        strSQL = strSQL & "ふりがな "

        strSQL = strSQL & "FROM Ｔ＿利用者 "
        ' The search button only calls this after at least one filter has non-blank text, which is
        ' what keeps the WHERE clause non-empty on that path.
        strSQL = strSQL & "WHERE " + strWhereBasho + " "
        ' Rows are listed by user type, then category, then gender code.
        strSQL = strSQL & "ORDER BY Ｔ＿利用者.利用者 ASC,Ｔ＿利用者.利用者区分 ASC,Ｔ＿利用者.性別 ASC "

        Me.tblMeibo.Rows.Clear()

        ' データテーブルをクリア
        If Me.tblMeibo.Columns.Count = 0 Then
            Call CreateDataTable()

        End If

        Try

            ' The field connection is reused on each search. Its ConnectionString can be
            ' reassigned here only because Finally closed it after the previous run.
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = strSQL

            oConn.Open()

            'データリーダーにデータセット
            oDataReader = oCommand.ExecuteReader()

            ' With no rows nothing is added, and the empty-table branch below shows the "no
            ' matching user" message.
            If oDataReader.HasRows = False Then
            Else

                Dim strFurigana As String
                'データの読み込み
                While oDataReader.Read()
                    strFurigana = ""
                    ' Only furigana is checked for DBNull here; a NULL furigana becomes an empty
                    ' string.
                    If Not oDataReader("ふりがな") Is System.DBNull.Value Then
                        strFurigana = oDataReader("ふりがな")
                    End If

                    With tblMeibo.Rows
                        ' Values go in the column order of tblMeibo: number, category, gender
                        ' text, name, furigana.
                        .Add(CType(oDataReader("利用者番号"), Double),
                         CType(oDataReader("利用者区分"), String),
                         CType(oDataReader("性別_男女"), String),
                         CType(oDataReader("利用者氏名"), String),
                         strFurigana)

                        ' Marks each added row as unchanged, so the table holds no pending Added
                        ' rows.
                        tblMeibo.AcceptChanges()
                    End With
                End While

            End If

            '利用者検索　一覧表の再表示
            Me.DG_User.DataSource = Me.tblMeibo

            If Me.tblMeibo.Rows.Count > 0 Then
                ' The caption shows position and total, for example "[ 1 / 1,234 ]" for 1234 rows.
                ' "#,###" adds thousands separators, and this branch only runs when the count is
                ' above zero.
                Me.DG_User.CaptionText = "利用者検索　-　[ 1 / " & Format(Me.tblMeibo.Rows.Count, "#,###") & " ]"
                ' Highlights the whole current row, which is the first row after rebinding.
                Me.DG_User.Select(Me.DG_User.CurrentCell.RowNumber)
            Else
                MessageBox.Show("検索条件に該当する利用者が存在しません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DG_User.CaptionText = "利用者検索"
            End If

        Catch ex As Exception
            ' A failing query shows no message here; Finally rebinds the grid with whatever rows
            ' were read before the failure.
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            ' The grid was unbound at the start of this method, so it is rebound here on every
            ' path; the CurrencyManager lookup below needs a DataSource.
            Me.DG_User.DataSource = Me.tblMeibo
        End Try

        objCur = CType(Me.BindingContext(Me.DG_User.DataSource), CurrencyManager)     'DataGridにDataSource="データテーブル" が必要  の状態
        objDV = CType(objCur.List, DataView)                                          'データテーブルでPrimary Keyの設定が必要
        ' Keeps the blank new-row line off the grid after each search, as Load does before the
        ' first one.
        objDV.AllowNew = False
        objCur = CType(Me.BindingContext(Me.DG_User.DataSource), CurrencyManager)     'DataGridにDataSource="データテーブル" が必要  の状態
        objDV2 = CType(objCur.List, DataView)                                          'データテーブルでPrimary Keyの設定が必要
        objDV.AllowNew = False

    End Sub

    ''' <summary>
    ''' Keeps the caption in step with the current row: RowNumber 2 out of 1234 rows shows "[ 3 /
    ''' 1,234 ]". It also reselects the whole row, so moving between cells highlights the entire
    ''' row.
    ''' </summary>
    Private Sub DG_User_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG_User.CurrentCellChanged
        If Me.tblMeibo.Rows.Count > 0 Then
            Me.DG_User.CaptionText = "利用者検索　-　[ " & Format(Me.DG_User.CurrentCell.RowNumber + 1, "#,###") & " / " & Format(Me.tblMeibo.Rows.Count, "#,###") & " ]"
        Else
            Me.DG_User.CaptionText = "利用者検索　-　[未登録]"
        End If
        If Me.tblMeibo.Rows.Count > 0 Then
            Me.DG_User.Select(Me.DG_User.CurrentCell.RowNumber)
        End If

    End Sub

    ''' <summary>
    ''' A click on a cell would otherwise highlight only that cell; reselecting the row keeps the
    ''' full row highlighted.
    ''' </summary>
    Private Sub DG_User_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG_User.Click

        If Me.tblMeibo.Rows.Count > 0 Then
            Me.DG_User.Select(Me.DG_User.CurrentCell.RowNumber)
        End If

    End Sub

    ''' <summary>
    ''' Enter in the grid moves focus to the decide button, so the next Enter goes to that button.
    ''' Anywhere else Enter moves to the next control in tab order, wrapping at the end. e.Handled
    ''' stops that control from also acting on the Enter.
    ''' </summary>
    Private Sub frm_Etc_UserSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        If e.KeyChar = Chr(13) Then
            '検索○決定×

            If Me.ActiveControl.Name = "DG_User" Then
                Me.btn_Find.Focus()
            Else
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                e.Handled = True

            End If
        End If

    End Sub
#Region " サブルーチン "
    ''' <summary>
    ''' Fills the message table and the label and button captions in hiragana when School_Mode is 0,
    ''' otherwise in kanji. Index 7 is never assigned in either mode.
    ''' </summary>
    Private Sub LOCAL_MSG_Set()

        If School_Mode = 0 Then
            m_LOCAL_MSG(0) = "ばんごう"
            m_LOCAL_MSG(1) = ""
            m_LOCAL_MSG(2) = "がくねん"
            m_LOCAL_MSG(3) = ""
            m_LOCAL_MSG(4) = ""
            m_LOCAL_MSG(5) = "なまえ"
            m_LOCAL_MSG(6) = "しょうさい"
            m_LOCAL_MSG(8) = ""
            m_LOCAL_MSG(9) = ""
            m_LOCAL_MSG(10) = "けんさく"
            m_LOCAL_MSG(11) = "本をかえす"
            m_LOCAL_MSG(12) = "かえしました。"
            m_LOCAL_MSG(13) = "かりました。"
            m_LOCAL_MSG(14) = "ばんごうのせいとはいません。"
            m_LOCAL_MSG(15) = "りれきひょうじにしっぱいしました。"
            m_LOCAL_MSG(16) = "すうじでにゅうりょくしてください。"
            m_LOCAL_MSG(17) = "ばんごうの本はありません。"
            m_LOCAL_MSG(18) = "この本は、よやくされています。"
            m_LOCAL_MSG(19) = "さんのへんきゃく日をのばしました。"
            m_LOCAL_MSG(20) = "この本は、かしだすことができません。"
            m_LOCAL_MSG(21) = "この本は、かしだされていません。"
            m_LOCAL_MSG(22) = "せいとばんごう・ほんのばんごうがありません。"
            m_LOCAL_MSG(23) = "へんきゃくしょりをおこないます。"
            m_LOCAL_MSG(24) = "へんきゃくしょりができていないため、かしだすことができません。"
            m_LOCAL_MSG(25) = "きょうかえした本は、かしだせません。"
            m_LOCAL_MSG(26) = "かりることのできるさっすうをこえています。"
            m_LOCAL_MSG(27) = "かしだせません。"
            m_LOCAL_MSG(28) = "きげんをオーバーしている本があります。"
            m_LOCAL_MSG(29) = "さくねんにかりたままの本があります。"
            m_LOCAL_MSG(30) = "へんきゃく日オーバー"
            m_LOCAL_MSG(31) = "取り置きあり"
            m_LOCAL_MSG(32) = "よやくされている本がへんきゃくされました。"
            m_LOCAL_MSG(33) = "さつめ"

        Else
            m_LOCAL_MSG(0) = "利用者番号"
            m_LOCAL_MSG(1) = "利用者区分"
            m_LOCAL_MSG(2) = "学　年"
            m_LOCAL_MSG(3) = "出席番号"
            m_LOCAL_MSG(4) = "性　別"
            m_LOCAL_MSG(5) = "利用者名"
            m_LOCAL_MSG(6) = "詳　細"
            m_LOCAL_MSG(8) = "延長"
            m_LOCAL_MSG(9) = "取消"
            m_LOCAL_MSG(10) = "利用者検索"
            m_LOCAL_MSG(11) = "返却"
            m_LOCAL_MSG(12) = "返しました。"
            m_LOCAL_MSG(13) = "借りました。"
            m_LOCAL_MSG(14) = "該当する利用者が存在しません。"
            m_LOCAL_MSG(15) = "貸出履歴の表示に失敗しました。"
            m_LOCAL_MSG(16) = "数値を入力してください。"
            m_LOCAL_MSG(17) = "該当する本が存在しません。"
            m_LOCAL_MSG(18) = "この本は、予約されています。"
            m_LOCAL_MSG(19) = "さんの返却期限を延長しました。"
            m_LOCAL_MSG(20) = "この本は貸し出せない本です。"
            m_LOCAL_MSG(21) = "この本は貸し出されていません。"
            m_LOCAL_MSG(22) = "該当する番号は、利用者・本にありません。"
            m_LOCAL_MSG(23) = "返却処理をおこないます。"
            m_LOCAL_MSG(24) = "返却処理ができていないため、貸出すことができません。"
            m_LOCAL_MSG(25) = "今日返した本は、貸出せません。"
            m_LOCAL_MSG(26) = "貸出冊数の制限をこえています。"
            m_LOCAL_MSG(27) = "貸し出せません。"
            m_LOCAL_MSG(28) = "返却期限をオーバーしている本があります。"
            m_LOCAL_MSG(29) = "前年度の貸出本があります。"
            m_LOCAL_MSG(30) = "返却予定日オーバー"
            m_LOCAL_MSG(31) = "取り置きあり"
            m_LOCAL_MSG(32) = "予約されている本が返却されました。"
            m_LOCAL_MSG(33) = "冊目"
        End If

        If School_Mode = 0 Then
            Me.lbl_NameMeibo.Text = "りようしゃ"
            Me.lbl_NameKubun.Text = "りようしゃくぶん"
            Me.lbl_Name.Text = "なまえ"
            Me.lbl_Tel.Text = "でんわ"

            Me.btn_Search.Text = "けんさく"
            Me.btn_Find.Text = "けってい"
            Me.btn_Exit.Text = "もどる"

        Else
            Me.lbl_NameMeibo.Text = "利用者名"
            Me.lbl_NameKubun.Text = "利用者区分"
            Me.lbl_Name.Text = "利用者名"
            Me.lbl_Tel.Text = "電話番号"

            Me.btn_Search.Text = "検　索"
            Me.btn_Find.Text = "決　定"
            Me.btn_Exit.Text = "戻　る"
        End If

    End Sub

    ''' <summary>
    ''' Scans every node of the XML file and, for each node named Mode, reads its text as
    ''' School_Mode, so the last Mode in the file wins. The text must be an integer, because CInt
    ''' raises on anything else and, called from the constructor, that error leaves the form
    ''' uncreated.
    ''' </summary>
    Private Sub ReadXml()
        Dim errFlg As Boolean = False
        Dim i As Integer

        Dim oXmlTextReader As XML.XmlTextReader
        Dim rStr As String

        If File.Exists(School) = True Then
            i = 1
            oXmlTextReader = New XML.XmlTextReader(School)
            ' With no resolver, the reader does not fetch external resources the file refers to.
            oXmlTextReader.XmlResolver = Nothing

            While oXmlTextReader.Read
                rStr = oXmlTextReader.LocalName
                Select Case rStr
                    Case "Mode"
                        School_Mode = CInt(oXmlTextReader.ReadString)

                End Select
            End While
            oXmlTextReader.Close()

        End If
    End Sub

    ''' <summary>
    ''' Returns the ID of the first Ｔ＿利用者種別マスタ row whose 利用者種別 equals the given name, as a string: a
    ''' type with ID 3 gives "3". It returns "" when no row matches, and also after showing the
    ''' error text when the query fails.
    ''' </summary>
    Private Function Riyousya_Search(ByVal Riyousya As String) As String


        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        Dim oDataReader As SqlDataReader = Nothing
        Dim intMon As Integer = 0   '    '月の最大日数
        Dim intMaxDay As Integer = 0    '月の最大日数


        'sqlコマンドの作成

        Dim selectCMD As String = "SELECT ID,利用者種別 " _
                                & "FROM Ｔ＿利用者種別マスタ " _
                                & "WHERE Ｔ＿利用者種別マスタ.利用者種別=@Riyousya "


        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = selectCMD
            ' If() turns a Nothing argument into "", so the parameter always has a value.
            oCommand.Parameters.AddWithValue("@Riyousya", If(Riyousya, ""))

            oConn.Open()

            '------------------------------------------------------------------
            'SQL実施
            'COMMAND発行にて、データリーダークラスのオブジェクトをインスタンス化
            '------------------------------------------------------------------
            oDataReader = oCommand.ExecuteReader()

            '利用者番号処理（選択）
            If oDataReader.HasRows = True Then
                ' Only the first matching row is read, so a duplicate type name yields the ID of
                ' whichever row the server returns first.
                oDataReader.Read()

                Riyousya_Search = CType(oDataReader("ID"), String).ToString
                Exit Function
            Else
                Riyousya_Search = ""
                Exit Function
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Riyousya_Search = ""
            Exit Function
        Finally
            'データリーダークラスをクローズ
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            'データベースとの接続を閉じる
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Closes without passing any user back to the owner form.
    ''' </summary>
    Private Sub btn_Exit_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
        Me.Close()
    End Sub

    Private Sub btn_Search_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Search.Click

        ' Refuses a search when all four filters are blank after trimming, the case that would
        ' leave GetWhereSeito returning nothing. And evaluates every test, which is harmless here.
        If Me.cmb_Riyousya1.Text.Trim = "" And
           Me.cmb_Gakka.Text.Trim = "" And
           Me.txt_NameMeibo.Text.Trim = "" And
           Me.txt_Tel11.Text.Trim = "" Then

            MessageBox.Show("検索条件を入力してください。", "「検索条件」入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        '利用者リスト設定
        Call CreateDG_MeiboList("")

        Me.Cursor = System.Windows.Forms.Cursors.Arrow

    End Sub

    Private Sub btn_Find_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Find.Click

        ' With an empty result there is no current row to read, so the dialog stays open.
        If Me.tblMeibo.Rows.Count = 0 Then
            MessageBox.Show("利用者が選択されていません。", "利用者検索エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Column 0 is the user number, held as a Double in tblMeibo.
        Dim iSeitoNo As Double = CType(DG_User.Item(DG_User.CurrentRowIndex, 0), Double)
        Select Case OwnerFormName
            Case "frm_Etc_Yoyaku"
                frm_Etc_Yoyaku.frm_Etc_Yoyaku_Instance.txt_UserCodeText = iSeitoNo

                '必ず必要。
                '利用者コードテキストチェンジイベントが発動されるために必要。

                frm_Etc_Yoyaku.frm_Etc_Yoyaku_Instance.SelectNextControl(frm_Etc_Yoyaku.frm_Etc_Yoyaku_Instance.txt_Code, True, True, True, True)

            Case "frm_21_Rental"

                ' Assigning the Double to Text converts it without the grid's zero padding, so a
                ' user shown as 0000000042 arrives as "42". Both code boxes receive the same
                ' value.
                frm_21_Rental.frm_21_RentalInstance.txt_GuestCode.Text = iSeitoNo
                frm_21_Rental.frm_21_RentalInstance.txt_AllCode.Text = iSeitoNo


        End Select

        Me.Cursor = System.Windows.Forms.Cursors.Arrow

        ' Closes only after the number has been handed to the owner form, or after no form name
        ' matched.
        Me.Close()

    End Sub

End Class
