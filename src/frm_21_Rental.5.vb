' Handles the rental form's history-grid clicks and its function-key commands for lending,
' returning, reserving, cancelling, changing due dates and class lending. A click on the grid's
' action column does one of two things. When RentalPeriodFlag is on and the row is marked "△" or
' "×", it extends that row's due date and saves it through m_clsResql.Set_Extension. When
' Flg_Cancel is 1, it undoes the row through Hensyu_Kasidasi. After either action the grid is
' reloaded for the current guest or class, and the day's lending and return counters are
' refreshed. Toolbar buttons are routed by control name to the keyDownF handlers, and each of
' keyDownF1 to keyDownF6 begins by calling keyDownF to close hForm5. The handlers share form
' state: Cls marks class lending, lbl_Proc holds the mode text that keyDownF3 and keyDownF6 read
' back after their modal dialogs, and the m_strBefore fields describe the last transaction that
' keyDownF4 reverses.
Option Strict Off
Option Explicit On

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 履歴グリッド「クリック」イベント処理
    ''' </summary>
    Private Sub dgHistory_Click(sender As Object, e As EventArgs) Handles dgHistory.Click

        ' Select_Gequal is a Double, so the guest code assigned to it from text must be numeric
        ' under Option Strict Off. It stays 0 when no branch sets it, and the reload step near the
        ' end tests for that.
        Dim Select_Gequal As Double
        Dim Select_Bequal As Double
        ' dtp_Selectdate carries the due date being read, extended and then adjusted. It is
        ' reassigned from formatted strings through implicit conversion.
        Dim dtp_Selectdate As DateTime
        Dim str_ExtensionDate As String
        Dim Extension_BooksCode As String
        Dim dtp_Rental As Date
        ' Rowindex keeps the clicked row for Hensyu_Kasidasi. That call needs the table position
        ' as well as the row's values.
        Dim Rowindex As Integer


        ' Grid clicks only act on data when m_tblRental has rows. With an empty table, the Else
        ' branch at the end just puts focus back on the right entry box for the current mode.
        If m_tblRental.Rows.Count > 0 Then
            ''''2012/3/30追加START''''''''''''''''''''''
            dgHistory.Select(dgHistory.CurrentCell.RowNumber)
            '''2012/3/30追加End''''''''''''''''''''''''''

            Dim intEND As Integer = 3
            ' The action column moves with Flg_Cancel. With 11 columns, it is index 9 (Count - 2)
            ' when Flg_Cancel is 0 and index 8 (Count - 3) otherwise. In the second case the
            ' cancel test below uses index 9.
            If Flg_Cancel = 0 Then
                intEND = 2
            End If
            '''2012/3/28追加Start全て返却処理後、一覧をクリックした際処理を抜ける
            If m_tblRental.Rows.Count = 0 Then
                dgHistory.CaptionText = ""
                Exit Sub
            End If
            '''2012/3/28追加End

            ''''2012/3/30追加START''''''''''''''''''''''
            dgHistory.Select(dgHistory.CurrentCell.RowNumber)
            '''2012/3/30追加End''''''''''''''''''''''''''
            dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。".ToString()

            ' Only a click in the action column triggers a due-date extension. Clicks elsewhere
            ' fall through to the cancel test and the reload.
            If dgHistory.CurrentCell.ColumnNumber = m_tblRental.Columns.Count - intEND Then
                '2009.10.9 貸出期間延長機能追加 --ここから
                If m_gBaseInfo.RentalPeriodFlag = True Then
                    ' Rows are read using the grid's current row index. This matches m_tblRental
                    ' only while the grid shows the table in its own row order. Column 4 holds the
                    ' marker that picks the extension rule.
                    If m_tblRental.Rows(dgHistory.CurrentRowIndex)(4) = "△" Then
                        ''2013.4.8 ステータスバー表示対応 --Start
                        Mssage.Text = ""

                        ' The status bar shows the guest's name (txt_Simei) followed by local
                        ' message 19.
                        Mssage.Text = txt_Simei.Text + m_LOCAL_MSG(19)

                        Call Chenge_Color(1)
                        ' An empty guest box falls back to m_strBeforeGuest, the guest of the
                        ' previous transaction. This keeps extensions working after the box has
                        ' been cleared.
                        If txt_GuestCode.Text <> "" Then
                            Select_Gequal = txt_GuestCode.Text
                        Else
                            Select_Gequal = m_strBeforeGuest
                        End If
                        ' Column 1 supplies the item key passed to Set_Extension, and column 2
                        ' supplies the rental date. Together with the guest code they identify the
                        ' record to update.
                        Select_Bequal = m_tblRental.Rows(dgHistory.CurrentRowIndex)(1)
                        dtp_Selectdate = m_tblRental.Rows(dgHistory.CurrentRowIndex)(3)
                        Extension_BooksCode = dtp_Selectdate
                        dtp_Rental = m_tblRental.Rows(dgHistory.CurrentRowIndex)(2)
                        ' For a "△" row, the extension starts from the row's current due date in
                        ' column 3. For example, with RentalPeriodElongation = 7, a due date on
                        ' the 10th becomes the 17th before HenkyakubiEncyou adjusts it.
                        dtp_Selectdate = Format(DateAdd(DateInterval.Day, m_gBaseInfo.RentalPeriodElongation, dtp_Selectdate), "yyyy/MM/dd")
                        ' HenkyakubiEncyou may move the computed date again. Its result is the one
                        ' written to the grid and the database.
                        dtp_Selectdate = HenkyakubiEncyou(dtp_Selectdate)
                        ' The grid row is updated before the database call, so the new date
                        ' appears even though the table is reloaded right afterwards.
                        m_tblRental.Rows(dgHistory.CurrentRowIndex)(3) = CStr(dtp_Selectdate)
                        ' Set_Extension persists the new due date on m_Connection for this guest,
                        ' item and rental date.
                        m_clsResql.Set_Extension(Select_Gequal, Select_Bequal, dtp_Rental, dtp_Selectdate, m_Connection)

                    ElseIf m_tblRental.Rows(dgHistory.CurrentRowIndex)(4) = "×" Then
                        ''2013.4.8 ステータスバー表示対応 --Start
                        Mssage.Text = ""

                        Mssage.Text = txt_Simei.Text + m_LOCAL_MSG(19)

                        Chenge_Color(1)

                        ''2013.4.8 ステータスバー表示対応 --Start
                        If txt_GuestCode.Text <> "" Then
                            Select_Gequal = txt_GuestCode.Text
                        Else
                            Select_Gequal = m_strBeforeGuest
                        End If

                        Select_Bequal = m_tblRental.Rows(dgHistory.CurrentRowIndex)(1)
                        str_ExtensionDate = dtp_Selectdate
                        dtp_Rental = m_tblRental.Rows(dgHistory.CurrentRowIndex)(2)
                        ' For a "×" row, the new due date is counted from STR_DATES_RENTAL, not
                        ' from the row's old due date. For example, with an elongation of 7, a
                        ' value on the 1st gives the 8th before HenkyakubiEncyou.
                        dtp_Selectdate = Format(DateValue(STR_DATES_RENTAL), "yyyy/MM/dd")
                        dtp_Selectdate = Format(DateAdd(DateInterval.Day, m_gBaseInfo.RentalPeriodElongation, dtp_Selectdate), "yyyy/MM/dd")
                        dtp_Selectdate = HenkyakubiEncyou(dtp_Selectdate)
                        m_tblRental.Rows(dgHistory.CurrentRowIndex)(3) = CStr(dtp_Selectdate)
                        ' The "×" path ends with the same grid write and Set_Extension call as the
                        ' "△" path, so both markers persist the same way.
                        m_clsResql.Set_Extension(Select_Gequal, Select_Bequal, dtp_Rental, dtp_Selectdate, m_Connection)
                    Else
                        ''2013.4.8 ステータスバー表示対応 --Start
                        Mssage.Text = ""
                        ' Rows with any other marker are not extended; the click only clears the
                        ' message and resets the status color.
                        Call Chenge_Color(1)
                    End If
                End If
                '2009.10.9 貸出期間延長機能追加 --ここまで
            End If

            '----２回押しての取消であれば返却処理前まで戻す
            If Flg_Cancel = 1 Then

                ' Cancel clicks use column Count - 2. This is the same index the extension test
                ' uses when Flg_Cancel is 0, which is why the two actions are separated by
                ' Flg_Cancel.
                If dgHistory.CurrentCell.ColumnNumber = m_tblRental.Columns.Count - 2 Then

                    ' Only rows whose column 9 is nonzero can be cancelled. A zero there leaves
                    ' the row untouched.
                    If m_tblRental.Rows(dgHistory.CurrentRowIndex)(9) <> 0 Then

                        Rowindex = dgHistory.CurrentRowIndex
                        If txt_GuestCode.Text <> "" Then
                            Select_Gequal = txt_GuestCode.Text
                        Else
                            Select_Gequal = m_strBeforeGuest
                        End If

                        Select_Bequal = m_tblRental.Rows(dgHistory.CurrentRowIndex)(1)
                        dtp_Selectdate = m_tblRental.Rows(dgHistory.CurrentRowIndex)(3)
                        dtp_Rental = m_tblRental.Rows(dgHistory.CurrentRowIndex)(2)
                        ' Hensyu_Kasidasi receives mode 1 along with the guest, item, due date,
                        ' rental date and row index. These are read from the row before any reload
                        ' replaces the table.
                        Hensyu_Kasidasi(1, Select_Gequal, Select_Bequal, dtp_Selectdate, dtp_Rental, Rowindex)

                    End If
                End If
            End If

            ' Every click on a non-empty grid ends by reloading the list. This is done so that
            ' extensions and cancels are shown from stored data rather than from the edited row.
            If Group_Code.Visible = True Then

                ' The "*クラス貸出*" name marks class lending. In that case the list is rebuilt for the
                ' class (department, year, class labels) instead of for one guest.
                If txt_GuestCode.Text.Trim.Length > 0 And txt_Simei.Text <> "*クラス貸出*" Then
                    CreateRentalHistory(txt_GuestCode.Text)


                ElseIf txt_Simei.Text = "*クラス貸出*" Then
                    CreateRental_Class(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                    Call Class_Count(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                Else
                    ' If no action branch set a guest code, Select_Gequal is still 0. The previous
                    ' guest is then used so the reload does not show an empty history.
                    If Select_Gequal = 0 AndAlso m_strBeforeGuest <> "" Then Select_Gequal = m_strBeforeGuest
                    CreateRentalHistory(Select_Gequal)
                End If

                txt_AllCode.Focus()
                If m_tblRental.Rows.Count > 0 Then
                    ' The current cell is moved back to column 0 of the same row, off the action
                    ' columns. The guard avoids setting a cell when the reload returned no rows.
                    dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, 0)
                End If

            Else
                If txt_Simei.Text = "*クラス貸出*" Then
                    CreateRental_Class(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                    Call Class_Count(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                    txt_BooksCode.Focus()
                    If m_tblRental.Rows.Count > 0 Then
                        dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, 0)
                    End If

                Else
                    ' The no-group path repeats the guest fallback. It prefers the typed code and
                    ' then the previous guest, and reloads with 0 when neither exists.
                    If Select_Gequal = 0 Then
                        If txt_GuestCode.Text <> "" Then
                            Select_Gequal = txt_GuestCode.Text
                        ElseIf m_strBeforeGuest <> "" Then
                            Select_Gequal = m_strBeforeGuest
                        End If
                    End If
                    CreateRentalHistory(Select_Gequal)
                    txt_GuestCode.Focus()
                    If m_tblRental.Rows.Count > 0 Then
                        dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, 0)
                    End If
                End If
            End If

        Else

            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
            Else
                If (txt_Simei.Text = "*クラス貸出*" Or txt_GuestCode.Text.Length > 0) Then
                    txt_BooksCode.Focus()
                Else
                    txt_GuestCode.Focus()
                End If
            End If

        End If
        ' The counters are refreshed on every click, including clicks on an empty grid, and are
        ' shown with thousands separators (1234 becomes "1,234").
        txt_Rental.Text = Format(getRentalDataCount_Today(), "#,##0")
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

    End Sub


    ''' <summary>
    ''' One handler serves all the toolbar buttons. Each button is mapped to the same routine as its
    ''' function key, so mouse and keyboard run identical code.
    ''' </summary>
    Private Sub FunctionButtom_Click(sender As Object, e As EventArgs) Handles _
        btn_Rireki.Click, btu_Class.Click, btu_Clear.Click, btu_Close.Click, btu_Henkou.Click, btu_Henkyaku.Click, btu_Torikesi.Click, btu_Yoyaku.Click, btu_Kasidasi.Click
        ' クリックイベントから処理振分け

        Dim objButton As Button
        ' CType makes this handler valid only for Button senders. Any other control added to the
        ' Handles list would fail the cast.
        objButton = CType(sender, Button)

        ' Dispatch matches on the control's Name string, so renaming a button in the designer
        ' silently stops its command from running.
        Select Case objButton.Name
            Case "btu_Kasidasi" : keyDownF1()
            Case "btu_Henkyaku" : keyDownF2()
            Case "btu_Torikesi" : keyDownF4()
            Case "btu_Henkou" : keyDownF5()
            Case "btu_Class" : keyDownF6()
            Case "btu_Clear" : keyDownF7()
            Case "btu_Close" : keyDownF10()

        End Select

    End Sub

#Region "F1～F12キーイベント捕捉"
    ''' <summary>
    ''' keyDownF closes hForm5 when it is open and not yet disposed. The IsDisposed test avoids
    ''' calling Close on a form that has already been closed.
    ''' </summary>
    Private Sub keyDownF()
        If hForm5 IsNot Nothing AndAlso Not hForm5.IsDisposed Then
            hForm5.Close()
        End If
    End Sub

    ''' <summary>
    ''' [keyDownF1]
    ''' </summary>
    Private Sub keyDownF1()
        '----[F1]貸出

        ''2009.10.26 処理　変更 --ここから
        Call keyDownF()
        ''2009.10.26 処理　変更 --ここまで


        '追加 20060412 入力時の画面をクリア
        If dtp_HenkouYotei.Visible = True Then
            ' Sending ESC to the focused picker dismisses its open drop-down before the picker is
            ' hidden. The same step recurs in the other mode handlers.
            dtp_HenkouYotei.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        '追加 20060412 入力時の画面をクリア
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If

        ' Cls = 0 leaves class-lending mode. keyDownF3 and keyDownF6 later read Cls to decide
        ' whether to clear the form and which box to enable.
        Cls = 0
        ' lbl_Proc.Text records the current mode. Later handlers compare it with fixed strings to
        ' restore the screen, so the message text and those strings must stay in step.
        lbl_Proc.Text = m_LOCAL_MSG(10) ' "貸出"
        Call clsCommon2.WriteTraceLog(lbl_Proc.Text, Nothing)
        Call Color_Chenge()

        ' FormInfoClear(True) runs after the mode label and colors are set, so the cleared form
        ' starts in lending mode.
        Call FormInfoClear(True)

        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""
        lbl_Simei2.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""
        Mssage.Text = ""

        ' m_School_Mode 0 picks the simpler wording for the date label. Any other value uses the
        ' standard term.
        If m_School_Mode = 0 Then
            lbl_Kasidasi_Etc.Text = "かりる日"

        Else
            lbl_Kasidasi_Etc.Text = "貸出日"
        End If

        Label4.Visible = False


        ' When Group_Code is visible, lending starts from txt_AllCode. Otherwise the guest-code
        ' box and search button are re-enabled, because return mode disables them.
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()

            Mssage.BackColor = Color.LightYellow

        Else

            txt_GuestCode.ReadOnly = False
            txt_GuestCode.Enabled = True
            txt_GuestCode.TabStop = True ' タブストップ
            btn_Search.Enabled = True '検索ボタン使用可
            txt_GuestCode.Focus() ''2009.11.13 貸出/返却用

            Mssage.BackColor = Color.LightYellow

        End If

        ' T_LibraryMessage is shown here, overwriting the cleared message. The final Focus call
        ' moves focus to txt_GuestCode in both layouts.
        Mssage.Text = T_LibraryMessage
        Call Chenge_Color(1)
        ''2013.4.1 処理日付変更対応（貸出・返却）　START 
        txt_GuestCode.Focus()

    End Sub
    ''' <summary>
    ''' keyDownF2 switches to return mode. It mirrors keyDownF1 but shows Label4 and locks guest
    ''' entry, so a return begins from the book code.
    ''' </summary>
    Private Sub keyDownF2()
        '----[F2]返却

        ''2009.10.26 処理　変更 --ここから
        Call keyDownF()
        ''2009.10.26 処理　変更 --ここまで

        '追加 20060412 入力時の画面をクリア
        If dtp_HenkouYotei.Visible = True Then
            dtp_HenkouYotei.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        ''2012.10.18
        '追加 20060412 入力時の画面をクリア
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If
        ''2012.10.18
        Cls = 0
        ' lbl_Proc is set to local message 11. keyDownF3, keyDownF4 and keyDownF6 compare against
        ' this text to recognise return mode.
        lbl_Proc.Text = m_LOCAL_MSG(11) ' "返却"
        Call clsCommon2.WriteTraceLog(lbl_Proc.Text, Nothing)

        Call Color_Chenge()
        Call FormInfoClear(True)

        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""
        lbl_Simei2.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""
        Mssage.Text = ""

        If m_School_Mode = 0 Then
            lbl_Kasidasi_Etc.Text = "かえす日"

        Else
            lbl_Kasidasi_Etc.Text = "期限日"
        End If

        Label4.Visible = True
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
            Mssage.BackColor = Color.LightYellow

        Else

            ' Guest entry is made read-only, disabled and removed from the tab order, and search
            ' is turned off. Only txt_BooksCode stays available for input.
            txt_GuestCode.ReadOnly = True '読込専用
            txt_GuestCode.Enabled = False ' 使用不可
            txt_GuestCode.TabStop = False ' タブストップ
            btn_Search.Enabled = False '検索ボタン使用不可

            txt_BooksCode.Enabled = True
            txt_BooksCode.TabStop = True ' タブストップ

            txt_BooksCode.Focus() ''2009.11.13 貸出/返却用
        End If
        Mssage.Text = T_LibraryMessage
        Call Chenge_Color(1)
        ''2013.4.1 処理日付変更対応（貸出・返却）　START 
        txt_BooksCode.Focus()
    End Sub

    ''' <summary>
    ''' [keyDownF3]
    ''' </summary>
    Private Sub keyDownF3()
        '----[F3]予約

        ''2009.10.26 処理　変更 --ここから
        Call keyDownF()
        ''2009.10.26 処理　変更 --ここまで
        '追加 20060412 入力時の画面をクリア
        If dtp_HenkouYotei.Visible = True Then
            dtp_HenkouYotei.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        ''2012.10.18
        '追加 20060412 入力時の画面をクリア
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If
        ''2012.10.18
        Call clsCommon2.WriteTraceLog("予約", Nothing)
        ' The reservation dialog opens modally with OwnerFormName set, so the code after
        ' ShowDialog runs only once it has closed.
        Dim objSubForm As frm_Etc_Yoyaku = New frm_Etc_Yoyaku
        objSubForm.OwnerFormName = Me.Name
        objSubForm.lbl_BookCode.Text = "資料番号"
        objSubForm.ShowDialog()

        If Group_Code.Visible = True Then
            txt_AllCode.Focus()

        Else
            txt_GuestCode.Focus() ''2009.11.13 貸出/返却用
        End If

        Mssage.Text = T_LibraryMessage
        Call Chenge_Color(1)

        ''2009.12.18 メッセージ表示と点滅追加 --ここから
        If (Mssage.Text = m_LOCAL_MSG(28)) OrElse (Mssage.Text = m_LOCAL_MSG(29) + m_LOCAL_MSG(27)) _
            OrElse (Mssage.Text = m_LOCAL_MSG(28)) OrElse (Mssage.Text = m_LOCAL_MSG(28) + m_LOCAL_MSG(27)) Then

            Mssage.Text = ""
        End If
        ''2009.12.18 メッセージ表示と点滅追加 --ここまで

        ''2013.1.17 貸出期限日修正 Start
        If SerchRentalPeriod() = False Then
            Call Color_Chenge()
            Select Case lbl_Proc.Text
                Case "貸出", "本をかりる"
                    If Group_Code.Visible = False Then
                        txt_GuestCode.ReadOnly = False
                        txt_GuestCode.Enabled = True
                        txt_GuestCode.TabStop = True
                        btn_Search.Enabled = True
                        txt_GuestCode.Focus()
                    Else
                        txt_AllCode.Focus()
                    End If
                    ' In lending mode the form is kept rather than cleared while class lending is
                    ' active (Cls = 1).
                    If Cls <> 1 Then
                        Call FormInfoClear(True)
                    End If
                    ''2013.4.8 ステータスバー表示対応 --Start
                    Mssage.Text = T_LibraryMessage
                    Call Chenge_Color(1)

                Case "返却", "本をかえす"
                    Call FormInfoClear(True)

                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()

                    Else
                        ' On this path, return mode with Cls = 1 re-enables guest entry. Otherwise
                        ' focus goes to the book code.
                        If Cls = 1 Then
                            txt_GuestCode.ReadOnly = False
                            txt_GuestCode.Enabled = True
                            txt_GuestCode.TabStop = True
                            btn_Search.Enabled = True
                            txt_GuestCode.Focus()
                        Else
                            ''2013.4.1 処理日付変更対応（貸出・返却）　START 
                            txt_BooksCode.Focus()
                        End If
                    End If
                    ''2013.4.8 ステータスバー表示対応 --Start
                    Mssage.Text = T_LibraryMessage
                    Call Chenge_Color(1)

                Case Else
            End Select
        Else
            Call Color_Chenge()
            Select Case lbl_Proc.Text
                Case "貸出", "本をかりる"
                    If Group_Code.Visible = False Then
                        txt_GuestCode.ReadOnly = False
                        txt_GuestCode.Enabled = True
                        txt_GuestCode.TabStop = True
                        btn_Search.Enabled = True
                        txt_GuestCode.Focus()
                    Else
                        txt_AllCode.Focus()
                    End If
                    If Cls <> 1 Then
                        Call FormInfoClear(True)
                    End If
                    ''2013.4.8 ステータスバー表示対応 --Start
                    Mssage.Text = T_LibraryMessage
                    Call Chenge_Color(1)

                Case "返却", "本をかえす"

                    Call FormInfoClear(True)

                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()

                    Else
                        ' On this path, return mode always locks guest entry, whatever Cls holds.
                        txt_GuestCode.ReadOnly = True
                        txt_GuestCode.Enabled = False
                        txt_GuestCode.TabStop = False
                        btn_Search.Enabled = False

                        txt_BooksCode.Focus()

                    End If
                    ''2013.4.8 ステータスバー表示対応 --Start
                    Mssage.Text = T_LibraryMessage
                    Call Chenge_Color(1)

                Case Else

            End Select
            ' The status message is written again after the Select, so even modes matching no case
            ' end with T_LibraryMessage shown.
            Mssage.Text = T_LibraryMessage
        End If
        ''2013.1.17 貸出期限日修正 End

    End Sub

    ''' <summary>
    ''' [取消処理]
    ''' </summary>
    Private Sub keyDownF4()
        '----[F4]取消処理

        Dim str_before As String
        Dim str_proc As String

        ''2009.10.26 処理　変更 --ここから
        Call keyDownF()
        ''2009.10.26 処理　変更 --ここまで

        ''2012.6.26 取消ボタン押下時に取消処理を停止　Start
        If btu_Torikesi.Enabled = False Then
            Return
        End If
        ''2012.6.26 取消ボタン押下時に取消処理を停止　End

        '追加 20060412 入力時の画面をクリア
        If dtp_HenkouYotei.Visible = True Then
            dtp_HenkouYotei.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        ''2012.10.18
        '追加 20060412 入力時の画面をクリア
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If
        ''2012.10.18
        If TC = 0 Then

            Mssage.Text = ""
            str_before = m_strBeforeSyori

            ' The confirmation text follows the mode of the undone transaction (m_strBeforeSyori),
            ' not the current lbl_Proc. Both wordings of lending and return are covered.
            Select Case str_before
                Case "貸出"
                    Mssage.Text = m_strBeforeSimei & "さんの貸出を取り消しました。"
                Case "本をかりる"
                    Mssage.Text = m_strBeforeSimei & "さんのかしだしをとりけしました。"
                Case "返却"
                    Mssage.Text = m_strBeforeSimei & "さんの返却を取り消しました。"
                Case "本をかえす"
                    Mssage.Text = m_strBeforeSimei & "さんのかえすをとりけしました。"
            End Select
            Call clsCommon2.WriteTraceLog(Mssage.Text, Nothing)
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            ' The message is logged before Delbefore runs, and the grid is rebuilt only after
            ' Delbefore.
            Call Delbefore()

            ' With no previous guest there is nothing to reload, so the message is cleared and the
            ' method ends before the counters are refreshed.
            If m_strBeforeGuest = "" Then
                Mssage.Text = ""
                Exit Sub
            End If

            '２００７年４月１６日
            If m_strBeforeGuest = 0 Then

                Call CreateRental_Class(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                Call Class_Count(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                txt_BooksCode.Text = ""
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""

            Else

                Call CreateRentalHistory(m_strBeforeGuest)
                txt_BooksCode.Text = ""
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""

            End If

            '２００７年４月１６日

            str_proc = lbl_Proc.Text

            ' Focus follows the current mode: txt_AllCode when it is visible, otherwise the guest
            ' box for lending or the book box for return.
            If str_proc = m_LOCAL_MSG(10) Then
                If txt_AllCode.Visible = True Then
                    txt_AllCode.Focus()
                Else
                    txt_GuestCode.Focus() ''2009.11.13 貸出/返却用
                End If
            ElseIf str_proc = m_LOCAL_MSG(11) Then

                If txt_AllCode.Visible = True Then
                    txt_AllCode.Focus()
                Else
                    txt_BooksCode.Focus() ''2009.11.13 貸出/返却用

                End If
            End If
            txt_Rental.Text = Format(getRentalDataCount_Today(), "#,##0")
            txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

        Else

            Mssage.Text = ""
            Chenge_Color(2)

        End If

    End Sub

    Private Sub keyDownF5()
        '----[F5]返却期限日を延長します
        Call keyDownF()
        ' The due-date editor opens only when Flg_YmdRep is 1. Otherwise F5 does nothing beyond
        ' closing hForm5.
        If Flg_YmdRep = 1 Then

            ' lbl_Yotei must hold text that CDate can parse. Its parts go through strings and back
            ' into the DateTime constructor, giving midnight of that day.
            WK_Year = CStr(CDate(lbl_Yotei.Text).Year)
            WK_Month = CStr(CDate(lbl_Yotei.Text).Month)
            WK_Day = CStr(CDate(lbl_Yotei.Text).Day)

            dtp_HenkouYotei.Value = New DateTime(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0) ' System.DateTime

            '2020/04/02 編集画面が隠れた時に後ろに隠れてしまう不具合有り次の２行追加 Start
            dtp_HenkouYotei.Visible = True
            ' Visible and Focus are set twice before the keystroke. The picker must have focus for
            ' the next SendKeys call to reach it.
            dtp_HenkouYotei.Focus()
            '2020/04/02 編集画面が隠れた時に後ろに隠れてしまう不具合有り次の２行追加 End
            ''2013.4.8 ステータスバー表示対応 --Start
            dtp_HenkouYotei.Visible = True
            dtp_HenkouYotei.Focus()
            '''2013.4.8 ステータスバー表示対応 --Start
            System.Windows.Forms.SendKeys.Send("%{DOWN}")

        End If
    End Sub

    ''' <summary>
    ''' [クラス貸出]
    ''' </summary>
    Private Sub keyDownF6()
        ''2009.10.26 処理　変更 --ここから
        Call keyDownF()

        ''2009.10.26 処理　変更 --ここまで

        '追加 20060412 入力時の画面をクリア
        If dtp_HenkouYotei.Visible = True Then
            dtp_HenkouYotei.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        ''2012.10.18
        '追加 20060412 入力時の画面をクリア
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If
        ''2012.10.18
        lbl_Simei2.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""

        ' Cls is set to 1 before the class dialog opens. Unless that dialog changes it, the
        ' lending cases below keep the form and the return cases reopen guest entry.
        Cls = 1

        Dim objSubForm6 As frm_ClassRental = New frm_ClassRental
        objSubForm6.OwnerFormName = Me.Name ''2009.11.11 貸出/返却用
        ' ShowDialog blocks, so all the restore logic below runs after the class-lending dialog
        ' closes.
        objSubForm6.ShowDialog()

        If Group_Code.Visible = True Then
            If txt_Simei.Text = "*クラス貸出*" Then
                txt_AllCode.Focus()
            Else
                txt_AllCode.Focus()
            End If

        Else
            ' During class lending, focus is left where the dialog returned it. Only non-class
            ' sessions move it to txt_BooksCode.
            If txt_Simei.Text = "*クラス貸出*" Then
            Else
                txt_BooksCode.Focus()
            End If

        End If
        '''2009.12.18 メッセージ表示と点滅追加　START

        If (Mssage.Text = m_LOCAL_MSG(28)) OrElse (Mssage.Text = m_LOCAL_MSG(29) + m_LOCAL_MSG(27)) _
            OrElse (Mssage.Text = m_LOCAL_MSG(28)) OrElse (Mssage.Text = m_LOCAL_MSG(28) + m_LOCAL_MSG(27)) Then

            Mssage.Text = ""
        End If

        '''2009.12.18 メッセージ表示と点滅追加　END

        '2013.1.17　貸出期限延長処理修正 ↑　START
        If SerchRentalPeriod() = False Then

            Call Color_Chenge()

            Select Case lbl_Proc.Text

                Case "貸出"
                    If Cls <> 1 Then
                        Call FormInfoClear(True)
                    End If
                    ''2013.4.8 ステータスバー表示対応 --Start
                    Call Chenge_Color(1)

                Case "返却"
                    Call FormInfoClear(True)

                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()

                    Else

                        If Cls = 1 Then
                            txt_GuestCode.ReadOnly = False
                            txt_GuestCode.Enabled = True
                            txt_GuestCode.TabStop = True
                            btn_Search.Enabled = True
                            txt_GuestCode.Focus()
                        Else
                            ''2013.4.1 処理日付変更対応（貸出・返却）　START 
                            txt_BooksCode.Focus()
                        End If
                    End If
                    ''2013.4.8 ステータスバー表示対応 --Start
                    Call Chenge_Color(1)


                Case "本をかりる"
                    If Cls <> 1 Then
                        Call FormInfoClear(True)
                    End If
                    Call Chenge_Color(1)

                Case "本をかえす"

                    Call FormInfoClear(True)
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()

                    Else
                        If Cls = 1 Then
                            txt_GuestCode.ReadOnly = False
                            txt_GuestCode.Enabled = True
                            txt_GuestCode.TabStop = True
                            btn_Search.Enabled = True
                            txt_GuestCode.Focus()
                        Else
                            ''2013.4.1 処理日付変更対応（貸出・返却）　START
                            txt_BooksCode.Focus()
                        End If
                    End If
                    ''2013.4.8 ステータスバー表示対応 --Start
                    Call Chenge_Color(1)
                Case Else
            End Select

        Else

            Select Case lbl_Proc.Text

                Case "貸出"
                    If Cls <> 1 Then
                        Call FormInfoClear(True)
                    End If
                    Mssage.Text = T_LibraryMessage
                    Call Chenge_Color(1)

                Case "返却"
                    Call FormInfoClear(True)


                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()

                    Else

                        txt_GuestCode.ReadOnly = True
                        txt_GuestCode.Enabled = False
                        txt_GuestCode.TabStop = False
                        btn_Search.Enabled = False
                        txt_BooksCode.Focus()
                    End If
                    ''2013.4.8 ステータスバー表示対応 --Start
                    Mssage.Text = T_LibraryMessage
                    Call Chenge_Color(1)

                Case "本をかりる"
                    If Cls <> 1 Then
                        Call FormInfoClear(True)
                    End If
                    Mssage.Text = T_LibraryMessage


                    Call Chenge_Color(1)


                Case "本をかえす"

                    Call FormInfoClear(True)

                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()

                    Else

                        txt_GuestCode.ReadOnly = True
                        txt_GuestCode.Enabled = False
                        txt_GuestCode.TabStop = False
                        btn_Search.Enabled = False

                        txt_BooksCode.Focus()

                    End If
                    ''2013.4.8 ステータスバー表示対応 --Start
                    Mssage.Text = T_LibraryMessage
                    Call Chenge_Color(1)
                Case Else
            End Select

            Mssage.Text = T_LibraryMessage
            ' Only the SerchRentalPeriod = True path, while Cls is still 1, locks guest entry and
            ' calls Update1 with the selected department, year and class.
            If Cls = 1 Then

                If Group_Code.Visible = True Then
                    txt_AllCode.Focus()

                Else

                    txt_GuestCode.ReadOnly = True
                    txt_GuestCode.Enabled = False
                    txt_GuestCode.TabStop = False
                    btn_Search.Enabled = False
                    txt_BooksCode.Focus()

                End If
                ' Update1 receives the SelectGakka, SelectGakunen and SelectClass values, not the
                ' label texts the reload code uses.
                Call Update1(SelectGakka, SelectGakunen, SelectClass)

            End If

            ' After Update1, the status message and the result labels are reset, so the previous
            ' guest's summary is not left on screen.
            Mssage.Text = T_LibraryMessage

            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""

        End If

    End Sub

#End Region

End Class
