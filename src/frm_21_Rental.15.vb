' Handles loan-desk database work for the rental form: counting a user's open loans in the current
' April-to-March year, checking a guest's overdue items against the configured rental-period
' policy, and marking a book as returned. sCount opens its own connection but uses the form-level
' reader dr. SerchRentalPeriod and DataSetHenkyaku share the form-level connection Cn, command SQL
' and reader dr; they open Cn when it is closed and, when DEBUG is not 1, close it in their
' Finally blocks. DataSetJidouHenkyaku uses its own local connection and sets no message. Both
' return routines record the last processed guest, date and process label in m_strBefore* fields
' and refresh the return counter.
Imports main.clsCommon2
Imports M_Button.M_Button
Imports System.Runtime.InteropServices
Imports main.clsResult

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns how many loans with 貸出中フラグ = 1 a student number has under the given 利用者, counting
    ''' only loan dates inside the April-to-March year that contains today. Any error shows a
    ''' message box and yields 0, so a caller cannot tell a failure from a count of zero.
    ''' </summary>
    Private Function sCount(ByVal IN_利用者 As String, _
                            ByVal IN_生徒番号 As String) As Integer
        Dim SQLstr As String
        Dim StrDay As String
        Dim StrToDay As String
        Dim CNN As New SqlClient.SqlConnection
        Dim SQL As New SqlClient.SqlCommand
        ' The date-range condition is appended to this WHERE clause after the Select Case below
        ' has built it.
        SQLstr = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "

        SQLstr = SQLstr & "FROM Ｔ＿利用者 INNER JOIN Ｔ＿貸出 ON Ｔ＿利用者.利用者番号 = Ｔ＿貸出.生徒番号 "
        SQLstr = SQLstr & "WHERE (((Ｔ＿利用者.利用者)=@利用者)"
        SQLstr = SQLstr & " AND ((Ｔ＿貸出.生徒番号)=@生徒番号)"
        SQLstr = SQLstr & " AND ((Ｔ＿貸出.貸出中フラグ)=1)) "


        StrDay = ""
        StrToDay = ""


        ' Month minus one gives 0–11, and every value is covered. January to March (0–2) belong to
        ' the year that began the previous April, so in February the range is 04/01 of last year
        ' to 03/31 of this year. In May (4) it is 04/01 of this year to 03/31 of next year.
        Select Case Microsoft.VisualBasic.Month(Now()) - 1
            Case 0, 1, 2
                ' Each bound is built already wrapped in single quotes.
                StrDay = "'" & (Year(DateAdd(DateInterval.Year, -1, Now)) & "/" & "04/01'")
                StrToDay = "'" & Year(Now) & "/" & "03/31'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                StrDay = "'" & (Year(Now) & "/" & "04/01'")
                StrToDay = "'" & (Year(Now) + 1) & "/" & "03/31'"
        End Select
        Dim strWhere(4) As String

        Dim SrchStr As String = ""
        ' strWhere(0), (2) and (4) add their own quotes, so the joined text has doubled quotes
        ' around each date, as in between ''YYYY/04/01'' and ''YYYY/03/31''.
        strWhere(0) = " Ｔ＿貸出.貸出年月日 between '"
        strWhere(1) = StrDay
        strWhere(2) = "' and '"
        strWhere(3) = StrToDay
        strWhere(4) = "' "

        SrchStr = strWhere(0) & strWhere(1) & strWhere(2) & strWhere(3) & strWhere(4)

        '*** 追加 ********************************************
        If SrchStr <> "" Then
            ' Collapses each doubled quote to a single one so the dates become valid literals.
            ' SrchStr always contains strWhere(0), so this branch always runs.
            SrchStr = Replace(SrchStr, "''", "'")
        End If
        '******************************************************

        SQLstr = SQLstr & "AND (" & SrchStr & ") " & vbCrLf

        Try
            CNN.ConnectionString = m_Connection

            SQL.Connection = CNN
            SQL.CommandText = SQLstr
            ' A Nothing user is sent as an empty string. The student number goes through CDbl, so
            ' non-numeric text throws here and the Catch below turns it into a zero result.
            SQL.Parameters.AddWithValue("@利用者", If(IN_利用者, ""))
            SQL.Parameters.AddWithValue("@生徒番号", CDbl(IN_生徒番号))

            CNN.Open()

            ' dr is the form-level reader, not a local, so it is shared with the other query
            ' methods and closed in Finally.
            dr = SQL.ExecuteReader
            If Not dr.HasRows Then
                sCount = 0
                Exit Function
            End If


            dr.Read()
            ' The count column is converted to Integer on assignment.
            sCount = dr.Item("貸出中フラグのカウント")

            ' Exit Function inside Try still runs the Finally block, which closes the reader and
            ' this method's own connection.
            Exit Function
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.ToString + " :SerchKasidasiSassuu")
            sCount = 0

            Exit Function
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If

            If CNN.State = ConnectionState.Open Then
                CNN.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Looks for loans still flagged as out whose due date is before today for the guest in
    ''' txt_GuestCode, then applies the rental-period policy. It returns True when lending may go
    ''' ahead, possibly after a warning, and False when lending is refused. An empty code or one
    ''' starting with "F" skips every check and ends with the Boolean default False. A nonzero
    ''' Yoyaku_f or a policy value outside 0–3 also ends with False.
    ''' </summary>
    Private Function SerchRentalPeriod() As Boolean

        Dim SQLstr As String
        Dim WAVFILE As String

        'Serch用生徒名取得
        If Len(txt_GuestCode.Text) > 0 Then
            If Not txt_GuestCode.Text.Substring(0, 1) = "F" Then
                ' The code must be numeric here, because CDbl runs before the Try. A value of 0
                ' means a class loan, matched by the department, grade and class labels instead of
                ' by a student number.
                If CDbl(txt_GuestCode.Text) = 0 Then
                    SQLstr = "SELECT Ｔ＿貸出.返却予定日 "
                    SQLstr = SQLstr & "FROM Ｔ＿貸出 "
                    SQLstr = SQLstr & "WHERE Ｔ＿貸出.生徒番号 = " & 0 & " "
                    SQLstr = SQLstr & "And Ｔ＿貸出.学科 = @学科 "
                    SQLstr = SQLstr & " And Ｔ＿貸出.学年 = @学年 "
                    SQLstr = SQLstr & " And Ｔ＿貸出.クラス = @クラス "
                    ' Today's date is inlined as a yyyy/MM/dd literal and compared against 返却予定日
                    ' in that text format.
                    SQLstr = SQLstr & "And Ｔ＿貸出.返却予定日 < '" & Format(Now(), "yyyy/MM/dd") & "' And Ｔ＿貸出.貸出中フラグ = 1 "
                Else
                    SQLstr = "SELECT Ｔ＿貸出.返却予定日 "
                    SQLstr = SQLstr & "FROM Ｔ＿貸出 "
                    SQLstr = SQLstr & "WHERE Ｔ＿貸出.生徒番号 = @生徒番号 "
                    SQLstr = SQLstr & "And Ｔ＿貸出.返却予定日 < '" & Format(Now(), "yyyy/MM/dd") & "' And Ｔ＿貸出.貸出中フラグ = 1 "
                End If

                ' Grouping returns one row per distinct overdue due date; the code below only uses
                ' whether any row exists.
                SQLstr = SQLstr & "GROUP BY Ｔ＿貸出.返却予定日"

#If Not DEBUG = 1 Then
                ' When DEBUG is 1 this Try and its handlers are compiled out, so exceptions reach
                ' the caller and neither dr nor Cn is closed here.
                Try
#End If
                    'クエリー文（SQL)に発行
                    SQL.CommandText = SQLstr
                    ' SQL is the shared form-level command, so parameters left over from an
                    ' earlier query must be cleared before the new ones are added.
                    SQL.Parameters.Clear()
                    If CDbl(txt_GuestCode.Text) = 0 Then
                        SQL.Parameters.AddWithValue("@学科", lbl_Gakka.Text)
                        SQL.Parameters.AddWithValue("@学年", CDbl(lbl_Gakunen.Text))
                        SQL.Parameters.AddWithValue("@クラス", lbl_Class.Text)
                    Else
                        SQL.Parameters.AddWithValue("@生徒番号", CDbl(txt_GuestCode.Text))
                    End If
                    If Cn Is Nothing Then
                        If Cn.State = ConnectionState.Closed Then
                            Cn.ConnectionString = m_Connection

                            SQL.Connection = Cn

                            Cn.Open()
                        End If
                    Else
                        ' A closed Cn gets the connection string and is opened; an already open Cn
                        ' is reused as it is.
                        If Cn.State = ConnectionState.Closed Then
                            Cn.ConnectionString = m_Connection

                            SQL.Connection = Cn

                            Cn.Open()
                        Else
                            SQL.Connection = Cn
                        End If
                    End If

                    Dim BookNo As String
                    dr = SQL.ExecuteReader
                    BookNo = ""
                    ' When no overdue rows exist, BookNo takes MEErrar's string result. A
                    ' non-empty value that converts to False ends the check with True, while an
                    ' empty string or "True" falls through to the policy checks. When overdue rows
                    ' exist, BookNo stays empty. CBool throws on text that is neither a Boolean
                    ' nor a number.
                    If Not dr.HasRows Then
                        BookNo = MEErrar()
                        If Len(BookNo) > 0 Then
                            If Not CBool(BookNo) Then
                                Return True
                            End If
                        End If
                    End If

                    ' Only the exact text "0" selects the class policy in ClassRentalPeriodFlag;
                    ' every other code uses the per-guest-type policy chosen below.
                    If txt_GuestCode.Text = "0" Then
                        If Yoyaku_f = 0 Then
                            ' Policy levels: 0 allows lending silently, 1 warns but allows, 2
                            ' refuses only when BookNo is "True" and otherwise warns, and 3
                            ' refuses. Each warning or refusal sets ERR_F to 1, plays WAV2 and
                            ' writes a trace log entry.
                            Select Case m_gBaseInfo.ClassRentalPeriodFlag
                                Case Is = 0
                                    '制限なし
                                    Return True
                                Case Is = 1
                                    '軽告

                                    '警告メッセージ

                                    Mssage.Text = m_LOCAL_MSG(28)
                                    Chenge_Color(3)
                                    WAVFILE = Application.StartupPath & "\Wave\" & WAV2
                                    PlaySound(WAVFILE, 0, 1)
                                    ERR_F = 1
                                    WriteTraceLog("返却期限をオーバーしている資料があります。", Nothing)
                                    Return True
                                Case Is = 2
                                    '貸出禁止メッセージ
                                    '前年度の未返却資料の有無を調べる。
                                    If BookNo = "True" Then
                                        Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27)
                                        Chenge_Color(2)
                                        WAVFILE = Application.StartupPath & "\Wave\" & WAV2
                                        PlaySound(WAVFILE, 0, 1)
                                        ERR_F = 1
                                        WriteTraceLog("前年度の未返却資料があります。貸し出せません。", Nothing)
                                        If (txt_AllCode.Visible) Then
                                            txt_AllCode.Focus()
                                        Else
                                            txt_GuestCode.Focus()
                                        End If
                                        ' On refusal, focus returns to whichever input box is
                                        ' visible so the operator can enter a code again.
                                        Return False
                                    Else
                                        Mssage.Text = m_LOCAL_MSG(28)
                                        Chenge_Color(3)
                                        WAVFILE = Application.StartupPath & "\Wave\" & WAV2
                                        PlaySound(WAVFILE, 0, 1)
                                        ERR_F = 1
                                        WriteTraceLog("返却期限をオーバーしている資料があります。", Nothing)
                                        Return True
                                    End If
                                Case Is = 3
                                    '貸出禁止メッセージ
                                    Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27)
                                    Chenge_Color(2)
                                    WAVFILE = Application.StartupPath & "\Wave\" & WAV2
                                    PlaySound(WAVFILE, 0, 1)
                                    ERR_F = 1
                                    WriteTraceLog("返却期限をオーバーしている資料があります。貸し出せません。", Nothing)
                                    If (txt_AllCode.Visible) Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_GuestCode.Focus()
                                    End If
                                    Return False
                            End Select
                        End If
                    Else
                        '貸出のできる生徒の区分ですか


                        Select Case m_strGuestType
                            ' Guest types 0 and 1 share the S01 settings, and types 2 to 10 map to
                            ' S02–S10. Any other type leaves IndRenPer_S and RentalPeriodFlag_S
                            ' holding whatever an earlier call stored, since they are not locals.
                            Case Is = 0
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S01
                            Case Is = 1
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S01

                            Case Is = 2
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S02
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S02

                            Case Is = 3
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S03
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S03

                            Case Is = 4
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S04
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S04

                            Case Is = 5
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S05
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S05

                            Case Is = 6
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S06
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S06

                            Case Is = 7
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S07
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S07

                            Case Is = 8
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S08
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S08

                            Case Is = 9
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S09
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S09

                            Case Is = 10
                                IndRenPer_S = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S10
                                RentalPeriodFlag_S = m_gBaseInfo.gRentlPeriodFlag.RentalPeriodFlag_S10

                        End Select

                        If Yoyaku_f = 0 Then
                            ' These are the same four policy levels as in the class branch, but
                            ' the messages here are literal text rather than m_LOCAL_MSG entries.
                            Select Case RentalPeriodFlag_S
                                Case Is = 0
                                    Return True
                                Case Is = 1
                                    '軽告

                                    '警告メッセージ

                                    Mssage.Text = ""

                                    Mssage.Text = "返却期限をオーバーしている資料があります。"

                                    Chenge_Color(3)

                                    WAVFILE = Application.StartupPath & "\Wave\" & WAV2
                                    PlaySound(WAVFILE, 0, 1)

                                    ERR_F = 1
                                    WriteTraceLog("返却期限をオーバーしている資料があります。", Nothing)
                                    Return True
                                Case Is = 2
                                    '貸出禁止メッセージ
                                    '前年度の未返却資料の有無を調べる。
                                    If BookNo = "True" Then
                                        Mssage.Text = ""

                                        Mssage.Text = "前年度の未返却資料があります。貸し出せません。"
                                        Chenge_Color(2)
                                        WAVFILE = Application.StartupPath & "\Wave\" & WAV2
                                        PlaySound(WAVFILE, 0, 1)

                                        ERR_F = 1
                                        WriteTraceLog("前年度の未返却資料があります。貸し出せません。", Nothing)
                                        If (txt_AllCode.Visible) Then
                                            txt_AllCode.Focus()
                                        Else
                                            txt_GuestCode.Focus()
                                        End If
                                        Return False
                                    Else
                                        Mssage.Text = ""
                                        Mssage.Text = "返却期限をオーバーしている資料があります。"
                                        Chenge_Color(3)
                                        WAVFILE = Application.StartupPath & "\Wave\" & WAV2
                                        PlaySound(WAVFILE, 0, 1)

                                        ERR_F = 1
                                        WriteTraceLog("返却期限をオーバーしている資料があります。", Nothing)
                                        Return True
                                    End If
                                Case Is = 3
                                    '貸出禁止メッセージ

                                    Mssage.Text = ""
                                    Mssage.Text = "返却期限をオーバーしている資料があります。貸し出せません。"
                                    Chenge_Color(2)
                                    WAVFILE = Application.StartupPath & "\Wave\" & WAV2
                                    PlaySound(WAVFILE, 0, 1)

                                    ERR_F = 1
                                    WriteTraceLog("返却期限をオーバーしている資料があります。貸し出せません。", Nothing)
                                    If (txt_AllCode.Visible) Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_GuestCode.Focus()
                                    End If
                                    Return False
                            End Select
                        End If

                    End If
#If Not DEBUG = 1 Then
                Catch ex As Exception
                    ' The timestamped exception text reuses SQLstr. It is appended to SPJr_ERR.txt
                    ' in the startup folder using the system default encoding, then sent to the
                    ' exception log.
                    SQLstr = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :SerchKasidasikikan"

                    Dim files As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
                    files.Write(SQLstr)
                    files.Close()

                    WriteExceptionLog(SQLstr, Nothing)
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If
                    If Cn.State = ConnectionState.Open Then
                        Cn.Close()
                    End If
                    ' The Finally block still runs after this Return and closes the reader and Cn
                    ' if they are still open.
                    Return False
                Finally
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If

                    If Cn.State = ConnectionState.Open Then
                        Cn.Close()
                    End If
                End Try
#End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Marks the on-loan record for registration number BookNo as returned and shows the guest and
    ''' title, masked when Information_Protect is set. It then reports any overdue days, records
    ''' this return in the m_strBefore* fields, clears the book inputs and refreshes the return
    ''' counter.
    ''' </summary>
    Private Sub DataSetHenkyaku(ByVal BookNo As Double)
        Dim SQLstr As String
        Dim SQLstr3 As String
        Dim DataSet1 As System.Data.DataSet
        Dim SpRate As Integer


        Dim SerchStr As String
        Dim return_S As Integer
        Dim ReturnDay As String
        Dim Sp As String

        SerchStr = " "

        DataSet1 = New DataSet("返却中")

        ReturnDay = ""

        Dim iStartTime As Integer
        Dim iEndTime As Integer


        ' Both tick counts start here. iStartTime is reset after each timed step for per-step
        ' debug output, while iEndTime measures the whole method in Finally.
        iStartTime = Environment.TickCount
        iEndTime = Environment.TickCount

        ' The shared Cn is opened before the overdue check; Fill below leaves an already open
        ' connection open.
        If Cn.State = ConnectionState.Closed Then
            Cn.ConnectionString = m_Connection

            SQL.Connection = Cn

            Cn.Open()
        End If


        ' A nonzero PeriodError result counts as overdue. PeriodError is called again to store its
        ' value in SpRate, and Return_D supplies the date text shown in the message.
        If Not CBool(m_clsResql.PeriodError(BookNo, m_Connection)) Then
            return_S = 0
        Else
            return_S = 1

            SpRate = m_clsResql.PeriodError(BookNo, m_Connection)
            ReturnDay = m_clsResql.Return_D(BookNo)

        End If

        System.Diagnostics.Debug.WriteLine("DataSetHenkyaku1" & " ：" & ((Environment.TickCount - iStartTime).ToString()) & "ミリ秒")
        iStartTime = Environment.TickCount
#If Not DEBUG = 1 Then
        Try
#End If

            ' Clears 貸出中フラグ and stores the return date only on rows still flagged 1, so calling
            ' this again for the same book changes nothing. BookNo is appended as number text.
            SQLstr3 = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 0, Ｔ＿貸出.返却年月日 = "
            SQLstr3 = SQLstr3 & "@返却年月日 "
            SQLstr3 = SQLstr3 & "WHERE Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.登録番号="
            SQLstr3 = SQLstr3 & BookNo

            Dim sqlDTA_1 As New System.Data.SqlClient.SqlDataAdapter(SQLstr3, Cn)
            ' The return date comes from Nitiji_K and is sent as an empty string when Nitiji_K is
            ' Nothing.
            sqlDTA_1.SelectCommand.Parameters.AddWithValue("@返却年月日", If(Nitiji_K, ""))

            ' Fill runs the UPDATE through the adapter's select command. No result set comes back,
            ' so DataSet1 receives no rows and only the side effect matters.
            sqlDTA_1.Fill(DataSet1, "返却中")

            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection

                SQL.Connection = Cn

                Cn.Open()
            End If

            ' The cancel button is enabled only when Flg_Cancel is 1.
            If Flg_Cancel = 1 Then btu_Torikesi.Enabled = True

            ' With Information_Protect on, the name, title and Label3 show asterisks, and
            ' m_strBeforeSimei keeps the masked name.
            If m_gBaseInfo.Information_Protect Then
                lbl_Simei2.Text = "********"
                lbl_siryoumei.Text = "***************"
                Label3.Text = "**********"
                Label2.Text = "さんが"
                m_strBeforeSimei = "********"
            Else
                If txt_Simei.Text = "*クラス貸出*" Then
                    lbl_Simei2.Text = "*クラス貸出*"
                    m_strBeforeSimei = "*クラス貸出*"
                Else
                    lbl_Simei2.Text = txt_Simei.Text
                    m_strBeforeSimei = lbl_Simei2.Text
                End If
                Label2.Text = "さんが"
                lbl_siryoumei.Text = lbl_BookName.Text
            End If


            If return_S = 0 Then
                '書き込み０なら戻る（制限なし）
                lbl_action.Text = m_LOCAL_MSG(12)


            Else

                Mssage.Text = ""
                ' SerchStr is a single space, so with SpRate 3 the text reads m_LOCAL_MSG(30), a
                ' space, ReturnDay, then " +3日".
                Mssage.Text = m_LOCAL_MSG(30) & SerchStr & ReturnDay & SerchStr & "+" & CStr(SpRate) & "日"
                Chenge_Color(3)

                lbl_action.Text = m_LOCAL_MSG(12)

                ' The sound plays only when PeriodOverSound is 1.
                If m_gBaseInfo.PeriodOverSound = 1 Then
                    Sp = Application.StartupPath & "\Wave\" & WAV2
                    PlaySound(Sp, 0, 1)
                End If
            End If

            WriteTraceLog(lbl_Simei2.Text & "-" & lbl_BookName.Text & "-" & lbl_action.Text, Nothing)

            '利用者スペース、資料スペースクリアー
            txt_BooksCode.Text = ""
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""

            ' These fields keep the guest, processing date and process label of this return for
            ' use elsewhere in the form.
            m_strBeforeGuest = txt_GuestCode.Text
            m_strBeforeSyoribi = Format(Now(), "yyyy/MM/dd")
            m_strBeforeSyori = lbl_Proc.Text
            TC = 0   ' this return can be undone again (Kanendo_Henkyaku set 1)

            System.Diagnostics.Debug.WriteLine("DataSetHenkyaku2" & " ：" & ((Environment.TickCount - iStartTime).ToString()) & "ミリ秒")
            iStartTime = Environment.TickCount
            ' The new total is shown with thousands separators, so 1234 appears as 1,234.
            txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

            System.Diagnostics.Debug.WriteLine("DataSetHenkyaku3" & " ：" & ((Environment.TickCount - iStartTime).ToString()) & "ミリ秒")
            iStartTime = Environment.TickCount

            If (txt_AllCode.Visible) Then
                txt_AllCode.Focus()
            Else
                txt_BooksCode.Focus()
            End If
            ' Exit Sub still passes through Finally, so when DEBUG is not 1, Cn is closed when
            ' this method ends.
            Exit Sub
#If Not DEBUG = 1 Then
        Catch ex As Exception
            ' A failure is written to the trace log, the exception log and SPJr_ERR.txt, and no
            ' further display fields are changed.
            WriteTraceLog(BookNo & "-返却中にエラーになりました。", Nothing)
            WriteExceptionLog(BookNo & "-返却中にエラーになりました。", ex)

            SQLstr = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :DataSetHenkyaku"

            Dim files As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            files.Write(SQLstr)
            files.Close()

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Exit Sub
        Finally
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            System.Diagnostics.Debug.WriteLine("DataSetHenkyaku" & " ：" & ((Environment.TickCount - iEndTime).ToString()) & "ミリ秒")

        End Try
#End If
    End Sub


    ''' <summary>
    ''' Marks BookNo's open loan as returned with today's date. It skips DataSetHenkyaku's overdue
    ''' check, messages, sound and name display, then records the last guest, date, book code and
    ''' process label and refreshes the return counter.
    ''' </summary>
    Private Sub DataSetJidouHenkyaku(ByVal BookNo As Double)
        ' This local Cn hides the form-level one, so the shared connection is neither used nor
        ' changed here.
        Dim Cn As New SqlClient.SqlConnection
        Dim SQLstr As String

        Cn.ConnectionString = m_Connection

        Dim DataSet1 As System.Data.DataSet
        DataSet1 = New DataSet("返却中")

        SQLstr = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 0, Ｔ＿貸出.返却年月日 = '"
        ' Today's date is inlined as a yyyy/MM/dd literal rather than sent as a parameter.
        SQLstr = SQLstr & Format(Now(), "yyyy/MM/dd") & "' "
        SQLstr = SQLstr & "WHERE Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.登録番号="
        SQLstr = SQLstr & BookNo
        'クエリー文（SQL)に発行

        Dim sqlDTA_1 As New System.Data.SqlClient.SqlDataAdapter(SQLstr, Cn)
        ' Fill opens the closed local connection, runs the UPDATE and closes the connection again.
        ' There is no Try, so any database error reaches the caller.
        sqlDTA_1.Fill(DataSet1, "返却中")

        ' The connection is already closed after Fill, and Close on a closed SqlConnection has no
        ' effect.
        Cn.Close()

        If Flg_Cancel = 1 Then btu_Torikesi.Enabled = True

        m_strBeforeGuest = txt_GuestCode.Text
        m_strBeforeSyoribi = Format(Now(), "yyyy/MM/dd")
        ' Unlike DataSetHenkyaku, this method also records the book code, read from txt_BooksCode,
        ' which this method does not clear.
        m_strBeforeBookNo = txt_BooksCode.Text
        m_strBeforeSyori = lbl_Proc.Text

        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")
    End Sub
End Class
