' Handles the keyboard side of the lending screen: function keys, Enter navigation, and the
' control codes "F000000001" to "F000000010" that can be typed or scanned into the borrower or
' book box and are turned into the matching function key with SendKeys. The borrower box accepts
' only letters and digits. When the box is validated, a blank value clears the history grid, a
' zero number is rejected, and a control code is dispatched. GetStudentInfo loads a borrower from
' the user table, fills the name and category labels, and may open the reservation window. The F7
' paths reset the screen, close any open calendar and put focus where the next entry is expected,
' while F10 closes the form.
Imports System.Data.SqlClient
Imports myLibrary
Imports myLibrary.clsDB
Imports myLibrary.clsCommon
Imports main.clsCommon2
Imports main.clsCommon_REN

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

#End Region

#Region "キー押下処理 (View)"

    ''' <summary>
    ''' Resets the screen for the next transaction: it closes any dropped-down date picker, clears
    ''' the form and places focus by the mode shown in lbl_Proc. In return mode ("本をかえす" or "返却")
    ''' the borrower box is disabled and read-only and focus goes to the book number. In every other
    ''' mode focus goes to the borrower number. When the group code panel is visible, focus goes to
    ''' txt_AllCode instead.
    ''' </summary>
    Private Sub keyDownF7()
        '貸出
        keyDownF()
        'カレンダー閉じる
        If dtp_HenkouYotei.Visible = True Then
            '一覧を閉じる
            dtp_HenkouYotei.Focus()
            ' Focus is moved to the picker first so the Esc keystroke is aimed at it and closes
            ' its drop-down before the picker is hidden.
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible = True Then
            '一覧を閉じる
            dtp_Now.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If
        '初期化
        Call FormInfoClear(True)

        '画面の状態の変更
        If Group_Code.Visible = True Then
            '全半実行
            txt_AllCode.Focus()
        ElseIf txt_AllCode.Visible = False Then
            ' The box is re-enabled first so that an earlier return mode cannot leave it locked;
            ' the return branch below locks it again.
            txt_GuestCode.Enabled = True 'マウス操作可能
            txt_GuestCode.ReadOnly = False 'キー操作可能
            If lbl_Proc.Text = "本をかえす" Or lbl_Proc.Text = "返却" Then
                txt_GuestCode.Enabled = False
                txt_GuestCode.ReadOnly = True
                txt_BooksCode.Focus()    '資料番号にフォーカス
            Else
                txt_GuestCode.Focus() '利用者番号にフォーカス
            End If
        End If

        '初期化
        Call FormInfoClear(True)

        ' FormInfoClear ran a second time just above, after focus moved, so anything shown while
        ' the box that lost focus was validated is wiped before the default message
        ' T_LibraryMessage is restored.
        Me.Mssage.Text = T_LibraryMessage

        ' チェックした色(赤)に変更
        Call Chenge_Color(E_Status.RED)
    End Sub

    '標準版の場合の処理
    Private Sub keyDownF10()
        '終了
        keyDownF()
        'カレンダー閉じる
        If dtp_HenkouYotei.Visible = True Then
            '一覧を閉じる
            dtp_HenkouYotei.Focus()
            ' Same closing sequence as in keyDownF7 (focus, Esc, hide), so no drop-down is left
            ' open over the closing form.
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible = True Then
            '一覧を閉じる
            dtp_Now.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_Now.Visible = False

        End If
        ' The form is closed before the trace entry is written, so the log call runs after Close
        ' returns.
        Me.Close()
        Call WriteTraceLog("貸出画面を終了しました。", Nothing)


    End Sub

#End Region

    ''' <summary>
    ''' Enter acts like Tab: the key is consumed and focus moves to the next tab-stop control,
    ''' wrapping at the end. The one exception is Enter in an empty book box during class lending
    ''' (name shows "*クラス貸出*"), where the key is left unhandled and focus does not move.
    ''' </summary>
    Private Sub frm_21_Rental_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(13) Then
            '資料番号が入力されていない場合の処理（クラス貸出）
            If Me.ActiveControl.Name = "txt_BooksCode" And txt_BooksCode.Text = "" And txt_Simei.Text = "*クラス貸出*" Then
                e.Handled = False
                Exit Sub
            End If

            '半角変換を行う
            If IsHalf(txt_BooksCode.Text) = False Then
                ' Full-width input is narrowed before moving on, e.g. "１２３" becomes "123", so the
                ' book handlers compare half-width text.
                txt_BooksCode.Text = StrConv(txt_BooksCode.Text, vbNarrow)
            End If

            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
            '資料番号(レイアウトバグのため)
            If Me.ActiveControl.Name = "txt_BooksCode" And txt_GuestCode.TabStop = False Then
                txt_BooksCode_Validating(txt_BooksCode, Nothing)
                txt_BooksCode_Validated(txt_BooksCode, Nothing)
            End If
            ' The group code box gets the same direct validation call, also with Nothing as its
            ' event arguments.
            If Me.ActiveControl.Name = "txt_AllCode" Then
                txt_AllCode_Validating(txt_AllCode, Nothing)
                txt_AllCode_Validated(txt_AllCode, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dispatches function keys; F3 and F8 do nothing. F7 repeats the reset of keyDownF7 inline
    ''' with two differences: FormInfoClear runs once, and in return mode the borrower box stays
    ''' enabled and editable while focus goes to the book number.
    ''' </summary>
    Private Sub frm_21_Rental_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.F1
                Call keyDownF1()
            Case Keys.F2
                Call keyDownF2()
            Case Keys.F3 'def
            Case Keys.F4
                Call keyDownF4()
            Case Keys.F5
                Call keyDownF5()
            Case Keys.F6
                Call keyDownF6()
            Case Keys.F7

                keyDownF()

                'カレンダー閉じる
                If dtp_HenkouYotei.Visible = True Then
                    '一覧を閉じる
                    dtp_HenkouYotei.Focus()
                    System.Windows.Forms.SendKeys.Send("{ESC}")
                    dtp_HenkouYotei.Visible = False
                End If
                If dtp_Now.Visible = True Then
                    '一覧を閉じる
                    dtp_Now.Focus()
                    System.Windows.Forms.SendKeys.Send("{ESC}")
                    dtp_Now.Visible = False

                End If
                '初期化
                Call FormInfoClear(True)


                '画面の状態の変更
                If Group_Code.Visible = True Then
                    '全半実行
                    txt_AllCode.Focus()
                ElseIf txt_AllCode.Visible = False Then
                    '単半実行
                    txt_GuestCode.Enabled = True 'マウス操作可能
                    txt_GuestCode.ReadOnly = False 'キー操作可能

                    If lbl_Proc.Text = "本をかえす" Or lbl_Proc.Text = "返却" Then
                        txt_BooksCode.Focus()    '資料番号にフォーカス
                    Else
                        txt_GuestCode.Focus() '利用者番号にフォーカス
                    End If

                End If
                Me.Mssage.Text = T_LibraryMessage
                ' チェックした色(赤)に変更
                Call Chenge_Color(E_Status.RED)
            Case Keys.F8

            Case Keys.F10
                Call keyDownF10()
        End Select
    End Sub

    'テキストにフォーカスがあった時に、メッセージをクリアする
    '半角入力以外は入力させない
    Private Sub txt_GuestCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_GuestCode.KeyPress

        '0-9、英字とBackSpace以外の時は、イベントをキャンセルする
        If (e.KeyChar < ChrW(48) Or ChrW(57) < e.KeyChar) And _
                CStr(e.KeyChar) <> vbBack Then


            ' A key outside 0-9 that is also not a letter after upper-casing (A to Z) is
            ' swallowed, so "a" and "Z" pass while "-" or a space is dropped; backspace is always
            ' let through.
            If (Char.ToUpper(CType(e.KeyChar, Char)) < ChrW(&H41)) OrElse _
               (Char.ToUpper(CType(e.KeyChar, Char)) > ChrW(&H5A)) Then

                e.Handled = True

            End If
        End If


        'メッセージクリア
        Mssage.Text = ""
        ' The labels are cleared on every key press, including swallowed ones, so stale borrower
        ' and book details disappear as soon as typing starts; lbl1 goes back to its fixed text
        ' "さんが".
        Me.Mssage.Text = ""
        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""
        lbl_Simei.Text = ""
        lbl1.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""
    End Sub
    ''' <summary>
    ''' 利用者番号Validatingイベント
    ''' </summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベント発生デリゲートクラス</param>
    ''' <remarks></remarks>
    Private Sub txt_GuestCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_GuestCode.Validating

        '初期化
        lbl_BookName.Text = ""
        ' The result labels are cleared before any check, so they are empty even when the box
        ' turns out to be blank or holds a control code.
        lbl_Seikyu.Text = ""
        lbl_Simei2.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""

        Dim keyCode As String

        ' A blank borrower box empties the rental history table, rebinds it to the grid and then
        ' accepts the blank value.
        If txt_GuestCode.Text = "" Then
            '【履歴】初期化
            m_tblRental.Rows.Clear()
            Me.dgHistory.DataSource = m_tblRental
            Exit Sub
        End If

        'ショートカットでされた場合には、ショートカットキーが表示されてしまう

        If IsNumeric(txt_GuestCode.Text.Trim()) = True Then
            ' A borrower number that parses as zero (for example "0" or "000") is cleared, and
            ' validation is cancelled so focus stays in the field; the "0" that class lending
            ' (Update1) puts there is kept for GetStudentInfo's class branch.
            If CDbl(txt_GuestCode.Text.Trim()) = 0 And txt_Simei.Text <> "*クラス貸出*" Then
                txt_GuestCode.Text = ""
                m_tblRental.Rows.Clear()
                Me.dgHistory.DataSource = m_tblRental
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Taking the first character is safe because empty text returned above. The test is
        ' case-sensitive, so a lowercase "f" code is not treated as a control code here, unlike
        ' the book box, which upper-cases first.
        If txt_GuestCode.Text.Substring(0, 1) = "F" Then

            ' *************スタート********************
            keyCode = txt_GuestCode.Text

            ' Each control code clears the box and the history grid and queues the matching
            ' function key with SendKeys, as if that key had been pressed. Clearing the box keeps
            ' the code itself from ever being looked up as a borrower. Any other F-prefixed text
            ' is left as entered.
            Select Case keyCode

                ' The F1 code clears the form and switches the date label to the lending wording
                ' (the school day-mode uses the kana form), hiding Label4.
                Case "F000000001"
                    Call FormInfoClear(True)
                    SendKeys.Send("{F1}")
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    Me.dgHistory.DataSource = Me.m_tblRental
                    txt_GuestCode.Focus()
                    '学生・先生の変更
                    If m_School_Mode = CInt(E_School_Mode.tyuu_koukou_day) Then
                        lbl_Kasidasi_Etc.Text = "かりる日"
                    Else
                        lbl_Kasidasi_Etc.Text = "貸出日"
                    End If
                    Label4.Visible = False
                    Exit Sub

                ' The F2 code is the reverse of the F1 case: it shows the return-date wording and
                ' shows Label4.
                Case "F000000002"
                    Call FormInfoClear(True)
                    SendKeys.Send("{F2}")
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    Me.dgHistory.DataSource = Me.m_tblRental
                    txt_GuestCode.Focus()
                    '学生・先生の変更
                    If m_School_Mode = CInt(E_School_Mode.tyuu_koukou_day) Then
                        lbl_Kasidasi_Etc.Text = "かえす日"
                    Else
                        lbl_Kasidasi_Etc.Text = "期限日"
                    End If
                    Label4.Visible = True
                    Exit Sub

                Case "F000000003"
                    SendKeys.Send("{F3}")
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    Me.dgHistory.DataSource = Me.m_tblRental
                    txt_GuestCode.Focus()

                    Exit Sub

                Case "F000000004"
                    SendKeys.Send("{F4}")
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    Me.dgHistory.DataSource = Me.m_tblRental
                    txt_GuestCode.Focus()

                    Exit Sub

                Case "F000000005"
                    SendKeys.Send("{F5}")
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    Me.dgHistory.DataSource = Me.m_tblRental
                    txt_GuestCode.Focus()

                    Exit Sub

                Case "F000000006"
                    SendKeys.Send("{F6}")
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    Me.dgHistory.DataSource = Me.m_tblRental
                    txt_GuestCode.Focus()

                    Exit Sub

                Case "F000000007"
                    SendKeys.Send("{F7}")
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    Me.dgHistory.DataSource = Me.m_tblRental
                    txt_GuestCode.Focus()

                    Exit Sub

                Case "F000000008"
                    SendKeys.Send("{F8}")
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    Me.dgHistory.DataSource = Me.m_tblRental
                    txt_GuestCode.Focus()

                    Exit Sub

                ' Unlike the other codes, F10 does not refocus the box, since F10 closes the form.
                Case "F000000010"
                    SendKeys.Send("{F10}")
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    Me.dgHistory.DataSource = m_tblRental

                    Exit Sub

                Case Else
            End Select
            ' *************終わり********************

        End If  '外側のIF文
    End Sub

    ''' <summary>
    ''' Looks up a borrower by number and fills the name, category and type labels. It returns True
    ''' when the borrower is found or for the class-lending number 0, and False when no row exists
    ''' or the query fails. Number 0 never touches the database: it only shows the class-lending
    ''' marker, or asterisks when Information_Protect is on. After a successful lookup, any open
    ''' reservation window is closed and a new one may be opened.
    ''' </summary>
    Private Function GetStudentInfo(ByVal IN_STUDENT_NO As Double) As Boolean
        Dim sqlCn As New SqlConnection
        Dim Strsql As String
        Dim startTime As Integer
        startTime = Environment.TickCount
        Dim strName As String

        If CDbl(CStr(IN_STUDENT_NO)) = 0 Then 'クラス全員用
            If m_gBaseInfo.Information_Protect = True Then
                txt_Simei.Text = "************"
                Label3.Text = "**********"
            Else
                txt_Simei.Text = "*クラス貸出*"
            End If
            GetStudentInfo = True

        Else

            Strsql = "SELECT 利用者区分, 利用者氏名, 利用者, ふりがな "
            Strsql = Strsql & "FROM Ｔ＿利用者 WHERE 利用者番号=@IN_STUDENT_NO"
            Try
                sqlCn.ConnectionString = Me.m_Connection
                oCommand.Connection = sqlCn
                oCommand.CommandText = Strsql
                oCommand.Parameters.Clear()
                ' The number is passed as a Float parameter, matching the Double argument, rather
                ' than pasted into the SQL text.
                oCommand.Parameters.Add("@IN_STUDENT_NO", SqlDbType.Float).Value = IN_STUDENT_NO
                sqlCn.Open()

                oDataReader = oCommand.ExecuteReader
                ' No matching row returns False; the Finally block below still closes the reader
                ' and both connections on this early exit.
                If oDataReader.HasRows = False Then
                    '利用者数が0
                    GetStudentInfo = False
                    Exit Function
                End If
                oDataReader.Read()

                If m_gBaseInfo.Information_Protect = True Then
                    txt_Simei.Text = "************"
                    Label3.Text = "**********"

                Else
                    '******名前の表示******
                    strName = ""


                    ' In the school day-mode the reading is shown instead of the name: it is
                    ' widened and then turned into hiragana, e.g. half-width "ｱｲ" becomes "アイ" and
                    ' then "あい". An empty reading falls back to the full name.
                    If m_School_Mode = CInt(E_School_Mode.tyuu_koukou_day) Then         '中高(ふりがな)
                        If oDataReader("ふりがな").ToString.Length = 0 Then
                            strName = CType(oDataReader("利用者氏名"), String).ToString()
                        Else
                            strName = StrConv(oDataReader("ふりがな").ToString, VbStrConv.Wide)      '全角
                            strName = StrConv(strName, VbStrConv.Hiragana)   'ひらがな
                        End If
                    Else
                        strName = oDataReader("利用者氏名").ToString
                    End If


                    txt_Simei.Text = strName
                End If

                ' BankBookName and the category and type fields are read from the row whatever the
                ' protection setting; only the visible name and Label3 are masked.
                Me.BankBookName = CType(oDataReader("利用者氏名"), String).ToString()
                lbl_Gakka.Text = Trim(oDataReader("利用者区分").ToString)
                Me.m_strGuestType = CType(oDataReader("利用者"), String)
                ' Label3 is the name found by Riyousya_Search for the user type, followed by "-"
                ' and the category when a category is present.
                If IsNull(oDataReader("利用者区分").ToString()) Then
                    Label3.Text = Riyousya_Search(CType(m_strGuestType, String)).ToString()
                Else
                    Label3.Text = Riyousya_Search(CType(m_strGuestType, String)).ToString() & "-" & CType(oDataReader("利用者区分"), String).ToString()
                End If
                ' Masking is applied last so it overrides the text just built.
                If m_gBaseInfo.Information_Protect = True Then Label3.Text = "**********"

                Call WriteTraceLog(IN_STUDENT_NO & "-" & Me.lbl_Simei2.Text, Nothing)
                Call Henkyakubi(-1)

                ' The displayed category, grade, class and name are kept as the "before" values
                ' after each successful lookup.
                m_strBeforeGakka = lbl_Gakka.Text
                m_strBeforeGakunen = lbl_Gakunen.Text
                m_strBeforeClass = lbl_Class.Text
                m_strBeforeSimei = txt_Simei.Text

                Exit Try

            Catch ex As Exception
                ' On any failure, the exception, the borrower number and Cn's connection string
                ' with Password removed are appended to SPJr_ERR.txt in the application folder,
                ' written in the system default encoding. The function then returns False.
                Dim ErrWork As String
                Dim swData As IO.StreamWriter
                Dim cnInfo As New SqlConnectionStringBuilder(Me.Cn.ConnectionString)
                cnInfo.Remove("Password")

                ErrWork = vbCrLf & vbCrLf & Now & ":" & ex.ToString & vbCrLf
                ErrWork = ErrWork & "GetStudentInfo：IN_STUDENT_NO=" & IN_STUDENT_NO & " opCnn=" & cnInfo.ConnectionString

                swData = New IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
                swData.Write(ErrWork)
                swData.Close()

                If oDataReader Is Nothing = False Then
                    oDataReader.Close()
                End If
                If Cn.State = ConnectionState.Open Then Cn.Close()
                Call WriteTraceLog(IN_STUDENT_NO & "-GetStudentInfo ERROR", Nothing)
                GetStudentInfo = False
                Exit Function

            Finally
                ' Runs on every exit from the Try, including the Exit Function paths, so the
                ' reader, Cn and sqlCn are closed whichever way the lookup ended.
                If oDataReader Is Nothing = False Then
                    oDataReader.Close()
                End If
                If Cn.State = ConnectionState.Open Then Cn.Close()
                If sqlCn.State = ConnectionState.Open Then sqlCn.Close()
            End Try

            ' Any reservation window still open from an earlier borrower is closed first, so
            ' hForm5 holds at most one open window.
            If hForm5 Is Nothing OrElse hForm5.IsDisposed = True Then
            Else
                hForm5.Close()
            End If

            ' A new reservation window opens only when the borrower has at least one reservation,
            ' ReserveIndication is 1 and ReserveIndicationFlag is set. It is shown owned by this
            ' form, receives the borrower box text in txt_BookID, and focus then returns to the
            ' group or book box so entry can continue.
            If m_clsResql.getYayakuDataCount(IN_STUDENT_NO, m_Connection) > 0 Then
                If m_gBaseInfo.ReserveIndication = 1 Then       ' 予約者表示=常にON
                    If m_gBaseInfo.ReserveIndicationFlag = True Then '予約があれば予約者表示
                        hForm5 = New Form2
                        hForm5.OwnerFormName = Me.Name    'フォーム名を格納
                        hForm5.txt_BookID = txt_GuestCode.Text
                        hForm5.Show(Me)
                        ' 初期化
                        If Group_Code.Visible = True Then
                            '全半実行
                            txt_AllCode.Focus()
                        Else
                            txt_BooksCode.Focus()    '資料番号にフォーカス

                        End If
                    End If
                End If
            End If

            GetStudentInfo = True


        End If

    End Function


    'お客がクラス貸出の場合
    Private Function ClassKasidasi(ByVal IN_STUDENT_NO As Double) As Boolean
        'クラス全員利用の処理
        If CDbl(CStr(IN_STUDENT_NO)) = 0 Then
            'クラス一括貸出の場合は氏名にクラス名が表示
            Me.lbl_Simei2.Text = "*クラス貸出*"
            ' Returns True after setting the class-lending marker when the number is 0; for any
            ' other number the function ends without assigning a result, so it returns False.
            Return True
        End If


    End Function

    ''' <summary>
    ''' Opens the borrower search dialog modally and disposes it once it closes; the dialog learns
    ''' which form called it through OwnerFormName.
    ''' </summary>
    Private Sub btn_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Search.Click

        Dim hFormSearch As New frm_Etc_UserSearch

        hFormSearch.OwnerFormName = Me.Name  'フォーム名を格納

        hFormSearch.ShowDialog()
        hFormSearch.Dispose()

        ' 初期化
        If Group_Code.Visible = True Then
            '全半実行
            txt_AllCode.Focus()
        Else
            ' Through the borrower box, as btn_Search2_Click does: leaving it looks the borrower up
            ' (the click moved the focus to this button).
            txt_GuestCode.Focus()
            txt_BooksCode.Focus()    '資料番号にフォーカス

        End If
    End Sub

    Private Sub txt_BooksCode_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles txt_BooksCode.Layout

    End Sub

    ''' <summary>
    ''' Handles control codes entered in the book box; ordinary book numbers (not starting with F)
    ''' leave at once. The text is upper-cased, so "f000000002" works as well as "F000000002". Each
    ''' case queues the function key with SendKeys, calls keyDownF and empties the box.
    ''' </summary>
    Private Sub txt_BooksCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_BooksCode.Validating

        Dim keyCode As String
        If txt_BooksCode.Text = "" Then
            '終了

            Exit Sub
        End If

        ' Taking the first character is safe because an empty box returned just above.
        If UCase(txt_BooksCode.Text).Substring(0, 1) <> "F" Then
            Exit Sub
        End If

        If IsNumeric(txt_BooksCode.Text.Trim()) = True Then
            If CDbl(txt_BooksCode.Text.Trim()) = 0 Then
                txt_BooksCode.Text = ""
                e.Cancel = True
                Exit Sub
            End If
        End If

        keyCode = UCase(txt_BooksCode.Text)

        'キーに応じて処理を行う
        Select Case keyCode

            '期限日の場合、フォーカスを変更する（利用者番号へ）
            Case "F000000001"
                ' After switching the date label to the lending wording, the F1 code moves focus
                ' to the borrower box, while the F2 code below keeps focus in the book box.
                Call FormInfoClear(True)
                SendKeys.Send("{F1}")
                keyDownF()
                txt_BooksCode.Text = ""
                txt_GuestCode.Focus()
                '学生・先生の変更
                If m_School_Mode = CInt(E_School_Mode.tyuu_koukou_day) Then
                    lbl_Kasidasi_Etc.Text = "かりる日"
                Else
                    lbl_Kasidasi_Etc.Text = "貸出日"
                End If
                Label4.Visible = False

            Case "F000000002"
                Call FormInfoClear(True)
                SendKeys.Send("{F2}")
                keyDownF()
                txt_BooksCode.Text = ""
                txt_BooksCode.Focus()
                '学生・先生の変更
                If m_School_Mode = CInt(E_School_Mode.tyuu_koukou_day) Then
                    lbl_Kasidasi_Etc.Text = "かえす日"
                Else
                    lbl_Kasidasi_Etc.Text = "期限日"
                End If
                Label4.Visible = True

            Case "F000000003"
                SendKeys.Send("{F3}")
                keyDownF()
                txt_BooksCode.Text = ""
                txt_BooksCode.Focus()

            ' The F4 and F6 codes leave focus where it is.
            Case "F000000004"
                SendKeys.Send("{F4}")
                keyDownF()
                txt_BooksCode.Text = ""

            Case "F000000005"
                SendKeys.Send("{F5}")
                keyDownF()
                txt_BooksCode.Text = ""
                txt_BooksCode.Focus()

            Case "F000000006"
                SendKeys.Send("{F6}")
                keyDownF()
                txt_BooksCode.Text = ""

                '完了処理 F7
            Case "F000000007"
                SendKeys.Send("{F7}")
                keyDownF()
                txt_BooksCode.Text = ""
                txt_BooksCode.Focus()

            Case "F000000008"
                SendKeys.Send("{F8}")
                keyDownF()
                txt_BooksCode.Text = ""
                txt_BooksCode.Focus()

            ' The F10 code clears the form before queuing F10, which reaches keyDownF10 and closes
            ' the form.
            Case "F000000010"
                Call FormInfoClear(True)
                keyDownF()
                SendKeys.Send("{F10}")
                txt_BooksCode.Text = ""

            Case Else
        End Select


    End Sub

End Class
