' Lists library reservations in the shared DataTable tblYoyaku shown in Grid_Yoyaku, adds a
' reservation for a typed user, and cancels a reservation picked in the grid. YoyakuUserSerch
' either adds a reservation for the code in txt_Code when a book is selected, or fills the table
' with that user's reservations; YoyakuBookSerch fills it with the reservations of one book. Both
' queries hide the user columns behind asterisk strings when Flg_Yayakumei is "1". All database
' work shares the form's oConn, oCommand and oDataReader, so each method opens the connection
' itself and closes it before returning, leaving the objects free for the next call. Clicking a
' cell mapped to 取消 asks for confirmation, then removes the reservation and its ranking row.
Imports Microsoft.VisualBasic
Imports System.Data.SqlDbType
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------
    '   ＤＥＣＬＡＲＥ
    '-----------------------------------------------------------------------

    '共通


    '-----------------------------------------------------------------------
    '   予定者サーチ処理
    '-----------------------------------------------------------------------
    Private Sub YoyakuUserSerch()

        '変数定義
        Dim SearchUSER As Double
        ' SearchUSER takes the typed code as a number, so "0123" becomes 123; txt_Code must hold
        ' text that CDbl can parse, because this conversion runs before the Try block.
        Dim BookID As String

        '--------------------------------------------------------
        '   値の取得
        '--------------------------------------------------------
        SearchUSER = CDbl(txt_Code.Text)
        ' BookID is converted with CInt only on the add branch, so the label's text matters only
        ' when a book name is shown.
        BookID = lbl_BookCode1.Text

        '--------------------------------------------------------
        ' 予約条件確認
        '--------------------------------------------------------

        If txt_BookName.Text <> "" Then '図書が選択されている場合

            ' With a book selected the method adds a reservation instead of listing; the add is
            ' refused when Sassu() is at or above Seigen(), e.g. 5 against 5 blocks it while 4
            ' against 5 goes ahead.
            If Sassu() >= Seigen() Then
                ' School_Mode 0 gets the message written in hiragana; any other value gets the
                ' kanji wording.
                If School_Mode = 0 Then
                    MessageBox.Show("よやくできる本のかずをこえています", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("予約されている可能冊数を超過しています", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                ' On refusal focus returns to the code box and the method ends without touching
                ' the grid.
                txt_Code.Focus()
                Exit Sub
            Else
                ' lbl_BookCode1 must hold a whole number for CInt to succeed.
                YoyakuAdd(SearchUSER, CInt(BookID))
                txt_Code.Focus()
            End If
        Else

            '予約情報グリッドクリア
            tblYoyaku.Rows.Clear()
            Grid_Yoyaku.DataSource = Nothing   ' unbound while refilled, as in YoyakuSearch

            '----------------------------------------------------------
            '   ＳＱＬ文生成
            '----------------------------------------------------------
            Dim Sql As String    'ＳＱＬ文

            ' Both branches return the same ten column names, so the reader loop below reads both
            ' the same way. With Flg_Yayakumei "1" the user number, name, 学科, reading and 性別 are
            ' fixed asterisk strings, so dates and titles still list but the user cannot be seen;
            ' 請求番号 is an empty string in both branches, not NULL.
            If Flg_Yayakumei = "1" Then
                Sql = "SELECT Ｔ＿予約.予約日, "
                Sql = Sql & "Ｔ＿予約.ID, "
                Sql = Sql & "('******')AS 利用者番号, "
                Sql = Sql & "('******')AS 利用者氏名, "
                Sql = Sql & "('******')AS 学科, "
                Sql = Sql & "'' AS 請求番号, "
                Sql = Sql & "Ｔ＿図書詳細.書名, "
                ' Apostrophes in ImagePath are doubled so the path stays inside the SQL literal,
                ' e.g. C:\it's\Images\ is written as C:\it''s\Images\.
                Sql = Sql & "('" & Replace(ImagePath, "'", "''") & "Delete.jpg') AS 取消, "
                Sql = Sql & "('******')AS ふりがな, "
                Sql = Sql & "('**')AS 性別 "
                Sql = Sql & "FROM (Ｔ＿図書 INNER JOIN "
                ' The user table is LEFT JOINed, but the WHERE test on 利用者番号 below drops any
                ' reservation without a matching user, so only the typed user's rows remain.
                Sql = Sql & "(Ｔ＿予約 LEFT JOIN Ｔ＿利用者 ON Ｔ＿予約.生徒番号 = Ｔ＿利用者.利用者番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
                Sql = Sql & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
                ' SearchUSER is written into the text as its Double form, so 123 appears as 123
                ' with no decimal part.
                Sql = Sql & "WHERE Ｔ＿利用者.利用者番号=" & SearchUSER & " "
                ' Grouping on every non-constant selected column collapses rows that repeat the
                ' same date, ID, user and title into one grid row.
                Sql = Sql & "GROUP BY Ｔ＿予約.予約日, "
                Sql = Sql & "Ｔ＿予約.ID, "
                Sql = Sql & "Ｔ＿利用者.利用者番号, "
                Sql = Sql & "Ｔ＿利用者.利用者氏名, "
                Sql = Sql & "Ｔ＿図書詳細.書名, "
                Sql = Sql & "Ｔ＿利用者.ふりがな, "
                Sql = Sql & "Ｔ＿利用者.性別 "
                Sql = Sql & "ORDER BY Ｔ＿予約.予約日 DESC, "
                Sql = Sql & "Ｔ＿予約.ID ASC "
            Else
                Sql = "SELECT Ｔ＿予約.予約日, "
                Sql = Sql & "Ｔ＿予約.ID, "
                Sql = Sql & "Ｔ＿利用者.利用者番号, "
                ' ISNULL turns missing values into '' in this branch, so the CStr calls in the
                ' loop receive strings rather than DBNull.
                Sql = Sql & "ISNULL(Ｔ＿利用者.利用者氏名,'') As 利用者氏名, "
                ' In this branch the 学科 column is filled from 利用者名.
                Sql = Sql & "ISNULL(Ｔ＿利用者.利用者名,'') AS 学科, "
                Sql = Sql & "'' AS 請求番号, "
                Sql = Sql & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
                Sql = Sql & "('" & Replace(ImagePath, "'", "''") & "Delete.jpg') AS 取消, "
                Sql = Sql & "ISNULL(Ｔ＿利用者.ふりがな,'')AS ふりがな, "
                Sql = Sql & "ISNULL(Ｔ＿利用者.性別,'') AS 性別 "
                Sql = Sql & "FROM (Ｔ＿図書 INNER JOIN "
                Sql = Sql & "(Ｔ＿予約 LEFT JOIN Ｔ＿利用者 ON Ｔ＿予約.生徒番号 = Ｔ＿利用者.利用者番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
                Sql = Sql & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
                Sql = Sql & "WHERE Ｔ＿利用者.利用者番号=" & SearchUSER & " "
                Sql = Sql & "GROUP BY Ｔ＿予約.予約日, "
                Sql = Sql & "Ｔ＿予約.ID, "
                Sql = Sql & "Ｔ＿利用者.利用者番号, "
                Sql = Sql & "Ｔ＿利用者.利用者氏名, "
                Sql = Sql & "Ｔ＿利用者.利用者名, "
                Sql = Sql & "Ｔ＿図書詳細.書名, "
                Sql = Sql & "Ｔ＿利用者.ふりがな, "
                Sql = Sql & "Ｔ＿利用者.性別 "
                Sql = Sql & "ORDER BY Ｔ＿予約.予約日 DESC, "
                Sql = Sql & "Ｔ＿予約.ID ASC "
            End If

            Try
                '----------------------------------------------------------
                'DB接続
                '----------------------------------------------------------
                oConn.ConnectionString = Connection
                oCommand.Connection = oConn
                oCommand.CommandText = Sql
                oConn.Open()

                ' The reader is kept in the shared field so the Catch and Finally blocks can close
                ' it.
                oDataReader = oCommand.ExecuteReader
                'ＤＢグリッドにデータセット
                While oDataReader.Read
                    ' Name is rebuilt for each row and is what the grid shows as the user's
                    ' display name.
                    Dim Name As String = ""
                    Select Case School_Mode
                        Case 0
                            ' For School_Mode 0 the reading is preferred: a null or empty ふりがな
                            ' falls back to the full name, otherwise the reading is widened and
                            ' turned into hiragana, e.g. half-width "ﾎﾝ" becomes "ホン" and then
                            ' "ほん".
                            If oDataReader("ふりがな") Is DBNull.Value Then
                                Name = CStr(oDataReader("利用者氏名")).ToString
                            Else
                                ' With the ISNULL branch a missing reading arrives as '' rather
                                ' than DBNull, so this empty-string test is the one that catches
                                ' it.
                                If oDataReader("ふりがな") = "" Then
                                    Name = CStr(oDataReader("利用者氏名")).ToString
                                Else
                                    Name = CStr(oDataReader("ふりがな"))
                                    Name = StrConv(Name, VbStrConv.Wide)
                                    Name = StrConv(Name, VbStrConv.Hiragana)
                                End If
                            End If
                        ' Any other School_Mode shows the full name unchanged.
                        Case Else
                            Name = CStr(oDataReader("利用者氏名")).ToString
                    End Select

                    ' Four row shapes follow, chosen by whether 請求番号 and ふりがな are NULL; a NULL
                    ' field is written as "" so the table never receives DBNull from these
                    ' columns.
                    If oDataReader("請求番号") Is DBNull.Value Then

                        If oDataReader("ふりがな") Is DBNull.Value Then

                            ' Values are placed by position, so their order has to follow
                            ' tblYoyaku's column order.
                            tblYoyaku.Rows.Add(New Object() {False, _
                                                  CDate(oDataReader("予約日")), _
                                                  CInt(oDataReader("ID")), _
                                                  CStr(oDataReader("書名")), _
                                                  "", _
                                                  CStr(oDataReader("利用者番号")), _
                                                  Name, _
                                                  CStr(oDataReader("学科")), _
                                                  ImagePath & "Delete.jpg", _
                                                  False, _
                                                  "", _
                                                  CStr(oDataReader("性別"))})
                            ' AcceptChanges marks the new row as Unchanged, so it does not count
                            ' as a pending edit in the table.
                            tblYoyaku.AcceptChanges()

                        Else

                            ' Here the raw 利用者氏名 fills the name slot and Name fills the reading
                            ' slot.
                            tblYoyaku.Rows.Add(New Object() {False, _
                                      CDate(oDataReader("予約日")), _
                                      CInt(oDataReader("ID")), _
                                      CStr(oDataReader("書名")), _
                                      "", _
                                      CStr(oDataReader("利用者番号")), _
                                      CStr(oDataReader("利用者氏名")), _
                                      CStr(oDataReader("学科")), _
                                      ImagePath & "Delete.jpg", _
                                      False, _
                                      Name, _
                                      CStr(oDataReader("性別"))})
                            tblYoyaku.AcceptChanges()

                        End If
                    Else

                        If oDataReader("ふりがな") Is DBNull.Value Then

                            tblYoyaku.Rows.Add(New Object() {False, _
                                                  CDate(oDataReader("予約日")), _
                                                  CInt(oDataReader("ID")), _
                                                  CStr(oDataReader("書名")), _
                                                  CStr(oDataReader("請求番号")), _
                                                  CStr(oDataReader("利用者番号")), _
                                                  Name, _
                                                  CStr(oDataReader("学科")), _
                                                  ImagePath & "Delete.jpg", _
                                                  False, _
                                                  "", _
                                                  CStr(oDataReader("性別"))})
                            tblYoyaku.AcceptChanges()

                        Else

                            ' Name fills both the name slot and the reading slot in this shape.
                            tblYoyaku.Rows.Add(New Object() {False, _
                                      CDate(oDataReader("予約日")), _
                                      CInt(oDataReader("ID")), _
                                      CStr(oDataReader("書名")), _
                                      CStr(oDataReader("請求番号")), _
                                      CStr(oDataReader("利用者番号")), _
                                      Name, _
                                      CStr(oDataReader("学科")), _
                                      ImagePath & "Delete.jpg", _
                                      False, _
                                      Name, _
                                      CStr(oDataReader("性別"))})
                            tblYoyaku.AcceptChanges()

                        End If
                    End If
                End While
            Catch ex As Exception
                ' On failure the full exception text is shown and the reader and connection are
                ' closed; Exit Sub still runs the Finally block, which closes them again and
                ' rebinds the grid.
                MessageBox.Show(ex.ToString)
                If oDataReader Is Nothing = False Then
                    oDataReader.Close()
                End If
                If oConn Is Nothing = False Then
                    oConn.Close()
                End If
                Exit Sub
            Finally
                If oDataReader Is Nothing = False Then
                    oDataReader.Close()
                End If
                If oConn Is Nothing = False Then
                    oConn.Close()
                End If
                ' Rebinding happens in Finally so the grid, unbound at the start of the refill, is
                ' shown again after both success and failure.
                Grid_Yoyaku.DataSource = tblYoyaku
            End Try
        End If
        ' Both branches end with focus in the code box, ready for the next scan or entry.
        txt_Code.Focus()

    End Sub

    ''' <summary>
    ''' Fills tblYoyaku with the reservations of the book IN_BOOK_ID that have a matching user,
    ''' newest reservation date first and then by ID; the table's columns are created on first use
    ''' and only its rows are replaced after that.
    ''' </summary>
    Private Sub YoyakuBookSerch(ByVal IN_BOOK_ID As String)

        '----------------------------------------------------------
        '   ＳＱＬ文生成
        '----------------------------------------------------------
        Dim Sql As String    'ＳＱＬ文

        '予約情報グリッドの作成

        If tblYoyaku.Columns.Count = 0 Then
            ' The columns are defined only while the table has none, so later calls keep the
            ' existing schema and the grid's column styles that map onto these names.
            tblYoyaku.Clear()
            tblYoyaku.Columns.Clear()
            tblYoyaku.Columns.Add(New DataColumn("選択", GetType(Boolean)))
            tblYoyaku.Columns.Add(New DataColumn("予約日", GetType(DateTime)))
            tblYoyaku.Columns.Add(New DataColumn("ID", GetType(Long)))
            tblYoyaku.Columns.Add(New DataColumn("書名", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("請求番号", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("利用者番号", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("利用者氏名", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("取消", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("印刷済フラグ", GetType(Boolean)))
            tblYoyaku.Columns.Add(New DataColumn("ふりがな", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("性別", GetType(String)))
        End If

        tblYoyaku.Rows.Clear()

        ' ImagePath is rebuilt from the application's start folder with a trailing backslash, so
        ' "Delete.jpg" can be appended directly.
        ImagePath = Application.StartupPath & "\Images\"

        ' Same query shape as the user search, but filtered to one book and to reservations that
        ' have a user; the masked 性別 here is four asterisks.
        If Flg_Yayakumei = "1" Then
            Sql = "SELECT Ｔ＿予約.予約日, "
            Sql = Sql & "Ｔ＿予約.ID, "
            Sql = Sql & "('******')AS 利用者番号, "
            Sql = Sql & "('******')AS 利用者氏名, "
            Sql = Sql & "('******')AS 学科, "
            Sql = Sql & "'' AS 請求番号, "
            Sql = Sql & "Ｔ＿図書詳細.書名, "
            Sql = Sql & "('" & Replace(ImagePath, "'", "''") & "Delete.jpg') AS 取消, "
            Sql = Sql & "('******')AS ふりがな, "
            Sql = Sql & "('****')AS 性別 "
            Sql = Sql & "FROM (Ｔ＿図書 INNER JOIN "
            Sql = Sql & "(Ｔ＿予約 LEFT JOIN Ｔ＿利用者 ON Ｔ＿予約.生徒番号 = Ｔ＿利用者.利用者番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
            Sql = Sql & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
            ' @BookID is bound as a parameter below rather than written into the text.
            Sql = Sql & "WHERE Ｔ＿利用者.利用者番号 Is Not Null AND Ｔ＿予約.ID=@BookID "
            Sql = Sql & "GROUP BY Ｔ＿予約.予約日, "
            Sql = Sql & "Ｔ＿予約.ID, "
            Sql = Sql & "Ｔ＿利用者.利用者番号, "
            Sql = Sql & "Ｔ＿利用者.利用者氏名, "
            Sql = Sql & "Ｔ＿図書詳細.書名, "
            Sql = Sql & "Ｔ＿利用者.ふりがな, "
            Sql = Sql & "Ｔ＿利用者.性別 "
            Sql = Sql & "ORDER BY Ｔ＿予約.予約日 DESC, "
            Sql = Sql & "Ｔ＿予約.ID ASC "

        Else
            Sql = "SELECT Ｔ＿予約.予約日, "
            Sql = Sql & "Ｔ＿予約.ID, "
            Sql = Sql & "Ｔ＿利用者.利用者番号, "
            Sql = Sql & "ISNULL(Ｔ＿利用者.利用者氏名,'') As 利用者氏名, "
            Sql = Sql & "ISNULL(Ｔ＿利用者.利用者名,'') AS 学科, "
            Sql = Sql & "'' AS 請求番号, "
            Sql = Sql & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
            Sql = Sql & "('" & Replace(ImagePath, "'", "''") & "Delete.jpg') AS 取消, "
            Sql = Sql & "ISNULL(Ｔ＿利用者.ふりがな,'')AS ふりがな, "
            Sql = Sql & "ISNULL(Ｔ＿利用者.性別,'') AS 性別 "
            Sql = Sql & "FROM (Ｔ＿図書 INNER JOIN "
            Sql = Sql & "(Ｔ＿予約 LEFT JOIN Ｔ＿利用者 ON Ｔ＿予約.生徒番号 = Ｔ＿利用者.利用者番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
            Sql = Sql & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
            Sql = Sql & "WHERE Ｔ＿利用者.利用者番号 Is Not Null AND Ｔ＿予約.ID=@BookID "
            Sql = Sql & "GROUP BY Ｔ＿予約.予約日, "
            Sql = Sql & "Ｔ＿予約.ID, "
            Sql = Sql & "Ｔ＿利用者.利用者番号, "
            ' This branch groups on the same ISNULL expressions it selects, so grouping matches
            ' the values shown.
            Sql = Sql & "ISNULL(Ｔ＿利用者.利用者氏名,''), "
            Sql = Sql & "Ｔ＿利用者.利用者名, "
            Sql = Sql & "ISNULL(Ｔ＿図書詳細.書名,''), "
            Sql = Sql & "ISNULL(Ｔ＿利用者.ふりがな,''), "
            Sql = Sql & "Ｔ＿利用者.性別 "
            Sql = Sql & "ORDER BY Ｔ＿予約.予約日 DESC, "
            Sql = Sql & "Ｔ＿予約.ID ASC "
        End If


        Try
            '----------------------------------------------------------
            'DB接続
            '----------------------------------------------------------
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = Sql
            ' Parameters are cleared first because oCommand is shared and may still carry
            ' parameters from an earlier command.
            oCommand.Parameters.Clear()
            ' AddWithValue with a String passes the book ID as a text parameter.
            oCommand.Parameters.AddWithValue("@BookID", IN_BOOK_ID)
            oConn.Open()

            oDataReader = oCommand.ExecuteReader
            'ＤＢグリッドにデータセット
            While oDataReader.Read
                '請求番号存在フラグ
                If oDataReader("請求番号") Is DBNull.Value Then

                    If oDataReader("ふりがな") Is DBNull.Value Then

                        ' Unlike the user search, the book search puts the stored name and reading
                        ' into the row without the School_Mode conversion.
                        tblYoyaku.Rows.Add(New Object() {False, _
                                              CDate(oDataReader("予約日")), _
                                              CInt(oDataReader("ID")), _
                                              CStr(oDataReader("書名")), _
                                              "", _
                                              CStr(oDataReader("利用者番号")), _
                                              CStr(oDataReader("利用者氏名")), _
                                              ImagePath & "Delete.jpg", _
                                              False, _
                                              "", _
                                              CStr(oDataReader("性別"))})
                        tblYoyaku.AcceptChanges()

                    Else

                        tblYoyaku.Rows.Add(New Object() {False, _
                                              CDate(oDataReader("予約日")), _
                                              CInt(oDataReader("ID")), _
                                              CStr(oDataReader("書名")), _
                                              "", _
                                              CStr(oDataReader("利用者番号")), _
                                              CStr(oDataReader("利用者氏名")), _
                                              ImagePath & "Delete.jpg", _
                                              False, _
                                              CStr(oDataReader("ふりがな")), _
                                              CStr(oDataReader("性別"))})
                        tblYoyaku.AcceptChanges()

                    End If

                Else

                    If oDataReader("ふりがな") Is DBNull.Value Then

                        tblYoyaku.Rows.Add(New Object() {False, _
                                              CDate(oDataReader("予約日")), _
                                              CInt(oDataReader("ID")), _
                                              CStr(oDataReader("書名")), _
                                              CStr(oDataReader("請求番号")), _
                                              CStr(oDataReader("利用者番号")), _
                                              CStr(oDataReader("利用者氏名")), _
                                              CStr(oDataReader("学科")), _
                                              ImagePath & "Delete.jpg", _
                                              False, _
                                              "", _
                                              CStr(oDataReader("性別"))})
                        tblYoyaku.AcceptChanges()

                    Else

                        tblYoyaku.Rows.Add(New Object() {False, _
                                              CDate(oDataReader("予約日")), _
                                              CInt(oDataReader("ID")), _
                                              CStr(oDataReader("書名")), _
                                              CStr(oDataReader("請求番号")), _
                                              CStr(oDataReader("利用者番号")), _
                                              CStr(oDataReader("利用者氏名")), _
                                              CStr(oDataReader("学科")), _
                                              ImagePath & "Delete.jpg", _
                                              False, _
                                              CStr(oDataReader("ふりがな")), _
                                              CStr(oDataReader("性別"))})
                        tblYoyaku.AcceptChanges()

                    End If
                End If
            End While

        Catch ex As Exception
            ' The full exception text is shown, as in YoyakuUserSerch. After a failure the grid
            ' stays empty, because its rows were cleared above.
            MessageBox.Show(ex.ToString)
            If oDataReader Is Nothing = False Then
                oDataReader.Close()
            End If
            If oConn Is Nothing = False Then
                oConn.Close()
            End If
            Exit Sub
        Finally
            If oDataReader Is Nothing = False Then
                oDataReader.Close()
            End If
            If oConn Is Nothing = False Then
                oConn.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Acts on every move of the current cell: when Ukeire_Syousai is 1 the cell is pulled back to
    ''' the first column and the row highlighted, so the cancel column cannot start a deletion;
    ''' otherwise landing on the 取消 column starts a confirmed cancellation of that row's
    ''' reservation.
    ''' </summary>
    Private Sub Grid_Yoyaku_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Yoyaku.CurrentCellChanged

        Dim Msg As String

        If Ukeire_Syousai = 1 Then
            ' Column 0 of the same row keeps the row but moves away from any action column.
            Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 0)
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
            Exit Sub

        End If

        ' The cancel cell is the grid's 取消 column. The row values below are read by position from
        ' the end of tblYoyaku, so adding or removing a table column changes them.
        If Grid_Yoyaku.TableStyles(0).GridColumnStyles(Grid_Yoyaku.CurrentCell.ColumnNumber).MappingName = "取消" Then

            Dim YoyakuBangou As Integer
            Dim SeitoNo As Double
            Dim Day As Date

            ' The ID, user number and reservation date together identify the reservation, and all
            ' three are passed to both delete methods.
            YoyakuBangou = CInt(tblYoyaku.Rows(Grid_Yoyaku.CurrentRowIndex)(tblYoyaku.Columns.Count - 13))
            SeitoNo = CDbl(tblYoyaku.Rows(Grid_Yoyaku.CurrentRowIndex)(tblYoyaku.Columns.Count - 10))
            Day = CDate(tblYoyaku.Rows(Grid_Yoyaku.CurrentRowIndex)(tblYoyaku.Columns.Count - 14))

            ' Msg is a String, so the dialog result is held as text and compared back against the
            ' DialogResult values below.
            Msg = MessageBox.Show("取り消してよろしいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Select Case Msg
                Case DialogResult.Yes
                    '予約削除
                    Call YoyakuDelet(YoyakuBangou, SeitoNo, Day)
                    Call YoyakuRankDelet(YoyakuBangou, SeitoNo, Day)
                    txt_Code.Focus()
                Case DialogResult.No
                    Exit Sub
            End Select
        Else
            ' Any other column just highlights the whole row.
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the single Ｔ＿予約 row whose date, ID and user number all match, then refreshes the
    ''' list. The connection is opened before the Try, so an Open failure reaches the caller; a
    ''' failure while executing shows no message, and the list is still refreshed.
    ''' </summary>
    Private Sub YoyakuDelet(ByVal BookID As Integer, ByVal SeitoNo As Double, ByVal Day As Date)

        Dim Sql As String    'ＳＱＬ文

        Sql = "DELETE "
        Sql = Sql & "FROM Ｔ＿予約 "
        Sql = Sql & "WHERE Ｔ＿予約.予約日=@予約日 AND Ｔ＿予約.ID=@ID "
        ' All three conditions must match, so a user with several reservations of the same book on
        ' different dates loses only the one chosen.
        Sql = Sql & "And Ｔ＿予約.生徒番号=@生徒番号"

        '----------------------------------------------------------
        'DB接続
        '----------------------------------------------------------
        oCommand.Connection = oConn
        oConn.Open()

        Try
            oCommand.CommandText = Sql

            ' The DateTime type keeps the time part of the date read from the grid, so the
            ' comparison uses the stored value as read.
            oCommand.Parameters.Add(New SqlParameter("@予約日", SqlDbType.DateTime))
            oCommand.Parameters("@予約日").Value = Day

            ' An Int parameter holds the full range of the detail ID.
            oCommand.Parameters.Add(New SqlParameter("@ID", SqlDbType.Int))
            oCommand.Parameters("@ID").Value = BookID

            ' Float carries the Double user number without conversion to an integer.
            oCommand.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
            oCommand.Parameters("@生徒番号").Value = CDbl(SeitoNo)

            oCommand.ExecuteNonQuery()
            ' Parameters are cleared after a successful run so the shared command starts empty for
            ' its next use.
            oCommand.Parameters.Clear()
        Catch ex As Exception

            If oConn Is Nothing = False Then
                oConn.Close()
            End If
        Finally
            If oConn Is Nothing = False Then
                oConn.Close()
            End If
        End Try

        ' The refresh runs after the connection is closed, so YoyakuSearch can open the shared
        ' connection again.
        Call YoyakuSearch()

    End Sub

    ''' <summary>
    ''' Removes the Ｔ＿予約ランク row with the same date, ID and user number as the cancelled reservation;
    ''' unlike YoyakuDelet it does not refresh the grid.
    ''' </summary>
    Private Sub YoyakuRankDelet(ByVal BookID As Integer, ByVal SeitoNo As Double, ByVal Day As Date)

        Dim Sql As String    'ＳＱＬ文

        Sql = "DELETE "
        Sql = Sql & "FROM Ｔ＿予約ランク "
        Sql = Sql & "WHERE Ｔ＿予約ランク.予約日=@予約日 AND Ｔ＿予約ランク.ID=@ID "
        Sql = Sql & "And Ｔ＿予約ランク.生徒番号=@生徒番号"

        '----------------------------------------------------------
        'DB接続
        '----------------------------------------------------------
        oCommand.Connection = oConn
        oConn.Open()

        Try
            oCommand.CommandText = Sql

            oCommand.Parameters.Add(New SqlParameter("@予約日", SqlDbType.DateTime))
            oCommand.Parameters("@予約日").Value = Day

            oCommand.Parameters.Add(New SqlParameter("@ID", SqlDbType.Int))
            oCommand.Parameters("@ID").Value = BookID

            oCommand.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
            oCommand.Parameters("@生徒番号").Value = CDbl(SeitoNo)

            oCommand.ExecuteNonQuery()
            oCommand.Parameters.Clear()
        Catch ex As Exception

            If oConn Is Nothing = False Then
                oConn.Close()
            End If
        Finally
            If oConn Is Nothing = False Then
                oConn.Close()
            End If
        End Try

    End Sub

    '-----------------------------------------------------------------------
    '   検索終了ボタン押下処理
    '-----------------------------------------------------------------------
    Private Sub but_SearchEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Emptying tblRank and swapping the grids returns the form from the ranking view to the
        ' reservation list.
        tblRank.Rows.Clear()

        Grid_Yoyaku.Visible = True
        Grid_Yoyaku.Enabled = True
        DG_Ranking.Visible = False
        DG_Ranking.Enabled = False

    End Sub

    ''' <summary>
    ''' Sets the 選択 flag in column 0 to False on each row of tblYoyaku, which unchecks every row in
    ''' the bound grid; with no rows the loop does nothing.
    ''' </summary>
    Private Sub but_Release_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles but_Release.Click
        Dim CurCell As Integer = Grid_Yoyaku.CurrentCell.ColumnNumber
        Dim i As Integer

        For i = 0 To tblYoyaku.Rows.Count - 1
            CurCell = i
            tblYoyaku.Rows(CurCell).Item(0) = False
        Next

    End Sub

End Class
