Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 検索結果をグリッドに表示する
    ''' </summary>
    ''' <param name="sWhere">SQL文の語句</param>
    ''' <remarks></remarks>
    Private Function CreateGrid_editingList_xxx(ByVal sWhere As String) As Long
        Dim sqlConnection1 As New SqlConnection
        Dim sqlCommand1 As New SqlCommand
        Dim da As SqlDataAdapter
        Dim drow As DataRow       '追加用
        Dim sqlReader As SqlDataReader = Nothing     'データリーダー
        Dim i As Integer = 1
        Dim sWork As String

        Try
            '' <summary> Class図書レコードの取得 ''' </summary>

            ' データグリッドのクリア 2018/09/26' 
            tblSearch.Rows.Clear()

            ' The column schema is built only while the table has no columns. A repeat call keeps
            ' and reuses the columns already there.
            If (tblSearch.Columns.Count = 0) Then
                tblSearch.Clear()
                tblSearch.Columns.Clear()
                tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("請求番号", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))
                tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))
                tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))
            End If

            ' The adapter below receives only the connection string, so Fill opens and closes its
            ' own connection, separate from sqlConnection1.
            Dim cmDB1 As String = Connection
            Dim sWhere1 As String

            sWhere1 = ""

            sWork = "SELECT"
            sWork = sWork & " Ｔ＿図書詳細.書名,"
            sWork = sWork & " Ｔ＿図書詳細.著者名,"
            sWork = sWork & " Ｔ＿図書詳細.出版社,"
            ' The 予約 column exists in the result only when Flg_Yoyaku is 1. The loop below writes
            ' to it under the same test, so both checks must change together.
            If Flg_Yoyaku = 1 Then
                sWork = sWork & " '' AS 予約,"
            End If
            ' 詳細 and 帯出禁止数 come back as the placeholders '' and 0 so that the columns exist in the
            ' filled table. The per-row loop overwrites them with an image path and a real count.
            sWork = sWork & " '' AS 詳細,"
            sWork = sWork & " Ｔ＿図書.ID,"
            sWork = sWork & " 0 AS 帯出禁止数,"
            ' 蔵書数 counts the 登録番号 rows grouped under one ID. Because of the flag conditions below,
            ' it includes only copies whose 除籍フラグ and 不明図書フラグ are both 0.
            sWork = sWork & " COUNT(Ｔ＿図書.登録番号) AS 蔵書数"
            sWork = sWork & " FROM Ｔ＿図書"
            ' The LEFT OUTER JOIN keeps Ｔ＿図書 rows that have no Ｔ＿図書詳細 match; their 書名, 著者名 and 出版社
            ' come back as NULL.
            sWork = sWork & " LEFT OUTER JOIN Ｔ＿図書詳細"
            sWork = sWork & " ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID"
            sWork = sWork & " WHERE"

            ' sWhere must be a bare condition with no leading WHERE or AND. For example,
            ' "Ｔ＿図書詳細.書名 LIKE '%a%'" becomes "WHERE Ｔ＿図書詳細.書名 LIKE '%a%' AND Ｔ＿図書.除籍フラグ = 0 …". An
            ' empty sWhere leaves only the flag conditions after WHERE.
            If sWhere <> "" Then
                sWork = sWork & " " & sWhere
                sWork = sWork & " AND"
            End If

            sWork = sWork & " Ｔ＿図書.除籍フラグ = 0"
            sWork = sWork & " AND"
            sWork = sWork & " Ｔ＿図書.不明図書フラグ = 0"
            ' Grouping by ID yields one grid row per ID. Every non-literal column selected without
            ' an aggregate must also be listed here, or SQL Server rejects the query.
            sWork = sWork & " GROUP BY Ｔ＿図書.ID, Ｔ＿図書詳細.書名, Ｔ＿図書詳細.著者名, Ｔ＿図書詳細.出版社"

            sWork = sWork & sWhere1
            da = New SqlDataAdapter(sWork, cmDB1)
            ' Fill adds the rows to the 検索 table of dtSet, creating that table on the first call.
            ' This is the same table the grid is bound to at the end.
            da.Fill(dtSet, "検索")
            tblSearch = dtSet.Tables("検索")

            Try
                sqlConnection1.ConnectionString = Connection
                sqlConnection1.Open()

                ' Each result row costs five more queries on the one open connection: copies on
                ' loan, with 除籍フラグ, with 不明図書フラグ, with both flags, and with 帯出禁止フラグ.
                For i = 0 To tblSearch.Rows.Count - 1
                    drow = tblSearch.Rows(i)

                    ' These counters are declared inside the loop, so they restart at 0 for each
                    ' row. A query whose Read fails therefore leaves 0, not the previous row's
                    ' value.
                    Dim nKasidasiCount As Long = 0      '貸出冊数
                    Dim nsyomeiCount As Long = 0
                    Dim nzoushoCount As Long = 0
                    Dim noyocount As Long = 0
                    Dim outofServeCount As Long = 0 ' 帯出禁止数
                    Dim nTeitiCount As Long

                    Try

                        ' 貸出冊数
                        sWork = "SELECT COUNT(Ｔ＿貸出.登録番号) AS 貸出冊数 FROM Ｔ＿貸出"
                        sWork = sWork & " LEFT OUTER JOIN Ｔ＿図書"
                        sWork = sWork & " ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号"
                        sWork = sWork & " WHERE"
                        ' Loans are matched to the row's ID by joining Ｔ＿貸出 to Ｔ＿図書 on 登録番号. Only
                        ' records with 貸出中フラグ = 1 are counted.
                        sWork = sWork & " Ｔ＿貸出.貸出中フラグ = 1"
                        sWork = sWork & " AND"
                        sWork = sWork & " Ｔ＿図書.ID = @ID"

                        With sqlCommand1
                            .Connection = sqlConnection1
                            .CommandType = CommandType.Text
                            .CommandText = sWork
                            ' The same SqlCommand is reused for every query, so its parameters are
                            ' cleared first. Otherwise a second @ID would be sent and SQL Server
                            ' would reject the duplicate declaration.
                            .Parameters.Clear()
                            .Parameters.AddWithValue("@ID", drow("ID"))

                            sqlReader = .ExecuteReader()
                        End With
                        ' A COUNT without GROUP BY returns exactly one row. Read therefore
                        ' succeeds even when the ID has no loans, and the count is simply 0.
                        If sqlReader.Read Then
                            ' With Option Strict Off, the column value converts implicitly to
                            ' Long.
                            nKasidasiCount = sqlReader("貸出冊数")
                        End If
                        sqlReader.Close()

                        ' 除籍冊数
                        sWork = "SELECT COUNT(Ｔ＿図書.登録番号) AS 除籍冊数 FROM Ｔ＿図書"
                        sWork = sWork & " WHERE"
                        ' This counts the ID's copies with 除籍フラグ = 1, including those that also
                        ' carry 不明図書フラグ = 1.
                        sWork = sWork & " Ｔ＿図書.除籍フラグ = 1"
                        sWork = sWork & " AND"
                        sWork = sWork & " Ｔ＿図書.ID = @ID"

                        With sqlCommand1
                            .Connection = sqlConnection1
                            .CommandType = CommandType.Text
                            .CommandText = sWork
                            .Parameters.Clear()
                            .Parameters.AddWithValue("@ID", drow("ID"))

                            sqlReader = .ExecuteReader()
                        End With
                        If sqlReader.Read Then
                            nsyomeiCount = sqlReader("除籍冊数")
                        End If
                        sqlReader.Close()

                        ' 不明冊数

                        sWork = "SELECT COUNT(Ｔ＿図書.登録番号) AS 不明冊数 FROM Ｔ＿図書"
                        sWork = sWork & " WHERE"
                        ' This counts copies with 不明図書フラグ = 1 whatever their 除籍フラグ. A copy with
                        ' both flags is therefore also counted by the 除籍冊数 query and the
                        ' both-flags query.
                        sWork = sWork & " Ｔ＿図書.不明図書フラグ = 1"
                        sWork = sWork & " AND"
                        sWork = sWork & " Ｔ＿図書.ID = @ID"

                        With sqlCommand1
                            .Connection = sqlConnection1
                            .CommandType = CommandType.Text
                            .CommandText = sWork
                            .Parameters.Clear()
                            .Parameters.AddWithValue("@ID", drow("ID"))

                            sqlReader = .ExecuteReader()
                        End With
                        If sqlReader.Read Then
                            nzoushoCount = sqlReader("不明冊数")
                        End If
                        sqlReader.Close()

                        ' 除籍不明冊数

                        sWork = "SELECT COUNT(Ｔ＿図書.登録番号) AS 除籍不明冊数 FROM Ｔ＿図書"
                        sWork = sWork & " WHERE"
                        sWork = sWork & " Ｔ＿図書.除籍フラグ = 1"
                        sWork = sWork & " AND"
                        sWork = sWork & " Ｔ＿図書.不明図書フラグ = 1"
                        sWork = sWork & " AND"
                        sWork = sWork & " Ｔ＿図書.ID = @ID"

                        With sqlCommand1
                            .Connection = sqlConnection1
                            .CommandType = CommandType.Text
                            .CommandText = sWork
                            .Parameters.Clear()
                            .Parameters.AddWithValue("@ID", drow("ID"))

                            sqlReader = .ExecuteReader()
                        End With
                        If sqlReader.Read Then
                            noyocount = sqlReader("除籍不明冊数")
                        End If
                        sqlReader.Close()

                        ' 帯出禁止数

                        sWork = "SELECT COUNT(Ｔ＿図書.登録番号) AS 帯出冊数 FROM Ｔ＿図書"
                        sWork = sWork & " WHERE"
                        ' The 帯出禁止フラグ count ignores the other two flags.
                        sWork = sWork & " Ｔ＿図書.帯出禁止フラグ = 1"
                        sWork = sWork & " AND"
                        sWork = sWork & " Ｔ＿図書.ID = @ID"

                        With sqlCommand1
                            .Connection = sqlConnection1
                            .CommandType = CommandType.Text
                            .CommandText = sWork
                            .Parameters.Clear()
                            .Parameters.AddWithValue("@ID", drow("ID"))

                            sqlReader = .ExecuteReader()
                        End With
                        ' This reader stays open after its Read. The Finally below closes it
                        ' before the next row issues ExecuteReader on the same connection.
                        If sqlReader.Read Then
                            outofServeCount = sqlReader("帯出冊数")
                            ' The count is also written into the row's 帯出禁止数 column, replacing the
                            ' 0 placeholder from the main query.
                            drow("帯出禁止数") = sqlReader("帯出冊数")
                        End If

                        ' Worked example: 蔵書数 3, one copy on loan, one 帯出禁止 copy and no other
                        ' flagged copies gives 3 - 1 - 0 - 0 - 0 - 1 = 1, so one copy counts as
                        ' available.
                        nTeitiCount = drow("蔵書数") - nKasidasiCount - nsyomeiCount - nzoushoCount - noyocount - outofServeCount

                        ' The subtracted counts can overlap and can include copies outside 蔵書数, so
                        ' the difference can go negative. For example, 蔵書数 1 with one loan and one
                        ' 帯出禁止 copy gives -1, which is clamped to 0.
                        If nTeitiCount < 0 Then
                            nTeitiCount = 0
                        End If

                        If Flg_Yoyaku = 1 Then
                            drow("予約") = ImagePath & "Zoom.bmp"
                        End If
                        ' Select Case on True runs the first Case whose expression is True, so the
                        ' order of the cases decides the image. VB And and Or evaluate both
                        ' operands.
                        Dim flg As Boolean = True
                        Select Case flg
                            Case nTeitiCount > 0
                                drow("詳細") = ImagePath & "Zoom.bmp"
                            ' Continuing the clamped example (蔵書数 1, one loan, one 帯出禁止 copy):
                            ' nTeitiCount is 0 and outofServeCount is 1, so this case picks
                            ' Zoom_3.bmp.
                            Case nTeitiCount = 0 And outofServeCount > 0
                                drow("詳細") = ImagePath & "Zoom_3.bmp"
                            ' With 蔵書数 2 and both copies on loan, nTeitiCount is 0 and there is no
                            ' 帯出禁止 copy, so this case picks Zoom_4.bmp. With 蔵書数 1 and its only
                            ' copy on loan, Case Else gives the same image.
                            Case (drow("蔵書数") > 1) And (nKasidasiCount > 0)
                                drow("詳細") = ImagePath & "Zoom_4.bmp"
                            Case nsyomeiCount > 0 Or nzoushoCount > 0
                                drow("詳細") = ImagePath & "Zoom_2.bmp"
                            Case outofServeCount > 0
                                drow("詳細") = ImagePath & "Zoom.bmp"
                            Case Else : drow("詳細") = ImagePath & "Zoom_4.bmp"

                        End Select

                    Catch ex As Exception
                        ' Any failure on one row ends the whole function. Later rows keep their
                        ' placeholder 詳細 value, and the grid binding after the outer Try is
                        ' skipped.
                        MessageBox.Show(ex.Message + " CreateGrid_editingList SQL実行")
                        If sqlReader IsNot Nothing Then
                            sqlReader.Close()
                        End If
                        '' <summary> オブジェクトのメモリ解放 ''' </summary>
                        sqlCommand1.Dispose()
                        ' Close is guarded by the State check. The enclosing Finally blocks still
                        ' run after Exit Function and repeat the close and dispose.
                        If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                            sqlConnection1.Close()
                        End If
                        sqlConnection1.Dispose()
                        Exit Function
                    Finally
                        ' This runs on every iteration, closing the 帯出禁止数 reader that the Try
                        ' leaves open.
                        If sqlReader IsNot Nothing Then
                            sqlReader.Close()
                        End If
                        '' <summary> オブジェクトのメモリ解放 ''' </summary>
                        sqlCommand1.Dispose()
                    End Try
                Next
            Catch ex As Exception
                ' Failures from Open land here, since errors raised by the per-row queries are
                ' handled by the inner Catch.
                MessageBox.Show(ex.Message + " CreateGrid_editingList SQL SERVER 接続")
                If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                    sqlConnection1.Close()
                End If
                sqlConnection1.Dispose()
                Exit Function
            Finally
                If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                    sqlConnection1.Close()
                End If
                sqlConnection1.Dispose()
            End Try

        Catch ex As Exception
            ' This catches failures while building the table or during Fill, which happen before
            ' sqlConnection1 is opened.
            MessageBox.Show(ex.Message + " CreateGrid_editingList")
            If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                sqlConnection1.Close()
            End If
            sqlConnection1.Dispose()
            Exit Function
        Finally
            If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                sqlConnection1.Close()
            End If
            sqlConnection1.Dispose()
        End Try

        ' Binding is reached only when no Catch above has exited, so every row by then has its 詳細
        ' image and 帯出禁止数 filled.
        Grid_Search.SetDataBinding(dtSet, "検索")

        If tblSearch.Rows.Count > 0 Then
            ' The "#,###" format groups thousands, so 1234 rows show as "[ 1 / 1,234 ]". The
            ' leading 1 is literal text.
            Grid_Search.CaptionText = "本のかず　-　[ 1 / " & Format(tblSearch.Rows.Count, "#,###") & " ]"
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
        Else
            Grid_Search.CaptionText = "本のかず　-　[なし]"

            ' With no matches, the form returns to the input view: Panel5 is hidden, the other
            ' panels and M_Bre, M_Bdel and M_Bsp reappear, and txt_Syomei is cleared and focused.
            ' M_Button52_Click and M_Button51_Click set the same visibility, so the three places
            ' must change together.
            MsgBox("じょうけんにあう本は、ありません", vbOKOnly, "エラー")
            Panel5.Visible = False
            Panel1.Visible = True
            Panel2.Visible = True
            Panel3.Visible = True
            Panel6.Visible = True
            Panel4.Visible = True
            M_Bre.Visible = True
            M_Bdel.Visible = True
            M_Bsp.Visible = True
            Me.Label4.Visible = False
            Me.Label5.Visible = False
            Me.Label8.Visible = False
            Me.PictureBox4.Visible = False
            Me.PictureBox3.Visible = False
            Me.PictureBox1.Visible = False

            Me.txt_Syomei.Text = ""
            Me.txt_Syomei.Focus() 'フォーカスを設定する

            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Returns the number of Ｔ＿図書 copies (登録番号 rows, not distinct IDs) that match sWhere and have
    ''' 除籍フラグ = 0. Unlike the grid query, it does not exclude copies with 不明図書フラグ = 1.
    ''' </summary>
    Private Function getDataCount(ByVal sWhere As String) As Integer
        Dim sqlConnection1 As New SqlConnection
        Dim sqlCommand1 As New SqlCommand
        ' The result is set to 0 before anything can fail, so both Catch paths return 0.
        getDataCount = 0
        Dim sSQL As String                       'SQL文

        Try

            sqlConnection1.ConnectionString = Connection

            sqlConnection1.Open()

            Try
                ' SET LOCK_TIMEOUT 60000 in the same batch makes the SELECT wait at most 60000 ms,
                ' i.e. 60 seconds, for locks. After that SQL Server raises an error, which the
                ' inner Catch reports.
                sSQL = "SET LOCK_TIMEOUT 60000 SELECT COUNT(Ｔ＿図書.登録番号) AS REC_COUNT"
                sSQL = sSQL & " FROM Ｔ＿図書"
                sSQL = sSQL & " LEFT OUTER JOIN"
                sSQL = sSQL & " Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
                sSQL = sSQL & " WHERE"

                ' The joining rule matches the grid query: sWhere is a bare condition, and an
                ' empty one leaves only the 除籍フラグ test.
                If sWhere <> "" Then
                    sSQL = sSQL & " " & sWhere
                    sSQL = sSQL & " AND"
                End If

                sSQL = sSQL & " Ｔ＿図書.除籍フラグ = 0"


                With sqlCommand1
                    .Connection = sqlConnection1
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    ' ExecuteScalar returns the single COUNT value. Under Option Strict Off, its
                    ' string form converts back to Integer on assignment.
                    getDataCount = .ExecuteScalar.ToString()
                End With

            Catch ex As Exception
                MessageBox.Show(ex.Message + Me.Name + ":")
                '' <summary> オブジェクトのメモリ解放 ''' </summary>
                sqlCommand1.Dispose()
                If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                    sqlConnection1.Close()
                End If
                sqlConnection1.Dispose()
                Exit Function
            Finally
                '' <summary> オブジェクトのメモリ解放 ''' </summary>
                sqlCommand1.Dispose()
            End Try

        Catch ex As Exception
            MessageBox.Show("レコード件数の取得に失敗しました。" & vbCrLf & ex.Message, "レコード件数取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                sqlConnection1.Close()
            End If
            sqlConnection1.Dispose()
        Finally
            If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                sqlConnection1.Close()
            End If
            sqlConnection1.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' ExecuteScalar returns only the first column of the first row, Ｔ＿図書.登録番号, converted to
    ''' Integer through its string form. When nothing matches, ExecuteScalar gives Nothing, ToString
    ''' throws, and the inner Catch shows the message and returns 0.
    ''' </summary>
    Private Function getData(ByVal sWhere As String) As Integer
        Dim sqlConnection1 As New SqlConnection
        Dim sqlCommand1 As New SqlCommand
        Dim sqlReader As SqlDataReader = Nothing
        Dim sSQL As String               'SQL文

        Try

            sqlConnection1.ConnectionString = Connection

            sqlConnection1.Open()

            Try

                sSQL = "SELECT"
                sSQL = sSQL & " Ｔ＿図書.登録番号 AS 登録番号,"
                sSQL = sSQL & " Ｔ＿図書詳細.ID AS ID,"
                ' ISNULL turns missing text into '', which affects Ｔ＿図書 rows that have no Ｔ＿図書詳細
                ' match through the LEFT OUTER JOIN.
                sSQL = sSQL & " ISNULL(Ｔ＿図書詳細.書名,'') AS 書名,"
                sSQL = sSQL & " ISNULL(Ｔ＿図書詳細.書名かな,'') AS 書名かな,"
                sSQL = sSQL & " ISNULL(Ｔ＿図書詳細.著者名,'') AS 著者名,"
                sSQL = sSQL & " ISNULL(Ｔ＿図書詳細.著者名かな,'') AS 著者名かな,"
                sSQL = sSQL & " ISNULL(Ｔ＿図書詳細.叢書名等,'') AS 叢書名等,"
                sSQL = sSQL & " ISNULL(Ｔ＿図書詳細.叢書名等かな,'') AS 叢書名等かな,"
                sSQL = sSQL & " ISNULL(Ｔ＿図書詳細.出版社,'') AS 出版社,"
                sSQL = sSQL & " ISNULL(Ｔ＿図書.保管場所,'') AS 保管場所,"
                sSQL = sSQL & " ISNULL(Ｔ＿図書詳細.内容紹介,'') AS 内容紹介,"
                sSQL = sSQL & " ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号,"
                sSQL = sSQL & " ISNULL(Ｔ＿図書.分類記号,'') AS 分類記号"
                sSQL = sSQL & " FROM Ｔ＿図書"
                sSQL = sSQL & " LEFT OUTER JOIN Ｔ＿図書詳細"
                sSQL = sSQL & " ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID"
                sSQL = sSQL & " WHERE"

                If sWhere <> "" Then
                    sSQL = sSQL & " " & sWhere
                    sSQL = sSQL & " AND"
                End If

                sSQL = sSQL & " Ｔ＿図書.除籍フラグ = 0"

                With sqlCommand1
                    .Connection = sqlConnection1
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    getData = .ExecuteScalar.ToString()
                End With

            Catch ex As Exception
                MessageBox.Show(ex.Message + Me.Name + ":getData")
                If sqlReader IsNot Nothing Then
                    sqlReader.Close()
                End If
                '' <summary> オブジェクトのメモリ解放 ''' </summary>
                sqlCommand1.Dispose()
                If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                    sqlConnection1.Close()
                End If
                sqlConnection1.Dispose()
                Exit Function
            Finally
                If sqlReader IsNot Nothing Then
                    sqlReader.Close()
                End If
                '' <summary> オブジェクトのメモリ解放 ''' </summary>
                sqlCommand1.Dispose()
            End Try

        Catch ex As Exception
            ' Unlike getDataCount, ex.ToString puts the exception type and stack trace in the
            ' message, not just ex.Message.
            MessageBox.Show("レコードの取得に失敗しました。" & vbCrLf & ex.ToString, "レコード件数取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                sqlConnection1.Close()
            End If
            sqlConnection1.Dispose()
        Finally
            If sqlConnection1.State <> System.Data.ConnectionState.Closed Then
                sqlConnection1.Close()
            End If
            sqlConnection1.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' クリック時、リセット処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub M_Button52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' メニュー画面へ
        Dim i As Integer = 0
        ' This restores the search input view with the same visibility settings used when a search
        ' finds nothing. GroupBox1, the sort combos and txt_Syomei are left untouched.
        Panel5.Visible = False
        Panel1.Visible = True
        Panel2.Visible = True
        Panel3.Visible = True
        Panel6.Visible = True
        Panel4.Visible = True
        M_Bre.Visible = True
        M_Bdel.Visible = True
        M_Bsp.Visible = True
        Me.Label4.Visible = False
        Me.Label5.Visible = False
        Me.Label8.Visible = False
        Me.PictureBox4.Visible = False
        Me.PictureBox3.Visible = False
        Me.PictureBox1.Visible = False
    End Sub

    ''' <summary>
    ''' When the result grid is visible, this returns to the search input view. Otherwise it closes
    ''' and disposes the form.
    ''' </summary>
    Private Sub M_Button51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button51.Click

        'アイコンのクリック
        Dim i As Integer = 0
        With Me
            If .Grid_Search.Visible Then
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
                ' GroupBox1 and the three cob_Narabi combos are hidden here as well, which the
                ' no-match path and M_Button52_Click do not do.
                .GroupBox1.Visible = False

                .cob_Narabi1.Visible = False
                .cob_Narabi2.Visible = False
                .cob_Narabi3.Visible = False

                .txt_Syomei.Text = ""
                .txt_Syomei.Focus() 'フォーカスを設定する
            Else
                .Close()
                .Dispose()
            End If
        End With
        ' This runs in both branches, including after Close and Dispose in the Else branch. It is
        ' the counterpart of Back_Set in the hover and focus handlers.
        Call Back_Clear()
    End Sub


    ''' <summary>
    ''' コンボ値をセット
    ''' </summary>
    ''' <param name="Obj"></param>
    ''' <remarks></remarks>
    Private Sub CreateComboItem(ByVal Obj As ComboBox)
        Obj.Visible = True
        Obj.Items.Clear()
        ' The list is a blank entry followed by three keys. but_Decision_Click reads Items(1) to
        ' Items(3) of cob_Narabi1 as the full key list, so this order and these exact texts must
        ' match its Case labels.
        Obj.Items.Add("")
        Obj.Items.Add("本のなまえ")
        Obj.Items.Add("かいたひと")
        Obj.Items.Add("ぶんるい")
        ' Index 0 is the blank entry, so a freshly filled combo means no key is chosen.
        Obj.SelectedIndex = 0     'コンボボックス Index
        Obj.Visible = False
    End Sub


    ''' <summary>
    ''' 検索項目、並べ替え項目の設定 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub but_Decision_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Decision.Click

        Dim str_code As String = ""
        Dim ArrOld(2) As String
        Dim ArrNew(2) As String
        Dim i1, j1 As Integer
        Dim COMBO_INDEX As Integer
        Dim sWhere As String
        Dim j As Integer

        ' ArrOld starts as the three keys in combo order, skipping the blank entry at index 0.
        ' ArrNew will hold the chosen keys.
        For i1 = 0 To 2
            ArrOld(i1) = Me.cob_Narabi1.Items(i1 + 1)
            ArrNew(i1) = ""
        Next
        COMBO_INDEX = -1

        With Me

            ' Non-blank choices are packed to the front of ArrNew in combo order. COMBO_INDEX ends
            ' as the number of choices minus one, or -1 when all three combos are blank.
            If .cob_Narabi1.Text <> "" Then
                COMBO_INDEX = COMBO_INDEX + 1
                ArrNew(COMBO_INDEX) = .cob_Narabi1.Text
            End If
            If .cob_Narabi2.Text <> "" Then
                COMBO_INDEX = COMBO_INDEX + 1
                ArrNew(COMBO_INDEX) = .cob_Narabi2.Text
            End If
            If .cob_Narabi3.Text <> "" Then
                COMBO_INDEX = COMBO_INDEX + 1
                ArrNew(COMBO_INDEX) = .cob_Narabi3.Text
            End If

            '' <summary> ならびを作る ''' </summary>
            j = 3

            ' Each chosen key is blanked in ArrOld and j drops by one, so j ends as the number of
            ' keys not chosen. Example: cob_Narabi1 = かいたひと, cob_Narabi2 blank and cob_Narabi3 =
            ' 本のなまえ give COMBO_INDEX 1, ArrOld {"", "", ぶんるい} and j = 1. A key picked twice
            ' matches only once.
            For i1 = 0 To COMBO_INDEX

                For j1 = 0 To 2
                    If ArrNew(i1) = ArrOld(j1) Then
                        ArrOld(j1) = ""
                        j = j - 1
                        Exit For
                    End If
                Next
            Next

        End With

        ' The writer overwrites KensakuFILENAME. A UTF8Encoding built with no arguments writes no
        ' byte-order mark.
        Dim xmlWriter As New XmlTextWriter(KensakuFILENAME, New UTF8Encoding())


        With xmlWriter
            .Formatting = xmlWriter.Formatting.Indented
            .Indentation = 3
            ' localList1data is never closed explicitly. localList2data is written inside it, and
            ' localdata inside localList2data.
            .WriteStartElement("localList1data")
        End With

        ' The unchosen keys are written only when at least one choice matched a key. In the
        ' example above, this writes one Personal element, 請求番号.
        If j < 3 And j >= 0 Then
            For i1 = 0 To 2
                Select Case ArrOld(i1)
                    Case "本のなまえ"
                        str_code = "書名"
                    Case "かいたひと"
                        str_code = "著者名"
                    Case "ぶんるい"
                        str_code = "請求番号"
                    Case Else
                        str_code = ""
                End Select
                ' Slots blanked above map to "" through Case Else and are skipped, so only
                ' unchosen keys are written, in the fixed key order.
                If str_code <> "" Then
                    xmlWriter.WriteElementString("Personal", str_code)
                End If
            Next
        End If
        xmlWriter.WriteStartElement("localList2data")
        ' The chosen keys are written as Personal1 elements in combo order, mapped to column names
        ' the same way; in the example, 著者名 then 書名.
        If COMBO_INDEX >= 0 Then
            For i1 = 0 To COMBO_INDEX
                Select Case ArrNew(i1)
                    Case "本のなまえ"
                        str_code = "書名"
                    Case "かいたひと"
                        str_code = "著者名"
                    Case "ぶんるい"
                        str_code = "請求番号"
                End Select
                xmlWriter.WriteElementString("Personal1", str_code)
            Next
        End If

        With xmlWriter
            .WriteStartElement("localdata")
            ' Date.Today and ToShortTimeString format with the current culture, so the stored text
            ' depends on the machine's regional settings.
            .WriteElementString("LastUpdate", CStr(Date.Today) & " " & Date.Now.ToShortTimeString)   'ユーザ情報の最終更新日時
            .WriteEndElement()
            ' Close ends localList2data and localList1data, which are still open, and releases the
            ' file before the grid is rebuilt.
            .Close()
        End With

        ' The condition is built and the grid refreshed only after the XML file has been closed.
        sWhere = SqlWhere()
        CreateGrid_editingList(sWhere)

    End Sub

    ''' <summary>
    ''' Setのタイミングで色を変える->Click()
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Label6_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.MouseEnter
        ' nMouseForcus is set to 4 before Back_Set runs, as in the other handlers here. Label6 and
        ' txt_KeyWord focus pass 0, while pl_Keyword and txt_KeyWord hover pass 1.
        nMouseForcus = 4  'Back_Set Click()  <--> cleaer
        Call Back_Set(0)
    End Sub
    ''' <summary>
    ''' Setのタイミングで色を変える->Click()
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Label6_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.MouseLeave
        Call Back_Clear()
    End Sub
    ''' <summary>
    ''' Setのタイミングで色を変える->Click()
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pl_Keyword_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Keyword.MouseEnter
        nMouseForcus = 4    'Back_Set Click()  <--> clear
        Call Back_Set(1)
    End Sub
    ''' <summary>
    ''' Setのタイミングで色を変える
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pl_Keyword_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Keyword.MouseLeave
        Call Back_Clear()
    End Sub
    ''' <summary>
    ''' Setのタイミングで色を変える->Click()
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txt_KeyWord_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_KeyWord.GotFocus
        ' Only the focus handler also sets forcurs to 4.
        forcurs = 4  ''Back_Set Click-->clear     forcurs
        nMouseForcus = 4  'Back_Set Click()  <--> clear
        Call Back_Set(0)
    End Sub

    ''' <summary>
    ''' Setのタイミングで色を変える->Click()
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txt_KeyWord_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_KeyWord.MouseEnter
        nMouseForcus = 4  'Back_Set Click()  <--> cleaer
        Call Back_Set(1)
    End Sub

    ''' <summary>
    ''' キーワード入力時のデータチェック
    ''' </summary>
    ''' <param name="In_Data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Data_Check(ByVal In_Data As String) As String
        Dim Out_Data As String = ""
        Dim Char_Data As String = ""
        Dim i As Long

        ' Mid is 1-based, so the loop visits every character and appends % after each. "abc"
        ' becomes "%a%b%c%", which as a LIKE pattern matches text containing a, b and c in that
        ' order with anything between. Empty input gives "%".
        For i = 1 To Len(In_Data)
            Char_Data = Mid(In_Data, i, 1) & "%"
            Out_Data = Out_Data & Char_Data
        Next
        Out_Data = "%" & Out_Data

        Return (Out_Data)
    End Function

    Private Sub CreateNo()

        Dim sqlConnection1 As New SqlConnection
        Dim sqlCommand1 As New SqlCommand
        Dim sqlReader As SqlDataReader = Nothing
        Dim sqlSELECT As String

        sqlSELECT = "SELECT  "
        sqlSELECT = sqlSELECT & "検索除外文字 "
        ' Only the first row returned is read, and its 検索除外文字 goes into Label17.
        sqlSELECT = sqlSELECT & "FROM T＿基本情報"

        Try
            sqlConnection1.ConnectionString = Connection
            sqlCommand1.Connection = sqlConnection1

            sqlCommand1.CommandText = sqlSELECT
            sqlConnection1.Open()
            sqlReader = sqlCommand1.ExecuteReader()
            ' If the table is empty, Read returns False and the Item access throws. The Catch
            ' shows the message, and Label17 keeps its previous text.
            sqlReader.Read()

            Label17.Text = sqlReader.Item("検索除外文字").ToString

        Catch er As Exception
            MsgBox(er.Message)
        Finally
            ' The reader is closed before its connection. The Nothing check covers failures that
            ' happen before ExecuteReader returns.
            If sqlReader IsNot Nothing Then sqlReader.Close()
            If sqlConnection1 IsNot Nothing Then sqlConnection1.Close()
        End Try


    End Sub

End Class
