' Supports the lending screen with database lookups and input handling: it checks whether a user
' holds the earliest reservation on a lendable book that is not on loan, counts a student's
' reservations and today's loans, reads a reservation-priority setting and the user type for an
' ID, and fills m_LOCAL_MSG in one of two wordings. Key-press handlers limit the code boxes to
' half-width letters and digits and reset the status labels, and a button opens a modal user
' search. CheckYoyakuFirstData, YoyakuBook2, Yoyaku_z and Riyousya_Search each create and close
' their own connection. GetYoyakuCount and GetRentalCntToday instead reuse the form-level Cn, SQL
' and dr, and close the reader and connection in Finally so the next call reopens Cn.
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form


#Region " Windows フォーム デザイナで生成されたコード "

    '-------------------2009.10.20 add start -------------------
    '-------------------2009.10.20 add end -------------------

#End Region

    '予約済よみこみ関数
    'IN:利用者番号
    '   :登録番号
    'OUT:なし
    'RET:True=予約済
    '   :False=未予約
    Private Function CheckYoyakuFirstData(ByVal IN_USER_NO As String, _
                                          ByVal IN_BOOK_ID As String) As Boolean
        ' These locals belong to this call alone and are closed in Finally, so this check does not
        ' touch the form-level Cn, SQL and dr used by the count functions.
        Dim Cn As New SqlClient.SqlConnection
        Dim SQL As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim nTickCount As Integer = Environment.TickCount
        '====================================================
        Dim strCommandText As String = "SELECT Ｔ＿予約.予約日, "
        strCommandText = strCommandText & "Ｔ＿予約.生徒番号, "
        strCommandText = strCommandText & "Ｔ＿予約.ID, "
        strCommandText = strCommandText & "Ｔ＿図書詳細.書名, "
        strCommandText = strCommandText & "Ｔ＿図書.登録番号 "
        ' Starting from Ｔ＿予約 with LEFT JOINs keeps every reservation row even when no matching
        ' detail or book row exists; the joined columns are then Null.
        strCommandText = strCommandText & "FROM ((Ｔ＿予約 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        strCommandText = strCommandText & "LEFT JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        ' Joining the on-loan query and keeping only rows where 貸出中フラグ is Null drops reservations
        ' whose book currently appears as on loan.
        strCommandText = strCommandText & "LEFT JOIN Ｑ＿蔵書_貸出中 ON Ｔ＿予約.ID = Ｑ＿蔵書_貸出中.ID "
        strCommandText = strCommandText & "WHERE (((Ｑ＿蔵書_貸出中.貸出中フラグ) Is Null)) "
        strCommandText = strCommandText & "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.生徒番号, Ｔ＿予約.ID, Ｔ＿図書詳細.書名, Ｔ＿図書.登録番号, Ｔ＿図書.除籍フラグ, Ｔ＿図書.不明図書フラグ, Ｔ＿図書.帯出禁止フラグ "
        ' The HAVING filter keeps only the requested ID and books whose 除籍フラグ, 不明図書フラグ and 帯出禁止フラグ
        ' are all 0; the ORDER BY on 予約日 puts the oldest reservation first.
        strCommandText = strCommandText & "HAVING (((Ｔ＿予約.ID)=@BOOK_ID) AND ((Ｔ＿図書.除籍フラグ)=0) AND ((Ｔ＿図書.不明図書フラグ)=0) AND ((Ｔ＿図書.帯出禁止フラグ)=0))"
        strCommandText = strCommandText & "ORDER BY Ｔ＿予約.予約日"

        Try
            SQL.CommandText = strCommandText
            ' Only the book ID is sent as a parameter; the user number is not part of the query
            ' and is compared in code after the first row is read.
            SQL.Parameters.AddWithValue("@BOOK_ID", IN_BOOK_ID)
            ' A new SqlConnection starts Closed, so this branch runs on every call and sets the
            ' connection string and command connection before opening.
            If Cn.State = ConnectionState.Closed Then
                'Open
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
                ' Elapsed milliseconds since entry go only to the debug output and do not change
                ' the result.
                System.Diagnostics.Debug.WriteLine("CheckYoyakuFirstData：" & (Environment.TickCount - nTickCount).ToString & "ミリ秒")
                nTickCount = Environment.TickCount
            End If

            dr = SQL.ExecuteReader()
            ' The loop returns on its first pass, so only the oldest matching reservation is
            ' compared; later reservations for the same book never decide the result.
            While dr.Read()
                ' Both sides are compared as numbers, so "007" and "7" match; a non-numeric user
                ' number throws, which the Catch turns into False.
                If CDbl(IN_USER_NO) = CDbl(dr("生徒番号")) Then
                    Return True
                Else
                    Return False
                End If
            End While
            ' No matching reservation means Read returned False at once, so the result is False.
            If Not dr.HasRows Then
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Failures are appended to SPJr_ERR.txt in the startup folder with the system default
            ' encoding, each preceded by two blank lines and the current time, and the check
            ' reports False.
            Dim strError As String = vbCrLf & vbCrLf & Now() & ":" & ex.ToString() & " :"
            Dim errWriter As New StreamWriter _
                (Application.StartupPath & "\SPJr_ERR.txt", _
                    True, System.Text.Encoding.Default)
            errWriter.Write(strError)
            errWriter.Close()
            Return False
        Finally
            ' Runs after any Return above, so the reader and connection are closed on every path,
            ' including the early True or False.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

    '-------------------メッセージ初期化-----------------------------------
    '   学校（小中と高校と制限のため
    '-----------------------------------------------------------------------
    Private Sub LOCAL_MSG_Set()

        '-------------------2009.10.20 modify start -------------------
        If m_School_Mode = 0 Then
            ' Mode 0 uses hiragana wording with empty labels at 6, 8 and 9; index 4 is not set in
            ' either branch, so it keeps its previous value.
            m_LOCAL_MSG(0) = "ばんごう"
            m_LOCAL_MSG(1) = "本のなまえ"
            m_LOCAL_MSG(2) = "ぶんるい"
            m_LOCAL_MSG(3) = "かりた日"
            m_LOCAL_MSG(5) = "かえした日"
            m_LOCAL_MSG(6) = ""
            m_LOCAL_MSG(7) = "かえす日"
            m_LOCAL_MSG(8) = ""
            m_LOCAL_MSG(9) = ""
            m_LOCAL_MSG(10) = "本をかりる"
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
            m_LOCAL_MSG(31) = "とりおきあり"
            m_LOCAL_MSG(32) = "よやくされている本がへんきゃくされました。"
            m_LOCAL_MSG(33) = "さつめ"
        Else
            m_LOCAL_MSG(0) = "登録番号"
            ' ChrW(&H3000) is the full-width ideographic space placed between the two characters
            ' of the label.
            m_LOCAL_MSG(1) = "書" & ChrW(&H3000) & "名"
            m_LOCAL_MSG(2) = "請求番号"
            m_LOCAL_MSG(3) = "貸出日"
            m_LOCAL_MSG(5) = "返却日"
            m_LOCAL_MSG(6) = "状況"
            m_LOCAL_MSG(7) = "返却予定日"
            m_LOCAL_MSG(8) = "延長"
            m_LOCAL_MSG(9) = "取消"
            m_LOCAL_MSG(10) = "貸出"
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
        '-------------------2009.10.20 modify end -------------------
    End Sub

    Private Sub txt_AllCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_AllCode.KeyPress

        ' Allows digits, backspace, letters A to Z of either case (via ToUpper) and "+"; setting
        ' Handled stops any other key from reaching the box.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And _
            CStr(e.KeyChar) <> vbBack And _
            (Char.ToUpper(e.KeyChar) < "A"c Or Char.ToUpper(e.KeyChar) > "Z"c) And _
            CStr(e.KeyChar) <> "+" Then '記号で+のみ許可
            e.Handled = True
        End If

        '2003/05/20
        If Not IsHalf(Me.txt_AllCode.Text) Then

            ' KeyPress fires before the typed character is inserted, so this converts the text
            ' already in the box to half-width whenever IsHalf rejects it.
            Me.txt_AllCode.Text = StrConv(Me.txt_AllCode.Text, vbNarrow, 0)

        End If

        ' Any key clears the message and the book name and 請求番号 labels, so stale results do not
        ' stay beside an edited code.
        Mssage.Text = ""
        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""

    End Sub

    Private Sub txt_BooksCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_BooksCode.KeyPress

        ' Same filter as txt_AllCode except that "+" is not allowed here.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And _
            CStr(e.KeyChar) <> vbBack And _
            (Char.ToUpper(e.KeyChar) < "A"c Or Char.ToUpper(e.KeyChar) > "Z"c) Then
            e.Handled = True
        End If

        '2003/05/20
        If Not IsHalf(Me.txt_BooksCode.Text) Then

            Me.txt_BooksCode.Text = StrConv(Me.txt_BooksCode.Text, vbNarrow, 0)

        End If

        'メッセージ表示
        Mssage.Text = ""
        ' \表示から変更\\メッセージの表示\\'
        Mssage.Text = T_LibraryMessage
        ' After clearing, the message is replaced with T_LibraryMessage and the colour is set
        ' through Chenge_Color(1).
        Chenge_Color(1)

    End Sub

    'Enterキーで変更を適応---------Start------------------
    Private Sub dtp_HenkouYotei_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_HenkouYotei.GotFocus
        ' Alt+Down opens the date picker's drop-down calendar as soon as it gains focus.
        SendKeys.Send("%{DOWN}")
    End Sub
    'Enterキーで変更を適応---------End------------------

    '予約済冊数取得
    Private Function GetYoyakuCount(ByVal IN_STUDENT_NO As Double) As Integer
        Dim nTickCount As Integer = Environment.TickCount
        Dim strSQL As String = "SELECT COUNT(*) "
        strSQL = strSQL & "FROM Ｔ＿予約 "
        ' The Double is concatenated into the SQL text, e.g. 123 gives "WHERE 生徒番号=123"; it counts
        ' all reservations of that student.
        strSQL = strSQL & "WHERE 生徒番号=" & IN_STUDENT_NO
        Try
            SQL.CommandText = strSQL
            ' Because Finally closes the shared Cn, each call finds it Closed and reopens it with
            ' m_Connection.
            If Cn.State = ConnectionState.Closed Then
                'Open
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()
            If Not dr.HasRows Then
                Return 0
            End If
            dr.Read()
            System.Diagnostics.Debug.WriteLine("GetYoyakuCountXXXXXX：" & (Environment.TickCount - nTickCount).ToString & "ミリ秒")

            ' COUNT(*) yields one row; its value is read before Finally closes the reader, so the
            ' returned number is not affected by the close.
            Return CInt(dr(0).ToString())
        Catch ex As Exception
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' On any error the connection is closed, the message is shown, and 0 is returned,
            ' which callers cannot tell apart from no reservations.
            MessageBox.Show(ex.ToString() & " :frm21_Rental_GetYoyakuCount")

            Return 0
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

    '当日貸出冊数取得
    Private Function GetRentalCntToday() As Integer
        Dim nTickCount As Integer = Environment.TickCount
        Dim strSQL As String = "SELECT COUNT(*) "
        strSQL = strSQL & "FROM Ｔ＿貸出 "
        ' Matches 貸出年月日 against today's date as a yyyy/MM/dd text literal; the "/" in the format
        ' is the culture's date separator, so the match depends on the stored text using the same
        ' form.
        strSQL = strSQL & "WHERE 貸出年月日='" & Format(Now, "yyyy/MM/dd") & "' "
        Try
            SQL.CommandText = strSQL
            If Cn.State = ConnectionState.Closed Then
                'Open
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()

            End If
            System.Diagnostics.Debug.WriteLine("GetRentalCntTodayXXXXXX_Open：" & (Environment.TickCount - nTickCount).ToString & "ミリ秒")
            dr = SQL.ExecuteReader()
            If Not dr.HasRows Then
                Return 0
            End If
            dr.Read()
            System.Diagnostics.Debug.WriteLine("GetRentalCntTodayXXXXXX_Read：" & (Environment.TickCount - nTickCount).ToString & "ミリ秒")
            ' One COUNT(*) row is always returned, and its text is converted to Integer; errors
            ' show a message and return 0.
            Return CInt(dr(0).ToString())
        Catch ex As Exception
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            MessageBox.Show(ex.ToString() & " :frm21_Rental_GetRentalCntToday")

            Return 0
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

    Private Sub GetWeek(ByRef STR_DATES_RETURN As String, ByRef dtNow As Date)

        ' Both arguments are ByRef: the string receives the next day's date and dtNow is then
        ' advanced to match it.
        STR_DATES_RETURN = Format(DateAdd(DateInterval.Day, 1, dtNow), "yyyy/MM/dd")

        ' Parsing the formatted text back drops the time, so a dtNow of 15:45 becomes the
        ' following day at 00:00.
        dtNow = CDate(STR_DATES_RETURN)

    End Sub
    'Modコード
    Public Structure Type_Yoyaku
        ''' <summary>
        ''' Holds one reservation's date, book ID and user number, with the ID and number kept as
        ''' Double.
        ''' </summary>
        Dim Yoyaku_Date As DateTime
        Dim Yoyaku_ID As Double
        Dim Yoyaku_UserNo As Double
    End Structure


    '将来削除する処理
    '指定された登録番号の予約者を答える
    Private Function YoyakuBook2(ByVal BookNo As Double) As String
        Dim Cn As New SqlClient.SqlConnection
        Dim SQL As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing

        '____SQLの生成：予約テーブルから該当の情報を取得する______
        Dim Zen_Str As String = "SELECT Ｔ＿予約.予約日, Ｔ＿予約.生徒番号  "
        Zen_Str = Zen_Str & "FROM Ｔ＿予約 LEFT JOIN Ｔ＿図書 ON Ｔ＿予約.ID = Ｔ＿図書.ID "
        Zen_Str = Zen_Str & "WHERE Ｔ＿図書.登録番号 = "
        ' BookNo is concatenated into the SQL text as a number, and ascending 予約日 order makes the
        ' first row the earliest reservation.
        Zen_Str = Zen_Str & BookNo & " "
        Zen_Str = Zen_Str & " ORDER BY Ｔ＿予約.予約日 ASC"
        Try
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            SQL.CommandText = Zen_Str
            Cn.Open()

            dr = SQL.ExecuteReader()
            ' With no reservation, Read finds no row, so the result is "False".
            If Not dr.Read() Then
                Return CStr(False)
            End If

            ' Compares Riyousya_Ck with the first reservation's 生徒番号 as text, so "007" and "7"
            ' differ; the result is the string form of True or False.
            If Riyousya_Ck = CStr(dr("生徒番号")) Then
                Return CStr(True)
            Else
                Return CStr(False)
            End If
        Catch ex As Exception
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            MessageBox.Show(ex.ToString() & " :CheckYoyakuFirstData")
            Return CStr(False)
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

    Private Function Yoyaku_z() As Integer
        Dim Cn As New SqlClient.SqlConnection
        Dim SQL As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim Zen_Str As String = "SELECT T＿基本情報.予約順優先 "
        Zen_Str = Zen_Str & "FROM T＿基本情報 "

        Try
            ' Reads the first row of T＿基本情報; if the table is empty, reading the column throws and
            ' the Catch leaves the result at 0.
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            SQL.CommandText = Zen_Str
            Cn.Open()

            dr = SQL.ExecuteReader()
            dr.Read()

            ' The value is assigned to the function name, so that is what the function returns; on
            ' error it stays at the Integer default of 0.
            Yoyaku_z = CInt(CInt(dr("予約順優先")).ToString())
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
        End Try

    End Function

    Private Sub Return_Rental(Optional ByVal iGuest As Integer = -1)
        Dim iMedium As Integer

        ' The upper bound is inclusive, so m_isMedium and every per-type array need at least
        ' m_iMediumCount + 1 elements.
        For iMedium = 0 To m_iMediumCount

            Select Case m_strGuestType
                ' Types 0 and 1 both use m_isMedium1; any value outside 0 to 10 leaves m_isMedium
                ' unchanged.
                Case 0, 1
                    m_isMedium(iMedium) = m_isMedium1(iMedium)

                Case 2
                    'クラス
                    m_isMedium(iMedium) = m_isMedium2(iMedium)

                Case 3
                    m_isMedium(iMedium) = m_isMedium3(iMedium)

                Case 4
                    m_isMedium(iMedium) = m_isMedium4(iMedium)

                Case 5
                    m_isMedium(iMedium) = m_isMedium5(iMedium)

                Case 6
                    m_isMedium(iMedium) = m_isMedium6(iMedium)

                Case 7
                    m_isMedium(iMedium) = m_isMedium7(iMedium)

                Case 8
                    m_isMedium(iMedium) = m_isMedium8(iMedium)

                Case 9
                    m_isMedium(iMedium) = m_isMedium9(iMedium)

                Case 10
                    m_isMedium(iMedium) = m_isMedium10(iMedium)

            End Select
        Next

    End Sub

    Private Function Riyousya_Search(ByVal Riyousya As String) As String
        Dim Cn As New SqlClient.SqlConnection
        Dim SQL As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim Ck As Integer
        Dim i As Integer

        Ck = 0
        i = 0

        Dim Zen_Str As String = "SELECT ID,利用者種別 "
        Zen_Str = Zen_Str & "FROM Ｔ＿利用者種別マスタ "
        Zen_Str = Zen_Str & "WHERE ID=@ID "
        Try
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            SQL.CommandText = Zen_Str
            ' If() substitutes an empty string for Nothing, so the @ID parameter always carries a
            ' value.
            SQL.Parameters.AddWithValue("@ID", If(Riyousya, ""))
            Cn.Open()

            dr = SQL.ExecuteReader()
            ' Only the first matching row is used; no match, a DBNull type value or any error
            ' yields an empty string.
            If dr.HasRows = True Then
                dr.Read()

                Return CStr(dr("利用者種別")).ToString()
            Else
                Return ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
        End Try
    End Function

    '検索ボタン2クリック時のイベント
    Private Sub btn_Search2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Search2.Click

        '利用者検索フォーム表示用
        Dim frmUserSearchForm As frm_Etc_UserSearch

        'インスタンス生成
        frmUserSearchForm = New frm_Etc_UserSearch()
        ' The search form receives this form's Name and is shown modally; Dispose runs only after
        ' it closes.
        frmUserSearchForm.OwnerFormName = Me.Name

        frmUserSearchForm.ShowDialog()
        frmUserSearchForm.Dispose()

        '検索ボタン２のEnterイベントを発生させない
        txt_AllCode.Focus()
        txt_GuestCode.Focus()
        btn_Search2.Focus()

        ' After cycling focus through the other controls, focus ends in txt_AllCode.
        txt_AllCode.Focus()

        'メッセージ色
        Mssage.BackColor = System.Drawing.Color.LightYellow

    End Sub


    '汎用関数 -------------------------------------------------------------
    '  Name:            IsNull
    '  機能:            文字列Nullチェック
    '  引数:            引数         I/O     型         内容
    '                   str          I       String     チェック文字列
    '  戻り値:                                 Boolean    true:データなし・空白
    '                                                     false:データ有り
    '-----------------------------------------------------------------------
    Public Function IsNull(ByVal str As String) As Boolean
        'trueはNULL
        If IsNothing(str) Then
            ' Nothing, an empty string and whitespace-only text all count as no data; for example
            ' "  " gives True and " a " gives False.
            Return True
        End If
        'trueはEmpty
        If str Is String.Empty Then
            ' This is a reference comparison, so an empty string that is a different instance
            ' falls through to the Trim check, which also returns True.
            Return True
        End If
        '空白はnothing
        If str.Trim = "" Then
            Return True
        End If
        Return False
    End Function

End Class
