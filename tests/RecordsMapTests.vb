' Reading records, loan history, the world-travel map with its print, and the sound settings, each
' opened from the main menu as the program opens it. Test rows: books 7000-7999, borrowers 700-799.
Imports System.IO
Imports System.Reflection

''' <summary>
''' Drives the reading-record screen, the loan-history screen, the world-travel map with its printed
''' report, and the sound settings. Each screen is opened by calling a main-menu click handler by
''' name and then worked through its own handlers. Each test inserts its own borrowers, books and
''' loans with SQL, checks the forms' fields and tables, and deletes those rows again in Finally so
''' the next run starts from empty ranges. Dates are counted from today and from the April 1 that
''' began the school year, so the expectations hold on any run day. The map tests point
''' WINMM_STANDIN_LOG at a temporary file and read from it which wave file was played.
''' </summary>
Public Class RecordsMapTests

    ''' <summary>April 1 that began this school year.</summary>
    Private Shared ReadOnly YearStart As Date = New Date(If(Today.Month >= 4, Today.Year, Today.Year - 1), 4, 1)

    Private Shared Sub Clean()
        ' Loans are matched by either borrower or book range, so a loan that joins a test row to
        ' another row is removed too; they go first, as their rows name the borrowers and books
        ' deleted after them.
        Exec("DELETE FROM Ｔ＿貸出 WHERE 生徒番号 BETWEEN 700 AND 799 OR 登録番号 BETWEEN 7000 AND 7999")
        Exec("DELETE FROM Ｔ＿利用者 WHERE 利用者番号 BETWEEN 700 AND 799")
        Exec("DELETE FROM Ｔ＿図書 WHERE 登録番号 BETWEEN 7000 AND 7999")
        Exec("DELETE FROM Ｔ＿図書詳細 WHERE ID BETWEEN 7000 AND 7999")
    End Sub

    Private Shared Sub Borrower(ByVal no As Integer, ByVal name As String, ByVal kana As String)
        Exec("INSERT INTO Ｔ＿利用者 (利用者番号, 利用者氏名, ふりがな, 利用者) VALUES (@p0, @p1, @p2, @p3)", no, name, kana, "1")
    End Sub

    Private Shared Sub Book(ByVal no As Integer, ByVal title As String, ByVal callNo As String)
        ' @p1 fills both 書名 and 書名かな, so a book's reading is its title.
        Exec("INSERT INTO Ｔ＿図書詳細 (ID, 書名, 書名かな) VALUES (@p0, @p1, @p1)", no, title)
        ' 登録番号 and ID both take @p0, so each copy points at the details row of the same number.
        Exec("INSERT INTO Ｔ＿図書 (登録番号, ID, 請求番号) VALUES (@p0, @p0, @p1)", no, callNo)
    End Sub

    ''' <summary>A loan; returned is Nothing while the book is still out.</summary>
    Private Shared Sub Loan(ByVal book As Integer, ByVal pupil As Integer, ByVal lent As Date, ByVal due As Date, Optional ByVal returned As Object = Nothing)
        ' 貸出中フラグ is True exactly when no return date is given, and If(returned, DBNull.Value) then
        ' stores a null 返却年月日.
        Exec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出中フラグ, 貸出年月日, 返却予定日, 返却年月日) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
             book, pupil, returned Is Nothing, lent, due, If(returned, DBNull.Value))
    End Sub

    ''' <summary>A day this school year, n days before today (never before April 1).</summary>
    Private Shared Function Lent(ByVal n As Integer) As Date
        ' Early in April the clamp matters: five days into the year, Lent(20) and Lent(10) both
        ' give April 1, so such loans still count as this year's.
        Return If(Today.AddDays(-n) < YearStart, YearStart, Today.AddDays(-n))
    End Function

    ''' <summary>Two borrowers and three books: 701 has one overdue, one on loan, one returned.</summary>
    Private Shared Sub Records()
        ' The result for 701 is three loans this year. 7003 is still out and was due yesterday
        ' (×), 7002 is out and due in 14 days (△), and 7001 was returned (○). A fourth loan lies
        ' before the year began.
        Clean()
        Borrower(701, "山田 太郎", "ﾔﾏﾀﾞ ﾀﾛｳ")
        Borrower(702, "佐藤 花子", "さとう はなこ")
        Book(7001, "ぐりとぐら", "E/ナ")
        Book(7002, "はらぺこあおむし", "E/カ")
        Book(7003, "ちいさいおうち", "E/バ")
        Loan(7001, 701, Lent(20), Lent(20).AddDays(14), Lent(10))
        Loan(7002, 701, Today, Today.AddDays(14))
        Loan(7003, 701, Lent(20), Today.AddDays(-1))
        ' 702 has 7001 out now, so 7001's history shows two borrowers: 702 on loan and 701
        ' returned.
        Loan(7001, 702, Today, Today.AddDays(14))
        ' Lent the day before this school year began.
        Loan(7002, 701, YearStart.AddDays(-1), YearStart.AddDays(13), YearStart.AddDays(5))
    End Sub

    ''' <summary>Clicks a main-menu entry and returns the form it opened.</summary>
    Private Shared Function Open(Of T As Form)(ByVal handler As String) As T
        Dim menu = MainForm()
        ' Messages recorded by earlier steps are dropped, so WasShown checks only what this screen
        ' shows.
        Shown.Clear()
        Run(Sub() CallPrivate(menu, handler, menu, EventArgs.Empty))
        ' Last() takes the most recently opened form of type T, so an instance left open by an
        ' earlier step is not picked.
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    Private Shared Sub Enter(ByVal form As Form, ByVal handler As String)
        ' ChrW(13) is the carriage return the Enter key sends; the KeyPress handlers act on it.
        Run(Sub() CallPrivate(form, handler, form, New KeyPressEventArgs(ChrW(13))))
    End Sub

    Private Shared Sub Click(ByVal form As Form, ByVal handler As String)
        Run(Sub() CallPrivate(form, handler, form, EventArgs.Empty))
    End Sub

    Private Shared Sub SetPrivate(ByVal target As Object, ByVal name As String, ByVal value As Object)
        ' Only non-public instance fields are found; an unknown name makes GetField return
        ' Nothing, and SetValue then throws NullReferenceException.
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    Private Shared Function States(ByVal table As DataTable) As String
        ' Joins the 状況 column of every row in table order, e.g. rows ×, △ and ○ give "×△○".
        Return String.Join("", table.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("状況"))))
    End Function

    ' ---- jobs ----

    <Fact>
    Public Sub Reading_record_lists_a_borrowers_loans()
        Records()
        Dim form = Open(Of main.frm_25_Kojinn)("Lbl_3_Click")
        Try
            form.txt_SeitoNo.Text = "701"
            Enter(form, "txt_SeitoNo_KeyPress")
            Assert.Equal("やまだ　たろう", form.lbl_Furigana.Text)
            ' States come in the order overdue, on loan, returned.
            Assert.Equal("×△○", States(form.tblKojinRireki))
            Assert.Equal("あなたがかりた本は、3さつです。", form.LBL.Text)

            ' Moving the start date 10 days before April 1 takes in the loan made the day before
            ' the year began, so the count goes from 3 to 4.
            form.txt_Date1.Text = YearStart.AddDays(-10).ToString("yyyy/MM/dd")
            Click(form, "txt_Date2_Validated")
            Assert.Equal("あなたがかりた本は、4さつです。", form.LBL.Text)

            Click(form, "btu_Printing_Click")
            ' After this click the grid is empty and the start date is back at April 1.
            Assert.Equal(0, form.tblKojinRireki.Rows.Count)
            Assert.Equal(YearStart.ToString("yyyy/MM/dd"), form.txt_Date1.Text)

            ' Borrower 799 has no row, as Clean removed the whole 700–799 range.
            form.txt_SeitoNo.Text = "799"
            Enter(form, "txt_SeitoNo_KeyPress")
            Assert.True(WasShown("にゅうりょくされたばんごうが、まちがっています。"))
            Assert.Equal(0, form.tblKojinRireki.Rows.Count)

            Click(form, "Button7_Click")
            Assert.True(form.IsDisposed)
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Loan_history_lists_who_borrowed_a_book()
        Records()
        Dim form = Open(Of main.frm_22_Rireki)("Lbl_4_Click")
        Try
            form.txt_TourokuNo.Text = "7001"
            Enter(form, "TextBox4_KeyPress")
            Assert.Equal("ぐりとぐら", form.txt_Syomei.Text)
            Assert.Equal("E/ナ", form.txt_Seikyu.Text)
            ' Both borrowers of 7001 are listed, 702 with its open loan first and 701 with the
            ' returned one second.
            Assert.Equal({"さとう　はなこ", "やまだ　たろう"}, form.tblRireki.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("利用者氏名"))).ToArray())
            Assert.Equal("△○", States(form.tblRireki))
            Assert.Equal("このほんをかりた人は、2人です。", form.LBL.Text)

            form.txt_TourokuNo.Text = "7002"
            Enter(form, "TextBox4_KeyPress")
            ' Only this year's loan of 7002 counts at first; widening the start date adds 701's
            ' earlier loan, so the same borrower is counted twice and the text says 2.
            Assert.Equal("このほんをかりた人は、1人です。", form.LBL.Text)
            form.txt_Date1.Text = YearStart.AddDays(-10).ToString("yyyy/MM/dd")
            Click(form, "txt_Date2_Validated")
            Assert.Equal("このほんをかりた人は、2人です。", form.LBL.Text)

            Click(form, "Button6_Click")
            ' Button6 empties the history grid and the title box.
            Assert.Equal(0, form.tblRireki.Rows.Count)
            Assert.Equal("", form.txt_Syomei.Text)

            Click(form, "Button7_Click")
            Assert.True(form.IsDisposed)
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    ''' <summary>Pupil 703 with 210 loans this year: 21 segments of 区間冊数 10, one lap done.</summary>
    Private Shared Function MapWithFinishedLap(ByVal log As String) As main.frm_05_Map
        Clean()
        Borrower(703, "鈴木 一郎", "すずき いちろう")
        ' One INSERT carries 210 value rows for books 7100–7309, inside the range Clean deletes.
        ' @p0 (Lent(1)) fills the lending, due and return dates, and @p1 (False) marks every loan
        ' as returned, so all 210 count for this year.
        Exec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出中フラグ, 貸出年月日, 返却予定日, 返却年月日) VALUES " &
             String.Join(", ", Enumerable.Range(7100, 210).Select(Function(b) "(" & b & ", 703, @p1, @p0, @p0, @p0)")), Lent(1), False)
        ' Each wave file the map plays is written to this log; the test reads its last line.
        Environment.SetEnvironmentVariable("WINMM_STANDIN_LOG", log)
        Dim form = Open(Of main.frm_05_Map)("Lbl_5_Click")
        form.txt_No.Text = "703"
        ' Leaving the number box looks up pupil 703 and counts the loans.
        Click(form, "txt_No_Validated")
        Return form
    End Function

    <Fact>
    Public Sub Map_draws_a_pupils_journey()
        Dim log = Path.GetTempFileName()
        Dim form = MapWithFinishedLap(log)
        Try
            Assert.Equal("鈴木 一郎", form.lbl_Name.Text)
            Assert.Equal("すずき　いちろう", form.lbl_NameKana.Text)
            Assert.Equal("210", form.txt_Count.Text)
            ' 210 books at 10 per segment give 21 segments; at 20 per lap that is one lap done, so
            ' lap 2, segment 1.
            Assert.Equal("2", form.txt_WorldCount.Text)
            Assert.Equal("1", form.txt_WorkPoint.Text)
            Assert.True(form.Button5.Visible)
            Assert.True(form.Timer1.Enabled)
            Assert.NotNull(form.PB_1.Image)
            Assert.EndsWith("SpWave2.WAV", File.ReadAllLines(log).Last())

            ' Clearing empties the name, hides the print button and stops the timer.
            Click(form, "Btn_Clear_Click")
            Assert.Equal("", form.lbl_Name.Text)
            Assert.False(form.Button5.Visible)
            Assert.False(form.Timer1.Enabled)

            Click(form, "Btn_Exit_Click")
            Assert.True(form.IsDisposed)
        Finally
            form.Close()
            Environment.SetEnvironmentVariable("WINMM_STANDIN_LOG", Nothing)
            File.Delete(log)
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Map_print_fills_the_report_with_the_pupils_data()
        Dim log = Path.GetTempFileName()
        Dim form = MapWithFinishedLap(log)
        Try
            Click(form, "Button5_Click")
            ' The print form is the project's default instance, so it is disposed after use;
            ' My.Forms then builds a fresh one for the next test.
            Dim print = main.My.MyProject.Forms.frm_05_Map_Print1
            Assert.True(WasShown("frm_05_Map_Print1", "せかいぼうけんりょこう"))
            Dim doc = print.ViewerControl1.Document
            Assert.EndsWith("Jｒ.xls", doc.FileName)
            Dim page = doc.Pages.Single()
            Assert.Equal("世界旅行1", page.SheetName)
            ' Segment 1 of the lap selects the first map picture.
            Assert.EndsWith("map01.jpg", page.Images.Single().Value)
            ' The date cell holds the Wareki text of now, as MC.Str.GetWareki gives it.
            Assert.Equal(main.MC.Str.GetWareki(Now), page.Cells("**日付"))
            Assert.Equal("ゴール、おめでとう！！！！", page.Cells("**おめでとう"))
            Assert.Equal("すずき　いちろう", page.Cells("**生徒氏名1"))
            Assert.Equal("210", page.Cells("**冊数"))
            Assert.Equal("2", page.Cells("**周目"))
            Assert.Equal("", page.Cells("**学年"))
            print.Dispose()
        Finally
            form.Close()
            Environment.SetEnvironmentVariable("WINMM_STANDIN_LOG", Nothing)
            File.Delete(log)
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Sound_settings_play_and_save_the_chosen_sounds()
        ' Saving rewrites this XML, so its bytes are kept here and written back in Finally.
        Dim file = Path.Combine(Application.StartupPath, "Wave", "WaveHensyu.xml")
        MainForm()
        Dim saved = IO.File.ReadAllBytes(file)
        Dim form = Open(Of main.frm_Etc_SoundPlay)("M_Button1_Click")
        Try
            Assert.Equal("sp_chime01.wav", form.ComboBox1.Text)
            For i = 1 To 6
                Dim started = Now
                Click(form, "M_Button" & i & "_Click")
                ' Each play button must return within 5 seconds, so playing does not wait for the
                ' sound to end.
                Assert.True((Now - started).TotalSeconds < 5)
            Next
            Assert.NotNull(GetPrivate(form, "player"))

            form.ComboBox1.Text = "sp_jingle02.wav"
            form.ComboBox2.Text = "sp_onepoint01.wav"
            form.ComboBox3.Text = "sp_onepoint02.wav"
            Click(form, "btn_Find_Click")
            Assert.True(form.IsDisposed)
            ' Closing with btn_Find releases the player and shows no message.
            Assert.Null(GetPrivate(form, "player"))
            Assert.Empty(Shown)

            ' A new lending screen built from the menu's settings reads the three chosen sounds,
            ' which shows the choices were saved.
            Dim rental As New main.frm_21_Rental(GetPrivate(MainForm(), "m_gBaseInfo"))
            Assert.Equal("sp_jingle02.wav sp_onepoint01.wav sp_onepoint02.wav",
                         GetPrivate(rental, "WAV1") & " " & GetPrivate(rental, "WAV2") & " " & GetPrivate(rental, "WAV3"))
            rental.Dispose()
        Finally
            form.Close()
            IO.File.WriteAllBytes(file, saved)
        End Try
    End Sub

    <Fact>
    Public Sub Maps_hidden_test_button_opens_Form21()
        Dim map = Open(Of main.frm_05_Map)("Lbl_5_Click")
        Try
            Assert.False(map.IsDisposed)
            ' M_Button2 on the map opens a visible Form21.
            Click(map, "M_Button2_Click")
            Dim test = Application.OpenForms.OfType(Of main.Form21)().Single()
            Assert.True(test.Visible)
            test.Close()
        Finally
            map.Close()
        End Try
    End Sub

    ' ---- rules ----

    <Fact>
    Public Sub School_year_runs_April_to_March()
        Clean()
        Borrower(704, "高橋 一", "")
        ' The four loans fall on the day before April 1, April 1, the last day of the school year
        ' and the first day of the next one; only the middle two are in this year. None of these
        ' books has a book row, so the count works from loans alone.
        Loan(7010, 704, YearStart.AddDays(-1), YearStart, YearStart)
        Loan(7011, 704, YearStart, YearStart, YearStart)
        Loan(7012, 704, YearStart.AddYears(1).AddDays(-1), YearStart, YearStart)
        Loan(7013, 704, YearStart.AddYears(1), YearStart, YearStart)
        Dim map = Open(Of main.frm_05_Map)("Lbl_5_Click")
        Dim records = Open(Of main.frm_25_Kojinn)("Lbl_3_Click")
        Dim history = Open(Of main.frm_22_Rireki)("Lbl_4_Click")
        Try
            Run(Sub() CallPrivate(map, "GetReatalCount", "704"))
            ' Rental_Count is a Long, hence 2L.
            Assert.Equal(2L, GetPrivate(map, "Rental_Count"))
            ' Both screens open with the range from April 1, and the history screen's range ends
            ' today.
            Assert.Equal(YearStart.ToString("yyyy/MM/dd"), records.txt_Date1.Text)
            Assert.Equal(YearStart.ToString("yyyy/MM/dd"), history.txt_Date1.Text)
            Assert.Equal(Today.ToString("yyyy/MM/dd"), history.txt_Date2.Text)
        Finally
            map.Close()
            records.Close()
            history.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Map_counts_segments_of_a_section_and_laps_of_20()
        Dim map = Open(Of main.frm_05_Map)("Lbl_5_Click")
        Try
            ' 区間冊数 is 10 in the settings row. Books → segments drawn, lap shown, print shown.
            For Each c In {New Object() {0L, "0", "1", False}, New Object() {199L, "19", "1", True},
                           New Object() {200L, "20", "2", True}, New Object() {419L, "1", "3", True}}
                ' Clearing before each case keeps one case's drawing from carrying into the next.
                Click(map, "Btn_Clear_Click")
                SetPrivate(map, "Rental_Count", c(0))
                Run(Sub() CallPrivate(map, "Set_Map"))
                ' Segment and lap are compared as one "segment/lap" string, so a failure shows
                ' both.
                Assert.Equal(c(1) & "/" & c(2), map.txt_WorkPoint.Text & "/" & map.txt_WorldCount.Text)
                Assert.Equal(c(3), map.Button5.Visible)
            Next
            ' After an exact lap the segment within the lap is 0, which prints the full map 20.
            Assert.Equal(1.0, GetPrivate(map, "WK_Point"))
            SetPrivate(map, "Rental_Count", 400L)
            Run(Sub() CallPrivate(map, "Set_Map"))
            Assert.Equal(0.0, GetPrivate(map, "WK_Point"))
            Click(map, "Button5_Click")
            Dim print = main.My.MyProject.Forms.frm_05_Map_Print1
            Assert.EndsWith("map20.jpg", print.ViewerControl1.Document.Pages.Single().Images.Single().Value)
            print.Dispose()
        Finally
            map.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Records_split_overdue_on_loan_and_returned_at_today()
        Clean()
        Borrower(705, "伊藤 次郎", "いとう じろう")
        Book(7020, "本A", "")
        Book(7021, "本B", "")
        Book(7022, "本C", "")
        Loan(7020, 705, Lent(30), Today.AddDays(-20))           ' still out, due passed: overdue
        Loan(7021, 705, Lent(5), Today)                         ' due today: on loan
        Loan(7022, 705, Lent(30), Today.AddDays(-20), Lent(1))  ' returned late: returned
        Loan(7020, 706, Lent(3), Today.AddDays(-1))             ' another borrower, due yesterday: overdue
        Dim records = Open(Of main.frm_25_Kojinn)("Lbl_3_Click")
        Dim history = Open(Of main.frm_22_Rireki)("Lbl_4_Click")
        Try
            records.txt_SeitoNo.Text = "705"
            Enter(records, "txt_SeitoNo_KeyPress")
            Assert.Equal("×△○", States(records.tblKojinRireki))
            ' 状況_LONG gives the states as numbers in the same order: 1 overdue, 2 on loan, 5
            ' returned.
            Assert.Equal({1L, 2L, 5L}, records.tblKojinRireki.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("状況_LONG"))).ToArray())

            history.txt_TourokuNo.Text = "7020"
            Enter(history, "TextBox4_KeyPress")
            ' Both open loans of 7020 are overdue, 705's and 706's, although 706 has no borrower
            ' row.
            Assert.Equal("××", States(history.tblRireki))
        Finally
            records.Close()
            history.Close()
            Clean()
        End Try
    End Sub

End Class
