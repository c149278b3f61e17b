' Drives a book-search form: on load it reads optional XML settings, builds the result grid's
' table and column styles, and sets the starting panel colours. Set_SQL queries the book tables
' through SqlClient, orders the rows by column names read from a second XML file, and rebinds the
' grid to the filled DataSet table. Four search fields (keyword, title, author, content) share the
' counters forcurs and nMouseForcus: focus and mouse events set them, Back_Set and Back_Clear
' recolour the matching panels, and the on-screen character buttons append their text to whichever
' field forcurs names. Local_Msg_Set and the XML settings must run before CreateStyle, which reads
' both.
Imports System.Data.SqlClient

Imports System.Drawing.Image
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Startup order matters here: the settings file must be read before CreateStyle so Flg_Yoyaku
    ''' is known, Local_Msg_Set must fill LOCAL_MSG before CreateStyle uses it for headers, and
    ''' CreateTable must exist before CreateStyle binds the grid to tblSearch.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' A forcurs of 0 matches no case in M_Btm_Click, so the on-screen keys append nothing
        ' until a text-box focus handler picks a target field.
        forcurs = 0
        Me.ActiveControl = txt_KeyWord

        Dim coRst As System.Drawing.Color '← Nothingで初期化される


        ' Only the keyword panel starts yellow; the default (empty) Color in coRst makes the other
        ' panels fall back to their normal background instead of a fixed colour.
        pl_Keyword.BackColor = System.Drawing.Color.Yellow
        pl_name.BackColor = coRst
        pl_Author.BackColor = coRst
        pl_Content.BackColor = coRst
        txt_Syomei.Text = ""
        txt_Tyosyameir.Text = ""
        txt_Naiyou.Text = ""

        Call Back_Clear()


        ' When the settings file is absent, School_Mode, Strubg and Flg_Yoyaku keep whatever
        ' values they already hold.
        If System.IO.File.Exists(School) = True Then
            Dim i As Integer

            i = 1
            Dim outerReader As New System.Xml.XmlTextReader(School)

            ' Each node is matched by its local name, and ReadString takes the element's text, so
            ' the order of elements in the file does not matter and a repeated element overwrites
            ' the earlier value.
            Do While outerReader.Read()
                Select Case outerReader.LocalName
                    Case "Mode"
                        School_Mode = outerReader.ReadString
                    Case "UseMstDir"
                        Strubg = outerReader.ReadString
                    Case "Flg_Yoyaku"
                        ' Flg_Yoyaku decides later whether CreateStyle adds the 予約 column and
                        ' whether Set_SQL selects it, so both must see the same value read here.
                        Flg_Yoyaku = outerReader.ReadString
                End Select
            Loop

            ' Closing the reader releases the file handle on the settings file.
            outerReader.Close()


        End If
        ' Set_SQL reads its ORDER BY columns from this file each time it runs.
        KensakuFILENAME = Application.StartupPath & "\Database\NarabikaeKensaku.xml"

        ' The trailing backslash lets the query append a bitmap name directly, e.g. the 詳細 value
        ' becomes StartupPath\Images\Zoom.bmp.
        ImagePath = Application.StartupPath & "\Images\"
        ImagePath2 = Application.StartupPath & "\Images\"

        ' Cached once at load for later layout use.
        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth
        Call Local_Msg_Set()
        Call CreateTable()
        Call CreateStyle()

        ' When the table already has rows, the grid's current row is selected and its index is
        ' kept in lastRow.
        If tblSearch.Rows.Count = 0 Then    '初期表示なしの場合はデフォルト

        Else

            Dim y As Integer

            Me.Grid_Search.Select(Me.Grid_Search.CurrentCell.RowNumber)

            '★RowNumberの代入を追加
            y = Me.Grid_Search.CurrentCell.RowNumber
            Me.Grid_Search.Select(y)
            lastRow = y


        End If

        With Me
            .Panel5.Visible = False
            .Panel1.Visible = True
            .Panel2.Visible = True
            .Panel3.Visible = True
            .Panel6.Visible = True
            .Panel4.Visible = True
            .M_Bre.Visible = True
            .M_Bdel.Visible = True
            .M_Bsp.Visible = True


            .Label4.Visible = False
            .Label5.Visible = False
            .Label8.Visible = False
            .PictureBox4.Visible = False
            .PictureBox3.Visible = False
            .PictureBox1.Visible = False

            .GroupBox1.Visible = True
            ' The three sort-order combo boxes are filled while GroupBox1 is shown, and the box is
            ' hidden again once they are filled.
            Call CreateComboItem(.cob_Narabi1)
            Call CreateComboItem(.cob_Narabi2)
            Call CreateComboItem(.cob_Narabi3)
            .GroupBox1.Visible = False


            ' With KeyPreview on, the form's own key events fire before the focused control
            ' receives the keystroke.
            .KeyPreview = True


        End With


    End Sub

    ''' <summary>
    ''' Builds the schema the grid shows before any search; clearing both rows and columns first
    ''' lets it be called again without an error from adding a column name that already exists.
    ''' Set_SQL later replaces tblSearch with the DataSet's 検索 table, whose columns come from the
    ''' query instead.
    ''' </summary>
    Private Sub CreateTable()

        'DataGrid コンポーネントにバインドすべきテーブルをまず設計します

        tblSearch.Clear()		'以前のデータをクリア
        tblSearch.Columns.Clear()		'列情報もクリア

        tblSearch.Columns.Add(New DataColumn("書名", GetType(System.String)))
        tblSearch.Columns.Add(New DataColumn("著者名", GetType(System.String)))
        tblSearch.Columns.Add(New DataColumn("出版社", GetType(System.String)))

        tblSearch.Columns.Add(New DataColumn("請求番号", GetType(System.String)))

        ' The count and ID columns get no column style in CreateStyle, so the grid keeps them in
        ' the data but does not show them.
        tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(System.Int64)))
        tblSearch.Columns.Add(New DataColumn("貸出可能冊数", GetType(System.Int64)))

        tblSearch.Columns.Add(New DataColumn("予約", GetType(System.String)))
        tblSearch.Columns.Add(New DataColumn("詳細", GetType(System.String)))

        tblSearch.Columns.Add(New DataColumn("ID", GetType(System.Int64)))

        tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(System.Int64)))

    End Sub

    ''' <summary>
    ''' Creates the single table style for Grid_Search: four text columns, an optional 予約 image
    ''' column, and the 詳細 image column. Only columns with a style appear in the grid, so the column
    ''' list here controls what the user sees regardless of how many columns the query returns.
    ''' </summary>
    Private Sub CreateStyle()

        tblStyle = New DataGridTableStyle()


        '	Form上に配置された DataGrid コンポーネントにテーブルスタイルを登録
        Grid_Search.TableStyles.Add(tblStyle)

        '	行高を30ピクセルに変更してみる   
        tblStyle.PreferredRowHeight = 30

        tblStyle.RowHeadersVisible = True

        tblStyle.AllowSorting = False 'ソート防止

        ' The four text columns follow the same pattern: header text from LOCAL_MSG, MappingName
        ' equal to the DataTable column name, and an edit box styled to match the grid's selection
        ' colour and font.
        Dim newColumn As DataGridTextAlignColumn
        newColumn = New DataGridTextAlignColumn()
        With newColumn
            'ヘッダーに表示するテキストの設定（省略した場合、MappingNameがセットされる）
            .HeaderText = LOCAL_MSG(2)    '本のなまえ
            'バインドする要素（＝DataTable内のColumns(n).Name）の設定
            .MappingName = "書名"
            '横幅の設定
            .Width = 280
            'DataTable内でnullが使われていた場合に表示する文字の設定（デフォルトは"null"）
            .NullText = ""
            '文字の表示位置の設定
            .Alignment = HorizontalAlignment.Center '文字列全体のセルの中央揃え(表示)

            .TextAlign = HorizontalAlignment.Left '文字列の表示のみ左寄せ

            'セルをマウスクリックした時、入力が可能なテキストボックスの背景色をDataGridの選択行色にする
            .TextBox.BackColor = Grid_Search.SelectionBackColor
            ' Hiragana mode makes the edit box start in Japanese kana input.
            .TextBox.ImeMode = ImeMode.Hiragana
            .TextBox.Font = Grid_Search.Font

            '	カラムスタイルをグリッドに追加
        End With
        tblStyle.GridColumnStyles.Add(newColumn)

        Dim newColumn2 As DataGridTextAlignColumn
        newColumn2 = New DataGridTextAlignColumn()
        With newColumn2

            ' LOCAL_MSG(3) must already be set by Local_Msg_Set or the header shows nothing.
            .HeaderText = LOCAL_MSG(3)
            .MappingName = "著者名"
            .Width = 180
            .NullText = ""
            .Alignment = HorizontalAlignment.Center '文字列全体のセルの中央揃え(表示)

            .TextAlign = HorizontalAlignment.Left '文字列の表示のみ左寄せ

            'セルをマウスクリックした時、入力が可能なテキストボックスの背景色をDataGridの選択行色にする
            .TextBox.BackColor = Grid_Search.SelectionBackColor
            .TextBox.ImeMode = ImeMode.Hiragana
            .TextBox.Font = Grid_Search.Font

        End With
        tblStyle.GridColumnStyles.Add(newColumn2)


        Dim newColumn3 As DataGridTextAlignColumn
        newColumn3 = New DataGridTextAlignColumn()
        With newColumn3

            .HeaderText = LOCAL_MSG(4)
            .MappingName = "出版社"
            .Width = 180
            .NullText = ""
            .Alignment = HorizontalAlignment.Center '文字列全体のセルの中央揃え(表示)

            .TextAlign = HorizontalAlignment.Left '文字列の表示のみ左寄せ

            'セルをマウスクリックした時、入力が可能なテキストボックスの背景色をDataGridの選択行色にする
            .TextBox.BackColor = Grid_Search.SelectionBackColor
            .TextBox.ImeMode = ImeMode.Hiragana
            .TextBox.Font = Grid_Search.Font
        End With
        tblStyle.GridColumnStyles.Add(newColumn3)

        Dim newColumn4 As DataGridTextAlignColumn
        newColumn4 = New DataGridTextAlignColumn()
        With newColumn4

            ' The call-number column takes its header from LOCAL_MSG(14), the last entry
            ' Local_Msg_Set fills.
            .HeaderText = LOCAL_MSG(14)
            .MappingName = "請求番号"
            .Width = 110
            .NullText = ""
            .Alignment = HorizontalAlignment.Center '文字列全体のセルの中央揃え(表示)

            .TextAlign = HorizontalAlignment.Left '文字列の表示のみ左寄せ

            'セルをマウスクリックした時、入力が可能なテキストボックスの背景色をDataGridの選択行色にする
            .TextBox.BackColor = Grid_Search.SelectionBackColor
            .TextBox.ImeMode = ImeMode.Hiragana
            .TextBox.Font = Grid_Search.Font
        End With
        tblStyle.GridColumnStyles.Add(newColumn4)


        ' This column is added only when Flg_Yoyaku is 1, the same condition under which Set_SQL
        ' selects a 予約 value, so the style and the query stay in step.
        If Flg_Yoyaku = 1 Then

            Dim Column0 As DataGridImageTextBoxColumn
            Column0 = New DataGridImageTextBoxColumn()

            Column0.HeaderText = LOCAL_MSG(5)    '予約
            Column0.MappingName = "予約"
            Column0.Alignment = HorizontalAlignment.Center
            Column0.Width = 85
            tblStyle.GridColumnStyles.Add(Column0)	'	カラムスタイルをグリッドに追加


        End If

        ' The 詳細 column is always present; its cell holds an image path chosen by the CASE chain
        ' in Set_SQL.
        Dim Column1 As DataGridImageTextBoxColumn
        Column1 = New DataGridImageTextBoxColumn()

        Column1.HeaderText = LOCAL_MSG(6)    '詳細
        Column1.MappingName = "詳細"
        Column1.Alignment = HorizontalAlignment.Center
        Column1.Width = 85
        tblStyle.GridColumnStyles.Add(Column1)	'	カラムスタイルをグリッドに追加


        tblStyle.AlternatingBackColor = System.Drawing.Color.Lavender

        tblStyle.GridLineColor = System.Drawing.Color.SlateGray


        ' Binding here shows the empty schema from CreateTable until Set_SQL rebinds to the
        ' DataSet.
        Grid_Search.DataSource = tblSearch

        Grid_Search.CaptionVisible = True
        Grid_Search.GridLineColor = System.Drawing.Color.SlateGray
        Grid_Search.TableStyles(0).RowHeaderWidth = 25
        Grid_Search.TableStyles(0).AllowSorting = False
        Grid_Search.AllowDrop = False

        '追加（5.21)
        Grid_Search.ReadOnly = True

        ' A DataTable bound as a data source is exposed through its DefaultView, so the
        ' CurrencyManager's List can be cast to DataView to switch off new rows.
        Dim dv As CurrencyManager = _
                   CType(Me.BindingContext(Grid_Search.DataSource), CurrencyManager)
        Dim myView As DataView = _
                   CType(dv.List, DataView)

        myView.AllowNew = False

    End Sub
    ''' <summary>
    ''' Runs the search query and rebinds the grid to dtSet's 検索 table; the adapter opens and closes
    ''' its own connection from the Connection string.
    ''' </summary>
    Private Sub Set_SQL()

        Dim myConnection As New SqlConnection()
        Dim myCommand As New SqlCommand()

        Dim i_searchflg_check As Integer

        i_searchflg_check = 1

        Dim Sql As String
        Dim OrderSql As String
        Dim ToShiyoSql As String

        Dim dataAdapter As SqlDataAdapter

        Try

            Dim key1 As String
            Dim key2 As String
            Dim key3 As String


            ' After a first call tblSearch refers to dtSet's 検索 table, and Fill appends to an
            ' existing table, so clearing it here keeps old results from piling up under new ones.
            If tblSearch.Rows.Count > 0 Then tblSearch.Rows.Clear()
            Dim connect As String = Connection




            ' Stays empty when the sort file is missing, so the query then has no ORDER BY.
            ToShiyoSql = ""


            ' Every Personal1 element adds one sort key in file order.
            If System.IO.File.Exists(KensakuFILENAME) Then
                Dim innerReader As New System.Xml.XmlTextReader(KensakuFILENAME)

                While innerReader.Read()

                    Select Case innerReader.LocalName

                        Case "Personal1"
                            key3 = innerReader.ReadString

                            ' 請求番号 lives in Ｔ＿図書; every other key is qualified with Ｔ＿図書詳細, so a
                            ' sort key must be a column of one of those two tables.
                            If key3 = "請求番号" Then
                                key2 = "Ｔ＿図書."
                            Else
                                key2 = "Ｔ＿図書詳細."
                            End If

                            ' The first key opens the clause and later keys are joined with
                            ' commas, e.g. keys 書名かな then 請求番号 give ORDER BY Ｔ＿図書詳細.書名かな,
                            ' Ｔ＿図書.請求番号.
                            If i_searchflg_check = 1 Then

                                ToShiyoSql = ToShiyoSql & "ORDER BY " & key2 & key3
                                i_searchflg_check = i_searchflg_check + 1

                            Else

                                ToShiyoSql = ToShiyoSql & ", " & key2 & key3
                                i_searchflg_check = i_searchflg_check + 1
                            End If


                    End Select

                End While

                innerReader.Close()

            End If

            ' Each SELECT column alias must match a MappingName in CreateStyle for the grid to
            ' show it.
            Sql = "SELECT Ｔ＿図書詳細.書名, " & vbCrLf
            Sql = Sql & "Ｔ＿図書詳細.著者名, " & vbCrLf
            Sql = Sql & "Ｔ＿図書詳細.出版社, " & vbCrLf

            If Flg_Yoyaku = 1 Then
                ' When bookings are enabled, every row's 予約 cell gets the same Zoom.bmp path.
                Sql = Sql & "@ImagePath + 'Zoom.bmp' AS 予約, "
            End If

            ' The nested CASEs pick the 詳細 bitmap by the first true test: copies available above 0
            ' gives Zoom.bmp; none available with a non-takeout count above 0 gives Zoom_3.bmp;
            ' more than one held with some on loan gives Zoom_4.bmp; then the withdrawn/missing
            ' flag tests give Zoom_2.bmp or Zoom_1.bmp. For example 貸出可能冊数 0 and 帯出禁止カウント 2 gives
            ' Zoom_3.bmp.
            Sql = Sql & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数>0 THEN " & vbCrLf
            Sql = Sql & "(@ImagePath + 'Zoom.bmp') ELSE " & vbCrLf

            Sql = Sql & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN " & vbCrLf
            Sql = Sql & "(@ImagePath + 'Zoom_3.bmp') ELSE " & vbCrLf

            Sql = Sql & "(CASE WHEN Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0 THEN " & vbCrLf
            Sql = Sql & "(@ImagePath + 'Zoom_4.bmp') ELSE " & vbCrLf

            Sql = Sql & "(CASE WHEN Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0 THEN " & vbCrLf
            Sql = Sql & "(@ImagePath + 'Zoom_2.bmp') ELSE " & vbCrLf

            Sql = Sql & "(CASE WHEN Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1 THEN  " & vbCrLf
            Sql = Sql & "(@ImagePath + 'Zoom_1.bmp') ELSE " & vbCrLf


            ' A row that passes none of the earlier tests lands here: with 蔵書数 1, 貸出冊数 1, 帯出禁止カウント
            ' 0 and both flags 0, it falls through to Zoom_4.bmp.
            Sql = Sql & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数>0 THEN " & vbCrLf
            Sql = Sql & "(@ImagePath + 'Zoom.bmp') ELSE " & vbCrLf
            Sql = Sql & "(CASE WHEN Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN " & vbCrLf
            Sql = Sql & "(@ImagePath + 'Zoom.bmp') ELSE " & vbCrLf
            Sql = Sql & "(@ImagePath + 'Zoom_4.bmp')" & vbCrLf

            ' One end) closes each of the seven CASE openings above, so adding or removing a
            ' branch needs a matching change here.
            Sql = Sql & "end)end)end)end)end)end)end) AS 詳細," & vbCrLf

            Sql = Sql & "Ｔ＿図書詳細.ID, " & vbCrLf
            Sql = Sql & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
            Sql = Sql & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf
            Sql = Sql & "Ｔ＿図書.請求番号 " & vbCrLf

            ' Inner joins keep only books that have both a detail row and a row in Ｑ＿貸出可能冊数.
            Sql = Sql & "FROM (Ｔ＿図書 " & vbCrLf
            Sql = Sql & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
            Sql = Sql & "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf


            ' With GROUP BY, every column used in the SELECT, the CASE tests, HAVING and ORDER BY
            ' must be listed, which is why the kana columns appear here; a sort key from the XML
            ' file that is not listed makes the query fail.
            Sql = Sql & "GROUP BY "
            Sql = Sql & "Ｔ＿図書詳細.書名, " & vbCrLf
            Sql = Sql & "Ｔ＿図書詳細.著者名, " & vbCrLf
            Sql = Sql & "Ｔ＿図書詳細.出版社, " & vbCrLf
            Sql = Sql & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf
            Sql = Sql & "Ｑ＿貸出可能冊数.貸出可能冊数, " & vbCrLf
            Sql = Sql & "Ｑ＿貸出可能冊数.貸出冊数, " & vbCrLf
            Sql = Sql & "Ｔ＿図書詳細.ID, " & vbCrLf
            Sql = Sql & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
            Sql = Sql & "Ｔ＿図書.除籍フラグ," & vbCrLf
            Sql = Sql & "Ｔ＿図書.不明図書フラグ," & vbCrLf
            Sql = Sql & "Ｔ＿図書詳細.書名かな, " & vbCrLf
            Sql = Sql & "Ｔ＿図書詳細.著者名かな, " & vbCrLf
            Sql = Sql & "Ｔ＿図書.請求番号 " & vbCrLf


            ' Books flagged as withdrawn or missing are left out of the results.
            Sql = Sql & "HAVING "
            Sql = Sql & "Ｔ＿図書.除籍フラグ = 0"
            Sql = Sql & "AND "
            Sql = Sql & "Ｔ＿図書.不明図書フラグ = 0"

            ' The ORDER BY built from the sort file is appended last.
            Sql = Sql & ToShiyoSql


            dataAdapter = New SqlDataAdapter(Sql, connect)
            ' The image folder goes in as a parameter rather than into the SQL text, and a Nothing
            ' ImagePath is sent as an empty string so the parameter always has a value.
            dataAdapter.SelectCommand.Parameters.AddWithValue("@ImagePath", If(ImagePath, ""))

            dataAdapter.Fill(dtSet, "検索")


            ' From here on tblSearch refers to the DataSet table, not the one CreateTable built.
            tblSearch = dtSet.Tables("検索")

        Catch expression As Exception

            ' On any error the message is shown and the method returns, so the rebinding below is
            ' skipped.
            MessageBox.Show(expression.Message)
            If myConnection.State <> ConnectionState.Closed Then myConnection.Close()
            myConnection.Dispose()
            Exit Sub

        Finally

            If myConnection.State <> ConnectionState.Closed Then myConnection.Close()
            myConnection.Dispose()
        End Try

        ' The style's MappingName must equal the DataSet table name for the column styles to apply
        ' after rebinding.
        tblStyle.MappingName = "検索"
        Grid_Search.SetDataBinding(dtSet, "検索")

    End Sub
    ''' <summary>
    ''' Fills the shared LOCAL_MSG array with kana labels; CreateStyle reads indexes 2 to 6 and 14
    ''' for column headers, so this must run first.
    ''' </summary>
    Private Sub Local_Msg_Set()


        grp_Search.Text = "じょうけんをにゅうりょくしてください。"
        LOCAL_MSG(0) = "を　ふくむ　本をさがしました。"
        LOCAL_MSG(1) = "さつ"
        LOCAL_MSG(2) = "本のなまえ"
        LOCAL_MSG(3) = "かいたひと"
        LOCAL_MSG(4) = "しゅっぱんしゃ"
        LOCAL_MSG(5) = "よやく"
        LOCAL_MSG(6) = "ないよう"
        LOCAL_MSG(7) = "本のばんごう"
        ' Indexes 8 to 11 hold bitmap paths relative to the program folder rather than display
        ' text.
        LOCAL_MSG(8) = "BITMAP\YES.BMP"
        LOCAL_MSG(9) = "BITMAP\NO1.BMP"
        LOCAL_MSG(10) = "BITMAP\NO2.BMP"
        LOCAL_MSG(11) = "BITMAP\NO3.BMP"
        LOCAL_MSG(12) = "本をしらべています"
        LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"

        LOCAL_MSG(14) = "ぶんるい"

    End Sub
    ''' <summary>
    ''' Highlights the panel picked by nMouseForcus (1 title, 2 author, 3 content, 4 keyword) and
    ''' resets the other three. With pnFlg 0, as focus handlers pass, it also empties the other
    ''' three text boxes so only one search condition holds text; mouse handlers pass 1 and only
    ''' recolour. Any other nMouseForcus value changes nothing.
    ''' </summary>
    Private Sub Back_Set(ByVal pnFlg As Integer)


        Dim coRst As System.Drawing.Color '← Nothingで初期化される
        With Me
            Select Case nMouseForcus
                Case 1

                    .pl_Keyword.BackColor = coRst
                    .pl_name.BackColor = System.Drawing.Color.Yellow
                    .pl_Author.BackColor = coRst
                    .pl_Content.BackColor = coRst

                    ' The box for the highlighted field is never cleared, so text already typed
                    ' there survives.
                    If pnFlg = 0 Then
                        .txt_KeyWord.Text = ""
                        .txt_Tyosyameir.Text = ""
                        .txt_Naiyou.Text = ""
                    End If

                Case 2

                    .pl_Keyword.BackColor = coRst
                    .pl_name.BackColor = coRst
                    .pl_Author.BackColor = System.Drawing.Color.Yellow
                    .pl_Content.BackColor = coRst
                    If pnFlg = 0 Then
                        .txt_KeyWord.Text = ""
                        .txt_Syomei.Text = ""

                        .txt_Naiyou.Text = ""
                    End If
                Case 3

                    .pl_Keyword.BackColor = coRst
                    .pl_name.BackColor = coRst
                    .pl_Author.BackColor = coRst
                    .pl_Content.BackColor = System.Drawing.Color.Yellow
                    If pnFlg = 0 Then
                        .txt_KeyWord.Text = ""
                        .txt_Syomei.Text = ""
                        .txt_Tyosyameir.Text = ""

                    End If

                ' Case 4 is the keyword field; no handler here sets nMouseForcus to 4.
                Case 4
                    .pl_Keyword.BackColor = System.Drawing.Color.Yellow
                    .pl_name.BackColor = coRst
                    .pl_Author.BackColor = coRst
                    .pl_Content.BackColor = coRst
                    If pnFlg = 0 Then
                        .txt_Syomei.Text = ""
                        .txt_Tyosyameir.Text = ""
                        .txt_Naiyou.Text = ""
                    End If

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Resets the title, author and content panels but leaves pl_Keyword untouched, so the keyword
    ''' highlight survives a mouse leave; it also hides Label7 and Label9.
    ''' </summary>
    Private Sub Back_Clear()

        Dim coRst As System.Drawing.Color '← Nothingで初期化される
        With Me
            .pl_name.BackColor = coRst
            .pl_Author.BackColor = coRst
            .pl_Content.BackColor = coRst
        End With

        Label7.Visible = False
        Label9.Visible = False

    End Sub


    ''' <summary>
    ''' Focus sets both counters: forcurs routes on-screen key input to this box, and Back_Set(0)
    ''' highlights its panel and clears the other search boxes.
    ''' </summary>
    Private Sub txt_Syomei_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Syomei.GotFocus

        forcurs = 1
        nMouseForcus = 1
        Call Back_Set(0)

    End Sub


    ''' <summary>
    ''' Mouse-over only highlights (pnFlg 1), leaving the text boxes and forcurs as they are.
    ''' </summary>
    Private Sub pl_name_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_name.MouseEnter

        nMouseForcus = 1
        Call Back_Set(1)

    End Sub

    Private Sub txt_Syomei_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Syomei.MouseEnter

        nMouseForcus = 1
        Call Back_Set(1)

    End Sub

    Private Sub Label1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter

        nMouseForcus = 1
        Call Back_Set(1)
    End Sub

    ''' <summary>
    ''' Leaving a panel or label resets all three panels, even while one of the boxes still has
    ''' focus.
    ''' </summary>
    Private Sub pl_name_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_name.MouseLeave

        Call Back_Clear()

    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave

        Call Back_Clear()

    End Sub

    ''' <summary>
    ''' Same pattern as the title field, for the author box (value 2).
    ''' </summary>
    Private Sub txt_Tyosyameir_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Tyosyameir.GotFocus
        forcurs = 2
        nMouseForcus = 2
        Call Back_Set(0)
    End Sub

    Private Sub pl_Author_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Author.MouseEnter

        nMouseForcus = 2
        Call Back_Set(1)

    End Sub

    Private Sub txt_Tyosyameir_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Tyosyameir.MouseEnter

        nMouseForcus = 2
        Call Back_Set(1)

    End Sub

    Private Sub Label2_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.MouseEnter

        nMouseForcus = 2
        Call Back_Set(1)

    End Sub

    Private Sub pl_Author_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Author.MouseLeave

        Call Back_Clear()

    End Sub
    Private Sub Label2_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave

        Call Back_Clear()

    End Sub

    ''' <summary>
    ''' Same pattern for the content box (value 3).
    ''' </summary>
    Private Sub txt_Naiyou_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Naiyou.GotFocus
        forcurs = 3
        nMouseForcus = 3
        Call Back_Set(0)
    End Sub

    Private Sub pl_Content_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Content.MouseEnter

        nMouseForcus = 3
        Call Back_Set(1)

    End Sub
    Private Sub txt_Naiyou_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Naiyou.MouseEnter

        nMouseForcus = 3
        Call Back_Set(1)

    End Sub

    Private Sub Label3_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.MouseEnter

        nMouseForcus = 3
        Call Back_Set(1)

    End Sub

    Private Sub pl_Content_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Content.MouseLeave

        Call Back_Clear()

    End Sub

    Private Sub Label3_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.MouseLeave
        Call Back_Clear()
    End Sub
    ''' <summary>
    ''' Appends the text of the active control to the search box that forcurs names, then returns
    ''' focus there. The key handlers pass no sender, so this relies on the clicked button being the
    ''' active control when it runs.
    ''' </summary>
    Private Sub M_Btm_Click()


        With Me
            Select Case forcurs


                Case 1
                    ' The button's text is read before focus moves; after the next line
                    ' ActiveControl is the text box.
                    .txt_Syomei.Text = .txt_Syomei.Text & Me.ActiveControl.Text

                    ' Focusing the box fires its GotFocus handler, which runs Back_Set(0) and
                    ' clears the other three boxes but not this one, so the appended text stays.
                    Me.ActiveControl = txt_Syomei
                    ' Moving the caret to the end keeps the next key press appending after the
                    ' last character.
                    .txt_Syomei.SelectionStart = .txt_Syomei.TextLength

                Case 2
                    .txt_Tyosyameir.Text = .txt_Tyosyameir.Text & Me.ActiveControl.Text
                    Me.ActiveControl = txt_Tyosyameir
                    .txt_Tyosyameir.SelectionStart = .txt_Tyosyameir.TextLength


                Case 3
                    .txt_Naiyou.Text = .txt_Naiyou.Text & Me.ActiveControl.Text
                    Me.ActiveControl = txt_Naiyou
                    .txt_Naiyou.SelectionStart = .txt_Naiyou.TextLength

                ' The keyword box is refocused the same way; the shown code has no GotFocus
                ' handler for it.
                Case 4

                    .txt_KeyWord.Text = .txt_KeyWord.Text & Me.ActiveControl.Text
                    Me.ActiveControl = txt_KeyWord
                    .txt_KeyWord.SelectionStart = .txt_KeyWord.TextLength
            End Select
        End With
    End Sub


    ''' <summary>
    ''' Each button handler below only forwards to M_Btm_Click, so behaviour for every key changes
    ''' in that one method.
    ''' </summary>
    Private Sub M_B11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B11.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B12.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B13.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B14.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B15.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B21.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B22.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B23.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B24.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B25.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B31.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B32.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B33.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B34.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B35.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B41.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B42.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B43.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B44.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B45.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B51.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B52.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B53.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B54.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B55.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B61.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B62.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B63.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B64.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B65_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B65.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B71.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B72.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B73_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B73.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B74_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B74.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B75.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B81_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B81.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B83_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B83.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B85_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B85.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B91_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B91.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B92_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B92.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B93_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B93.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B94_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B94.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B95_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B95.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B01.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B03.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B05.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B001_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B001.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B002_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B002.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B003_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B003.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B004_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B004.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B005_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B005.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B006_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B006.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B007_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B007.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B008.Click

        Call M_Btm_Click()

    End Sub

    Private Sub M_B009_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B009.Click

        Call M_Btm_Click()

    End Sub

    ''' <summary>
    ''' As with the other keys, a button that could not take focus would leave the text box active,
    ''' and its own text would be appended to itself.
    ''' </summary>
    Private Sub M_B010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B010.Click

        Call M_Btm_Click()

    End Sub

End Class
