' The lending screen frm_21_Rental as the main menu opens it, on test rows in the stand-in database
' (books 5000–5999, borrowers 500–599, class 学年 5).
Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Drives the lending screen frm_21_Rental after opening it through the main menu's Lbl_1 handler.
''' Some tests first patch the menu's settings structure in memory for the single-code-box mode or
''' the per-medium check. Codes are fed in as a reader would: text is set and the box's Validating
''' and Validated handlers are called, or keys and function buttons go through the form's KeyDown
''' and shared button handler. Modal dialogs the screen opens are worked from a timer that ticks
''' while they wait. Each test seeds its own rows, checks Ｔ＿貸出 and the screen, and deletes the rows
''' in Finally.
''' </summary>
Public Class RentalTests

    ''' <summary>
    ''' Captured once when the class's shared fields are set up, so every test compares against the
    ''' same day; it hides Date.Today inside this class.
    ''' </summary>
    Private Shared ReadOnly Today As Date = Date.Today

    Private Shared Sub Clean()
        Exec("DELETE FROM Ｔ＿貸出 WHERE 登録番号 BETWEEN 5000 AND 5999 OR 生徒番号 BETWEEN 500 AND 599")
        Exec("DELETE FROM Ｔ＿予約 WHERE ID BETWEEN 5000 AND 5999 OR 生徒番号 BETWEEN 500 AND 599")
        Exec("DELETE FROM Ｔ＿図書 WHERE 登録番号 BETWEEN 5000 AND 5999")
        Exec("DELETE FROM Ｔ＿図書詳細 WHERE ID BETWEEN 5000 AND 5999")
        Exec("DELETE FROM Ｔ＿利用者 WHERE 利用者番号 BETWEEN 500 AND 599")
        Exec("DELETE FROM Ｔ＿生徒 WHERE 生徒番号 BETWEEN 500 AND 599")
        ' Loans are also removed from the past-year database, where the return test puts one.
        ExecKanendo("DELETE FROM Ｔ＿貸出 WHERE 登録番号 BETWEEN 5000 AND 5999")
    End Sub

    Private Shared Sub Book(ByVal no As Integer, Optional ByVal flags As String = "0, 0, 0", Optional ByVal medium As String = "図書")
        Exec("INSERT INTO Ｔ＿図書詳細 (ID, 書名) VALUES (@p0, @p1)", no, "本" & no)
        ' flags is spliced into the VALUES list in the order 除籍フラグ, 不明図書フラグ, 帯出禁止フラグ, so "1, 0, 0"
        ' makes a withdrawn book and "0, 1, 0" a lost one.
        Exec("INSERT INTO Ｔ＿図書 (登録番号, ID, 請求番号, 媒体種別, 除籍フラグ, 不明図書フラグ, 帯出禁止フラグ) VALUES (@p0, @p0, '913', @p1, " & flags & ")", no, medium)
    End Sub

    Private Shared Sub Borrower(ByVal no As Integer, Optional ByVal type As String = "1")
        ' Each borrower gets both a user row and a student row with the same number and name, in
        ' grade 5 class 1; type fills 利用者 in both.
        Exec("INSERT INTO Ｔ＿利用者 (利用者番号, 利用者氏名, ふりがな, 利用者, 利用者区分) VALUES (@p0, @p1, '', @p2, '5年')", no, "利用者" & no, type)
        Exec("INSERT INTO Ｔ＿生徒 (生徒番号, 生徒氏名, 学年, クラス, 利用者) VALUES (@p0, @p1, 5, '1', @p2)", no, "利用者" & no, type)
    End Sub

    Private Shared Sub Loan(ByVal book As Integer, ByVal guest As Integer, ByVal lent As Date, ByVal due As Date)
        ' Always an open loan with no return date.
        Exec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出中フラグ, 貸出年月日, 返却予定日) VALUES (@p0, @p1, 1, @p2, @p3)", book, guest, lent, due)
    End Sub

    Private Shared Function Loans(ByVal book As Integer) As DataTable
        ' Every loan row of the book, open or closed and of any borrower.
        Return Query("SELECT 生徒番号, 貸出中フラグ, 貸出年月日, 返却予定日, 返却年月日, 学年, クラス FROM Ｔ＿貸出 WHERE 登録番号 = @p0", book)
    End Function

    ''' <summary>
    ''' The screen as the main menu's Lbl_1 opens it; oneBox: with the book and student number ranges
    ''' set in the menu's settings in memory (the single code box txt_AllCode).
    ''' </summary>
    Private Shared Function Open(Optional ByVal oneBox As Boolean = False) As main.frm_21_Rental
        main.frm_01_Main.Instance = Nothing
        Shown.Clear()
        Dim menu = MainForm()
        ' m_gBaseInfo is a structure (its value is a ValueType), so it is read and written through
        ' FieldInfo rather than changed in place.
        Dim field = GetType(main.frm_01_Main).GetField("m_gBaseInfo", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim saved = field.GetValue(menu)
        If oneBox OrElse MediumcheckOn Then
            ' Casting to ValueType boxes the structure once. SetValue then changes that one box,
            ' and field.SetValue writes it back. Working on a structure variable would box a new
            ' copy at each SetValue, and the changes would be lost.
            Dim info As ValueType = CType(field.GetValue(menu), ValueType)   ' a box VB does not copy
            ' The number ranges are set only for the single box; Mediumcheck is written whenever
            ' this branch runs, so it is True here only if SetMediumcheck(True) was called.
            For Each pair In If(oneBox, {"BookStartNo:5000", "BookEndNo:5999", "StudentStartNo:500", "StudentEndNo:599"}, {})
                GetType(main.BaseInfo).GetField(pair.Split(":"c)(0)).SetValue(info, CLng(pair.Split(":"c)(1)))
            Next
            GetType(main.BaseInfo).GetField("Mediumcheck").SetValue(info, MediumcheckOn)
            field.SetValue(menu, info)
        End If
        Try
            Run(Sub()
                    menu.Show()
                    CallPrivate(menu, "Lbl_1_Click", menu.Lbl_1, EventArgs.Empty)
                End Sub)
        Finally
            ' The saved settings go back after the click, so the patched values reach the screen
            ' only through what it reads while opening, and the next Open starts from the
            ' originals.
            field.SetValue(menu, saved)
        End Try
        Return Application.OpenForms.OfType(Of main.frm_21_Rental)().Last()
    End Function

    ''' <summary>
    ''' Read by Open only, so it takes effect on the next Open; tests that set it reset it in
    ''' Finally.
    ''' </summary>
    Private Shared MediumcheckOn As Boolean

    Private Shared Sub SetMediumcheck(ByVal value As Boolean)
        MediumcheckOn = value
    End Sub

    ''' <summary>A code read into a box, then the box's Validating and Validated, as leaving it raises them.</summary>
    Private Shared Sub Scan(ByVal form As main.frm_21_Rental, ByVal box As TextBox, ByVal code As String)
        Run(Sub()
                box.Focus()
                box.Text = code
                ' A fresh CancelEventArgs is passed and its Cancel is not checked, so Validated
                ' runs even when the Validating handler cancels.
                CallPrivate(form, box.Name & "_Validating", box, New CancelEventArgs)
                CallPrivate(form, box.Name & "_Validated", box, EventArgs.Empty)
            End Sub)
    End Sub

    Private Shared Sub Press(ByVal form As main.frm_21_Rental, ByVal key As Keys)
        ' Keys go to the form's KeyDown handler.
        Run(Sub() CallPrivate(form, "frm_21_Rental_KeyDown", form, New KeyEventArgs(key)))
    End Sub

    Private Shared Sub Click(ByVal form As main.frm_21_Rental, ByVal button As Control)
        ' All function buttons share this handler; the button passed as sender is what differs.
        Run(Sub() CallPrivate(form, "FunctionButtom_Click", button, EventArgs.Empty))
    End Sub

    ''' <summary>Clicks a cell of the history grid (column 7 延長, 8 取消).</summary>
    Private Shared Sub ClickGrid(ByVal form As main.frm_21_Rental, ByVal row As Integer, ByVal column As Integer)
        Run(Sub()
                Dim grid = CType(GetPrivate(form, "_dgHistory"), DataGrid)
                ' The cell is set first because the click handler works on the grid's current
                ' cell.
                grid.CurrentCell = New DataGridCell(row, column)
                CallPrivate(form, "dgHistory_Click", grid, EventArgs.Empty)
            End Sub)
    End Sub

    ''' <summary>Runs action while a dialog of type T, once shown, is worked by answer.</summary>
    Private Shared Sub WithDialog(Of T As Form)(ByVal answer As Action(Of T), ByVal action As Action)
        Dim done As Boolean
        ' A Windows Forms timer, whose ticks run on the UI thread while a modal dialog's message
        ' loop waits, so the dialog is answered from inside the blocked action.
        Dim watcher As New Timer With {.Interval = 10}
        AddHandler watcher.Tick, Sub()
                                     Dim dialog = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                     ' done stops a second tick from answering again while the
                                     ' dialog is still closing.
                                     If dialog Is Nothing OrElse done Then Return
                                     done = True
                                     answer(dialog)
                                 End Sub
        watcher.Start()
        Try
            Run(action)
        Finally
            watcher.Dispose()
        End Try
        ' Fails the test when no visible dialog of type T appeared during the action.
        Assert.True(done)
    End Sub

    ' ---- jobs ----

    <Fact>
    Public Sub Open_shows_todays_counts_and_the_lending_mode()
        Clean()
        Loan(5000, 500, Today, Today.AddDays(14))
        ' A loan made three days ago and returned today, so today's return count is at least 1.
        Exec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出中フラグ, 貸出年月日, 返却予定日, 返却年月日) VALUES (5001, 501, 0, @p0, @p0, @p1)", Today.AddDays(-3), Today)
        Dim form = Open()
        Try
            ' The screen's counts cover the whole table, so the expected values are counted over
            ' all rows and not only test rows.
            Dim lent = Query("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 貸出年月日 = @p0", Today).Rows(0)(0)
            Dim back = Query("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 返却年月日 = @p0", Today).Rows(0)(0)
            Assert.Equal(CStr(lent), form.txt_Rental.Text)
            Assert.Equal(CStr(back), form.txt_Return.Text)
            Assert.Equal("本をかりる", form.lbl_Proc.Text)
            Assert.Empty(Shown)
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Lend_by_keyboard_two_loans_in_a_row_then_F4_undoes_the_last()
        Clean()
        Borrower(500)
        Book(5000)
        Book(5001)
        ' Borrower 500's own reservation of 5000 is removed by the loan, as the assertion below
        ' checks.
        Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, 5000, 500)", Today.AddDays(-1))
        Dim form = Open()
        Try
            ' each code and Enter, as a barcode reader sends them; the screen lets the borrower go after each loan
            Type(form, "500", "5000", "500", "5001")
            Dim rows = Loans(5000)
            ' 生徒番号 comes back as a Double, hence 500.0.
            Assert.Equal(500.0, rows.Rows(0)("生徒番号"))
            Assert.Equal(True, rows.Rows(0)("貸出中フラグ"))
            Assert.Equal(Today, rows.Rows(0)("貸出年月日"))
            Assert.Equal(1, Loans(5001).Rows.Count)
            Assert.Equal(0, Query("SELECT * FROM Ｔ＿予約 WHERE ID = 5000").Rows.Count)
            Assert.Equal("本5001", form.lbl_siryoumei.Text)
            Assert.Equal(2, CType(GetPrivate(form, "_m_tblRental"), DataTable).Rows.Count)
            Key(form, "F4")
            Assert.Equal("利用者500さんの貸出を取り消しました。", form.Mssage.Text)
            ' F4 undoes only the last loan, 5001; 5000 stays lent.
            Assert.Equal(0, Loans(5001).Rows.Count)
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Return_closes_the_loan()
        Clean()
        Borrower(500)
        Book(5000)
        Loan(5000, 500, Today.AddDays(-7), Today.AddDays(7))
        Dim form = Open()
        Try
            Click(form, form.btu_Henkyaku)
            ' In return mode the borrower box is disabled, as a return needs only the book code.
            Assert.False(form.txt_GuestCode.Enabled)
            Scan(form, form.txt_BooksCode, "5000")
            Dim row = Loans(5000).Rows(0)
            Assert.Equal(False, row("貸出中フラグ"))
            Assert.Equal(Today, row("返却年月日"))
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Cancel_undoes_the_last_loan_and_a_grid_row()
        Clean()
        Borrower(500)
        Book(5000)
        Book(5001)
        Dim form = Open(True)
        Try
            Scan(form, form.txt_AllCode, "500")
            Scan(form, form.txt_AllCode, "5000")
            Assert.Equal(1, Loans(5000).Rows.Count)
            Press(form, Keys.F4)
            Assert.Equal(0, Loans(5000).Rows.Count)
            ' one row of the history cancelled from the grid's 取消 column
            Loan(5001, 500, Today, Today.AddDays(14))
            Scan(form, form.txt_AllCode, "500")
            ClickGrid(form, 0, 8)
            Assert.Equal(0, Loans(5001).Rows.Count)
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Changed_lending_and_due_dates_go_into_the_next_loan_and_its_undo()
        Clean()
        Borrower(500)
        Book(5000)
        Dim form = Open()
        Try
            Scan(form, form.txt_GuestCode, "500")
            Dim lent = Today.AddDays(-1)
            Run(Sub()
                    CallPrivate(form, "Button1_Click", form.Button1, EventArgs.Empty)
                    ' Button1 is clicked first, then the lending date is changed; the due date is
                    ' then recomputed from the new lending date.
                    form.dtp_Now.Value = lent
                End Sub)
            Assert.True(form.dtp_HenkouYotei.Value >= lent.AddDays(14))   ' the type's period from the lending date
            ' btu_Henkou lets the due date be set by hand.
            Click(form, form.btu_Henkou)
            ' An open day, so the due date is stored as given.
            Dim due = New Date(2027, 1, 20)           ' a Wednesday
            Run(Sub() form.dtp_HenkouYotei.Value = due)
            Scan(form, form.txt_BooksCode, "5000")
            Dim row = Loans(5000).Rows(0)
            Assert.Equal(lent, row("貸出年月日"))
            Assert.Equal(due, row("返却予定日"))
            ' The undo finds the loan although both of its dates were changed.
            Press(form, Keys.F4)
            Assert.Equal(0, Loans(5000).Rows.Count)
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Extend_moves_the_due_date_by_the_extension_days()
        Clean()
        Borrower(500)
        Book(5000)
        Book(5001)
        ' Extending an on-loan book moves its due date by 7 days to the Wednesday after.
        Loan(5000, 500, Today, New Date(2027, 1, 6))   ' △, a Wednesday: +7 is Wednesday 13th
        Loan(5001, 500, Today.AddDays(-20), Today.AddDays(-6))   ' ×: from the lending date
        Dim form = Open(True)
        Try
            Scan(form, form.txt_AllCode, "500")
            Dim table = CType(GetPrivate(form, "_m_tblRental"), DataTable)
            ' Finds the table row of a book by 登録番号 compared as text, e.g. "登録番号 = '5000'".
            Dim rowOf = Function(book As Integer) table.Rows.IndexOf(table.Select("登録番号 = '" & book & "'")(0))
            ClickGrid(form, rowOf(5000), 7)
            Assert.Equal(New Date(2027, 1, 13), Loans(5000).Rows(0)("返却予定日"))
            ClickGrid(form, rowOf(5001), 7)
            ' The overdue loan's new due date is at least a week after today.
            Assert.True(CDate(Loans(5001).Rows(0)("返却予定日")) >= Today.AddDays(7))
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Class_lending_lends_to_borrower_0_for_the_class()
        Clean()
        ' Only a student row exists for 500, with no user row, in grade 5 class 2.
        Exec("INSERT INTO Ｔ＿生徒 (生徒番号, 生徒氏名, 学科, 学年, クラス, 利用者) VALUES (500, '生徒500', '学科指定なし', 5, '2', '1')")
        Book(5000)
        Book(5001)
        Dim form = Open()
        Try
            WithDialog(Of main.frm_ClassRental)(Sub(d)
                                                     ' Picks the list entry for grade 5 class 2 by its
                                                     ' text, then confirms with 決定.
                                                     d.cmb_Class.SelectedItem = d.cmb_Class.Items.Cast(Of Object).First(Function(i) CStr(i).StartsWith("5 年 2 組"))
                                                     CallPrivate(d, "btn_Find_Click", d.btn_Find, EventArgs.Empty)
                                                 End Sub,
                                                 Sub() CallPrivate(form, "frm_21_Rental_KeyDown", form, New KeyEventArgs(Keys.F6)))
            Assert.Equal("*クラス貸出*", form.txt_Simei.Text)
            Type(form, "5000", "5001")
            For Each no In {5000, 5001}
                Dim row = Loans(no).Rows(0)
                ' Class loans go to borrower 0, with the class's grade and class stored on each
                ' loan.
                Assert.Equal(0.0, row("生徒番号"))
                Assert.Equal(5, row("学年"))
                Assert.Equal("2", row("クラス"))
            Next
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Class_lending_dialogs_return_barcode_puts_the_screen_in_return_mode()
        Clean()
        Borrower(500)
        Book(5000)
        Loan(5000, 500, Today, Today.AddDays(7))
        Dim form = Open()
        Try
            WithDialog(Of main.frm_ClassRental)(Sub(d)
                                                     ' This barcode entered in the dialog with Enter
                                                     ' closes it and puts the lending screen into return
                                                     ' mode.
                                                     d.txt_BarCode.Text = "F000000002"
                                                     CallPrivate(d, "frm_ClassRental_KeyPress", d, New KeyPressEventArgs(ChrW(13)))
                                                 End Sub,
                                                 Sub() CallPrivate(form, "frm_21_Rental_KeyDown", form, New KeyEventArgs(Keys.F6)))
            Assert.Equal("本をかえす", form.lbl_Proc.Text)
            Scan(form, form.txt_BooksCode, "5000")
            Assert.Equal(False, Loans(5000).Rows(0)("貸出中フラグ"))
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Single_box_lends_and_returns()
        Clean()
        Borrower(500)
        Book(5000)
        Dim form = Open(True)
        Try
            ' The single code box is shown only when the book and student ranges are set.
            Assert.True(form.Group_Code.Visible)
            Scan(form, form.txt_AllCode, "500")
            Assert.Equal("利用者500", form.txt_Simei.Text)
            Scan(form, form.txt_AllCode, "5000")
            Assert.Equal(True, Loans(5000).Rows(0)("貸出中フラグ"))
            ' The same barcode in the single box switches to return mode, so the next book code
            ' returns the book.
            Scan(form, form.txt_AllCode, "F000000002")
            Scan(form, form.txt_AllCode, "5000")
            Dim row = Loans(5000).Rows(0)
            Assert.Equal(False, row("貸出中フラグ"))
            Assert.Equal(Today, row("返却年月日"))
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Sound_a_late_return_plays_the_overdue_wave()
        Clean()
        Borrower(500)
        Book(5000)
        ' Due six days ago and still out, so returning it is late.
        Loan(5000, 500, Today.AddDays(-20), Today.AddDays(-6))
        Dim log = IO.Path.GetTempFileName()
        Environment.SetEnvironmentVariable("WINMM_STANDIN_LOG", log)
        Dim form = Open()
        Try
            Click(form, form.btu_Henkyaku)
            Scan(form, form.txt_BooksCode, "5000")
            Assert.Equal(False, Loans(5000).Rows(0)("貸出中フラグ"))
            ' The log must name the wave file held in WAV2, under the Wave folder.
            Assert.Contains("\Wave\" & CStr(GetPrivate(form, "WAV2")), IO.File.ReadAllText(log))   ' the settings' overdue sound
        Finally
            Environment.SetEnvironmentVariable("WINMM_STANDIN_LOG", Nothing)
            IO.File.Delete(log)
            form.Close()
            Clean()
        End Try
    End Sub

    ' ---- rules ----

    <Fact>
    Public Sub Due_date_moves_off_closed_days_weekends_holidays_and_the_long_break()
        Clean()
        Borrower(500)
        Dim form = Open()
        Try
            Scan(form, form.txt_GuestCode, "500")
            ' lending date → 14 days later, moved to the next open day
            For Each pair In {({#2026/06/06#, #2026/06/22#}), ({#2026/10/20#, #2026/11/04#}), ({#2026/07/10#, #2026/09/01#})}
                ' Button1 is clicked before each lending date is set, as in the changed-dates
                ' test; 14 days on from it is then moved past closed days.
                Run(Sub()
                        CallPrivate(form, "Button1_Click", form.Button1, EventArgs.Empty)
                        form.dtp_Now.Value = pair(0)
                    End Sub)
                Assert.Equal(pair(1), form.dtp_HenkouYotei.Value.Date)   ' Sat 06/20; 文化の日 11/03; break 07/20–08/31
            Next
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Lending_stops_at_the_limit_per_type_and_per_medium()
        Clean()
        Borrower(500)                      ' type 1: 2 books
        Borrower(501)
        For no = 5000 To 5002
            Book(no)
        Next
        Book(5003, , "雑誌")               ' 雑誌: 1 for type 1 when Mediumcheck
        Book(5004, , "雑誌")
        Dim form = Open()
        Try
            For no = 5000 To 5002
                ' Borrower 500 is scanned before each book. The first two books are lent and the
                ' third is refused at type 1's limit of 2.
                Scan(form, form.txt_GuestCode, "500")      ' the screen lets the borrower go after each loan
                Scan(form, form.txt_BooksCode, CStr(no))
            Next
            Assert.Equal(1, Loans(5001).Rows.Count)
            Assert.Equal(0, Loans(5002).Rows.Count)
            ' Closed and reopened because Mediumcheck reaches the screen only when Open patches
            ' the settings.
            form.Close()
            SetMediumcheck(True)
            form = Open()
            For Each no In {5003, 5004, 5002}
                Scan(form, form.txt_GuestCode, "501")
                Scan(form, form.txt_BooksCode, CStr(no))
            Next
            Assert.Equal(1, Loans(5003).Rows.Count)
            Assert.Equal(0, Loans(5004).Rows.Count)
            ' The refused magazine does not block an ordinary book, so 5002 is still lent to 501
            ' within the type limit.
            Assert.Equal(1, Loans(5002).Rows.Count)
        Finally
            SetMediumcheck(False)
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Lending_refuses_a_withdrawn_a_lost_and_a_reserved_book()
        Clean()
        Borrower(500)
        Borrower(501)
        Book(5000, "1, 0, 0")
        Book(5001, "0, 1, 0")
        Book(5002)
        Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, 5002, 501)", Today.AddDays(-1))
        Dim form = Open()
        Try
            ' Changed after the screen opened and still in force, so the setting is read from the
            ' database at lending time.
            Exec("UPDATE Ｔ＿基本情報 SET 予約順優先 = 1 WHERE ID = 1")   ' the first reserver has priority
            For Each no In {5000, 5001, 5002}
                Scan(form, form.txt_GuestCode, "500")
                Scan(form, form.txt_BooksCode, CStr(no))
                ' A withdrawn book, a lost book and a book another borrower reserved first are
                ' each refused.
                Assert.Equal(0, Loans(no).Rows.Count)
            Next
            Assert.Contains("先に予約", form.Mssage.Text)
            Exec("UPDATE Ｔ＿基本情報 SET 予約順優先 = 0 WHERE ID = 1")   ' otherwise lent with a warning
            Scan(form, form.txt_GuestCode, "500")
            Scan(form, form.txt_BooksCode, "5002")
            Assert.Equal(1, Loans(5002).Rows.Count)
            Assert.Contains("よやく", form.Mssage.Text)
        Finally
            ' Put back in Finally so later tests see the setting at 0.
            Exec("UPDATE Ｔ＿基本情報 SET 予約順優先 = 0 WHERE ID = 1")
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Return_of_a_past_year_loan_clears_it_from_the_past_year_catalog()
        Clean()
        Borrower(500)
        Book(5000)
        Book(5001)
        ' This loan exists only in the past-year database, not in this year's Ｔ＿貸出.
        ExecKanendo("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出中フラグ, 貸出年月日, 返却予定日) VALUES (5000, 500, 1, '2026/03/02', '2026/03/16')")
        Dim form = Open()
        Try
            Click(form, form.btu_Henkyaku)
            Scan(form, form.txt_BooksCode, "5000")
            ' Returning the book deletes its loan from the past-year table.
            Assert.Empty(QueryKanendo("SELECT * FROM Ｔ＿貸出 WHERE 登録番号 = 5000").Rows)
            ' the next loan can still be undone
            Click(form, form.btu_Kasidasi)
            Scan(form, form.txt_GuestCode, "500")
            Scan(form, form.txt_BooksCode, "5001")
            Assert.Equal(1, Loans(5001).Rows.Count)
            Press(form, Keys.F4)
            Assert.Equal(0, Loans(5001).Rows.Count)
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Borrower_search_brings_the_number_back_and_looks_it_up()
        Clean()
        Borrower(500)
        Borrower(501)
        Dim form = Open()
        Dim picked As String = ""
        Try
            WithDialog(Of main.frm_Etc_UserSearch)(Sub(d)
                                                       ' A click on the empty list, then 決定 with nothing
                                                       ' chosen, must only show a message.
                                                       ClickAt(d.DG_User, d.DG_User.Width \ 2, d.DG_User.Height \ 2)   ' the empty list first, then 決定
                                                       ClickAt(d.btn_Find, d.btn_Find.Width \ 2, d.btn_Find.Height \ 2)
                                                       Assert.True(WasShown("利用者が選択されていません。"))
                                                       ' "利用者50" matches both 500 and 501, so the list has
                                                       ' a second row to pick.
                                                       For Each name In {"利用者501", "利用者50"}     ' two searches, then a click on the second row
                                                           d.txt_NameMeibo.Text = name
                                                           CallPrivate(d, "btn_Search_Click_1", d.btn_Search, EventArgs.Empty)
                                                       Next
                                                       ' The first column of the picked row is the borrower
                                                       ' number the screen should receive.
                                                       picked = CStr(d.tblMeibo.Rows(1)(0))
                                                       ClickCell(d.DG_User, 1, 1)
                                                       CallPrivate(d, "btn_Find_Click_1", d.btn_Find, EventArgs.Empty)
                                                   End Sub,
                                                   Sub()
                                                       ' Focus is set first, then PerformClick raises the
                                                       ' button's Click.
                                                       form.btn_Search.Focus()   ' as the click does
                                                       form.btn_Search.PerformClick()
                                                   End Sub)
            Assert.False(form.IsDisposed)                               ' the click on the empty list closed no window
            Assert.Equal(picked, form.txt_GuestCode.Text)
            Assert.Equal("利用者" & picked, form.txt_Simei.Text)      ' looked up
            ' The looked-up borrower has no loans.
            Assert.Equal("0", form.txt_KojinKasidasi.Text)
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Clear_empties_the_screen_and_close_closes_it()
        Clean()
        Borrower(500)
        Dim form = Open()
        Try
            Scan(form, form.txt_GuestCode, "500")
            Click(form, form.btu_Clear)
            Assert.Equal("", form.txt_Simei.Text)
            Click(form, form.btu_Close)
            ' Closing may dispose the form or only hide it; either passes.
            Assert.True(form.IsDisposed OrElse Not form.Visible)
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

End Class
