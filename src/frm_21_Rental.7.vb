' Looks up a book by its registration number, shows it on the rental form, and reads today's
' return count and the library and per-user messages from SQL Server. The methods share the form's
' connection Cn, command SQL and reader dr: each one sets the command text, opens Cn only as
' needed, reads, and closes the connection in Finally so that the next method can reopen it.
' GetBookInfo also stores the book's details in form fields (Id, Jyoseki, cFumei, S_baitai, W_*,
' m_strBefore*), and FormInfoClear later reads m_strBeforeBookNo to decide which labels to clear.
' Each failure appends the exception text to SPJr_ERR.txt in the startup folder.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '2015.11期　更新DB項目追加
    'SQL共通

    'Google Books用変数

    'ストアド

    '2016.03期 直接SQLのSELECT分の置き換え

    '2016.05期 接続文字列統一用

    'ID
    '前の本の登録番号

    '除籍、不明図書フラグ追加

    '2016.09期 媒体種別

    '借りた本の履歴を表示するためのテーブル

    Private Function GetBookInfo(ByVal IN_BOOK_NO As Double) As Boolean

        ' sw times the whole lookup and sw1 times each sub-call; both are Environment.TickCount
        ' values in milliseconds, written only to the debug output.
        Dim sw As Integer = Environment.TickCount
        Dim sw1 As Integer = Environment.TickCount

        '図書情報取得用

        Dim StrSql As String = "SELECT Ｔ＿図書詳細.書名"
        StrSql = StrSql & ",Ｔ＿図書詳細.ISBN"
        StrSql = StrSql & ",Ｔ＿図書詳細.本体価格"
        StrSql = StrSql & ",Ｔ＿図書詳細.著者名"
        StrSql = StrSql & ",Ｔ＿図書詳細.出版社"
        ' ISNULL turns a missing page count into an empty string, so the parsing further down sees
        ' text rather than DBNull.
        StrSql = StrSql & ",ISNULL(Ｔ＿図書詳細.頁数,'')AS 頁数"
        StrSql = StrSql & ",Ｔ＿図書.分類記号"
        StrSql = StrSql & ",Ｔ＿図書.請求番号"
        StrSql = StrSql & ",Ｔ＿図書.ID"
        StrSql = StrSql & ",Ｔ＿図書.帯出禁止フラグ"
        '2018期 除籍、不明図書フラグ追加
        StrSql = StrSql & ",Ｔ＿図書.除籍フラグ"
        StrSql = StrSql & ",Ｔ＿図書.不明図書フラグ"
        '2020期 媒体種別追加
        StrSql = StrSql & ",Ｔ＿図書.媒体種別 "

        ' Because this is an inner join, a book that has no Ｔ＿図書詳細 row returns no rows and is
        ' handled the same way as an unknown registration number.
        StrSql = StrSql & "FROM Ｔ＿図書 "
        '2012.02.08----->
        StrSql = StrSql & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        '<-----2012.02.08
        StrSql = StrSql & "WHERE Ｔ＿図書.登録番号 = " & IN_BOOK_NO

        Try

            SQL.CommandText = StrSql

            ' The shared connection is opened only when it is closed; an already open Cn is reused
            ' with whatever connection SQL already holds.
            If Cn.State = ConnectionState.Closed Then
                '2016.05期
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            dr = SQL.ExecuteReader

            ' With no match, the method shows message 17, logs the number and returns False, and
            ' the Finally block still runs.
            If dr.HasRows = False Then

                Dim Local_Msg As String = m_LOCAL_MSG(17)    ''"他の図書を選択して下さい"

                Mssage.Text = Local_Msg
                Call Chenge_Color(2)

                '2018.04期 ログ処理追加
                clsCommon2.WriteTraceLog(IN_BOOK_NO & "-" & Mssage.Text, Nothing)

                Return False

            End If

            dr.Read()

            '帯出制限確認
            If m_gBaseInfo.NotToBeTakenOutFlag Then
                ' This check applies only when the base setting turns the restriction on. A guest
                ' code of 0 skips it, so a restricted book is read normally in that case.
                If dr("帯出禁止フラグ") = True Then

                    '2012.10.17 複数一括貸出利用時にエラーになる
                    If CDbl(txt_GuestCode.Text) = 0 Then
                    Else

                        Mssage.Text = m_LOCAL_MSG(20)   ''"帯出禁止図書です"
                        lbl_Simei2.Text = ""
                        lbl_siryoumei.Text = ""
                        lbl_action.Text = ""

                        Call Chenge_Color(2)

                        If Group_Code.Visible = True Then
                            'モードによる別処理
                            txt_AllCode.Text = ""
                            txt_BooksCode.Text = ""
                            txt_AllCode.Focus()
                            txt_GuestCode.Text = ""
                        Else
                            txt_BooksCode.Text = ""
                            'フォーカスをセット
                            txt_BooksCode.Focus()
                        End If

                        ' Returns True after clearing the input boxes and moving focus to the next
                        ' scan. None of the display or W_ fields below are set on this path.
                        Return True
                    End If
                End If
            End If

            '図書情報保護処理有効の場合、図書情報は表示しない
            If m_gBaseInfo.Information_Protect Then
                ' In protect mode the masked text is also copied into lbl_siryoumei on the next
                ' line, so the title is hidden in both places.
                lbl_BookName.Text = "***************"
                Label3.Text = "**********"
            Else
                lbl_BookName.Text = CStr(dr("書名")).ToString
            End If

            lbl_siryoumei.Text = lbl_BookName.Text
            ' A null call number leaves both the label and m_strBeforeSeikyu empty, never DBNull.
            If dr("請求番号") Is DBNull.Value Then
                lbl_Seikyu.Text = ""
                m_strBeforeSeikyu = ""
            Else
                lbl_Seikyu.Text = CStr(dr("請求番号")).ToString
                m_strBeforeSeikyu = dr("請求番号")
            End If

            ' Remembering the number here makes m_strBeforeBookNo non-Nothing, and FormInfoClear
            ' relies on that when it decides whether to keep the previous book's labels.
            m_strBeforeBookNo = IN_BOOK_NO
            m_strBeforeBookName = dr("書名")

            '除籍、不明図書フラグ情報追加
            Jyoseki = dr("除籍フラグ")
            cFumei = dr("不明図書フラグ")

            ' Id is also read in Finally for the reservation count. On the early exits above it
            ' still holds the value from the previous lookup.
            Id = dr("ID")

            '2016.09期 媒体種別追加
            If dr("媒体種別") Is DBNull.Value Then
                S_baitai = ""
            Else
                S_baitai = dr("媒体種別")
            End If

            '2018.04期 ログ処理追加
            clsCommon2.WriteTraceLog(IN_BOOK_NO & "-" & lbl_BookName.Text, Nothing)

            'Google Books用-----
            W_ISBN = IIf(IsDBNull(dr("ISBN")), "", dr("ISBN"))
            ' Null columns become 0 or "" so that the W_ fields never hold DBNull.
            W_本体価格 = IIf(IsDBNull(dr("本体価格")), 0, dr("本体価格"))
            W_著者名 = IIf(IsDBNull(dr("著者名")), "", dr("著者名"))
            W_出版社 = IIf(IsDBNull(dr("出版社")), "", dr("出版社"))
            If Not IsNull(dr("頁数")) Then

                '2016.08.25
                Dim Work As String
                ' The page text is converted to narrow characters and then everything except
                ' digits and dots is removed. For example, "１２３頁" becomes "123頁" and then "123",
                ' which gives 123. Text with no digits gives "" and therefore 0.
                Work = StrConv((dr("頁数")), VbStrConv.Narrow)
                Work = Regex.Replace(Work, "[^0-9.]", "")

                If Work <> "" Then
                    W_頁数 = CInt(Work)
                Else
                    W_頁数 = 0
                End If
            Else
                W_頁数 = 0
            End If
            W_分類記号 = IIf(IsDBNull(dr("分類記号")), "", dr("分類記号"))
            W_書名 = IIf(IsDBNull(dr("書名")), "", dr("書名"))
            '------

        Catch ex As Exception
            ' The timestamp, exception text and method name are appended to SPJr_ERR.txt using the
            ' system default encoding. Then the reader and the connection are closed and False is
            ' returned.
            Dim Msg1 As String = vbNewLine & vbNewLine & Now & ":" & ex.ToString & " :GetBookInfo"

            Dim objStreamWriter As StreamWriter
            objStreamWriter = New StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objStreamWriter.Write(Msg1)
            objStreamWriter.Close()

            If dr Is Nothing = False Then
                dr.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            Return False

        Finally

            '2016.04期 追加
            If Cn.State <> ConnectionState.Closed Then
                Cn.Close()
            End If

            ' Finally runs on every exit, including each Return above. It closes Cn first, then
            ' fetches the reservation count for the book Id and the current guest code only when a
            ' guest code has been entered.
            If txt_GuestCode.Text <> "" Then

                '2012.01.05----->
                sw1 = Environment.TickCount
                YOYAKU_CNT = m_clsResql.getYayakuDataCount2(Id, txt_GuestCode.Text, m_Connection, Nothing)
                System.Diagnostics.Debug.WriteLine("GetYayakuDataCount2 ：" & (Environment.TickCount - sw1).ToString & "ミリ秒")
                '<-----2012.01.05

            End If

            sw1 = Environment.TickCount
            System.Diagnostics.Debug.WriteLine("GetRentalOK_Count ：" & (Environment.TickCount - sw1).ToString & "ミリ秒")


            System.Diagnostics.Debug.WriteLine("GetbookInfo ：" & (Environment.TickCount - sw).ToString & "ミリ秒")
            sw = Environment.TickCount

        End Try

        ' The connection is closed once more after Finally; this point is reached only when the
        ' Try block ends without a Return.
        If Cn Is Nothing = False Then
            Cn.Close()
        End If

        Return True

    End Function

    '2012.01.16----->
    Private Function GetRentalOK_Count(ByVal IN_BOOK_ID As Double) As Long

        Dim rdr As SqlDataReader
        Dim sw1 As Integer = Environment.TickCount
        '貸出可能冊数を求める
        '2012.01.12------->

        Dim StrSql As String = "SELECT 貸出可能冊数 "
        StrSql = StrSql & "FROM Ｑ＿貸出可能冊数 "
        ' Reads the rentable-copy count from the Ｑ＿貸出可能冊数 view for one book ID. The result is 0
        ' when no row matches and 0 on any error, so callers cannot tell a failure from "none
        ' available".
        StrSql = StrSql & "WHERE ID=" & IN_BOOK_ID
        '-------<2012.01.12

        Try

            SQL.CommandText = StrSql
            Cn.Open()

            rdr = SQL.ExecuteReader

            If rdr.HasRows = False Then

                GetRentalOK_Count = 0
                Exit Function
            End If

            rdr.Read()

            ' The column value is converted to Long by the function's return type.
            Return rdr("貸出可能冊数")

        Catch ex As Exception

            '2018.04期 ログ処理追加
            clsCommon2.WriteTraceLog(IN_BOOK_ID & "-GetRentalOK_Count ERROR", Nothing)

            Dim Msg1 As String = vbNewLine & vbNewLine & Now & ":" & ex.ToString & " :GetRentalOK_Count"

            Dim objStreamWriter As StreamWriter
            objStreamWriter = New StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objStreamWriter.Write(Msg1)
            objStreamWriter.Close()

            Return 0

        Finally
            If Cn.State <> ConnectionState.Closed Then Cn.Close()
        End Try
    End Function
    '<----2012.01.16

    '2016.04期 引数追加
    Private Sub FormInfoClear(Optional ByVal DEL_DATATABLE As Boolean = True)

        '貸し出された資料情報を表示するlblのテキストをクリア
        Mssage.BackColor = Color.LightYellow

        '----- 2010.04.30  連続して貸し出すときの処理追加

        If DEL_DATATABLE = True Then
            ' When DEL_DATATABLE is True the whole form is reset, including the guest, the staff
            ' counters and the grid rows. When it is False only the book code box is cleared, so
            ' several books can be lent to the same guest in a row.
            txt_AllCode.Text = ""
            txt_GuestCode.Text = ""
            lbl_Gakka.Text = ""
            lbl_Gakunen.Text = ""
            lbl_Class.Text = ""
            txt_Simei.Text = ""
            Label3.Text = ""
            lbl_Simei2.Text = ""
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            ' After the grid rows are cleared, DataSource is set to the same table again. Further
            ' down, setting 2 for RentalResultsIndication always empties the grid, while any other
            ' value keeps the rows unless DEL_DATATABLE is True.
            m_tblRental.Rows.Clear()

            '借りてる本を表示するDATAGRIDをデータソース解除
            dgHistory.DataSource = m_tblRental

            '教職員の貸出状況テキストをクリア
            txt_KojinMihenkyaku.Text = ""
            txt_KojinKasidasi.Text = ""
            txt_KojinYoyaku.Text = ""
            txt_KojinEntai.Text = ""
            txt_Torioki.Text = ""

            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            lbl1.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
        End If
        txt_BooksCode.Text = ""

        ' Any message other than the "rental confirmed" text (message 18) clears the book labels.
        ' After a confirmed rental, or when no message is shown, the labels are cleared only if no
        ' previous book has been recorded.
        If Mssage.Text <> m_LOCAL_MSG(18) And Mssage.Text.Length <> 0 Then   '"貸出を確定しました"
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
        Else
            If m_strBeforeBookNo Is Nothing Then
                '1回貸出後でも前の本の内容をクリアする
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
                lbl_Simei2.Text = ""
                Label2.Text = "さんが"
                lbl_siryoumei.Text = ""
                lbl_action.Text = ""
            End If
        End If

        'クリア後も履歴を継続表示するかどうか
        '2013期 変更
        If m_gBaseInfo.RentalResultsIndication = 2 Then
            '生徒は貸出履歴を表示しない
            'データグリッドを全てクリア
            m_tblRental.Rows.Clear()
            '借りてる本を表示するDATAGRIDをデータソース解除
            dgHistory.DataSource = m_tblRental
            '借りてる本を表示するDATAGRIDをデータソース解除
            dgHistory.CaptionText = ""

        Else
            '----- 2010.04.30  連続して貸し出すときの処理追加
            If DEL_DATATABLE = True Then
                '教員は表示したまま
                'データグリッドを全てクリア
                m_tblRental.Rows.Clear()
            End If
            '借りてる本を表示するDATAGRIDをデータソース解除
            dgHistory.DataSource = m_tblRental
            '借りてる本を表示するDATAGRIDをデータソース解除
            dgHistory.CaptionText = ""
        End If

    End Sub


    Private Function getRentalDataCount_Today() As Integer
        ' Passes the shared connection, m_oCommand and the connection string on to m_clsResql,
        ' which does the counting.
        Return m_clsResql.getRentalDataCount_Today(Cn, m_oCommand, m_Connection)
    End Function

    '本日返却冊数を求める関数
    Private Function getReturnDataCount(Optional ByVal opCnn As SqlConnection = Nothing) As Integer

        ' Counts the rental rows that are no longer on loan and whose return date equals today's
        ' date formatted as yyyy/MM/dd. The match is an exact string comparison, so stored dates
        ' must use the same format.
        Dim StrSql As String = "SELECT COUNT(*) AS 本日返却冊数  "
        StrSql = StrSql & "FROM Ｔ＿貸出 "
        StrSql = StrSql & "WHERE 貸出中フラグ=0 "
        StrSql = StrSql & "AND 返却年月日='" & Format(Now, "yyyy/MM/dd") & "'"

        Try

            ' Replaces the shared SQL command with a new one created from Cn; later methods on
            ' this form use this new command.
            SQL = Cn.CreateCommand
            SQL.CommandText = StrSql

            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                End If

            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            dr = SQL.ExecuteReader

            ' COUNT(*) always returns exactly one row, so the value is read without a HasRows
            ' check.
            dr.Read()
            Return dr("本日返却冊数")

        Catch ex As Exception
            Dim Msg1 As String = vbNewLine & vbNewLine & Now & ":" & ex.ToString & " :getReturnDataCount"

            Dim objStreamWriter As StreamWriter
            objStreamWriter = New StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objStreamWriter.Write(Msg1)
            objStreamWriter.Close()


            If dr Is Nothing = False Then
                dr.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            ' Besides writing to the log file, this method also shows the error in a message box
            ' before returning 0.
            MessageBox.Show(ex.ToString & " :getReturnDataCount")
            Return 0

        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If

            If Cn.State <> ConnectionState.Closed Then
                Cn.Close()
            End If
        End Try
    End Function

    Public Function GetLibraryMessage() As String

        ' Clears the status message before the read, so it is empty even when no library message
        ' exists.
        Mssage.Text = ""
        Dim MSG As String = ""

        Dim StrSql As String = "SELECT メッセージ "
        StrSql = StrSql & "FROM Ｔ＿メッセージ "
        ' ID=2 selects the library-wide message rows. They are joined in 生徒番号 order into one
        ' string, and null rows are skipped.
        StrSql = StrSql & "WHERE ID=2 "
        StrSql = StrSql & "ORDER BY 生徒番号 ASC "

        Try

            ' The connection string is assigned and the connection opened without a state check,
            ' so this method expects Cn to be closed when it is called.
            Cn.ConnectionString = m_Connection

            SQL.Connection = Cn
            SQL.CommandText = StrSql
            Cn.Open()
            dr = SQL.ExecuteReader

            If dr.HasRows = False Then
                ' Returning here still runs Finally, which closes the reader and the connection.
                Return ""
            End If

            While dr.Read


                '2010.09.24 null処理追加
                If dr("メッセージ") Is DBNull.Value Then
                Else
                    MSG &= CStr(dr("メッセージ"))
                End If

            End While

        Catch ex As Exception

            Dim Msg1 As String = vbNewLine & vbNewLine & Now & ":" & ex.ToString & " :GetLibraryMessage"

            Dim objStreamWriter As StreamWriter
            objStreamWriter = New StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objStreamWriter.Write(Msg1)
            objStreamWriter.Close()

            If dr Is Nothing = False Then
                dr.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Return ""

        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        Return MSG

    End Function


    ''' <summary>
    ''' Builds the message for one guest by joining the ID=1 rows for that student number; the
    ''' result is "" when there are none or when an error occurs.
    ''' </summary>
    Public Function GetUserMessage(ByVal IN_STUDENT_NO As Double, Optional ByVal opCnn As SqlConnection = Nothing) As String
        'ゲストへのメッセージを取得する
        '2012.10.17 複数一括貸出のために追加

        Mssage.Text = ""
        Dim MSG As String = ""

        Dim StrSql As String = "SELECT メッセージ "
        StrSql = StrSql & "FROM Ｔ＿メッセージ "
        ' The number is added as a Double, so a whole number such as 1234 is placed into the SQL
        ' as 1234.
        StrSql = StrSql & "WHERE ID=1 AND 生徒番号=" & IN_STUDENT_NO & " "
        StrSql = StrSql & "ORDER BY 生徒番号 ASC "

        Try

            '2016.04期　変更
            If Cn Is Nothing Then

                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection

                    SQL.Connection = Cn
                    Cn.Open()
                End If

            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If

            End If

            SQL.CommandText = StrSql
            dr = SQL.ExecuteReader

            If dr.HasRows = False Then
                Return ""
            End If

            While dr.Read

                ' Null message rows are skipped, so a guest whose rows are all null gets "".
                If Not dr("メッセージ") Is DBNull.Value Then MSG &= CStr(dr("メッセージ"))

            End While

        Catch ex As Exception

            Dim Msg1 As String = vbNewLine & vbNewLine & Now & ":" & ex.ToString & " :GetUserMessage"

            Dim objStreamWriter As StreamWriter
            objStreamWriter = New StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objStreamWriter.Write(Msg1)
            objStreamWriter.Close()

            If dr Is Nothing = False Then
                dr.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Return ""

        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        ' This point is reached only after the reader loop finishes without an error, and by then
        ' Finally has already closed dr and Cn.
        Return MSG

    End Function

End Class
