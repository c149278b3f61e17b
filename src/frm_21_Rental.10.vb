' Handles one scanned barcode from a combined entry box and, once the form's reference data is
' loaded, either lends, returns or loads a user. The code is first normalised: full-width
' characters are narrowed, check digits are optionally trimmed, and alternate-number lookups may
' remap it. The result is then routed by configured number ranges to a material path or a user
' path. The paths share form-level state: m_strBeforeGuest and m_strBeforeBookNo carry the last
' user and material between scans, and lbl_Proc's text selects the mode. A second routine clears a
' flag in the rental table through the shared SQL command and Cn connection, and logs and rethrows
' any failure.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Text
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports VBReport7.Viewer
Imports VBReport7.Xls.Report
Imports VBReport7
Imports SPJR_COMMON
Imports System.IO


Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Runs when focus leaves txt_AllCode. Every path that finishes a scan clears or refocuses that
    ''' box so the next barcode lands in the same place. An empty box does nothing except reset
    ''' Yoyaku_f.
    ''' </summary>
    Private Sub txt_AllCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_AllCode.Validated
        ' startTime measures the whole handler for the final debug lines. startTime1 is reset
        ' between stages of the user path so that each stage is timed separately.
        Dim startTime As Integer = System.Environment.TickCount '開始時間を保持
        Dim startTime1 As Integer = System.Environment.TickCount '開始時間を保持
        Dim strYoyakuMessage As String
        ' Yoyaku_f is reset on every validation, including an empty box, so a flag from the
        ' previous scan never carries into this one.
        Yoyaku_f = 0
        If txt_AllCode.Text = "" Then
        Else
            '2016.08.17　資料番号チェック有の場合は貸出中白黒バーコード
            Mssage.BackColor = Color.LightYellow
            Mssage.Text = ""
            ' Full-width input such as "１２３" is narrowed to "123" so that IsNumeric and the range
            ' comparisons below see half-width characters.
            If IsHalf(txt_AllCode.Text) = False Then
                txt_AllCode.Text = StrConv(txt_AllCode.Text, VbStrConv.Narrow)
            End If
            If VB.Len(txt_AllCode.Text) > 0 Then

            End If
            ' With CD_FLG only the first 10 characters are kept, so "1234567890123" becomes
            ' "1234567890".
            If CD_FLG = True Then
                txt_AllCode.Text = Mid(txt_AllCode.Text, 1, 10)
            End If
            If VB.Len(txt_AllCode.Text) > 0 Then
                ' With CD_FLG2 the last character is dropped, and the length check above keeps Mid
                ' from getting a count of -1 on an empty box. If both flags are on, a 13-character
                ' scan becomes 10 characters and then 9.
                If CD_FLG2 = True Then
                    Cute_Len = VB.Len(txt_AllCode.Text)
                    txt_AllCode.Text = VB.Mid(txt_AllCode.Text, 1, Cute_Len - 1)
                End If
            End If
            ' CodeMst stays empty unless an alternate-number lookup matches, and its emptiness
            ' later decides whether a non-numeric code is rejected outright.
            Dim CodeMst As String = ""
            '貸出中分冊対応
            If m_bOthersBookNo1 = True Then
                ' The book-number lookup runs first, and the guest-number lookup runs only when it
                ' returned nothing, so a code that matches both resolves to the book mapping.
                CodeMst = m_ClsSerchCute.SerchBookNo(txt_AllCode.Text)
            End If
            If CodeMst <> "" Then
                txt_AllCode.Text = CodeMst
            Else
                '2016.08.30 貸出中白黒バーコード資料番号チェックを追加
                If m_bOthersGuestNo1 = True Then
                    CodeMst = m_ClsSerchCute.SerchGuestNo(txt_AllCode.Text)
                    If CodeMst <> "" Then
                        txt_AllCode.Text = CodeMst
                    End If
                End If
            End If
            ' Rejects a code that no lookup remapped and that is not numeric, such as "ABC12". The
            ' user, the history grid and the labels are cleared so no stale user remains, ERR_F is
            ' set to 1, the text is logged, and the handler exits.
            If CodeMst = "" And IsNumeric(txt_AllCode.Text) = False Then '資料登録番号・利用者番号マスタを参照した後数字じゃなかったら
                Mssage.Text = ""
                Mssage.Text = txt_AllCode.Text & "-" & "このバーコードは、利用者番号・資料登録番号にありません。".ToString
                ERR_F = 1
                clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & "このバーコードは、利用者番号・資料登録番号にありません。".ToString, Nothing)
                Chenge_Color(2)
                txt_AllCode.Text = ""
                txt_GuestCode.Text = ""
                txt_Simei.Text = ""
                lbl_Gakka.Text = ""
                lbl_Gakunen.Text = ""
                lbl_Class.Text = ""
                lbl_BookName.Text = ""
                m_tblRental.Rows.Clear()
                dgHistory.Refresh()
                lbl_Simei.Text = ""
                lbl_siryoumei.Text = ""
                lbl_action.Text = ""
                txt_AllCode.Focus()

                Exit Sub
            Else
                Dim levelNumber As Integer
                ' levelNumber is 1 when either alternate lookup is enabled, and only then is the
                ' code's length limited.
                If m_bOthersBookNo1 = False AndAlso m_bOthersGuestNo1 = False Then
                    levelNumber = 0
                Else
                    levelNumber = 1
                End If

                Dim sjisEnc As System.Text.Encoding = Nothing
                If levelNumber = 1 Then
                    sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                    ' The limit is on Shift_JIS bytes, not characters. A code of 20 or more bytes
                    ' is re-decoded from its first 20 bytes, so a 25-digit code keeps its first 20
                    ' digits and the caret moves to the end.
                    If sjisEnc.GetByteCount(txt_AllCode.Text) > 19 Then
                        '文字列を切り捨てる
                        txt_AllCode.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_AllCode.Text), 0, 20))
                        'カーソルを末尾へ移動
                        txt_AllCode.SelectionStart = Len(txt_AllCode.Text)
                    End If
                Else
                    sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                End If

                If VB.Len(txt_AllCode.Text) > 0 Then
                    ' A code that is still non-numeric here, for example one a lookup mapped to a
                    ' non-numeric value, gets a modal error. The wording depends on m_School_Mode,
                    ' then the box is cleared and the handler exits.
                    If IsNumeric(txt_AllCode.Text) = False Then
                        If m_School_Mode = 0 Then
                            MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If


                        clsCommon2.WriteTraceLog(txt_AllCode.Text & "-入力した番号が、間違っています。", Nothing)
                        txt_AllCode.Focus()
                        txt_AllCode.Text = ""
                        Exit Sub
                    End If
                End If
            End If
            ' Range routing happens only while Group_Code is visible; otherwise the handler just
            ' normalises the code and writes the timing line.
            If Group_Code.Visible = True Then
                If VB.Len(txt_AllCode.Text) > 0 Then
                    ' A code between BookStartNo and BookEndNo takes the material path. The Else
                    ' branch tests the student range, and anything outside both ranges is rejected
                    ' with m_LOCAL_MSG(22).
                    If m_gBaseInfo.BookStartNo <= txt_AllCode.Text And txt_AllCode.Text <= m_gBaseInfo.BookEndNo Then
                        Mssage.BackColor = Color.LightYellow        '#916 0404 リストボックスの背景色が変わるので追加
                        txt_BooksCode.Text = txt_AllCode.Text
                        ' m_strBeforeBookNo keeps the scanned material for the later YoyakuBook
                        ' call, because txt_BooksCode is overwritten and cleared before that
                        ' point.
                        m_strBeforeBookNo = txt_BooksCode.Text
                        ' A material goes through this branch only when lbl_Proc shows
                        ' m_LOCAL_MSG(10) and a user is already loaded. A material scanned with no
                        ' user loaded falls through to GetRiyouysa below.
                        If lbl_Proc.Text = m_LOCAL_MSG(10) Then    '#0913 メッセージＵＮＢ対応 20151026
                            If txt_GuestCode.Text <> "" Then
                                ' When GetBookInfo fails, only the material fields are cleared and
                                ' the loaded user stays, so the next material can be scanned for
                                ' the same user.
                                If GetBookInfo(txt_AllCode.Text) = False Then
                                    txt_AllCode.Focus()
                                    txt_AllCode.Text = ""
                                    txt_BooksCode.Text = ""
                                    lbl_BookName.Text = ""
                                    lbl_Seikyu.Text = ""
                                    lbl_Simei2.Text = ""
                                    Label2.Text = "さんが"
                                    lbl_siryoumei.Text = ""
                                    lbl_action.Text = ""
                                    txt_AllCode.Focus()
                                    Mssage.BackColor = Color.LightYellow
                                    Exit Sub
                                End If
                                If lbl_Proc.Text = m_LOCAL_MSG(10) Then    '#0913 メッセージＵＮＢ対応 20151026
                                    '拡張　貸出本＋予約本数が貸出権利数を超えている場合
                                    If YOYAKU_CNT <> 0 Then
                                        ' The reservation checks run only when YOYAKU_CNT is
                                        ' non-zero. When Yoyaku_z returns 1, a False from
                                        ' YoyakuBook2 means another user reserved this copy first:
                                        ' the lend is refused, the form is cleared and the handler
                                        ' exits before DataSetKasidasi.
                                        If Yoyaku_z() = 1 Then
                                            ' Riyousya_Ck receives the current user number just
                                            ' before YoyakuBook2 is called.
                                            Riyousya_Ck = txt_GuestCode.Text
                                            If YoyakuBook2(txt_BooksCode.Text) = False Then
                                                Mssage.Text = ""
                                                Mssage.Text = "先に予約している利用者がいるので、貸出できません。"
                                                Chenge_Color(2)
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
                                            ' When Yoyaku_z does not return 1, the warning
                                            ' m_LOCAL_MSG(18) is shown with a sound and colour 3,
                                            ' but processing continues to DataSetKasidasi.
                                            strYoyakuMessage = m_LOCAL_MSG(18)
                                            Mssage.Text = strYoyakuMessage
                                            Dim WavePath_Y_Full As String = Application.StartupPath & "\Wave\SpWave3.WAV"
                                            Call PlaySound(WavePath_Y_Full, 0, 1)

                                            'メッセージ色の変更
                                            Chenge_Color(3)
                                        End If
                                        ' FormInfoClear runs here only if the guest code ended up
                                        ' empty after the reservation checks.
                                        If txt_GuestCode.Text = "" Then
                                            Call FormInfoClear(True)
                                        End If
                                    End If
                                End If
                                ' Guest code "0" takes a class-wide path. After DataSetKasidasi,
                                ' the list and counts are rebuilt for the saved m_strBeforeGakka,
                                ' m_strBeforeGakunen and m_strBeforeClass instead of a personal
                                ' history.
                                If txt_GuestCode.Text = "0" Then
                                    If txt_BooksCode.Text = "" Then
                                        Exit Sub
                                    End If
                                    Call DataSetKasidasi()
                                    CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                                    Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                                Else
                                    If txt_BooksCode.Text = "" Then
                                        Exit Sub
                                    End If
                                    ' With Mediumcheck on, Return_bai runs before DataSetKasidasi
                                    ' with m_strGuestType converted by CInt, which throws if that
                                    ' value is not numeric.
                                    If m_gBaseInfo.Mediumcheck = True Then
                                        Call Return_bai(CInt(m_strGuestType))
                                    End If
                                    Call DataSetKasidasi()
                                    If txt_GuestCode.Text <> "" Then
                                        Call CreateRentalHistory(txt_GuestCode.Text)
                                    End If
                                End If
                                ' After this branch the box is cleared and refocused but the user
                                ' stays loaded, so consecutive material scans go to the same user;
                                ' the debug line labels its timing as lending.
                                txt_AllCode.Focus()
                                txt_AllCode.Text = ""
                                System.Diagnostics.Debug.WriteLine("貸出：" & (System.Environment.TickCount - startTime).ToString() & "ミリ秒")
                                Exit Sub
                            End If
                        End If


                        ' When GetRiyouysa returns False, Henkyaku_K is tried. If that also
                        ' returns False, the user and material display is wiped, m_LOCAL_MSG(14)
                        ' or m_LOCAL_MSG(21) is shown depending on lbl_Proc, the message is
                        ' logged, and the handler exits.
                        If GetRiyouysa(txt_AllCode.Text) = False Then

                            If Henkyaku_K(txt_AllCode.Text) = False Then
                                txt_GuestCode.Text = ""
                                txt_Simei.Text = ""
                                lbl_Gakka.Text = ""
                                lbl_Gakunen.Text = ""
                                lbl_Class.Text = ""
                                Label3.Text = ""
                                lbl_BookName.Text = ""
                                m_tblRental.Rows.Clear()
                                dgHistory.Refresh()
                                lbl_Simei2.Text = ""
                                lbl_siryoumei.Text = ""
                                lbl_action.Text = ""
                                txt_BooksCode.Text = ""
                                lbl_BookName.Text = ""
                                lbl_Seikyu.Text = ""

                                Mssage.Text = ""
                                If lbl_Proc.Text = m_LOCAL_MSG(10) Then    '#0913 メッセージＵＮＢ対応 20151026
                                    Mssage.Text = m_LOCAL_MSG(14)
                                Else
                                    Mssage.Text = m_LOCAL_MSG(21)
                                End If
                                Chenge_Color(2)
                                clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & Mssage.Text, Nothing)
                                txt_AllCode.Text = ""
                                dgHistory.Focus()
                                txt_AllCode.Focus()
                                System.Diagnostics.Debug.WriteLine("返却：" & (System.Environment.TickCount - startTime).ToString() & "ミリ秒")
                                Exit Sub
                            Else
                                '⑥資料バーコードスキャン時返却済みならば貸出　2018.01.30
                                Kanendo_Henkyaku(txt_AllCode.Text, False)
                            End If

                        Else
                            '②貸出中の場合返却　20150409
                            '⑥資料バーコードスキャン時返却済みならば貸出　2018.01.30 
                            If Henkyaku_K(txt_AllCode.Text) = False Then
                            Else
                                ' When GetRiyouysa returns True, Kanendo_Henkyaku runs only if
                                ' Henkyaku_K returns True, and CreateMessage is called in either
                                ' case.
                                Kanendo_Henkyaku(txt_AllCode.Text, False)
                            End If
                            CreateMessage()
                        End If

                        If txt_GuestCode.Text <> "" Then
                            ' The user and material details are reloaded after the calls above so
                            ' that the labels and counters reflect the changed state.
                            Call GetStudentInfo(txt_GuestCode.Text)
                        End If
                        If txt_AllCode.Text <> "" Then
                            Call GetBookInfo(txt_AllCode.Text)
                        End If
                        ' If either counter is non-zero and RentalOK_CNT does not exceed
                        ' YOYAKU_CNT, the warning m_LOCAL_MSG(32) is shown, played and logged. For
                        ' example, 2 allowed and 2 reserved triggers it, while 3 allowed and 2
                        ' reserved does not.
                        If RentalOK_CNT <> 0 Or YOYAKU_CNT <> 0 Then
                            If RentalOK_CNT <= YOYAKU_CNT Then
                                strYoyakuMessage = m_LOCAL_MSG(32)
                                Mssage.Text = strYoyakuMessage
                                Chenge_Color(3)
                                Dim WavePath_Y_Full1 As String = Application.StartupPath & "\Wave\SpWave3.WAV"
                                Call PlaySound(WavePath_Y_Full1, 0, 1)

                                clsCommon2.WriteTraceLog(Mssage.Text, Nothing)
                            End If
                        End If
                        ' Any reservation window left open from an earlier scan is closed before
                        ' deciding whether to open a new one, so at most one hForm5 is open at a
                        ' time.
                        If hForm5 Is Nothing OrElse hForm5.IsDisposed Then
                        Else
                            hForm5.Close()
                        End If
                        ' A new Form2 owned by this form opens only when the user has
                        ' reservations, ReserveIndication is 1 and ReserveIndicationFlag is set.
                        ' Focus then returns to whichever input box is active so scanning can
                        ' continue.
                        If m_clsResql.getYayakuDataCount(txt_GuestCode.Text, m_Connection) > 0 Then
                            If m_gBaseInfo.ReserveIndication = 1 Then
                                If m_gBaseInfo.ReserveIndicationFlag Then
                                    hForm5 = New Form2
                                    hForm5.OwnerFormName = Me.Name

                                    hForm5.txt_BookID = txt_GuestCode.Text

                                    hForm5.Show(Me)
                                    If Group_Code.Visible = True Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_BooksCode.Focus()
                                    End If
                                End If
                            End If
                        End If

                        If txt_AllCode.Text <> "" Then
                            Call DataSetHenkyaku(txt_AllCode.Text)
                        End If
                        ' When lbl_action shows m_LOCAL_MSG(12), lbl_Proc switches to
                        ' m_LOCAL_MSG(11) and the colours are reapplied. Without Group_Code, the
                        ' guest box and search button are disabled so only the material box takes
                        ' input.
                        If lbl_action.Text = m_LOCAL_MSG(12) Then   '#0913 メッセージＵＮＢ対応 20151026
                            Cls = 0
                            lbl_Proc.Text = m_LOCAL_MSG(11)
                            Call Color_Chenge()
                            If Group_Code.Visible = True Then
                                txt_AllCode.Focus()
                            Else
                                txt_GuestCode.ReadOnly = True
                                txt_GuestCode.Enabled = False
                                txt_GuestCode.TabStop = False
                                btn_Search.Enabled = False
                                txt_BooksCode.Enabled = True
                                txt_BooksCode.TabStop = True
                                txt_BooksCode.Focus()
                                txt_BooksCode.Focus()
                                Me.Refresh()
                            End If
                            ' The default library message is shown only if no earlier step wrote a
                            ' message, so the warnings above are not overwritten.
                            If Mssage.Text = "" Then
                                Mssage.Text = T_LibraryMessage
                                Chenge_Color(1)
                            End If
                        End If
                        ' The list is redrawn for the previous user: "0" means the class view, and
                        ' any other value means a personal history through CDbl, which throws on a
                        ' non-numeric value.
                        If VB.Len(m_strBeforeGuest) > 0 Then

                            If m_strBeforeGuest = "0" Then
                                CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                                Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                            Else
                                CreateRentalHistory(CDbl(m_strBeforeGuest))
                            End If
                        End If


                        ' Reservation data is refreshed only when the personal reservation count
                        ' is neither "0" nor empty, and CreateMessage fills the message only if it
                        ' is still blank.
                        If txt_KojinYoyaku.Text <> "0" And txt_KojinYoyaku.Text <> "" Then
                            Call GetFirstYoyakuData(CDbl(txt_GuestCode.Text))
                            If Mssage.Text = "" Then
                                Call CreateMessage()
                            End If
                        End If


                        ' YoyakuBook is called with the saved material number whichever ReadOnly
                        ' state txt_BooksCode is in.
                        If txt_BooksCode.ReadOnly = True Then
                            YoyakuBook(m_strBeforeBookNo)
                        ElseIf txt_BooksCode.ReadOnly = False Then
                            YoyakuBook(m_strBeforeBookNo)
                        End If


                        If m_gBaseInfo.Information_Protect = True Then
                            txt_BooksCode.Text = "*******************"
                            lbl_BookName.Text = "*******************"

                        Else
                            txt_BooksCode.Text = txt_AllCode.Text
                            lbl_BookName.Text = lbl_siryoumei.Text
                        End If

                        ' All material fields are emptied at the end of this path, leaving the
                        ' form ready for the next scan.
                        txt_AllCode.Text = ""
                        txt_BooksCode.Text = ""
                        lbl_BookName.Text = ""
                        lbl_Seikyu.Text = ""
                    Else
                        ' A code in the student range is a user number. Y_cnt and the action
                        ' labels are reset, and in the mode showing m_LOCAL_MSG(11) the scan is
                        ' refused with m_LOCAL_MSG(21).
                        If m_gBaseInfo.StudentStartNo <= txt_AllCode.Text AndAlso txt_AllCode.Text <= m_gBaseInfo.StudentEndNo Then
                            lbl_Simei2.Text = ""
                            Label2.Text = "さんが"
                            lbl_siryoumei.Text = ""
                            lbl_action.Text = ""
                            Y_cnt = 0
                            If lbl_Proc.Text = m_LOCAL_MSG(11) Then    '#0913 メッセージＵＮＢ対応 20151026
                                Mssage.Text = ""
                                Mssage.Text = m_LOCAL_MSG(21)
                                Chenge_Color(2)
                                clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & Mssage.Text, Nothing)
                                txt_AllCode.Text = ""
                                txt_AllCode.Focus()
                                Exit Sub
                            ElseIf lbl_Proc.Text = m_LOCAL_MSG(10) Then    '#0913 メッセージＵＮＢ対応 20151026
                                ' Scanning a user in the m_LOCAL_MSG(10) mode loads that user, and
                                ' m_strBeforeGuest keeps the number for later material scans and
                                ' history reloads.
                                txt_GuestCode.Text = txt_AllCode.Text
                                '貸出画面で使用する為
                                m_strBeforeGuest = txt_GuestCode.Text

                                If Mssage.Text = "" Then
                                    Call CreateMessage()
                                End If

                                txt_BooksCode.Text = ""
                                lbl_BookName.Text = ""
                                lbl_Seikyu.Text = ""

                                lbl_Proc.Text = m_LOCAL_MSG(10)   '#0913 メッセージＵＮＢ対応 20151026

                                ' For an unknown user, the grid is cleared and rebound, every
                                ' counter and label is emptied, any reservation window is closed,
                                ' and m_LOCAL_MSG(14) is shown and logged before the handler
                                ' exits.
                                If GetStudentInfo(txt_AllCode.Text) = False Then
                                    m_tblRental.Clear()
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
                                    Mssage.Text = m_LOCAL_MSG(14)
                                    Chenge_Color(2)
                                    clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & Mssage.Text, Nothing)
                                    txt_AllCode.Text = ""
                                    If hForm5 Is Nothing OrElse hForm5.IsDisposed Then
                                    Else
                                        hForm5.Close()
                                    End If

                                    txt_AllCode.Focus()

                                    Exit Sub
                                End If

                                ' The history is built from m_strBeforeGuest, which at this point
                                ' holds the user just scanned.
                                Call CreateRentalHistory(CDbl(m_strBeforeGuest))

                                System.Diagnostics.Debug.WriteLine("利用者-１：" & (System.Environment.TickCount - startTime1).ToString() & "ミリ秒")

                                startTime1 = System.Environment.TickCount
                                m_strBeforeGuest = ""


                                If m_strBeforeGuest <> txt_GuestCode.Text Then

                                    Mssage.Text = T_LibraryMessage
                                    Chenge_Color(1)
                                    System.Diagnostics.Debug.WriteLine("利用者：" & (System.Environment.TickCount - startTime1).ToString() & "ミリ秒")
                                    startTime1 = System.Environment.TickCount

                                    U_LibraryMessage = ""
                                    ' A per-user message from GetUserMessage takes priority and is
                                    ' shown in colour 4; if there is none, the default library
                                    ' message is shown in colour 1.
                                    U_LibraryMessage = GetUserMessage(CDbl(txt_GuestCode.Text), Nothing)
                                    Mssage.Text = ""
                                    Mssage.Text = U_LibraryMessage

                                    If Mssage.Text = "" Then
                                        Mssage.Text = ""
                                        Mssage.Text = T_LibraryMessage
                                        Chenge_Color(1)
                                    Else
                                        Chenge_Color(4)
                                    End If

                                    ' Reservation data loads next, and CreateMessage writes only
                                    ' if every step above left the message empty.
                                    Call GetFirstYoyakuData(CDbl(txt_GuestCode.Text))
                                    If Mssage.Text = "" Then
                                        Call CreateMessage()
                                    End If

                                    '貸出上限数エラーの場合
                                    S_baitai = ""

                                    ' The three limit messages m_LOCAL_MSG(28),
                                    ' m_LOCAL_MSG(29)&(27) and m_LOCAL_MSG(28)&(27) are blanked
                                    ' here, so they do not stay on screen at this stage.
                                    If Mssage.Text = m_LOCAL_MSG(28) OrElse Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) OrElse Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then
                                        Mssage.Text = ""
                                    End If

                                    ' A False from SerchRentalPeriod stops processing. When
                                    ' txt_AllCode is visible, only the material and action labels
                                    ' are cleared; otherwise the guest code is cleared and focus
                                    ' moves to the guest box.
                                    If SerchRentalPeriod() = False Then
                                        txt_AllCode.Focus()
                                        If txt_AllCode.Visible = True Then
                                            txt_AllCode.Text = ""
                                            lbl_BookName.Text = ""
                                            lbl_Seikyu.Text = ""
                                            lbl_Simei2.Text = ""
                                            lbl_siryoumei.Text = ""
                                            lbl_action.Text = ""
                                            txt_AllCode.Focus()
                                        Else
                                            txt_BooksCode.Focus()
                                            txt_GuestCode.Text = ""
                                            lbl_Simei2.Text = ""
                                            lbl_siryoumei.Text = ""
                                            lbl_action.Text = ""
                                            txt_GuestCode.Focus()
                                        End If
                                        Exit Sub
                                    End If

                                    System.Diagnostics.Debug.WriteLine("利用者２：" & (System.Environment.TickCount - startTime1).ToString() & "ミリ秒")
                                    startTime1 = System.Environment.TickCount

                                    ' SerchKasidasiSassuu checks the lending count here only when
                                    ' Mediumcheck is off. On failure, both branches of the
                                    ' visibility test do the same cleanup and exit.
                                    If m_gBaseInfo.Mediumcheck = True Then
                                    ElseIf m_gBaseInfo.Mediumcheck = False Then
                                        If SerchKasidasiSassuu("", Nothing) = False Then
                                            If Group_Code.Visible = False Then
                                                txt_AllCode.Text = ""
                                                lbl_Simei2.Text = ""
                                                lbl_siryoumei.Text = ""
                                                lbl_action.Text = ""
                                                txt_AllCode.Focus()
                                                Exit Sub
                                            Else
                                                txt_AllCode.Text = ""
                                                lbl_Simei2.Text = ""
                                                lbl_siryoumei.Text = ""
                                                lbl_action.Text = ""
                                                txt_AllCode.Focus()
                                                Exit Sub
                                            End If
                                        End If
                                    End If
                                End If

                                System.Diagnostics.Debug.WriteLine("利用者３：" & (System.Environment.TickCount - startTime1).ToString() & "ミリ秒")

                                ' The loaded user is stored back into m_strBeforeGuest so that
                                ' later material scans and list redraws use this user.
                                If m_strBeforeGuest = "" Then
                                    m_strBeforeGuest = txt_GuestCode.Text
                                End If
                                txt_AllCode.Focus()
                                txt_AllCode.Text = ""
                            End If

                        Else
                            ' A code outside both ranges shows m_LOCAL_MSG(22) and clears the user
                            ' display. The trace log records fixed text rather than the displayed
                            ' message.
                            Mssage.Text = ""
                            Mssage.Text = m_LOCAL_MSG(22)
                            Chenge_Color(2)
                            clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & "このバーコードは、利用者番号・資料登録番号にありません。".ToString, Nothing)
                            txt_AllCode.Text = ""
                            txt_GuestCode.Text = ""
                            txt_Simei.Text = ""
                            lbl_Gakka.Text = ""
                            lbl_Gakunen.Text = ""
                            lbl_Class.Text = ""
                            Label3.Text = ""
                            lbl_BookName.Text = ""
                            m_tblRental.Rows.Clear()
                            dgHistory.Refresh()
                            lbl_Simei2.Text = ""
                            lbl_siryoumei.Text = ""
                            lbl_action.Text = ""

                            txt_AllCode.Focus()
                        End If


                    End If
                End If
            End If


            ' Logs the total time since entry for paths that reach the end; early exits either
            ' write their own timing line or none.
            System.Diagnostics.Debug.WriteLine("利用者：" & (System.Environment.TickCount - startTime).ToString() & "ミリ秒")

        End If

    End Sub

    ''' <summary>
    ''' Sets 貸出中フラグ to 0 on every Ｔ＿貸出 row with the given 登録番号 through the shared SQL command. Cn is
    ''' opened only if it is closed and is closed again afterwards on both success and failure.
    ''' </summary>
    Private Sub GetRentalSerch(ByVal TourokuNo As Long)
        Dim ds As DataSet = New DataSet("貸出")

        Dim strReSQL As String = "UPDATE Ｔ＿貸出  "
        strReSQL = strReSQL & "SET Ｔ＿貸出." & "貸出中フラグ = 0 "
        ' 2017.12.22 個人カスタマイズ：返却エラーs----------------
        strReSQL = strReSQL & "WHERE Ｔ＿貸出." & "登録番号=" & TourokuNo
        '個人カスタマイズ：返却エラーe----------------
        Try

            SQL.CommandText = strReSQL
            ' Cn is shared, so the connection string is assigned and the command bound only while
            ' Cn is closed, because ADO.NET does not allow changing ConnectionString on an open
            ' connection.
            If Cn.State = ConnectionState.Closed Then

                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()

            End If
            ' ExecuteNonQuery updates all matching rows; zero matches is not treated as an error.
            SQL.ExecuteNonQuery()
        Catch ex As Exception
            ' Errors are appended to SPJr_GetRentalSerch_ERR.txt in the program folder and are
            ' rethrown, so the caller can tell that the update failed.
            Dim errMsg As String = vbCrLf & vbCrLf & Now & ":" & TourokuNo.ToString & " :GetRentalSerch" & vbCrLf & ex.ToString
            ' The log is opened in append mode with the system default encoding, so each failure
            ' adds a timestamped block with the registration number and the full exception text.
            Dim objSW As System.IO.StreamWriter = New _
            System.IO.StreamWriter(Application.StartupPath & "\SPJr_GetRentalSerch_ERR.txt", True, System.Text.Encoding.Default)
            objSW.Write(errMsg)
            objSW.Close()
            ' The connection is closed before the rethrow because the close after End Try is
            ' skipped when the exception propagates.
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Throw
        End Try
        ' On success the connection is closed here, so Cn does not stay open between calls.
        If Cn.State = ConnectionState.Open Then Cn.Close()

    End Sub

End Class
