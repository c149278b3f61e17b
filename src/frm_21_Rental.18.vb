' Handles the reservation side of the rental form. It tells the current user when a reserved copy
' is available, reports the earliest reserver of a returned copy, and shows a stored per-user
' message. It also deletes a reservation after saving a copy that can be inserted again. The
' methods that use the form's shared command SQL and connection Cn close Cn in Finally and
' overwrite SQL.CommandText, so a caller running one after another must expect a closed
' connection. YoyakuBook and YoyakuID open their own connection but still assign the shared reader
' dr. Junban needs YoyakuID to set BOOKID first, and RestorYoyakuData acts only on what
' GetYoyakuData last stored in Yoyaku_Before.
Imports VBReport7
Imports VBReport7.Xls
Imports VBReport7.Document
Imports VBReport7.Viewer
Imports proMainDB.pub_function
Imports proMainDB.pub_database

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "コントロール"
#End Region
#Region "サウンド/m_ 変数"
#End Region
#Region "局所変数"

#End Region
#Region "予約関連"
    ''' <summary>
    ''' Shows a notice when the user in m_strBeforeGuest has a reservation whose copy is not marked
    ''' as on loan and was lent in the current fiscal year. The notice appears only when
    ''' ReserveIndication is 1 and Junban finds this user is the only or earliest reserver.
    ''' </summary>
    Private Sub CreateYoyakuMessage()
        '----------------------------------------------------------------------------------------------------
        'データ処理
        '----------------------------------------------------------------------------------------------------
        'DB接続処理
        Dim Senyu_Taisyo As Boolean = True '専有返却の処理対象フラグ()
        ' strSTTT and strEDDT hold the fiscal-year bounds already wrapped in single quotes.
        Dim strSTTT As String
        Dim strEDDT As String
        ' IIf turns any flag value other than 1 into 0, so the filter at the end keeps only copies
        ' not marked as on loan.
        Dim strSQL As String = "SELECT Ｔ＿図書詳細.書名, "
        strSQL = strSQL & "Ｔ＿図書.登録番号, "
        strSQL = strSQL & "(IIf([貸出中フラグ]=1,1,0)) AS 貸出中フラグ "
        strSQL = strSQL & "FROM (((Ｔ＿予約 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        strSQL = strSQL & "INNER JOIN Ｔ＿利用者 ON Ｔ＿予約.生徒番号 = Ｔ＿利用者.利用者番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        strSQL = strSQL & "LEFT JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        strSQL = strSQL & "WHERE (((Ｔ＿予約.生徒番号)=@生徒番号) "
        strSQL = strSQL & "AND ((IIf([貸出中フラグ]=1,1,0))=0)) "
        strSTTT = ""
        strEDDT = ""
        'SQL内の日付形式
        Dim strSecond As String = ""
        ' The fiscal year runs April to March. In months 1–3 of year Y the range is (Y-1)/04/01 to
        ' Y/03/31; from April of year Y it is Y/04/01 to (Y+1)/03/31.
        Select Case Month(Date.Now)
            Case 1, 2, 3
                '年度の場合
                strSTTT = "'" & DateAdd(DateInterval.Year, -1, Date.Now).Year & "/04/01'"
                strEDDT = "'" & Date.Now.Year & "/03/31'"
            Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                '年度の場合
                strSTTT = "'" & Date.Now.Year & "/04/01'"
                strEDDT = "'" & (Date.Now.Year + 1) & "/03/31'"
        End Select
        ' The bounds already carry quotes, so wrapping them again gives doubled quotes such as
        ' ''Y/04/01''. The Replace below collapses these to 'Y/04/01'.
        strSecond = " Ｔ＿貸出.貸出年月日 between '" & strSTTT & "' and '" & strEDDT & "' "

        If strSecond <> "" Then
            strSecond = Replace(strSecond, "''", "'")
        Else
        End If
        ' The date condition is appended after the WHERE's closing parentheses, and the rows are
        ' ordered so the earliest reservation comes first.
        strSQL = strSQL & " AND (" & strSecond & ") " & vbCrLf
        strSQL = strSQL & "ORDER BY Ｔ＿予約.予約日 ASC"
        Try
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            ' The user number goes in as a Float parameter, so m_strBeforeGuest must be numeric
            ' text; otherwise CDbl throws and control lands in the Catch.
            SQL.Parameters.Add(New SqlClient.SqlParameter("@生徒番号", SqlDbType.Float))
            SQL.Parameters("@生徒番号").Value = CDbl(m_strBeforeGuest)

            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()
            If dr.HasRows = False Then
                Exit Try
            End If
            ' Only the first row, the earliest reservation, is examined.
            dr.Read()
            Dim objKashidashi As Object = dr("貸出中フラグ")
            Dim objShomei As Object = dr("書名")
            Dim objTorokuNo As Object = dr("登録番号")
            ' dr is closed before Junban runs, because Junban opens its own reader on the same SQL
            ' command and Cn connection.
            dr.Close()


            '予約図書を返却した場合
            If objKashidashi = 0 Then
                '予約数のフラグ判定
                If m_gBaseInfo.ReserveIndication = 1 Then
                    ' The registration number and user text are converted to Double on the way
                    ' into Junban, which compares reservations for that copy's title.
                    If Junban(CStr(objTorokuNo), m_strBeforeGuest) = True Then
                        If m_gBaseInfo.ReserveIndication = 1 Then
                            ' Without the detail flag, only fixed message 31 is shown and WAV3
                            ' plays. With it, the title and registration number are appended and
                            ' WAV1 plays. In both cases Yoyaku_f is then set to 1 for the guidance
                            ' call.
                            If m_gBaseInfo.ReserveIndicationFlag = False Then
                                Me.Mssage.Text = ""
                                Me.Mssage.Text = m_LOCAL_MSG(31)
                                Call Chenge_Color(4)
                                PlaySound(System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV3, 0, 1)
                            ElseIf m_gBaseInfo.ReserveIndicationFlag = True Then
                                Me.Mssage.Text = ""
                                ' Titles longer than 16 characters are cut to their first 15. A
                                ' 20-character title shows 15 characters, while one of exactly 16
                                ' shows in full.
                                If Len(CStr(objShomei)) > 16 Then
                                    Me.Mssage.Text = m_LOCAL_MSG(31) & "/ " & CStr(objShomei).Substring(0, 15) & " / " & CStr(objTorokuNo)
                                Else
                                    Me.Mssage.Text = m_LOCAL_MSG(31) & "/ " & CStr(objShomei) & " / " & CStr(objTorokuNo)
                                End If
                                Call Chenge_Color(4)
                                PlaySound(System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1, 0, 1)
                            End If
                            'ガイダンス呼出
                            Yoyaku_f = 1

                        End If
                    Else
                    End If
                End If
            Else
            End If

        Catch Exp As Exception
            Dim strMessage As String
            strMessage = vbCrLf & vbCrLf & Date.Now() & ":" & Exp.ToString & " :CreateYoyakuMessage"
            ' Errors are appended to SPJr_ERR.txt in the startup folder with the system default
            ' encoding. Finally still runs after the Exit Sub below, closing dr and Cn a second
            ' time.
            Dim objWriter As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & _
                                                        "\SPJr_ERR.txt", True, System.Text.Encoding.Default)

            objWriter.Write(strMessage)
            objWriter.Close()

            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Exit Sub
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' Clearing the parameters keeps @生徒番号 from lingering on the shared command for the
            ' next query.
            SQL.Parameters.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the title has exactly one reservation, or when Riyousya holds the earliest
    ''' one. No reservations, a failure or a later place gives False.
    ''' </summary>
    Private Function Junban(ByVal BOOKNO As Double, _
                            ByVal Riyousya As Double) As Boolean
        Dim strSQL As String = ""
        Dim Yoyaku_Table As New DataTable
        Yoyaku_Table.Columns.Add(New DataColumn("ID", GetType(Double)))
        Yoyaku_Table.Columns.Add(New DataColumn("予約日", GetType(String)))
        Yoyaku_Table.Columns.Add(New DataColumn("生徒番号", GetType(Double)))
        ' The return value of YoyakuID is ignored; it is called only for setting BOOKID, which the
        ' query below embeds as text.
        Call YoyakuID(BOOKNO)
        strSQL = strSQL & "SELECT Ｔ＿予約.予約日, Ｔ＿予約.ID, Ｔ＿予約.生徒番号 " & vbCrLf
        strSQL = strSQL & "FROM Ｔ＿予約 " & vbCrLf
        strSQL = strSQL & "WHERE Ｔ＿予約.ID= " & BOOKID & " "
        ' Grouping on all three selected columns collapses duplicate rows that share the same
        ' date, ID and user.
        strSQL = strSQL & "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.ID, Ｔ＿予約.生徒番号 " & vbCrLf
        strSQL = strSQL & "ORDER BY Ｔ＿予約.予約日 "
        Try

            SQL.CommandText = strSQL
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()
            If dr.HasRows = False Then
                Return False
            Else
                While dr.Read()
                    Yoyaku_Table.Rows.Add(CDbl(dr("ID")), CStr(dr("予約日")), CDbl(dr("生徒番号")))
                End While
            End If
            Yoyaku_Table.AcceptChanges()

            '--- 一人分.
            If Yoyaku_Table.Rows.Count = 1 Then
                Return True
            End If
            '-- 最初の人.
            If CStr(Yoyaku_Table.Rows(0).Item(2)) = CStr(Riyousya) Then
                Return True
            End If

            Return False

        Catch Exp As Exception
            Dim strMessage As String
            strMessage = vbCrLf & vbCrLf & Date.Now() & ":" & Exp.ToString & " :Junban"
            Dim objWriter As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & _
                                                        "\SPJr_ERR.txt", True, System.Text.Encoding.Default)

            objWriter.Write(strMessage)
            objWriter.Close()

            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' Exiting here yields the Boolean default, False.
            Exit Function
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

    '***************************************************************************
    '機能　 : 指定されたBookNoの予約情報を取得する
    '***************************************************************************
    Private Function YoyakuBook(ByVal BookNo As Double)
        ' Uses its own connection, CnYoyaku, instead of Cn, but still assigns the shared reader
        ' dr.
        Dim cmd As SqlClient.SqlCommand
        Dim CnYoyaku As New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        Dim strSQL As String = "SELECT Ｔ＿貸出.登録番号"
        strSQL = strSQL & ", Ｔ＿予約.ID"
        strSQL = strSQL & ", Ｔ＿貸出.貸出中フラグ"
        strSQL = strSQL & ", ISNULL(Ｔ＿利用者.利用者区分,'') AS 利用者区分 "
        strSQL = strSQL & ", ISNULL(Ｔ＿利用者.利用者氏名,'')AS 利用者氏名"
        strSQL = strSQL & ", Ｔ＿利用者.ふりがな"
        strSQL = strSQL & ", Ｔ＿予約.予約日 "
        ' The inner join to Ｔ＿貸出 keeps only copies that have a loan record. The LEFT JOIN keeps a
        ' reservation even without a matching user, and ISNULL turns a missing name into an empty
        ' string.
        strSQL = strSQL & "FROM ((Ｔ＿予約 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) INNER JOIN (Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号) ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) LEFT JOIN Ｔ＿利用者 ON Ｔ＿予約.生徒番号 = Ｔ＿利用者.利用者番号 "
        strSQL = strSQL & "WHERE Ｔ＿図書.登録番号 = " & BookNo & " "
        strSQL = strSQL & "And Ｔ＿貸出.貸出中フラグ = 0 "  '返却済でない資料は存在しない
        strSQL = strSQL & "GROUP BY Ｔ＿貸出.登録番号"
        strSQL = strSQL & ", Ｔ＿予約.ID"
        strSQL = strSQL & ", Ｔ＿貸出.貸出中フラグ"
        strSQL = strSQL & ", Ｔ＿図書.登録番号"
        strSQL = strSQL & ", Ｔ＿利用者.利用者区分"
        strSQL = strSQL & ", Ｔ＿利用者.利用者氏名"
        strSQL = strSQL & ", Ｔ＿利用者.ふりがな"
        strSQL = strSQL & ", Ｔ＿予約.予約日"
        ' Ascending reservation date makes the first row read the earliest reserver.
        strSQL = strSQL & " ORDER BY Ｔ＿予約.予約日 ASC"

        Try
            CnYoyaku.ConnectionString = m_Connection
            cmd.Connection = CnYoyaku
            cmd.CommandText = strSQL

            CnYoyaku.Open()
            dr = cmd.ExecuteReader()

            ' With no matching reservation, the message and focus are left unchanged.
            If dr.HasRows = False Then
                Return True
            End If
            dr.Read()
            ' When ReserveIndication_Name is False, the reserver's name is masked with asterisks;
            ' otherwise the stored name is shown.
            If m_gBaseInfo.ReserveIndication_Name = False Then
                Me.Mssage.Text = "予約資料が返却されました。" & " 予約日 " & Format(dr("予約日"), "yyyy/MM/dd") & " 予約者 ＊＊＊＊＊＊"
            Else
                Me.Mssage.Text = "予約資料が返却されました。" & " 予約日 " & Format(dr("予約日"), "yyyy/MM/dd") & " 予約者 " & CStr(dr("利用者氏名"))
            End If
            ' Focus returns to the input in use: the combined code box when Group_Code is shown,
            ' otherwise the book code box.
            If Me.Group_Code.Visible = True Then
                Me.txt_AllCode.Focus()
            Else
                Me.txt_BooksCode.Focus()
            End If

        Catch Exp As Exception
            Dim strMessage As String

            strMessage = vbCrLf & vbCrLf & Date.Now() & ":" & Exp.ToString & " :YoyakuBook"
            Dim objWriter As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & _
                                                        "\SPJr_ERR.txt", True, System.Text.Encoding.Default)

            objWriter.Write(strMessage)
            objWriter.Close()

            If dr Is Nothing = False Then
                dr.Close()
            End If
            If CnYoyaku.State = ConnectionState.Open Then
                CnYoyaku.Close()
            End If
            Exit Function
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If CnYoyaku.State = ConnectionState.Open Then
                CnYoyaku.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Looks up the detail ID for a registration number and stores it in the shared BOOKID as text.
    ''' It returns -1 when nothing matches, and in that case leaves BOOKID as it was.
    ''' </summary>
    Private Function YoyakuID(ByVal BookNo As Double) As Double
        Dim cmd As SqlClient.SqlCommand
        Dim CnYoyaku As New SqlClient.SqlConnection
        cmd = New SqlClient.SqlCommand
        Dim strSQL As String = "SELECT Ｔ＿図書.登録番号, Ｔ＿図書詳細.ID "
        strSQL = strSQL & "FROM Ｔ＿図書 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        strSQL = strSQL & "WHERE Ｔ＿図書.登録番号 = " & BookNo & " " & vbCrLf
        strSQL = strSQL & "GROUP BY Ｔ＿図書.登録番号, Ｔ＿図書詳細.ID "

        Try
            CnYoyaku.ConnectionString = m_Connection
            cmd.Connection = CnYoyaku

            cmd.CommandText = strSQL
            CnYoyaku.Open()
            dr = cmd.ExecuteReader()

            If dr.HasRows = False Then
                Return -1
            Else
                dr.Read()
                ' Only the first row is read, and CInt rounds the ID to a whole number before it
                ' becomes text.
                BOOKID = CInt(dr("ID")).ToString
            End If
        Catch Exp As Exception
            Dim strMessage As String

            strMessage = vbCrLf & vbCrLf & Date.Now() & ":" & Exp.ToString & " :YoyakuID"
            Dim objWriter As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & _
                                                        "\SPJr_ERR.txt", True, System.Text.Encoding.Default)

            objWriter.Write(strMessage)
            objWriter.Close()

            If dr Is Nothing = False Then
                dr.Close()
            End If
            If CnYoyaku.State = ConnectionState.Open Then
                CnYoyaku.Close()
            End If
            Exit Function
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If CnYoyaku.State = ConnectionState.Open Then
                CnYoyaku.Close()
            End If
        End Try
    End Function
#End Region
#Region "メッセージ"


    ''' <summary>
    ''' メッセージ表示
    ''' </summary>
    ''' <remarks>メッセージの取得先はテーブル(Ｔ＿メッセージ)</remarks>
    Private Function CreateMessage() As String
        Dim strSQL As String
        ' An empty user number leaves the message untouched.
        If m_strBeforeGuest <> "" Then
            ' User number 0 outside class lending clears the message and stops. Under class
            ' lending the query still runs, but the branches below display nothing.
            If CDbl(m_strBeforeGuest) = 0 And lbl_Simei2.Text <> "*クラス貸出*" Then
                Mssage.Text = ""
                Exit Function
            End If
            'SQL文の作成
            strSQL = "SELECT Ｔ＿メッセージ.メッセージ "
            strSQL = strSQL & "FROM Ｔ＿メッセージ "
            ' Only message ID 1 for this user is read.
            strSQL = strSQL & "WHERE ID=1 AND Ｔ＿メッセージ.生徒番号 = "
            strSQL = strSQL & "@生徒番号 "
            strSQL = strSQL & "GROUP BY Ｔ＿メッセージ.メッセージ"

            Try
                SQL.CommandText = strSQL
                SQL.Parameters.Clear()
                SQL.Parameters.Add(New SqlClient.SqlParameter("@生徒番号", SqlDbType.Float))
                SQL.Parameters("@生徒番号").Value = CDbl(m_strBeforeGuest)

                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                End If
                dr = SQL.ExecuteReader()
                If dr.HasRows = False Then
                    Return True
                End If
                dr.Read()
                ' Outside class lending, both branches do the same thing: the stored message
                ' replaces whatever was shown and Chenge_Color(4) is applied. Under class lending
                ' nothing is shown.
                If Mssage.Text <> "" And lbl_Simei2.Text <> "*クラス貸出*" Then
                    Mssage.Text = ""
                    Me.Mssage.Text = dr("メッセージ")
                    Call Chenge_Color(4)
                Else
                    If lbl_Simei2.Text <> "*クラス貸出*" Then
                        Me.Mssage.Text = ""
                        Me.Mssage.Text = dr("メッセージ")
                        Call Chenge_Color(4)
                    Else
                    End If
                End If
            Catch Exp As Exception
                Dim strMessage As String

                strMessage = vbCrLf & vbCrLf & Date.Now() & ":" & Exp.ToString & " :CreateMessage"
                Dim objWriter As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & _
                                                            "\SPJr_ERR.txt", True, System.Text.Encoding.Default)

                objWriter.Write(strMessage)
                objWriter.Close()
                ' Unlike the other methods here, this one also shows a failure in a message box.
                MessageBox.Show(Exp.ToString & ":CreateMessage")
                If dr Is Nothing = False Then
                    dr.Close()
                End If
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
                Exit Function
            Finally
                If dr Is Nothing = False Then
                    dr.Close()
                End If
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
                SQL.Parameters.Clear()
            End Try
        End If

    End Function

#End Region

#Region "リアル予約削除処理"

    ''' <summary>
    ''' リアルタイム予約が来た時、該当の予約自分で、利用者も該当な時、削除する
    ''' </summary>
    ''' <remarks>削除の対象はテーブル(Ｔ＿予約)</remarks>
    Private Sub delYoyaku()
        ' Deletes the reservation matching delId and delRiyousya. It first saves that reservation
        ' through GetYoyakuData so RestorYoyakuData can put it back.
        Dim strSQL As String
        strSQL = "DELETE "
        strSQL = strSQL & "FROM Ｔ＿予約 "
        strSQL = strSQL & "WHERE Ｔ＿予約.ID=@ID AND Ｔ＿予約.生徒番号=@生徒番号"

        SQL.CommandText = strSQL

        If Cn.State = ConnectionState.Closed Then
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            Cn.Open()
        End If

        Try
            '予約情報の取得
            GetYoyakuData(CStr(delRiyousya), CStr(delId))

            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            SQL.CommandText = strSQL
            SQL.Parameters.Add(New SqlClient.SqlParameter("@ID", SqlDbType.Int))
            SQL.Parameters("@ID").Value = delId
            SQL.Parameters.Add(New SqlClient.SqlParameter("@生徒番号", SqlDbType.Float))
            SQL.Parameters("@生徒番号").Value = delRiyousya
            SQL.ExecuteNonQuery()
            SQL.Parameters.Clear()
        Catch Exp As Exception
            Dim strMessage As String

            strMessage = vbCrLf & vbCrLf & Date.Now() & ":" & Exp.ToString & " :delYoyaku"
            Dim objWriter As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & _
                                                        "\SPJr_ERR.txt", True, System.Text.Encoding.Default)

            objWriter.Write(strMessage)
            objWriter.Close()

            ' A failed delete is only logged; the refresh after the Try still runs.
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        ' txt_GuestCode must hold numeric text, because this CDbl is outside the Try and would
        ' throw unhandled.
        GetFirstYoyakuData(CDbl(txt_GuestCode.Text))
        ' The stored per-user message is shown only when nothing else has filled Mssage.
        If Mssage.Text = "" Then
            Call CreateMessage()
        Else
        End If
    End Sub
#End Region
#Region "予約内容取得"
    ''' <summary>
    ''' 該当の予約情報の取得
    ''' </summary>
    ''' <remarks>取得の対象はテーブル(Ｔ＿予約)</remarks>
    Private Function GetYoyakuData(ByVal IN_STUDENT_NO As Double, _
                                   ByVal IN_BOOK_ID As Double) As String
        ' Keeps the earliest matching reservation in Yoyaku_Before for RestorYoyakuData. The user
        ' and book numbers are concatenated into the SQL text.
        Dim strSQL As String = ""
        strSQL = "SELECT 予約日, "
        strSQL = strSQL & "ID, "
        strSQL = strSQL & "生徒番号 "
        strSQL = strSQL & "FROM Ｔ＿予約 "
        strSQL = strSQL & "WHERE 生徒番号= " & IN_STUDENT_NO & " "
        strSQL = strSQL & "AND ID= " & IN_BOOK_ID & " "
        strSQL = strSQL & "ORDER BY 予約日 ASC "

        ' The date 1900/01/01 with ID and user 0 marks that nothing is saved. Setting it before
        ' the query means a miss or failure leaves that mark in place.
        Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
        Yoyaku_Before.Yoyaku_ID = 0
        Yoyaku_Before.Yoyaku_UserNo = 0
        Try

            SQL.CommandText = strSQL
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()
            If dr.HasRows = False Then
                Return False
            Else
                dr.Read()
                '予約情報の設定
                Yoyaku_Before.Yoyaku_Date = dr("予約日")
                ' ID and user come from the arguments; only the date is taken from the row.
                Yoyaku_Before.Yoyaku_ID = IN_BOOK_ID
                Yoyaku_Before.Yoyaku_UserNo = IN_STUDENT_NO


            End If

        Catch Exp As Exception
            Dim strMessage As String
            strMessage = vbCrLf & vbCrLf & Date.Now() & ":" & Exp.ToString & " :"
            Dim objWriter As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & _
                                                        "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objWriter.Write(strMessage)
            objWriter.Close()


            Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
            Yoyaku_Before.Yoyaku_ID = 0
            Yoyaku_Before.Yoyaku_UserNo = 0
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Exit Function
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Inserts the reservation saved by GetYoyakuData again, and does nothing while the marker date
    ''' is present.
    ''' </summary>
    Private Sub RestorYoyakuData()
        'データがない場合は終わる
        If Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01 0:00:00") Then
            Exit Sub
        End If
        Dim strSQL As String
        strSQL = "INSERT INTO Ｔ＿予約 ("
        strSQL = strSQL & "予約日,"
        strSQL = strSQL & "ID, "
        strSQL = strSQL & "生徒番号) "
        strSQL = strSQL & "VALUES("
        ' The date is written in quotes using ToString with the current culture, and the ID and
        ' user number are written as bare numbers.
        strSQL = strSQL & "'" & Yoyaku_Before.Yoyaku_Date.ToString & "', "
        strSQL = strSQL & Yoyaku_Before.Yoyaku_ID & ","
        strSQL = strSQL & Yoyaku_Before.Yoyaku_UserNo
        strSQL = strSQL & ")"

        Try
            SQL.CommandText = strSQL
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            SQL.ExecuteNonQuery()
        Catch Exp As Exception
            Dim strMessage As String
            strMessage = vbCrLf & vbCrLf & Date.Now() & ":" & Exp.ToString & " :RestorYoyakuData"
            Dim objWriter As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & _
                                                        "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objWriter.Write(strMessage)
            objWriter.Close()

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Exit Sub
        Finally
            ' Resetting the marker in Finally means a saved row is inserted at most once, even
            ' when the insert fails.
            Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
            Yoyaku_Before.Yoyaku_ID = 0
            Yoyaku_Before.Yoyaku_UserNo = 0
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Sub
#End Region
End Class
