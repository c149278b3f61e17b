' Edits the sound settings kept in Wave\WaveHensyu.xml under the startup folder. The Load handler
' reads the file's first three child elements, by position, into ComboBox1 to ComboBox3. Six
' buttons play wave files from the same Wave folder through one shared SoundPlayer, and the decide
' button writes the three combo texts back to that file and closes the form. The form also carries
' a student search grid, fed from the student table through a class combo built from distinct
' department, grade and class groups and through a name box. Load must keep its step order,
' because the wording array filled by LOCAL_MSG_Set supplies the window title and the grid
' headers, and because ImagePath and Connection are set there before any button or search uses
' them.
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Text
Imports System.Media
''' <summary>
''' Form state lives in fields: the wording array, the connection, command and reader shared by
''' searches, the connection string and wave folder set at load, and the active SoundPlayer.
''' </summary>
Public Class frm_Etc_SoundPlay

    '*********************************************************************
    '　 クラス名         : Frm_Etc_SoundPlay.vb                   
    '　 クラス概要       : イベント処理「音設定」                
    '*********************************************************************


    ' 学校・校種差異対応 START
    ' WEB・LOCAL区分
    Private School_Mode As Integer
    Private Strubg As String
    ' 学校・校種差異対応 END
    '設定ファイル校種フラグＸＭＬ情報
    Private School As String = System.Windows.Forms.Application.StartupPath & "\SpJrConfig.xml"
    ''' <summary>
    ''' Holds 34 entries (indices 0 to 33) filled by LOCAL_MSG_Set; this form reads indices 0 to 5
    ''' for grid headers and 10 for the window title, and LOCAL_MSG_Set leaves index 7 unset, so it
    ''' stays Nothing.
    ''' </summary>
    Private m_LOCAL_MSG(33) As String

    'DBアクセス関連
    Private oConn As New SqlConnection
    ''' <summary>
    ''' Reused for every search: GetWhereSeito clears and refills its Parameters, then
    ''' CreateDG_MeiboList sets its connection and text and executes it, so the two must run in that
    ''' order.
    ''' </summary>
    Private oCommand As New SqlCommand
    ''' <summary>
    ''' Assigned in CreateDG_MeiboList and closed in both its Catch and Finally blocks.
    ''' </summary>
    Private oDataReader As SqlDataReader


    '呼び出し元のフォーム名
    Public OwnerFormName As String


    'DB接続関連
    Private Connection As String


    '音声フォルダのパス
    Private ImagePath As String


    ''' <summary>初期処理</summary>
    ''' <remarks></remarks>
    Private Sub frm_21_Rental_UserSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'フォーム設定
        Me.KeyPreview = True

        'DB接続文字列取得
        Connection = MC.Str.GetServerConnection()


        'Waveフォルダのパス
        ImagePath = System.Windows.Forms.Application.StartupPath & "\Wave\"


        ' Runs first so the combo boxes show the stored values; it needs no database access.
        GetConfigData()
        
        '校種により文言を変更
        LOCAL_MSG_Set()
        ' LOCAL_MSG_Set must come before this line and before CreateDG_MeiboStyle, because both
        ' read m_LOCAL_MSG; index 10 becomes the window title.
        Me.Text = m_LOCAL_MSG(10)

        '分割コンボボックス設定
        CreateComboBox()

        'テーブル作成
        CreateDataTable()

        'DG_Meiboのプロパティを設定
        CreateDG_MeiboStyle()

    End Sub
    ''' <summary>設定ファイルの読み込み処理 </summary>
    ''' <remarks>設定ファイルから表示データを読み込む</remarks>
    Private Sub GetConfigData()
        '設定ファイルをロード
        Dim wkXmlDoc As XmlDocument
        wkXmlDoc = New XmlDocument
        ' With no resolver, external DTDs or entities referenced by the file are not fetched while
        ' loading.
        wkXmlDoc.XmlResolver = Nothing
        ' Same path SetConfigData saves to, so settings written on decide are read back the next
        ' time the form opens.
        wkXmlDoc.Load(System.Windows.Forms.Application.StartupPath & "\Wave\WaveHensyu.xml")

        Dim wkXml As XmlException
        Dim lp As Long
        Dim lw_root As XmlElement
        ' Values are matched by position, not by element name: the first child goes to ComboBox1,
        ' the second to ComboBox2, the third to ComboBox3, and later children are walked over with
        ' no effect. XmlDocument drops whitespace-only text between elements by default, so the
        ' indentation SetConfigData writes does not shift these positions. With fewer than three
        ' children the loop stops early and the remaining combos keep their text.
        Try
            'ノード一覧の取得
            lw_root = wkXmlDoc.DocumentElement()
            Dim wkNode As XmlElement

            'まず頭のノードに移動する
            wkNode = lw_root.FirstChild()

            '繰り返し処理
            For lp = 0 To lw_root.ChildNodes.Count - 1

                'nodeに入っている要素をインデックスで判定
                Select Case lp
                    ' An empty element reads as empty text.
                    Case 0
                        '貸出冊数超過
                        ComboBox1.Text = wkNode.InnerText

                    Case 1
                        '貸出日数超過
                        ComboBox2.Text = wkNode.InnerText

                    Case 2
                        '取り置きあり
                        ComboBox3.Text = wkNode.InnerText

                    Case Else

                End Select


                '次のノードに移る
                wkNode = wkNode.NextSibling()

            Next
            wkXmlDoc = Nothing

        Catch wkXml
            '例外が発生した時
            MessageBox.Show(wkXml.Message)
        End Try
      
    End Sub

    ''' <summary>分割コンボボックスを初期化する </summary>
    ''' <remarks></remarks>
    Private Sub CreateComboBox()
        '教室
        Dim wk_Conn_ClassMeibo As New SqlConnection
        ' Uses its own local connection and command rather than the shared oConn and oCommand, so
        ' filling the combo leaves the search parameters alone. The query groups on the three
        ' ISNULL'd columns, giving one row per distinct department, grade and class combination.
        Dim wk_Comm_ClassMeibo As New SqlCommand
        Dim wk_DR_ClassMeibo As SqlDataReader
        Dim sql_ClassMeibo As String

        ' A NULL department, grade or class becomes an empty string here, and the loop below tests
        ' that empty string to choose the label format.
        sql_ClassMeibo = "SELECT ISNULL(学科,'') AS 学科グループ,"
        sql_ClassMeibo += "ISNULL(学年,'') AS 学年グループ,"
        sql_ClassMeibo += " ISNULL(クラス,'') AS クラスグループ "
        sql_ClassMeibo += " FROM T＿生徒 "
        sql_ClassMeibo += "GROUP BY ISNULL(学科,''), ISNULL(学年,''), ISNULL(クラス,'')"

        wk_Conn_ClassMeibo.ConnectionString = Connection

        wk_Comm_ClassMeibo.Connection = wk_Conn_ClassMeibo
        wk_Comm_ClassMeibo.CommandText = sql_ClassMeibo
        Try
        wk_Conn_ClassMeibo.Open()
        wk_DR_ClassMeibo = wk_Comm_ClassMeibo.ExecuteReader

        cmb_ClassMeibo.Items.Clear()
        With cmb_ClassMeibo
            ' The leading empty item is selected at the end, so the form opens with no class
            ' chosen.
            .Items.Add("")
        End With

        ' Each row becomes one label whose shape GetWhereSeito later parses back: department ''
        ' grade '1' class '2' gives '1 年 2 組 ', and department 'A' grade '2' class '3' gives 'A -
        ' 2 年 3 組 '; an empty class drops the ' 組 ' suffix, e.g. '1 年 '.
        Do While wk_DR_ClassMeibo.Read

            '学科なし
            If CStr(wk_DR_ClassMeibo("学科グループ")) = "" Then

                '組なし
                If CStr(wk_DR_ClassMeibo("クラスグループ")) = "" Then
                    cmb_ClassMeibo.Items.AddRange(New Object() {"" & CStr(wk_DR_ClassMeibo("学年グループ")) & " 年 " & CStr(wk_DR_ClassMeibo("クラスグループ"))})

                    '組あり
                Else
                    cmb_ClassMeibo.Items.AddRange(New Object() {"" & CStr(wk_DR_ClassMeibo("学年グループ")) & " 年 " & CStr(wk_DR_ClassMeibo("クラスグループ")) & " 組 "})

                End If
            Else
                '組なし
                If CStr(wk_DR_ClassMeibo("クラスグループ")) = "" Then
                    ' Department present but no class, e.g. 'A - 2 年 ': its trailing ' 年 ' still
                    ' lets GetWhereSeito split it into three parts, {'A','2',''}.
                    cmb_ClassMeibo.Items.AddRange(New Object() {CStr(wk_DR_ClassMeibo("学科グループ")) & " - " & CStr(wk_DR_ClassMeibo("学年グループ")) & " 年 " & CStr(wk_DR_ClassMeibo("クラスグループ"))})

                    '組あり
                Else
                    cmb_ClassMeibo.Items.AddRange(New Object() {CStr(wk_DR_ClassMeibo("学科グループ")) & " - " & CStr(wk_DR_ClassMeibo("学年グループ")) & " 年 " & CStr(wk_DR_ClassMeibo("クラスグループ")) & " 組 "})

                End If


            End If
        Loop
        cmb_ClassMeibo.SelectedIndex = 0

        Finally
        ' The reader is still Nothing here if Open or ExecuteReader threw, hence the check; the
        ' connection is closed only when it reached the Open state.
        If wk_DR_ClassMeibo IsNot Nothing Then wk_DR_ClassMeibo.Close()
        If wk_Conn_ClassMeibo.State = ConnectionState.Open Then
            wk_Conn_ClassMeibo.Close()
        End If
        End Try
    End Sub

    ''' <summary>データテーブルを作成する </summary>
    ''' <remarks></remarks>
    Private Sub CreateDataTable()
        ' Clearing first keeps a repeat call from adding columns with duplicate names, which
        ' DataColumnCollection rejects. The column names are the MappingName values used by
        ' CreateDG_MeiboStyle, and their order matches the value array CreateDG_MeiboList adds for
        ' each row.
        tblMeibo.Columns.Clear()
        ' Double holds the student number so the grid's ten-digit format can pad it.
        tblMeibo.Columns.Add(New DataColumn("生徒番号", GetType(Double))) '生徒番号
        tblMeibo.Columns.Add(New DataColumn("学科", GetType(String))) '学科
        tblMeibo.Columns.Add(New DataColumn("学年", GetType(Integer))) '学年
        tblMeibo.Columns.Add(New DataColumn("クラス", GetType(String))) 'クラス
        tblMeibo.Columns.Add(New DataColumn("出席番号", GetType(Integer))) '出席番号
        tblMeibo.Columns.Add(New DataColumn("性別", GetType(String))) '性別
        tblMeibo.Columns.Add(New DataColumn("生徒氏名", GetType(String))) '生徒氏名
        tblMeibo.Columns.Add(New DataColumn("ふりがな", GetType(String))) 'ふりがな
    End Sub

    ''' <summary>DG_Meiboの表示プロパティを設定する </summary>
    ''' <remarks></remarks>
    Private Function CreateDG_MeiboStyle() As Long
        'テーブルスタイルコレクション
        Dim tableStyle As New System.Windows.Forms.DataGridTableStyle
        ' Builds one table style with a column style for each of the eight columns CreateDataTable
        ' makes; each MappingName must equal a tblMeibo column name to bind. Headers come from
        ' m_LOCAL_MSG, so this runs after LOCAL_MSG_Set.
        tableStyle.PreferredRowHeight = 24
        tableStyle.RowHeadersVisible = True

        'カラムスタイルコレクション
        '生徒番号
        Dim col0 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        col0.HeaderText = m_LOCAL_MSG(0)
        col0.MappingName = "生徒番号"
        col0.Width = 120
        col0.NullText = ""
        col0.Alignment = HorizontalAlignment.Center
        col0.TextAlign = HorizontalAlignment.Right
        ' Pads the number to ten digits, e.g. 123 shows as 0000000123.
        col0.Format = "0000000000"
        col0.TextBox.BackColor = DG_User.SelectionBackColor
        col0.TextBox.ImeMode = ImeMode.Hiragana
        col0.TextBox.Font = DG_User.Font
        col0.ReadOnly = True
        tableStyle.GridColumnStyles.Add(col0)

        '学科
        Dim col1 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        col1.HeaderText = m_LOCAL_MSG(1)
        col1.MappingName = "学科"
        col1.Width = 100
        col1.NullText = ""
        col1.Alignment = HorizontalAlignment.Center
        col1.TextAlign = HorizontalAlignment.Left
        col1.TextBox.BackColor = DG_User.SelectionBackColor
        col1.TextBox.ImeMode = ImeMode.Hiragana
        col1.TextBox.Font = DG_User.Font
        col1.ReadOnly = True
        tableStyle.GridColumnStyles.Add(col1)

        '学年
        Dim col2 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        col2.HeaderText = m_LOCAL_MSG(2)
        col2.MappingName = "学年"
        col2.Width = 100
        col2.NullText = ""
        col2.Alignment = HorizontalAlignment.Center
        col2.TextAlign = HorizontalAlignment.Right
        col2.TextBox.BackColor = DG_User.SelectionBackColor
        col2.TextBox.ImeMode = ImeMode.Hiragana
        col2.TextBox.Font = DG_User.Font
        col2.ReadOnly = True
        tableStyle.GridColumnStyles.Add(col2)

        'クラス
        Dim col9 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        ' This header and the ふりがな header are fixed text, not taken from m_LOCAL_MSG, so they do
        ' not change with School_Mode.
        col9.HeaderText = "クラス"
        col9.MappingName = "クラス"
        col9.Width = 70
        col9.NullText = ""
        col9.Alignment = HorizontalAlignment.Center
        col9.TextAlign = HorizontalAlignment.Right
        col9.TextBox.BackColor = DG_User.SelectionBackColor
        col9.TextBox.ImeMode = ImeMode.Hiragana
        col9.TextBox.Font = DG_User.Font
        col9.ReadOnly = True
        tableStyle.GridColumnStyles.Add(col9)

        '出席番号
        Dim col3 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        col3.HeaderText = m_LOCAL_MSG(3)
        col3.MappingName = "出席番号"
        col3.Width = 55
        ' An empty attendance number shows as 0; Format '#0' prints at least one digit, e.g. 7 as
        ' '7'.
        col3.NullText = "0"
        col3.Format = "#0"
        col3.Alignment = HorizontalAlignment.Center
        col3.TextAlign = HorizontalAlignment.Right
        col3.TextBox.BackColor = DG_User.SelectionBackColor
        ' IME is off for this numeric column, while the other columns use Hiragana input.
        col3.TextBox.ImeMode = ImeMode.Off
        col3.TextBox.Font = DG_User.Font
        col3.ReadOnly = True
        tableStyle.GridColumnStyles.Add(col3)

        '性別
        Dim col4 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        col4.HeaderText = m_LOCAL_MSG(4)
        col4.MappingName = "性別"
        col4.Width = 50
        col4.NullText = ""
        col4.Alignment = HorizontalAlignment.Center
        col4.TextAlign = HorizontalAlignment.Left
        col4.TextBox.BackColor = DG_User.SelectionBackColor
        col4.TextBox.ImeMode = ImeMode.Hiragana
        col4.TextBox.Font = DG_User.Font
        col4.ReadOnly = True
        tableStyle.GridColumnStyles.Add(col4)

        '生徒氏名
        Dim col5 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        col5.HeaderText = m_LOCAL_MSG(5)
        col5.MappingName = "生徒氏名"
        col5.Width = 190
        col5.NullText = ""
        col5.Alignment = HorizontalAlignment.Center
        col5.TextAlign = HorizontalAlignment.Left
        col5.TextBox.BackColor = DG_User.SelectionBackColor
        col5.TextBox.ImeMode = ImeMode.Hiragana
        col5.TextBox.Font = DG_User.Font
        col5.ReadOnly = True
        tableStyle.GridColumnStyles.Add(col5)

        'ふりがな
        Dim col10 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        col10.HeaderText = "ふりがな"
        col10.MappingName = "ふりがな"
        col10.Width = 175
        col10.NullText = ""
        col10.Alignment = HorizontalAlignment.Center
        col10.TextAlign = HorizontalAlignment.Left
        col10.TextBox.BackColor = DG_User.SelectionBackColor
        col10.TextBox.ImeMode = ImeMode.Hiragana
        col10.TextBox.Font = DG_User.Font
        col10.ReadOnly = True
        tableStyle.GridColumnStyles.Add(col10)


        '明細設定
        tableStyle.AlternatingBackColor = System.Drawing.Color.AliceBlue
        tableStyle.GridLineColor = System.Drawing.Color.SlateGray
        DG_User.TableStyles.Add(tableStyle)
        DG_User.CaptionVisible = True
        DG_User.ParentRowsVisible = False
        DG_User.GridLineColor = System.Drawing.Color.SlateGray
        ' TableStyles(0) is the first style in the grid, which is the one added just above when
        ' the grid had none before.
        DG_User.TableStyles(0).RowHeaderWidth = 50
        DG_User.TableStyles(0).RowHeadersVisible = True
        DG_User.TableStyles(0).AllowSorting = False

        '行間設定
        DG_User.PreferredRowHeight = 15
        DG_User.ReadOnly = True
        ' Binding here shows the empty table until a search fills it.
        DG_User.DataSource = tblMeibo

        ' CreateDG_MeiboList replaces this caption with a row count after a search and restores it
        ' when nothing matches.
        DG_User.CaptionText = "利用者検索"
    End Function
    ''' <summary>利用者検索時のwhere句を取得する</summary>
    ''' <returns>
    '''   利用者検索に使用するWhere句文字列
    ''' </returns>
    ''' <remarks></remarks>
    Private Function GetWhereSeito() As String
        ' Builds the WHERE text from the class combo and the name box and, as a side effect, loads
        ' the matching values into oCommand.Parameters; the returned text names @Gakka, @Gakunen
        ' and @Class, so it only works together with that command. When neither input adds a
        ' condition, it returns an empty string.
        Dim wkWhere As String = ""
        Dim SplitMeibo(2) As String
        Dim wkComdWhere As String = ""
        Dim OrComdArray As New ArrayList

        ' Clearing first stops parameters from an earlier search staying on the shared command.
        oCommand.Parameters.Clear()

        'SQL文の作成 : 教室
        If MC.Str.IsNull(cmb_ClassMeibo.Text) = False Then
            wkWhere = cmb_ClassMeibo.Text

            ' Turns the combo label back into parts: '1 年 2 組 ' becomes '1 - 2 組 ', then '1 - 2',
            ' split into {'1','2'}; 'A - 2 年 3 組 ' becomes {'A','2','3'}.
            wkWhere = Replace(wkWhere, " 年 ", " - ")
            wkWhere = Replace(wkWhere, " 組 ", "")
            ' Split returns a new array, so the declared size of SplitMeibo does not matter; its
            ' length follows the label, two parts without a department and three with one.
            SplitMeibo = Split(wkWhere, " - ")
            SplitMeibo(0) = Replace(SplitMeibo(0), "学科指定なし", "")
            SplitMeibo(1) = Replace(SplitMeibo(1), "クラス指定なし", "")

            ' A numeric first part means the label had no department, so the first part is the
            ' grade and the second the class, and the department is matched against the empty
            ' string.
            If IsNumeric(SplitMeibo(0)) = True Then


                wkComdWhere = "( 学科 = '' AND 学年=@Gakunen AND クラス=@Class) "
                oCommand.Parameters.AddWithValue("@Gakunen", SplitMeibo(0))
                oCommand.Parameters.AddWithValue("@Class", SplitMeibo(1))
            Else

                wkComdWhere = "(学科=@Gakka AND 学年=@Gakunen AND クラス=@Class) "
                oCommand.Parameters.AddWithValue("@Gakka", SplitMeibo(0))
                oCommand.Parameters.AddWithValue("@Gakunen", SplitMeibo(1))
                oCommand.Parameters.AddWithValue("@Class", SplitMeibo(2))
            End If

            wkWhere = wkComdWhere
        End If

        '利用者名を入力した場合
        If MC.Str.IsNull(txt_NameMeibo.Text) = False Then
            ' The name text is wrapped in '*' on both sides and turned into a condition on the
            ' name column by MC.Str.ConvWhereCondition; the kana column gets the same text after
            ' it is converted to katakana and then to narrow (half-width) characters.
            wkComdWhere = "生徒氏名" & MC.Str.ConvWhereCondition("*" & txt_NameMeibo.Text & "*", Nothing, Nothing)
            OrComdArray.Add(wkComdWhere)
            wkComdWhere = "ふりがな" & MC.Str.ConvWhereCondition(StrConv(StrConv("*" & txt_NameMeibo.Text & "*", VbStrConv.Katakana), VbStrConv.Narrow), Nothing, Nothing)
            OrComdArray.Add(wkComdWhere)

            ' The two name conditions are combined by MC.Str.ConvWhereAddOfOr and put in
            ' parentheses, then ANDed with the class condition when there is one, so both the
            ' class and the name conditions apply.
            If wkWhere.Trim = "" Then
                wkWhere = " (" & MC.Str.ConvWhereAddOfOr(OrComdArray) & ") "
            Else
                wkWhere = wkWhere & " AND (" & MC.Str.ConvWhereAddOfOr(OrComdArray) & ") "
            End If
            OrComdArray.Clear()

        End If

        If IsNothing(OrComdArray) = False Then
            OrComdArray.Clear()
        End If


        GetWhereSeito = wkWhere
    End Function

    ''' <summary>利用者一覧を表示する処理</summary>
    ''' <returns>該当件数</returns>
    ''' <remarks>利用者一覧を表示する（DG_Meibo）</remarks>
    Private Function CreateDG_MeiboList(ByVal SearchText As String) As Long

        '利用者一覧初期化処理
        tblMeibo.Rows.Clear()

        'レイアウトが作成されていない場合は今回作成する
        If tblMeibo.Columns.Count = 0 Then
            ' Fallback layout for when the table has no columns: the same eight columns as
            ' CreateDataTable plus a ninth, 詳細, which the eight-value row array below leaves at
            ' its default.
            tblMeibo.Columns.Clear()
            tblMeibo.Columns.Add(New DataColumn("生徒番号", GetType(Double))) '生徒番号
            tblMeibo.Columns.Add(New DataColumn("学科", GetType(String))) '学科
            tblMeibo.Columns.Add(New DataColumn("学年", GetType(Integer))) '学年
            tblMeibo.Columns.Add(New DataColumn("クラス", GetType(String))) 'クラス
            tblMeibo.Columns.Add(New DataColumn("出席番号", GetType(Integer))) '出席番号
            tblMeibo.Columns.Add(New DataColumn("性別", GetType(String))) '性別
            tblMeibo.Columns.Add(New DataColumn("生徒氏名", GetType(String))) '生徒氏名
            tblMeibo.Columns.Add(New DataColumn("ふりがな", GetType(String))) 'ふりがな


            tblMeibo.Columns.Add(New DataColumn("詳細", GetType(String))) '詳細
        End If
        '利用者検索時のwhere句を取得する
        Dim wkWhere As String = ""
        ' Also fills oCommand.Parameters, so it must run before the command is executed below.
        wkWhere = GetWhereSeito()

        'SQL文の作成
        Dim sql_Meibo As String
        ' The WHERE text is spliced in as built. ISNULL turns NULL class fields into '', and the
        ' CASE maps gender code '1' to 男, '2' to 女 and anything else to ''. Rows come back sorted
        ' by department, grade, class, gender code and attendance number.
        sql_Meibo = "SELECT " & _
                    "生徒番号, " & _
                    "ISNULL(学科,'') As 学科, " & _
                    "ISNULL(学年,'') As 学年, " & _
                    "ISNULL(クラス,'') AS クラス, " & _
                    "ISNULL(出席番号,'') AS 出席番号, " & _
                    "(CASE 性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '' END) AS 性別_男女, " & _
                    "生徒氏名, " & _
                    "ふりがな " & _
                    "FROM Ｔ＿生徒 " & _
                    "WHERE " & wkWhere & " " & _
                    "ORDER BY Ｔ＿生徒.学科 ASC,Ｔ＿生徒.学年 ASC,Ｔ＿生徒.クラス ASC,Ｔ＿生徒.性別 ASC, " & _
                    "出席番号 ASC "

        '初期処理
        tblMeibo.Rows.Clear()
        If tblMeibo.Columns.Count = 0 Then
            CreateDataTable()
        End If

        Try
            'SQL実行してデータリーダーへ取り込み
            oConn.ConnectionString = Connection
            ' The shared connection object is reopened for each search and closed in Finally, so
            ' repeated searches reuse it.
            oCommand.Connection = oConn
            oCommand.CommandText = sql_Meibo
            oConn.Open()
            oDataReader = oCommand.ExecuteReader

            If oDataReader.HasRows() = False Then
            Else
                Do Until oDataReader.Read = False
                    Dim ItemName As String = ""
                    ' A NULL reading leaves ItemName empty; otherwise it is made full-width and
                    ' then hiragana for display, e.g. half-width ｱｲ shows as あい.
                    If oDataReader("ふりがな") IsNot DBNull.Value Then
                        ItemName = CType(oDataReader("ふりがな"), String)
                        ItemName = StrConv(ItemName, VbStrConv.Wide, 0)
                        ItemName = StrConv(ItemName, VbStrConv.Hiragana, 0)
                    End If

                    ' Values are given in tblMeibo's column order, with 性別_男女 going into the 性別
                    ' column; a NULL 生徒番号 or 生徒氏名 fails its CType conversion and ends in the
                    ' Catch.
                    tblMeibo.Rows.Add(New Object() {CType(oDataReader("生徒番号"), Double), _
                                                    CType(oDataReader("学科"), String), _
                                                    CType(oDataReader("学年"), Integer), _
                                                    CType(oDataReader("クラス"), String), _
                                                    CType(oDataReader("出席番号"), Integer), _
                                                    CType(oDataReader("性別_男女"), String), _
                                                    CType(oDataReader("生徒氏名"), String), _
                                                    ItemName})

                    ' Marks each added row as unchanged, so the table holds no pending additions.
                    tblMeibo.AcceptChanges()
                Loop
            End If

            DG_User.DataSource = tblMeibo

            If tblMeibo.Rows.Count > 0 Then
                DG_User.CaptionText = "利用者検索　-　[" & _
                                    " 1" & " / " & _
                                    Format(tblMeibo.Rows.Count, "#,###") & " ]"
                ' Highlights the row that holds the grid's current cell.
                DG_User.Select(DG_User.CurrentCell.RowNumber)
            Else
                '該当者なしの場合はエラー
                MessageBox.Show("検索条件に該当する利用者が存在しません。", "エラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                DG_User.CaptionText = "利用者検索"
            End If

        Catch oExcept As Exception
            If Not (oDataReader Is Nothing) Then
                oDataReader.Close()
            End If
            If Not (oConn Is Nothing) Then
                oConn.Close()
            End If
            MessageBox.Show(oExcept.Message)
            ' Returns 0 after showing the message; Finally still runs and closes the reader and
            ' connection again.
            Return 0
        Finally
            If Not (oDataReader Is Nothing) Then
                oDataReader.Close()
            End If
            If Not (oConn Is Nothing) Then
                oConn.Close()
            End If
        End Try

        'DataGridに追加ボタンを「見えなくする」
        Dim cm As CurrencyManager

        ' The BindingContext entry for the bound DataTable is a CurrencyManager whose List is the
        ' table's default DataView; turning off AllowNew removes the grid's blank new-row line.
        cm = Me.BindingContext((DG_User.DataSource))
        Dim datview As DataView = cm.List
        datview.AllowNew = False


        cm = Me.BindingContext((DG_User.DataSource))
        Dim dataview2 As DataView = cm.List
        datview.AllowNew = False
    End Function
    ''' <summary>DG_Meiboのカレントセルが変化した時</summary>
    ''' <remarks></remarks>
    Private Sub DG_User_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG_User.CurrentCellChanged

    End Sub

    ''' <summary>DG_Meiboをクリックした時</summary>
    ''' <remarks></remarks>
    Private Sub DG_User_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG_User.Click
        ' With no rows the current cell refers to no data row, so nothing is selected.
        If tblMeibo.Rows.Count > 0 Then
            DG_User.Select(DG_User.CurrentCell.RowNumber)

        End If
    End Sub


    ''' <summary>画面を閉じる</summary>
    ''' <remarks></remarks>
    Private Sub btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
        ' Closing raises FormClosed, which stops any sound still playing.
        Me.Close()
    End Sub

    ''' <summary>音設定を保存して閉じる処理</summary>
    ''' <remarks></remarks>
    Private Sub btn_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Find.Click
        ' Saves before closing so the XML holds the three combo texts the next time the form
        ' loads.
        SetConfigData()
        Me.Cursor = Cursors.Arrow
        Me.Close()

    End Sub

    ''' <summary>
    ''' Writes the three combo texts as S_Tyoka, H_tyoka and Torioki under LOADCONFIG_DATA, in the
    ''' order GetConfigData reads back by position; GetConfigData does not read the element names.
    ''' </summary>
    Private Sub SetConfigData()
        Dim wkDoc As String
        ' Save writes the file in the encoding named by this declaration, so the file is stored as
        ' Shift_JIS.
        wkDoc = "<?xml version='1.0' encoding='shift_jis'?>"
        wkDoc += "<LOADCONFIG_DATA>"
        wkDoc += "    <S_Tyoka>" & ComboBox1.Text & "</S_Tyoka>"
        wkDoc += "    <H_tyoka>" & ComboBox2.Text & "</H_tyoka>"
        wkDoc += "    <Torioki>" & ComboBox3.Text & "</Torioki>"
        wkDoc += "</LOADCONFIG_DATA>" & vbCrLf

        'XMLオブジェクト生成
        Dim wkDomDoc As System.Xml.XmlDocument
        wkDomDoc = New System.Xml.XmlDocument
        wkDomDoc.LoadXml(wkDoc)

        Try
            ' The folder is spelt as GetConfigData loads it ("\Wave\"): paths are case-sensitive
            ' under Mono.
            wkDomDoc.Save(Application.StartupPath & "\Wave\WaveHensyu.xml")
            wkDomDoc = Nothing
        Catch wkException As Exception
            ' A failed save, e.g. on a read-only file, shows the message, and btn_Find_Click still
            ' closes the form afterwards.
            MessageBox.Show(wkException.Message)
        End Try
    End Sub

    ''' <summary>利用者を検索して一覧を再表示する</summary>
    ''' <remarks></remarks>
    Private Sub btn_Search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Search.Click
        ' Requires a class or a name before searching; And evaluates both Trim calls.
        If cmb_ClassMeibo.Text.Trim = "" And txt_NameMeibo.Text.Trim = "" Then
            MessageBox.Show("検索条件を入力してください。", "「検索条件」入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The wait cursor covers the query; it is reset afterwards, also when CreateDG_MeiboList
        ' returns early from its Catch.
        Me.Cursor = Cursors.WaitCursor
        CreateDG_MeiboList("")
        Me.Cursor = Cursors.Arrow

    End Sub

    ''' <summary>キー操作　TABキー・ENTERキー利用 , ESCキーで処理中断　他</summary>
    ''' <remarks></remarks>
    Private Sub frm_Etc_UserSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        'ENTER
        If e.KeyChar = ChrW(Keys.Enter) Then
            ' Enter on the grid moves focus to the decide button instead of to the next control.
            If Me.ActiveControl.Name = "DG_User" Then
                btn_Find.Focus()

            Else
                ' Other controls pass focus to the next tab stop, wrapping at the end; KeyPreview,
                ' set in Load, lets the form see the key first, and Handled stops the control from
                ' also processing it.
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                e.Handled = True
            End If

        End If

    End Sub
    ''' <summary>校種により文言を設定する</summary>
    ''' <remarks></remarks>
    Private Sub LOCAL_MSG_Set()

        'フラグにより、校種を選択する
        If School_Mode = 0 Then

            ' 学校・校種差異対応 START
            'フレックス用モード
            m_LOCAL_MSG(0) = "ばんごう"         '利用者番号
            ' School_Mode 0 selects the hiragana wording and any other value the kanji wording;
            ' both branches fill the same indices, so callers can read an index without knowing
            ' the mode. Empty entries here, such as 3 and 4, give blank grid headers.
            m_LOCAL_MSG(1) = "がっか"           '学科
            m_LOCAL_MSG(2) = "がくねん"         '学年
            m_LOCAL_MSG(3) = ""                 '出席番号
            m_LOCAL_MSG(4) = ""                 '性別
            m_LOCAL_MSG(5) = "なまえ"           '利用者名
            m_LOCAL_MSG(6) = "しょうさい"       '詳細

            m_LOCAL_MSG(8) = ""                 '延長
            m_LOCAL_MSG(9) = ""                 '取消

            m_LOCAL_MSG(10) = "けんさく"           '利用者検索
            m_LOCAL_MSG(11) = "本をかえす"         '返却
            m_LOCAL_MSG(12) = "かえしました。"     '本のかえす
            m_LOCAL_MSG(13) = "かりました。"       '本のおかり
            m_LOCAL_MSG(14) = "ばんごうのせいとはいません。" '該当する利用者は存在しません。
            m_LOCAL_MSG(15) = "りれきひょうじにしっぱいしました。"  '貸出履歴一覧が表示できませんでした。
            m_LOCAL_MSG(16) = "すうじでにゅうりょくしてください。" '数値を入力してください。
            m_LOCAL_MSG(17) = "ばんごうの本はありません。" '該当する本は存在しません。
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

            ' 学校・校種差異対応 END
        Else
            '小学校・中学校用モード
            m_LOCAL_MSG(0) = "利用者番号"
            ' Same indices as the branch above, in kanji.
            m_LOCAL_MSG(1) = "学　科"
            m_LOCAL_MSG(2) = "学　年"
            m_LOCAL_MSG(3) = "出席番号"
            m_LOCAL_MSG(4) = "性　別"
            m_LOCAL_MSG(5) = "利用者名"
            m_LOCAL_MSG(6) = "詳　細"

            m_LOCAL_MSG(8) = "延長"
            m_LOCAL_MSG(9) = "取消"

            m_LOCAL_MSG(10) = "利用者検索"               '利用者検索
            m_LOCAL_MSG(11) = "返却"                 '返却
            m_LOCAL_MSG(12) = "返しました。"          '本の返す
            m_LOCAL_MSG(13) = "借りました。"          '本のおかり
            m_LOCAL_MSG(14) = "該当する利用者が存在しません。" '該当する利用者は存在しません。
            m_LOCAL_MSG(15) = "貸出履歴の表示に失敗しました。"  '貸出履歴一覧が表示できませんでした。
            m_LOCAL_MSG(16) = "数値を入力してください。" '数値を入力してください。
            m_LOCAL_MSG(17) = "該当する本が存在しません。" '該当する本は存在しません。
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


        ' Button and label captions follow the same School_Mode choice.
        If School_Mode = 0 Then
            lbl_NameMeibo.Text = "りようしゃ"
            btn_Search.Text = "けんさく"
            btn_Find.Text = "けってい"
            btn_Exit.Text = "もどる"

        Else
            lbl_NameMeibo.Text = "利用者名"
            btn_Search.Text = "検　索"
            btn_Find.Text = "決　定"
            btn_Exit.Text = "戻　る"
        End If

    End Sub

    ''' <summary>
    ''' The single active player: PlaySound replaces it and StopSound disposes it, so at most one
    ''' sound is held at a time.
    ''' </summary>
    Private player As SoundPlayer = Nothing

    ''' <summary>
    ''' SoundPlayer.Play returns at once and plays on another thread, so any previous sound is
    ''' stopped and disposed before the new player starts.
    ''' </summary>
    Private Sub PlaySound(ByVal waveFile As String)
        If Not player Is Nothing Then
            'すでに再生している時は止める
            StopSound()
        End If

        '再生する
        player = New SoundPlayer(waveFile)
        player.Play()
    End Sub

    Private Sub frm_Etc_SoundPlay_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Without a sound device, Mono's SoundPlayer.Play never finishes (its worker loops until
        ' Stop), so the last sound tried is stopped when the form closes.
        StopSound()
    End Sub

    ''' <summary>
    ''' Setting the field back to Nothing lets a later PlaySound or the FormClosed handler call this
    ''' again without touching a disposed player.
    ''' </summary>
    Private Sub StopSound()
        If Not player Is Nothing Then
            player.Stop()
            player.Dispose()
            player = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Each of the six buttons plays a fixed file from ImagePath, which Load sets; clicking another
    ''' button stops the current sound first.
    ''' </summary>
    Private Sub M_Button1_Click(sender As Object, e As EventArgs) Handles M_Button1.Click
        Call Me.PlaySound(ImagePath & "sp_chime01.wav")
    End Sub

    Private Sub M_Button2_Click(sender As Object, e As EventArgs) Handles M_Button2.Click
        Call Me.PlaySound(ImagePath & "sp_chime02.wav")
    End Sub

    Private Sub M_Button3_Click(sender As Object, e As EventArgs) Handles M_Button3.Click
        Call Me.PlaySound(ImagePath & "sp_jingle01.wav")
    End Sub

    Private Sub M_Button4_Click(sender As Object, e As EventArgs) Handles M_Button4.Click
        Call Me.PlaySound(ImagePath & "sp_jingle02.wav")
    End Sub

    Private Sub M_Button5_Click(sender As Object, e As EventArgs) Handles M_Button5.Click
        Call Me.PlaySound(ImagePath & "sp_onepoint01.wav")
    End Sub

    Private Sub M_Button6_Click(sender As Object, e As EventArgs) Handles M_Button6.Click
        Call Me.PlaySound(ImagePath & "sp_onepoint02.wav")
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub
End Class
