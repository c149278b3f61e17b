' Handles validation of the rental form's patron and book barcode boxes, and each handler first
' normalises the scanned text in the same way: narrow-width conversion, optional ten-character and
' last-character cuts, optional conversion from another system's number, and a 20-byte Shift_JIS
' cap. The patron handler sends F-prefixed control codes to the function-key routines. For a real
' patron code it loads the patron, their history grid and message, checks the rental period and
' lending count, and keeps the code in m_strBeforeGuest. The book handler then lends or returns by
' the mode shown in lbl_Proc, rebuilds the history for m_strBeforeGuest or the stored class, and
' moves focus to the next expected scan.
Option Strict Off
Option Explicit On

Imports M_Button.clsSystemButton
Imports VBReport7.Xls
Imports VBReport7.Xls.clsCell
Imports VBReport7.Viewer

Imports System.Text


Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after the patron box loses focus with valid input. Cn is opened here on demand and
    ''' closed in the Finally block, so every pass leaves the connection closed.
    ''' </summary>
    Private Sub txt_GuestCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_GuestCode.Validated
        Dim lapTick As Integer = Environment.TickCount
        Dim startTick As Integer = Environment.TickCount

        ' Reservation flags are reset on every patron scan so that a previous patron's reservation
        ' state does not carry over.
        Yoyaku_f = 0
        Y_cnt = 0

        Mssage.Text = T_LibraryMessage
        Call Chenge_Color(1)


        If (txt_GuestCode.Text.Length = 0) Then
            '何もしない
        Else

            '文字がすべて半角かどうか
            If IsHalf(txt_GuestCode.Text) = False Then
                ' Full-width input is narrowed first, so a full-width F or full-width digits reach
                ' the checks below as ordinary half-width characters.
                txt_GuestCode.Text = StrConv(txt_GuestCode.Text, VbStrConv.Narrow)
            Else
            End If

            ' Text is known to be non-empty here, so Substring(0, 1) cannot fail; an F prefix
            ' marks a control barcode rather than a patron number.
            If txt_GuestCode.Text.Substring(0, 1) = "F" Then

                ' Only these exact ten-character codes trigger a key routine. Codes 3, 8 and 9 and
                ' any other F-prefixed text match no action, and all of them are cleared below.
                Select Case txt_GuestCode.Text

                    Case "F000000001"
                        Call keyDownF1()

                    Case "F000000002"
                        Call keyDownF2()

                    Case "F000000003"
                        '使わない


                    Case "F000000004"
                        Call keyDownF4()

                    Case "F000000005"
                        Call keyDownF5()

                    Case "F000000006"
                        Call keyDownF6()

                    Case "F000000007"
                        Call keyDownF7()

                    Case "F000000008"
                        '使わない

                    Case "F000000009"
                        '使わない

                    Case "F000000010"
                        Call keyDownF10()

                End Select

                txt_GuestCode.Text = ""

            Else

                ' Non-numeric text that is not a control code wipes the patron display and the
                ' history grid, then shows m_LOCAL_MSG(16).
                If Not (IsNumeric(txt_GuestCode.Text)) Then
                    '文字がはいったらなにもしない
                    txt_GuestCode.Text = ""
                    lbl_Gakka.Text = ""
                    lbl_Gakunen.Text = ""
                    lbl_Class.Text = ""
                    txt_Simei.Text = ""
                    Mssage.Text = m_LOCAL_MSG(16)    'LOCAL_MSG
                    Label3.Text = ""
                    Chenge_Color(2)
                    txt_GuestCode.Focus()
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental

                Else

                    '2010/01/29・2010/09/27 フラグでわける！
                    If CD_FLG Then
                        ' Keeps only the first ten characters, so "123456789012" becomes
                        ' "1234567890".
                        txt_GuestCode.Text = Mid(txt_GuestCode.Text, 1, 10)
                    End If

                    '前後の空白文字を確実にカットする
                    If Len(txt_GuestCode.Text) > 0 Then

                        If CD_FLG2 Then

                            Cute_Len = Len(txt_GuestCode.Text)
                            ' Drops the final character, so "1234567890" becomes "123456789". The
                            ' Len > 0 guard keeps Mid from receiving a length of -1.
                            txt_GuestCode.Text = Mid(txt_GuestCode.Text, 1, Cute_Len - 1)

                        End If

                    End If

                    Dim GetGuestNo As String = ""
                    Dim sjenc As System.Text.Encoding

                    ' ??システムでない時のみ検索処理実行2010.11.08 **********************START
                    If m_bOthersGuestNo1 = True Then
                        ' When the other-system option is on, SerchGuestNo maps the scanned number
                        ' to this system's patron number. An empty result leaves the scanned text
                        ' unchanged.
                        GetGuestNo = m_ClsSerchCute.SerchGuestNo(txt_GuestCode.Text)
                        '他システム用番号で読み込んだバーコードを自システム番号に変換
                        If GetGuestNo <> "" Then
                            txt_GuestCode.Text = GetGuestNo
                        End If

                        '文字数制限 2010.10.21
                        sjenc = System.Text.Encoding.GetEncoding("Shift_Jis")
                        ' The length is measured in Shift_JIS bytes. Any code of 21 or more bytes
                        ' is cut back to its first 20 bytes and the caret moves to the end, so a
                        ' 25-digit code keeps its first 20 digits.
                        If sjenc.GetByteCount(txt_GuestCode.Text) > 19 Then

                            txt_GuestCode.Text = New String(sjenc.GetChars(sjenc.GetBytes(txt_GuestCode.Text), 0, 20))

                            txt_GuestCode.SelectionStart = Len(txt_GuestCode.Text)

                        End If
                    Else
                        sjenc = System.Text.Encoding.GetEncoding("Shift_Jis")
                    End If

                    ' ??システムでない時のみ検索処理追加2010.11.08 **********************END

                    '利用者番号が数字じゃなかったらエラー
                    If Len(txt_GuestCode.Text) > 0 Then
                        ' The conversion and the cuts can change the text, so it is checked for a
                        ' number again. m_School_Mode 0 shows the all-hiragana wording, and other
                        ' modes show the kanji wording.
                        If Not IsNumeric(txt_GuestCode.Text) Then
                            If m_School_Mode = 0 Then
                                MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                            Else
                                MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                            End If
                            txt_GuestCode.Focus()

                            txt_GuestCode.Text = ""

                            Exit Sub
                        End If
                    End If
                    'CD
                    If CD_FLG Then
                        ' Repeats the ten-character cut on the code as it stands after any
                        ' conversion.
                        txt_GuestCode.Text = Mid(txt_GuestCode.Text, 1, 10)
                    End If

                    '2010.10.28空かどうか調べる (CD)
                    If Len(txt_GuestCode.Text) > 0 Then
                        '前後の空白文字を確実にカットする
                        If CD_FLG2 Then
                            ' Drops the last character again, now from the possibly converted
                            ' code. With CD_FLG2 set, a code that was not converted is shortened
                            ' at both points, so "123456" ends as "1234".
                            Cute_Len = Len(txt_GuestCode.Text)
                            txt_GuestCode.Text = Mid(txt_GuestCode.Text, 1, Cute_Len - 1)
                        End If

                    End If


                    Try

                        '2010.8.18追加
                        If Cn.State = ConnectionState.Closed Then
                            ' The connection string and the command's connection are set before
                            ' opening, so later SQL calls in this handler share the one open Cn.
                            Cn.ConnectionString = m_Connection
                            SQL.Connection = Cn
                            Cn.Open()
                        End If

                        If txt_GuestCode.Text.Length = 0 Then
                            '何もしない

                        Else

                            ' An unknown patron clears every patron, book and count field and the
                            ' grid, and logs the scanned number, which was saved before the box
                            ' was blanked. Focus goes to the group code box when Group_Code is
                            ' visible, otherwise back to the patron box.
                            If GetStudentInfo(txt_GuestCode.Text) = False Then
                                Dim NotFoundGuest As String = txt_GuestCode.Text
                                m_tblRental.Clear()
                                txt_AllCode.Text = ""
                                txt_GuestCode.Text = ""
                                m_tblRental.Rows.Clear()
                                dgHistory.DataSource = m_tblRental

                                txt_BooksCode.Text = ""
                                txt_Simei.Text = ""
                                lbl_Gakka.Text = ""
                                lbl_Gakunen.Text = ""
                                lbl_Class.Text = ""
                                Label3.Text = ""
                                txt_KojinKasidasi.Text = ""
                                txt_KojinMihenkyaku.Text = ""
                                txt_KojinEntai.Text = ""
                                txt_KojinYoyaku.Text = ""
                                txt_Torioki.Text = ""
                                lbl_BookName.Text = ""
                                lbl_Seikyu.Text = ""
                                lbl_Simei2.Text = ""
                                Label2.Text = "さんが"
                                lbl_siryoumei.Text = ""
                                lbl_action.Text = ""
                                Mssage.Text = ""
                                Mssage.Text = m_LOCAL_MSG(14)    'LOCAL_MSG
                                Call Chenge_Color(2)

                                clsCommon2.WriteTraceLog(NotFoundGuest & "-" & "該当する利用者がいません。", Nothing)


                                txt_GuestCode.Text = ""

                                If Group_Code.Visible = False Then
                                    txt_GuestCode.Focus()
                                Else
                                    txt_AllCode.Focus()
                                End If
                                Exit Sub

                            End If

                            Debug.WriteLine("処理時間 1：" & (Environment.TickCount - lapTick).ToString() & "ミリ秒")
                            lapTick = Environment.TickCount

                            Debug.WriteLine("処理時間 2：" & (Environment.TickCount - lapTick).ToString() & "ミリ秒")
                            lapTick = Environment.TickCount

                            ' The result of CreateRentalHistory changes nothing here, because both
                            ' branches are empty.
                            If Not CreateRentalHistory(txt_GuestCode.Text) Then

                            Else


                            End If
                        End If

                        Debug.WriteLine("処理時間 3：" & (Environment.TickCount - lapTick).ToString() & "ミリ秒")
                        lapTick = Environment.TickCount

                        If Len(txt_GuestCode.Text) > 0 Then

                            ' The patron code is remembered for txt_BooksCode_Validated, which
                            ' rebuilds this patron's history after each loan or return.
                            m_strBeforeGuest = txt_GuestCode.Text


                            '2010.8.18追加
                            If Cn.State = ConnectionState.Closed Then
                                Cn.ConnectionString = m_Connection
                                SQL.Connection = Cn
                                Cn.Open()
                            End If

                            Mssage.Text = T_LibraryMessage

                            U_LibraryMessage = ""
                            ' A patron-specific message from GetUserMessage takes the place of the
                            ' library message, which comes back only when the patron has none.
                            U_LibraryMessage = GetUserMessage(txt_GuestCode.Text, Nothing)

                            '20120510 メッセージ連結表示バグ修正
                            Mssage.Text = ""
                            Mssage.Text = U_LibraryMessage

                            If Mssage.Text = "" Then
                                Mssage.Text = ""
                                Mssage.Text = T_LibraryMessage
                            Else


                            End If


                            '媒体種別
                            S_baitai = ""
                            ' Messages that equal these m_LOCAL_MSG values or their combinations
                            ' are blanked. A blank Mssage later lets CreateMessage fill the box
                            ' when reservations exist.
                            If Mssage.Text = m_LOCAL_MSG(28) OrElse Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) Then
                                Mssage.Text = ""
                            ElseIf Mssage.Text = m_LOCAL_MSG(28) Then
                                Mssage.Text = ""
                            ElseIf Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then
                                Mssage.Text = ""
                            End If

                            Debug.WriteLine("処理時間 5：" & (Environment.TickCount - lapTick).ToString() & "ミリ秒")
                            lapTick = Environment.TickCount

                            ' When SerchRentalPeriod fails, the scan is abandoned. Focus goes to
                            ' the group code box, with the book fields cleared, when it is
                            ' visible; otherwise the patron box is cleared for a new scan.
                            If Not SerchRentalPeriod() Then
                                txt_BooksCode.Focus()
                                If txt_AllCode.Visible = True Then
                                    txt_AllCode.Text = ""
                                    lbl_BookName.Text = ""
                                    lbl_Seikyu.Text = ""
                                    txt_AllCode.Focus()
                                Else
                                    txt_BooksCode.Focus()
                                    txt_GuestCode.Text = ""
                                    txt_GuestCode.Focus()
                                End If
                                Exit Sub

                            End If

                            '引き続き前の人が借りている。
                            If m_gBaseInfo.Mediumcheck = True Then
                            Else

                                ' The lending-count check runs only when Mediumcheck is off; when
                                ' it is on, the per-medium handling happens at loan time through
                                ' Return_bai.
                                If m_gBaseInfo.Mediumcheck = False Then

                                    S_baitai = ""

                                    ' A failed count check clears the patron box and exits. The
                                    ' Finally block still closes the connection.
                                    If Not CBool(SerchKasidasiSassuu("", Nothing)) Then
                                        txt_GuestCode.Text = ""
                                        txt_GuestCode.Focus()
                                        Exit Sub
                                    End If

                                End If
                            End If

                            Debug.WriteLine("処理時間 4：" & (Environment.TickCount - lapTick).ToString() & "ミリ秒")
                            lapTick = Environment.TickCount

                            ' Reservation details are loaded only when the patron's reservation
                            ' count box shows a non-zero value.
                            If txt_KojinYoyaku.Text <> "0" And txt_KojinYoyaku.Text <> "" Then

                                Call GetFirstYoyakuData(CDbl(txt_GuestCode.Text))

                                If Mssage.Text = "" Then
                                    CreateMessage()
                                End If

                            End If


                        Else
                            ' Reached when the patron text was emptied during validation, so the
                            ' grid and form are reset instead of showing stale data.
                            m_tblRental.Rows.Clear()
                            dgHistory.DataSource = m_tblRental

                            Call FormInfoClear(True)
                        End If

                        ' Selecting the current row and setting the caption happen only when the
                        ' grid has rows, because with no rows there is no cell to select.
                        If m_tblRental.Rows.Count = 0 Then
                            dgHistory.CaptionText = ""
                        Else
                            dgHistory.DataSource = m_tblRental
                            dgHistory.Select(dgHistory.CurrentCell.RowNumber)
                            ' No CurrentCell set here: under Mono it starts an edit that takes the next scan.
                            dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。"
                        End If

                        Debug.WriteLine("処理時間 6：" & (Environment.TickCount - lapTick).ToString() & "ミリ秒")

                        Debug.WriteLine("GuestCode_Validated：" & (Environment.TickCount - startTick).ToString() & "ミリ秒")
                    Catch ex As Exception
                        '2010.8.18追加
                        If Cn.State = ConnectionState.Open Then
                            ' The error is shown with the exception text and the handler
                            ' continues, so the time stamp below is still written.
                            Cn.Close()
                        End If
                        MessageBox.Show("ErrCode:" & ex.Message)

                    Finally '2010.8.18追加
                        If Cn.State = ConnectionState.Open Then
                            Cn.Close()
                        End If
                    End Try

                    ' The time stamp is set only when the Try block finishes or an error is
                    ' caught. The Exit Sub paths inside the Try skip it.
                    TextBox1.Text = Date.Now

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Processes a scanned book code. lbl_Proc decides between lending and returning, and the
    ''' patron context comes from txt_GuestCode and m_strBeforeGuest, which the patron handler sets.
    ''' </summary>
    Private Sub txt_BooksCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_BooksCode.Validated

        ' Set only when the code was already half-width and numeric; otherwise it keeps its
        ' default of 0.
        Dim TmBooksCode As Double

        Dim sjenc As System.Text.Encoding

        Dim Mssage_MSG As String
        Dim lapTick As Integer = Environment.TickCount
        Dim stepTick As Integer = Environment.TickCount
        ' lapTick and stepTick are reset at each stage, while startTick measures the whole handler
        ' for the final debug line.
        Dim startTick As Integer = Environment.TickCount

        Yoyaku_f = 0

        txt_BooksCode.Text.Trim()

        If txt_BooksCode.Text = "" Then
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
        Else
            Dim GetBookNo As String


            Mssage_MSG = ""


            '2010/01/29・2010/09/27 フラグでわける！
            If CD_FLG Then
                ' Same ten-character cut as for patron codes.
                txt_BooksCode.Text = Mid(txt_BooksCode.Text, 1, 10)
            End If

            '前後の空白文字を確実にカットする
            If Len(txt_BooksCode.Text) > 0 Then

                '2010/09/27
                If CD_FLG2 Then

                    Cute_Len = Len(txt_BooksCode.Text)
                    ' Same last-character cut as for patron codes. A one-character code becomes
                    ' empty here and triggers the exit below.
                    txt_BooksCode.Text = Mid(txt_BooksCode.Text, 1, Cute_Len - 1)

                End If

            End If

            ' 2010.09.13kaisi
            '資料コードの空白をAZクリア

            If Not (Group_Code.Visible) Then
                ' In lending mode without the group panel, a book scanned before any patron is
                ' discarded and focus returns to the patron box.
                If lbl_Proc.Text = m_LOCAL_MSG(10) Then '貸出
                    If txt_GuestCode.Text = "" Then
                        txt_BooksCode.Text = ""
                        txt_GuestCode.Focus()
                        Exit Sub
                    End If
                End If
            End If
            ' 2010.09.13owari

            If Len(txt_BooksCode.Text) > 0 Then

                If Not IsHalf(txt_BooksCode.Text) Then
                    txt_BooksCode.Text = StrConv(txt_BooksCode.Text, VbStrConv.Narrow)
                Else

                    ' Reservation and lendable counters are reset only on this path, where the
                    ' code was already half-width and numeric. Converted input keeps the previous
                    ' values.
                    If IsNumeric(txt_BooksCode.Text) Then
                        YOYAKU_CNT = 0
                        RentalOK_CNT = 0

                        TmBooksCode = txt_BooksCode.Text
                    End If
                End If

            Else
                Exit Sub
            End If

            GetBookNo = ""

            ' ??システムでない時のみ検索処理実行2010.11.08**************************************START
            If m_bOthersBookNo1 = True Then
                ' SerchBookNo maps another system's book number to this system's number, and the
                ' text is capped at 20 Shift_JIS bytes as for patrons.
                GetBookNo = m_ClsSerchCute.SerchBookNo(txt_BooksCode.Text)
                '他システム用番号で読み込んだバーコードを自システム番号に変換
                If GetBookNo <> "" Then
                    txt_BooksCode.Text = GetBookNo
                End If

                sjenc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjenc.GetByteCount(txt_BooksCode.Text) > 19 Then

                    txt_BooksCode.Text = New String(sjenc.GetChars(sjenc.GetBytes(txt_BooksCode.Text), 0, 20))

                    txt_BooksCode.SelectionStart = Len(txt_BooksCode.Text)

                End If
            Else
                sjenc = System.Text.Encoding.GetEncoding("Shift_Jis")
            End If
            ' ???システムでない時のみ検索処理実行2010.11.08********************************************END
            '数値チェック
            If Not (IsNumeric(txt_BooksCode.Text)) Then
                ' A non-numeric book code keeps its text and focus so that the operator can see
                ' it, and shows ErrMsg_NotBookNo.
                Mssage.Text = ErrMsg_NotBookNo
                Call Chenge_Color(2)
                lbl_BookName.Text = ""

                txt_BooksCode.Focus()
                Exit Sub

            Else


            End If

            Debug.WriteLine("BookValted 1：" & (Environment.TickCount - lapTick).ToString() & "ミリ秒")
            lapTick = Environment.TickCount

            sjenc = System.Text.Encoding.GetEncoding("Shift_Jis")

            Debug.WriteLine("BookValted 2：" & (Environment.TickCount - lapTick).ToString() & "ミリ秒")
            lapTick = Environment.TickCount

            '===============================

            Select Case lbl_Proc.Text

                Case m_LOCAL_MSG(10)    '貸出
                    stepTick = Environment.TickCount
                    Debug.WriteLine("BookInfo：" & (Environment.TickCount - stepTick).ToString() & "ミリ秒")

                    ' GetBookInfo takes the code as a Double, which the numeric check above
                    ' guarantees can be converted. An unknown book is logged and cleared.
                    If GetBookInfo(CDbl(txt_BooksCode.Text)) = False Then

                        lbl_BookName.Text = "該当する資料がありません。".ToString
                        Call Chenge_Color(2)

                        clsCommon2.WriteTraceLog(txt_BooksCode.Text & "-" & "該当する資料がありません。".ToString, Nothing)

                        txt_BooksCode.Text = ""
                        lbl_Seikyu.Text = ""
                        txt_BooksCode.Focus()
                        Exit Sub

                    End If

                    ' The reservation check runs only when YOYAKU_CNT is non-zero at this point.
                    If YOYAKU_CNT <> 0 Then

                        ' When Yoyaku_z returns 1, YoyakuBook2 decides, for the patron copied into
                        ' Riyousya_Ck, whether this patron may borrow the reserved book. A refusal
                        ' says another patron reserved it first, then logs and resets the form.
                        If Yoyaku_z() = 1 Then
                            Riyousya_Ck = txt_GuestCode.Text
                            If Not CBool(YoyakuBook2(txt_BooksCode.Text)) Then
                                Mssage.Text = ""
                                Mssage.Text = "先に予約している利用者がいるので、貸出できません。"
                                Call Chenge_Color(2)
                                clsCommon2.WriteTraceLog(txt_BooksCode.Text & "-" & Mssage.Text, Nothing)

                                Call FormInfoClear(True)

                                If Group_Code.Visible = True Then
                                    txt_AllCode.Text = ""
                                    txt_GuestCode.Text = ""
                                    txt_BooksCode.Text = ""
                                    txt_AllCode.Focus()
                                Else
                                    txt_GuestCode.Text = ""
                                    txt_BooksCode.Text = ""
                                    txt_GuestCode.Focus()
                                End If

                                Exit Sub

                            End If

                        Else

                            ' Any other Yoyaku_z result does not block the loan. It shows
                            ' m_LOCAL_MSG(18) with colour 3 and plays the alert sound.
                            Mssage_MSG = m_LOCAL_MSG(18)
                            Mssage.Text = Mssage_MSG
                            Call Chenge_Color(3)

                            Call PlaySound(Application.StartupPath & "\Wave\SpWave3.WAV", 0, 1)

                        End If

                    End If

                    If m_gBaseInfo.Mediumcheck = True Then

                        Call Return_bai(m_strGuestType)

                    End If

                    stepTick = Environment.TickCount

                    ' Reached by every book that passed the checks above.
                    DataSetKasidasi()

                    If m_strBeforeGuest <> "" Then

                        '貸出クラス処理が入った場合は、貸出者はいない
                        If m_strBeforeGuest = 0 Then

                            Call CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                            Call Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)

                        Else
                            If txt_GuestCode.Text <> "" Then

                                Call CreateRentalHistory(m_strBeforeGuest)

                                If Group_Code.Visible = True Then
                                    txt_AllCode.Focus()
                                Else
                                    ' Focus is pulled back from the history grid only; other
                                    ' controls keep focus.
                                    If Me.ActiveControl.Name = "dgHistory" Then
                                        txt_GuestCode.Focus()
                                    End If
                                End If
                            Else

                                '2009.01.09
                                '利用者がいないのに貸出をしている
                                m_tblRental.Rows.Clear()
                                dgHistory.DataSource = m_tblRental

                                Call FormInfoClear(True)

                                If Mssage.Text <> m_LOCAL_MSG(18) And Mssage.Text.Length <> 0 Then
                                Else


                                End If
                            End If
                        End If

                    End If

                Case m_LOCAL_MSG(11)    '返却
                    If Len(txt_BooksCode.Text) > 0 Then
                        ' The book number is kept in m_strBeforeBookNo because the steps below,
                        ' and the later clearing of txt_BooksCode, must not lose it.
                        m_strBeforeBookNo = txt_BooksCode.Text
                    Else
                        Exit Sub
                    End If

                    '返却ボタンを押した後、資料コードに入力した場合、処理を実行する。

                    '返却処理
                    '利用者番号のグローバル変数の値を変える

                    lapTick = Environment.TickCount
                    stepTick = Environment.TickCount

                    ' When GetRiyouysa fails, Henkyaku_K decides. A false result means the book is
                    ' not on loan, so the whole form is cleared and m_LOCAL_MSG(21) is shown and
                    ' logged.
                    If Not CBool(GetRiyouysa(CDbl(m_strBeforeBookNo))) Then
                        If Not CBool(Henkyaku_K(CDbl(m_strBeforeBookNo))) Then
                            txt_GuestCode.Text = ""
                            txt_Simei.Text = ""
                            lbl_Gakka.Text = ""
                            lbl_Gakunen.Text = ""
                            lbl_Class.Text = ""
                            lbl_BookName.Text = ""
                            Label3.Text = ""
                            m_tblRental.Rows.Clear()
                            dgHistory.Refresh()
                            lbl_Simei2.Text = ""
                            lbl_siryoumei.Text = ""
                            lbl_action.Text = ""
                            txt_AllCode.Text = ""
                            txt_BooksCode.Text = ""
                            lbl_BookName.Text = ""
                            lbl_Seikyu.Text = ""
                            Mssage.Text = ""
                            Mssage.Text = m_LOCAL_MSG(21)
                            Call Chenge_Color(2)

                            clsCommon2.WriteTraceLog(m_strBeforeBookNo & "-" & "読まれたバーコードの資料は貸し出されていません。".ToString, Nothing)

                            If txt_AllCode.Visible = True Then

                                ' Focus passes through the grid before settling on the box for the
                                ' next scan.
                                dgHistory.Focus()
                                txt_AllCode.Focus()

                            Else
                                dgHistory.Focus()
                                txt_BooksCode.Focus()

                            End If

                            Exit Sub
                        Else
                            ' When Henkyaku_K succeeds, the patron currently in txt_GuestCode is
                            ' loaded and Kanendo_Henkyaku is called with False.
                            m_strBeforeGuest = txt_GuestCode.Text

                            GetStudentInfo(m_strBeforeGuest)
                            Kanendo_Henkyaku(m_strBeforeBookNo, False)

                        End If

                        Debug.WriteLine("GetRiyouysa ：" & (Environment.TickCount - stepTick).ToString() & "ミリ秒")
                    Else

                        Debug.WriteLine("GetRiyouysa ：" & (Environment.TickCount - stepTick).ToString() & "ミリ秒")

                        stepTick = Environment.TickCount

                        ' The borrower is taken from txt_GuestCode as it stands after GetRiyouysa.
                        m_strBeforeGuest = txt_GuestCode.Text

                        GetStudentInfo(m_strBeforeGuest)

                        ' Henkyaku_K chooses the return routine. False leads to DataSetHenkyaku
                        ' and true leads to Kanendo_Henkyaku.
                        If Not CBool(Henkyaku_K(CDbl(m_strBeforeBookNo))) Then
                            Call DataSetHenkyaku(CDbl(m_strBeforeBookNo))
                        Else
                            Call Kanendo_Henkyaku(m_strBeforeBookNo, False)
                        End If

                    End If

                    CreateMessage()

                    ' Book details are reloaded after the return so that the reservation check
                    ' below sees the book's current state.
                    Call GetBookInfo(CDbl(m_strBeforeBookNo))


                    '予約がかかっている。

                    If Not (RentalOK_CNT = 0 And YOYAKU_CNT = 0) And RentalOK_CNT <= YOYAKU_CNT Then

                        Call YoyakuBook(m_strBeforeBookNo)
                        Call Chenge_Color(3)
                        Call PlaySound(Application.StartupPath & "\Wave\SpWave3.WAV", 0, 1)

                    End If

                    '2006/06/22 終了

                    If m_strBeforeGuest = 0 Then

                        Call CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                        Call Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)

                    Else

                        Call CreateRentalHistory(m_strBeforeGuest)

                    End If

                    If txt_KojinYoyaku.Text <> "0" And txt_KojinYoyaku.Text <> "" Then

                        ' The patron code is converted with CDbl, so this step depends on
                        ' txt_GuestCode holding a number.
                        Call GetFirstYoyakuData(CDbl(txt_GuestCode.Text))

                        If Mssage.Text = "" Then
                            CreateMessage()
                        End If

                    End If

                    dgHistory.Focus()
                    txt_BooksCode.Focus()

                    Debug.WriteLine(
                    "返却 ：" & (Environment.TickCount - lapTick).ToString() & "ミリ秒")

            End Select

            ' Routes focus for the next scan. The group panel always takes focus. Otherwise class
            ' lending stays on the book box, lending clears and waits for the next patron, and
            ' returning clears and waits for the next book.
            If txt_AllCode.Visible = True Then
                txt_AllCode.Text = ""
                txt_AllCode.Focus()
            Else
                If lbl_action.Text <> "" Then

                    If txt_Simei.Text = "*クラス貸出*" Then
                        txt_BooksCode.Focus()
                    Else
                        If lbl_Proc.Text = m_LOCAL_MSG(10) Then '貸出
                            txt_GuestCode.Text = ""

                            txt_GuestCode.Focus()

                        Else
                            txt_BooksCode.Text = ""

                            txt_BooksCode.Focus()
                        End If
                    End If
                End If
            End If

            Debug.WriteLine("BookValted 4：" & (Environment.TickCount - lapTick).ToString() & "ミリ秒")
            lapTick = Environment.TickCount

            ' When the message equals m_LOCAL_MSG(17), both code boxes are cleared so that neither
            ' value carries into the next scan.
            If Mssage.Text = m_LOCAL_MSG(17) Then
                txt_BooksCode.Text = ""
                txt_GuestCode.Text = ""
            End If


            Debug.WriteLine("BookCodeValidated：" & (Environment.TickCount - startTick).ToString() & "ミリ秒")

        End If

    End Sub

End Class
