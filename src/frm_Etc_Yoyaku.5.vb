' Looks up a user and a book for the reservation form and fills the form's text boxes from the
' database. It then either adds a reservation or lists the reservations already held on a book.
' SearchUserInfo fills the user fields and then calls YoyakuUserSerch. SearchBookInfo fills the
' book fields, sets the shared Id to the book detail ID, and then calls YoyakuBookSerch. When a
' user name is shown, YoyakuBookSerch checks Sassu against Seigen and calls YoyakuAdd; otherwise
' it reloads tblYoyaku for the number in lbl_BookCode1. Flg_Yayakumei "1" returns user data as
' asterisks, and School_Mode 0 switches the error and confirmation messages to the kana wording.
Option Explicit On

Imports System.Data.SqlClient
Imports PublicModule.M_KyotuModule
Imports PublicModule.M_KyotuSQL
Imports PublicModule.M_DateSetting
Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

#Region "変数等の宣言"
    '呼び出し元のFormの名前
#End Region

#Region "プロパティー"

#End Region

    ''' <summary>
    ''' 対象の人を検索します。
    ''' </summary>
    Public Sub SearchUserInfo(ByVal IN_U_CODE As Double)
        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        Dim oDataReader As SqlDataReader = Nothing

        Dim sql As String

        ' When Flg_Yayakumei is "1" the query still filters on the user number, so HasRows still
        ' shows whether the user exists, but the three columns come back as the literal '******'.
        If Flg_Yayakumei = "1" Then
            sql = "SELECT "
            sql &= "('******')AS 利用者番号, "
            sql &= "('******')AS 利用者氏名, "
            sql &= "('******')AS ふりがな "
            sql &= "FROM Ｔ＿利用者 "
            ' IN_U_CODE is a Double joined into the text, so a whole number such as 1234 appears
            ' as 1234 in the WHERE clause.
            sql &= "WHERE Ｔ＿利用者.利用者番号=" & IN_U_CODE & " "

        Else
            sql = "SELECT "
            sql &= "利用者番号, "
            sql &= "利用者氏名, "
            sql &= "ふりがな "
            sql &= "FROM Ｔ＿利用者 "
            sql &= "WHERE Ｔ＿利用者.利用者番号=" & IN_U_CODE & " "

        End If

        'ＳＱＬ実行
        Try
            'SQLの実行
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = sql
            oConn.Open()
            oDataReader = oCommand.ExecuteReader


            '該当データがない場合
            If Not oDataReader.HasRows Then
                ' With no matching user, the user fields and the code box are emptied before the
                ' message. Exit Sub returns after Finally closes the reader and connection, so
                ' YoyakuUserSerch is not reached.
                txt_Name.Text = ""
                txt_Gakka.Text = ""
                txt_Gakunen.Text = ""
                txt_Class.Text = ""
                txt_Bangou.Text = ""
                txt_Code.Text = ""

                If School_Mode = 0 Then
                    MessageBox.Show("ばんごうの人は、いません。", _
            "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("該当する利用者が存在しません。", _
            "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                txt_Code.Focus()
                Exit Sub
            End If
            Dim Name As String
            ' If several rows match, each pass overwrites txt_Name, so the last row read wins.
            While (oDataReader.Read())
                Name = ""
                ' School_Mode 0 shows the reading (ふりがな) when present and falls back to the full
                ' name when the reading is DBNull or empty; other modes always show the full name.
                Select Case School_Mode
                    Case 0
                        If oDataReader.Item("ふりがな") Is DBNull.Value Then
                            Name = CStr(oDataReader.Item("利用者氏名")).ToString
                        Else
                            If oDataReader.Item("ふりがな") = "" Then
                                Name = CStr(oDataReader.Item("利用者氏名")).ToString
                            Else
                                Name = CStr(oDataReader.Item("ふりがな"))
                                ' For example, a reading "ﾀﾅｶ" is widened to "タナカ" and then turned
                                ' into "たなか". In masked mode "******" becomes full-width
                                ' asterisks.
                                Name = StrConv(Name, VbStrConv.Wide, 0)
                                Name = StrConv(Name, VbStrConv.Hiragana, 0)
                            End If
                        End If
                    Case Else
                        Name = CStr(oDataReader.Item("利用者氏名")).ToString

                End Select
                txt_Name.Text = Name

                ' The code box is rewritten from the numeric argument, so 12 shows as "12".
                txt_Code.Text = CStr(IN_U_CODE)
            End While

        Catch ex As Exception
            ' The reader and connection are closed here and again in Finally; a second Close on
            ' either class raises no error.
            If Not (oDataReader Is Nothing) Then
                oDataReader.Close()
            End If

            If Not (oConn Is Nothing) Then
                oConn.Close()
            End If

            ' After the error is shown, control leaves Try and still reaches YoyakuUserSerch.
            MessageBox.Show(ex.ToString)

        Finally
            If Not (oDataReader Is Nothing) Then
                oDataReader.Close()
            End If

            If Not (oConn Is Nothing) Then
                oConn.Close()
            End If

        End Try

        ' Reached after a successful read or after an error, but not after the no-match exit.
        YoyakuUserSerch()
    End Sub

    ''' <summary>
    ''' 予約する本を検索します。
    ''' </summary>
    Public Function SearchBookInfo(ByVal IN_B_CODE As Double, Optional ByVal BookID As Double = 0) As Boolean
        Dim sql As String = ""
        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        Dim oDataReader As SqlDataReader = Nothing
        ' The result starts True and is set to False at each exit that stops the lookup.
        SearchBookInfo = True
        ' The guard tests lbl_BookCode1, not IN_B_CODE. An empty label returns False before any
        ' query runs.
        If lbl_BookCode1.Text = "" Then
            SearchBookInfo = False
            Exit Function
        End If

        sql += "SELECT "
        sql += "ISNULL(Ｔ＿図書詳細.書名,'') AS 書名, "
        sql += "ISNULL(Ｔ＿図書詳細.書名かな,'') AS 書名かな , "
        sql += "ISNULL(Ｔ＿図書詳細.副書名,'') AS 副書名 , "
        sql += "ISNULL(Ｔ＿図書詳細.副書名かな,'') AS 副書名かな , "
        sql += "ISNULL(Ｔ＿図書詳細.叢書名等,'') AS 叢書名等 , "
        sql += "ISNULL(Ｔ＿図書詳細.叢書名等かな,'') AS 叢書名等かな , "
        sql += "ISNULL(Ｔ＿図書詳細.著者名,'') AS 著者名, "
        sql += "ISNULL(Ｔ＿図書詳細.著者名かな,'') AS 著者名かな, "
        sql += "Ｔ＿図書詳細.ID "
        sql += "FROM Ｔ＿図書 "
        sql += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        ' BookID 0, the default, searches by 登録番号 using IN_B_CODE. Any other BookID searches by
        ' detail ID and ignores IN_B_CODE.
        If BookID = 0 Then
            sql &= "WHERE 登録番号=" & IN_B_CODE & " "
        Else
            sql &= "WHERE Ｔ＿図書詳細.ID=" & BookID & " "
        End If

        Try
            'SQLの実行
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = sql
            oConn.Open()
            oDataReader = oCommand.ExecuteReader


            '該当データがない場合
            If Not oDataReader.HasRows Then
                ' On no match the four book fields are cleared and False is returned; unlike the
                ' later checks, lbl_BookCode1 keeps its text.
                txt_BookName.Text = ""
                txt_Copy.Text = ""
                txt_Series.Text = ""
                txt_Author.Text = ""

                SearchBookInfo = False
                Exit Function
            End If
            While (oDataReader.Read())
                ' Each text is cut to 20 characters: a 25-character title shows its first 20, and
                ' a title of exactly 20 shows whole. The query's ISNULL turns NULL into '', so
                ' CStr never sees DBNull.
                If Len(CStr(oDataReader.Item("書名"))) >= 20 Then
                    txt_BookName.Text = CStr(oDataReader.Item("書名")).Substring(0, 20)
                Else
                    txt_BookName.Text = CStr(oDataReader.Item("書名"))
                End If

                If Len(CStr(oDataReader.Item("副書名"))) >= 20 Then
                    txt_Copy.Text = CStr(oDataReader.Item("副書名")).Substring(0, 20)
                Else
                    txt_Copy.Text = CStr(oDataReader.Item("副書名"))
                End If

                If Len(CStr(oDataReader.Item("叢書名等"))) >= 20 Then
                    txt_Series.Text = CStr(oDataReader.Item("叢書名等")).Substring(0, 20)
                Else
                    txt_Series.Text = CStr(oDataReader.Item("叢書名等"))
                End If

                If Len(CStr(oDataReader.Item("著者名"))) >= 20 Then
                    txt_Author.Text = CStr(oDataReader.Item("著者名")).Substring(0, 20)
                Else
                    txt_Author.Text = CStr(oDataReader.Item("著者名"))
                End If

                ' Id is shared with YoyakuBookSerch and YoyakuAdd. It holds the detail ID of the
                ' last row read and is left unchanged when no row matches.
                Id = CInt(oDataReader.Item("ID"))
            End While

        Catch ex As Exception
            If Not (oDataReader Is Nothing) Then
                oDataReader.Close()
            End If

            If Not (oConn Is Nothing) Then
                oConn.Close()
            End If
            SearchBookInfo = False
            ' An error returns False, and Finally still closes the reader and connection.
            Exit Function

        Finally
            If Not (oDataReader Is Nothing) Then
                oDataReader.Close()
            End If

            If Not (oConn Is Nothing) Then
                oConn.Close()
            End If

        End Try
        ' The three checks and YoyakuBookSerch run only for a lookup by number. Each check runs
        ' only if the earlier ones returned False, and any True clears the label and book fields
        ' and returns False.
        If BookID = 0 Then
            If Kintai(IN_B_CODE) = True Then
                lbl_BookCode1.Text = ""
                txt_BookName.Text = ""
                txt_Copy.Text = ""
                txt_Series.Text = ""
                txt_Author.Text = ""

                SearchBookInfo = False
                Exit Function
            End If
            If Joseki(IN_B_CODE) = True Then
                lbl_BookCode1.Text = ""
                txt_BookName.Text = ""
                txt_Copy.Text = ""
                txt_Series.Text = ""
                txt_Author.Text = ""

                SearchBookInfo = False
                Exit Function
            End If
            If Fumei(IN_B_CODE) = True Then
                lbl_BookCode1.Text = ""
                txt_BookName.Text = ""
                txt_Copy.Text = ""
                txt_Series.Text = ""
                txt_Author.Text = ""

                SearchBookInfo = False
                Exit Function
            End If

            ' Runs only when all three checks return False, so the result stays True.
            YoyakuBookSerch()
        End If

        ' For owner frm_12_Ukeire, the string overload of YoyakuBookSerch is also called with
        ' BookID. With BookID 0 both calls run, and the second one gets "0".
        If OwnerFormName = "frm_12_Ukeire" Then
            YoyakuBookSerch(CStr(BookID))
        End If
    End Function

#Region "予約の追加"
    '2014/5/1 クラスを追加
    Private Sub YoyakuBookSerch()
        Dim SeitoNo As String = txt_Code.Text
        ' With an empty book label the shared Id from SearchBookInfo is used; otherwise the label
        ' text is converted, so "105" gives 105. IIf evaluates both arguments before choosing.
        Dim BookNo As Integer = CInt(IIf(lbl_BookCode1.Text.Trim = "", Id, lbl_BookCode1.Text))

        ' A shown user name selects the add path, and an empty one selects listing the book's
        ' reservations.
        If txt_Name.Text <> "" Then
            '5/22すでに可能冊数まで予約があれば警告
            If Sassu() >= Seigen() Then
                If School_Mode = 0 Then
                    MessageBox.Show("よやくできる本のかずをこえています", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("予約されている可能冊数を超過しています", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Exit Sub
            End If

            '!! 利用者が入力されていて、書名も入力されていたら
            Call YoyakuAdd(CDbl(SeitoNo), BookNo)

            ' The book fields are cleared after YoyakuAdd returns, whether it inserted, found a
            ' duplicate or stopped early.
            lbl_BookCode1.Text = ""
            txt_BookName.Text = ""
            txt_Copy.Text = ""
            txt_Series.Text = ""
            txt_Author.Text = ""

            '20070227　1行追加
            txt_Code.Focus()
        Else
            tblYoyaku.Rows.Clear()
            Dim sql As String
            ' In masked mode the name, number, 学科 and クラス come back as asterisks, and 学年 and 出席番号
            ' come back as ''. The GROUP BY still uses the real user columns, so each user keeps a
            ' separate row.
            If Flg_Yayakumei = "1" Then
                '予約の状態を検索するＳＱＬ
                sql = "SELECT Ｔ＿予約.予約日, "
                sql &= "Ｔ＿図書詳細.ID, "
                sql &= "ISNULL(Ｔ＿図書詳細.書名,'') AS 書名, "
                sql &= "ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号, "
                sql &= "('******')AS 生徒氏名, "
                sql &= "('******')AS 生徒番号, "
                sql &= "('******')AS 学科, "
                sql &= "('')AS 学年, "
                sql &= "('****')AS クラス, "
                sql &= "('')AS 出席番号 "
                sql &= "FROM ((Ｔ＿予約 INNER JOIN Ｔ＿利用者 ON Ｔ＿予約.生徒番号 = Ｔ＿利用者.利用者番号) "
                sql &= "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
                sql &= "INNER JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID "
                ' @登録番号 is bound to lbl_BookCode1.Text below, so this list is keyed by 登録番号 and
                ' not by detail ID.
                sql &= "WHERE Ｔ＿図書.登録番号 = @登録番号 "

                sql &= "GROUP BY "
                sql &= "Ｔ＿予約.予約日, "
                sql &= "Ｔ＿図書詳細.ID, "
                sql &= "ISNULL(Ｔ＿図書詳細.書名,''), "
                sql &= "ISNULL(Ｔ＿図書.請求番号,''), "
                sql &= "Ｔ＿利用者.利用者氏名, "
                sql &= "Ｔ＿利用者.利用者番号 "

                ' The newest reservation dates come first, and ties are ordered by the
                ' reservation's ID.
                sql &= "ORDER BY Ｔ＿予約.予約日 DESC,"
                sql &= "Ｔ＿予約.ID ASC"
            Else
                '予約の状態を検索するＳＱＬ
                sql = "SELECT Ｔ＿予約.予約日, "
                sql &= "Ｔ＿図書詳細.ID, "
                sql &= "ISNULL(Ｔ＿図書詳細.書名,'') AS 書名, "
                sql &= "ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号, "
                sql &= "ISNULL(Ｔ＿利用者.利用者氏名,'') As 生徒氏名, "
                sql &= "Ｔ＿利用者.利用者番号 AS 生徒番号,"
                sql &= "ISNULL(Ｔ＿利用者.利用者名,'')AS 学科 "
                sql &= "FROM ((Ｔ＿予約 INNER JOIN Ｔ＿利用者 ON Ｔ＿予約.生徒番号 = Ｔ＿利用者.利用者番号) "
                sql &= "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
                sql &= "INNER JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID "
                sql &= "WHERE Ｔ＿図書.登録番号 = @登録番号 "

                sql &= "GROUP BY "
                sql &= "Ｔ＿予約.予約日, "
                sql &= "Ｔ＿図書詳細.ID, "
                sql &= "ISNULL(Ｔ＿図書詳細.書名,''), "
                sql &= "ISNULL(Ｔ＿図書.請求番号,''), "
                sql &= "ISNULL(Ｔ＿利用者.利用者氏名,''), "
                sql &= "Ｔ＿利用者.利用者番号, "
                sql &= "Ｔ＿利用者.利用者名 "

                sql &= "ORDER BY Ｔ＿予約.予約日 DESC,"
                sql &= "Ｔ＿予約.ID ASC"
            End If

            'ＳＱＬ実行
            Try
                'SQLの実行
                oConn.ConnectionString = Connection
                ' oConn, oCommand and oDataReader are not declared in this method, so they are the
                ' same objects YoyakuAdd and YoyakuRankAdd use. Clearing Parameters keeps an
                ' earlier @登録番号 from being added twice.
                oCommand.Connection = oConn
                oCommand.CommandText = sql
                oCommand.Parameters.Clear()
                oCommand.Parameters.AddWithValue("@登録番号", lbl_BookCode1.Text)
                oConn.Open()
                oDataReader = oCommand.ExecuteReader

                While (oDataReader.Read())
                    ' Column order matters because YoyakuAdd reads the ID at index 2 and the user
                    ' number at index 5. Val turns a masked "******" number into 0.
                    tblYoyaku.Rows.Add(False, _
                                    CDate(oDataReader.Item("予約日")), _
                                    CInt(oDataReader.Item("ID")), _
                                    CStr(oDataReader.Item("書名")), _
                                    CStr(oDataReader.Item("請求番号")), _
                                    Val(oDataReader.Item("生徒番号")), _
                                    CStr(oDataReader.Item("生徒氏名")), _
                                    CStr(oDataReader.Item("学科")), _
                                    "", False)
                    ' AcceptChanges marks each row as unchanged right after it is added.
                    tblYoyaku.AcceptChanges()
                End While

            Catch ex As Exception
                ' On a query error the message is shown and the list is left empty or partly filled;
                ' Finally still closes the reader and connection.
                MessageBox.Show(ex.ToString)
                Exit Sub

            Finally
                If Not (oDataReader Is Nothing) Then
                    oDataReader.Close()
                End If

                If Not (oConn Is Nothing) Then
                    oConn.Close()
                End If
            End Try
        End If

        ' Skipped by both Exit Sub paths above.
        txt_Code.Focus()
    End Sub

    Private Sub YoyakuAdd(ByVal SeitoNo As Double, ByVal BookNo As Integer)
        Dim dtNow As Date = Date.Now
        Dim i As Integer

        ' A duplicate is a listed row whose index 2 equals the shared Id and whose index 5 equals
        ' SeitoNo; BookNo takes no part in this test.
        For i = 0 To tblYoyaku.Rows.Count - 1
            If tblYoyaku.Rows(i).ItemArray(2) = Id And _
             tblYoyaku.Rows(i).ItemArray(5) = SeitoNo Then
                '5/27追加
                If School_Mode = 0 Then
                    MessageBox.Show("この本はすでによやくされています。", _
                                "かくにん",
                     MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("この本はすでに予約されています。", _
                                    "確認",
                         MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                ' On a duplicate the list is refreshed and the user and book fields are cleared,
                ' then the method returns without inserting.
                YoyakuSearch()

                txt_Code.Text = ""
                txt_Name.Text = ""
                txt_Gakka.Text = ""
                txt_Class.Text = ""
                txt_Gakunen.Text = ""
                txt_Bangou.Text = ""

                lbl_BookCode1.Text = ""
                txt_BookName.Text = ""
                txt_Copy.Text = ""
                txt_Series.Text = ""
                txt_Author.Text = ""
                txt_Code.Focus()
                Exit Sub
            End If
        Next

        Dim sql As String

        sql = "INSERT INTO Ｔ＿予約 ( 予約日,ID, 生徒番号 ) "
        ' The current time is written as a quoted literal in yyyy/MM/dd HH:mm:ss form.
        sql &= "VALUES('" & Format(dtNow, "yyyy/MM/dd HH:mm:ss") & "',"
        ' From frm_14_Search the shared Id is used as it is. From any other owner, the label text
        ' is looked up again through BookCODE_ID, and a result of 0 returns with no insert and no
        ' clearing.
        If OwnerFormName = "frm_14_Search" Then
            sql &= CStr(Id) & ","
        Else
            Dim BookCodeId As Integer = CInt(BookCODE_ID())
            If BookCodeId = 0 Then Exit Sub
            sql &= CStr(BookCodeId) & ","
        End If
        ' SeitoNo is appended through CStr, so the Double 12 becomes 12.
        sql &= CStr(SeitoNo) & ")"

        oConn.ConnectionString = Connection
        oCommand.Connection = oConn
        ' The connection is opened outside Try, so a failed open reaches the caller. An insert
        ' error shows a message and leaves the fields and the list as they are.
        oConn.Open()
        Try
            'コマンドの設定
            oCommand.CommandText = sql
            oCommand.ExecuteNonQuery()
            oCommand.Parameters.Clear()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        Finally
            If Not (oConn Is Nothing) Then oConn.Close()
        End Try
        '5/27追加
        txt_Code.Text = ""
        txt_Name.Text = ""
        txt_Gakka.Text = ""
        txt_Class.Text = ""
        txt_Gakunen.Text = ""
        txt_Bangou.Text = ""

        ' The user fields are always cleared, but the book fields only while lbl_BookCode1 is
        ' enabled.
        If lbl_BookCode1.Enabled = True Then
            lbl_BookCode1.Text = ""
            txt_BookName.Text = ""
            txt_Copy.Text = ""
            txt_Series.Text = ""
            txt_Author.Text = ""
        End If

        ' Refreshes the list only after a successful insert.
        YoyakuSearch()
    End Sub

    ''' <summary>
    ''' Reads lbl_BookCode1.Text as a detail ID and returns it only for rows whose 除籍フラグ and 不明図書フラグ
    ''' are both 0. No row, or an error, leaves the default 0, which YoyakuAdd treats as a stop.
    ''' </summary>
    Private Function BookCODE_ID() As Double
        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        Dim oDataReader As SqlDataReader = Nothing
        Dim sql As String

        sql = "SELECT Ｔ＿図書.登録番号, Ｔ＿図書詳細.ID "
        sql &= "FROM Ｔ＿図書 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        sql &= "WHERE Ｔ＿図書詳細.ID= "
        sql &= "@ID"
        sql &= " AND Ｔ＿図書.除籍フラグ=0 "
        sql &= "AND Ｔ＿図書.不明図書フラグ=0"
        ' GROUP BY folds repeated 登録番号 and ID pairs, and only the first row read is used.
        sql &= " GROUP BY Ｔ＿図書.登録番号, Ｔ＿図書詳細.ID"

        'ＳＱＬ実行
        Try
            'SQLの実行
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = sql
            ' Uses its own local connection and command, so it can run while YoyakuRankAdd holds
            ' the shared connection open.
            oCommand.Parameters.AddWithValue("@ID", lbl_BookCode1.Text)
            oConn.Open()
            oDataReader = oCommand.ExecuteReader

            '該当データがない場合
            If Not oDataReader.HasRows Then
                ' The no-match message is shown here, because YoyakuAdd returns on 0 without a
                ' message of its own.
                If School_Mode = 0 Then
                    MessageBox.Show("がいとうの本がありません。", _
                        "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("該当する本が存在しません。", _
                        "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                txt_Code.Focus()
            Else
                oDataReader.Read()
                BookCODE_ID = CInt(oDataReader.Item("ID"))
            End If

        Catch ex As Exception
            If Not (oDataReader Is Nothing) Then
                oDataReader.Close()
            End If

            If Not (oConn Is Nothing) Then
                oConn.Close()
            End If

            MessageBox.Show(ex.ToString)

        Finally
            If Not (oDataReader Is Nothing) Then
                oDataReader.Close()
            End If

            If Not (oConn Is Nothing) Then
                oConn.Close()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Inserts one row into Ｔ＿予約ランク from the current time, the ID from BookCODE_ID and SeitoNo,
    ''' using typed parameters; BookNo is not read.
    ''' </summary>
    Private Sub YoyakuRankAdd(ByVal SeitoNo As Double, ByVal BookNo As Integer)
        Dim dtNow As Date = Date.Now
        Dim sql As String

        sql = "INSERT INTO Ｔ＿予約ランク ( 予約日,ID, 生徒番号 ) "
        sql &= "VALUES(@予約日,@ID, @生徒番号)"

        oConn.ConnectionString = Connection
        oCommand.Connection = oConn
        ' Open is outside Try, so a failed open goes to the caller, and Finally closes the
        ' connection after either path inside Try.
        oConn.Open()
        Try
            'コマンドの設定
            oCommand.CommandText = sql

            oCommand.Parameters.Add( _
                    New SqlParameter("@予約日", SqlDbType.DateTime))
            oCommand.Parameters("@予約日").Value = dtNow.ToString

            oCommand.Parameters.Add( _
                New SqlParameter("@ID", SqlDbType.Int))
            ' An Int parameter holds the full range of the detail ID.
            oCommand.Parameters("@ID").Value = CInt(BookCODE_ID())

            oCommand.Parameters.Add( _
                New SqlParameter("@生徒番号", SqlDbType.Float))
            oCommand.Parameters("@生徒番号").Value = CDbl(SeitoNo)


            oCommand.ExecuteNonQuery()
            ' Parameters are cleared on both success and failure, so the shared oCommand starts
            ' empty at its next use.
            oCommand.Parameters.Clear()
        Catch ex As Exception
            oCommand.Parameters.Clear()
            MessageBox.Show(ex.ToString)
        Finally
            If Not (oConn Is Nothing) Then oConn.Close()
        End Try
    End Sub
#End Region
End Class
