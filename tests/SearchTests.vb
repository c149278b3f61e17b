' Book search (Form1 in class mode, frm_14_Search in librarian mode, the older frm_13_Search),
' reservation (frm_Etc_Yoyaku) and book detail, on books 6001-6003 and borrowers 601-602.
Imports System.IO
Imports System.Reflection

''' <summary>
''' Tests for the search, reservation and detail screens. Each test builds its own rows with Seed,
''' drives the forms through their non-public handlers and fields by reflection, and calls Clean in
''' Finally, so rows with book IDs 6000-6999 and borrower numbers 600-699 do not carry over into the
''' next test.
''' </summary>
Public Class SearchTests

    Private Shared Sub Clean()
        ' Reservations are deleted first. The OR removes any reservation that points at a test
        ' book or at a test borrower, including rows that tests insert directly with only a date,
        ' ID and pupil number.
        Exec("DELETE FROM Ｔ＿予約 WHERE ID BETWEEN 6000 AND 6999 OR 生徒番号 BETWEEN 600 AND 699")
        Exec("DELETE FROM Ｔ＿図書 WHERE ID BETWEEN 6000 AND 6999")
        Exec("DELETE FROM Ｔ＿図書詳細 WHERE ID BETWEEN 6000 AND 6999")
        Exec("DELETE FROM Ｔ＿利用者 WHERE 利用者番号 BETWEEN 600 AND 699")
        Exec("DELETE FROM Ｔ＿生徒 WHERE 生徒番号 BETWEEN 600 AND 699")
    End Sub

    ''' <summary>Three titles (6002 not for loan) and borrowers 601, 602; the main menu in the given mode.</summary>
    Private Shared Function Seed(Optional ByVal mode As Integer = 0) As main.frm_01_Main
        ' Clean runs before inserting, so each test starts from exactly these rows even if an
        ' earlier run stopped before its Finally.
        Clean()
        ' Each entry holds ID, title, title kana, author, author kana and a not-for-loan flag.
        ' 6001 and 6002 share the title start ぬらり, and 6001 and 6003 share an author and end in 森;
        ' the condition tests rely on these overlaps.
        Dim books = {({6001, "ぬらりの森", "ﾇﾗﾘﾉﾓﾘ", "山田花子", "ﾔﾏﾀﾞﾊﾅｺ", 0}), ({6002, "ぬらりの海", "ﾇﾗﾘﾉｳﾐ", "あべ一郎", "ｱﾍﾞｲﾁﾛｳ", 1}),
                     ({6003, "ひかりの森", "ﾋｶﾘﾉﾓﾘ", "山田花子", "ﾔﾏﾀﾞﾊﾅｺ", 0})}
        For Each b In books
            Exec("INSERT INTO Ｔ＿図書詳細 (ID, 書名, 書名かな, 著者名, 著者名かな, 出版社, 内容紹介, ISBN, 本体価格, 版年) VALUES (@p0, @p1, @p2, @p3, @p4, 'さくら書房', 'もりのおはなし', '978-4-00-000000-0', '1200', 2020)",
                 b(0), b(1), b(2), b(3), b(4))
            ' @p0 fills both 登録番号 and ID, so each copy's accession number equals its book ID. b(5)
            ' = 1 turns the flag into a Boolean that is True only for 6002.
            Exec("INSERT INTO Ｔ＿図書 (登録番号, ID, 請求番号, 帯出禁止フラグ) VALUES (@p0, @p0, '913', @p1)", b(0), b(5) = 1)
        Next
        ' Each borrower gets a 利用者 row and a 生徒 row under the same number, because the reservation
        ' dialog looks pupils up by number and by name.
        For Each u In {({601, "森一郎", "ﾓﾘｲﾁﾛｳ"}), ({602, "林二郎", "ﾊﾔｼｼﾞﾛｳ"})}
            Exec("INSERT INTO Ｔ＿利用者 (利用者番号, 利用者氏名, ふりがな, 利用者, 利用者名, 性別) VALUES (@p0, @p1, @p2, '1', '1年1組', '男')", u(0), u(1), u(2))
            Exec("INSERT INTO Ｔ＿生徒 (生徒番号, 生徒氏名, ふりがな, 学科, 学年, クラス, 利用者) VALUES (@p0, @p1, @p2, '普通', 1, '1', '1')", u(0), u(1), u(2))
        Next
        ' Clears the shared menu instance and the record of shown screens before MainForm runs, so
        ' no menu or message from an earlier test carries over.
        main.frm_01_Main.Instance = Nothing
        Shown.Clear()
        Dim menu = MainForm()
        ' School_Mode is not public, so it is set by reflection. The tests pass 0 where they
        ' expect Form1 and 1 where they expect frm_14_Search.
        menu.GetType().GetField("School_Mode", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(menu, mode)
        Return menu
    End Function

    ''' <summary>The search screen the menu's 本をさがす (Lbl_2) opens.</summary>
    Private Shared Function OpenSearch(Of T As Form)(ByVal menu As main.frm_01_Main) As T
        Run(Sub() CallPrivate(menu, "Lbl_2_Click", menu, EventArgs.Empty))
        ' Last takes the most recently opened form of type T. If the mode opened a different
        ' screen, this throws here rather than failing later.
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>Presses the on-screen keys that show these characters (the key must be the active control).</summary>
    Private Shared Sub Press(ByVal form As main.Form1, ByVal text As String)
        For Each c In text
            ' First throws when no M_B key shows the character, so a character that is not on the
            ' keyboard fails the test at once.
            Dim key = AllControls(form).OfType(Of M_Button.M_Button)().First(Function(k) k.Text = c.ToString() AndAlso k.Name.StartsWith("M_B"))
            ' The click handlers read the active control, so the key must be made active before
            ' its handler is called.
            form.ActiveControl = key
            CallPrivate(form, key.Name & "_Click", key, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>A member of the form that is not public: a plain field or a WithEvents one (a property).</summary>
    Private Shared Function Member(ByVal target As Object, ByVal name As String) As Object
        ' WithEvents variables compile to properties, so the property is looked up first; a plain
        ' field falls through to GetPrivate.
        Dim p = target.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return If(p IsNot Nothing, p.GetValue(target), GetPrivate(target, name))
    End Function

    Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        ' Recursion walks nested containers depth first, so keys and fields inside panels are
        ' found as well as top-level controls.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Shared Function Rows(ByVal form As Form, ByVal idColumn As Integer) As List(Of DataRow)
        Dim table = CType(Member(form, "tblSearch"), DataTable)
        ' Only the test IDs are kept, so other books in the database never change a count or an
        ' order. idColumn is 5 for Form1's table and 6 for frm_14_Search's.
        Return table.Rows.Cast(Of DataRow)().Where(Function(r) CLng(r(idColumn)) >= 6000 AndAlso CLng(r(idColumn)) <= 6999).ToList()
    End Function

    ''' <summary>frm_14_Search: fills condition row n (item, text, AND/OR after it, fuzzy) as a user does.</summary>
    Private Shared Sub Condition(ByVal form As main.frm_14_Search, ByVal n As Integer, ByVal item As String, ByVal text As String,
                                 Optional ByVal joinAnd As Boolean = True, Optional ByVal fuzzy As Boolean = False)
        ' Rows 1 to 3 of the condition area are found by name, so n must be 1, 2 or 3.
        CType(Member(form, "cob_item" & n), ComboBox).Text = item
        CType(Member(form, "txt_start" & n), TextBox).Text = text
        CType(Member(form, "CheckBox" & n), CheckBox).Checked = fuzzy
        ' In a single-line If, both statements after the colon depend on the condition. Row 3 has
        ' no AND/OR because nothing follows it.
        If n = 1 Then form.lbl_and.Checked = joinAnd : form.lbl_or.Checked = Not joinAnd
        If n = 2 Then form.lbl_and2.Checked = joinAnd : form.lbl_or2.Checked = Not joinAnd
    End Sub

    Private Shared Function Search14(ByVal form As main.frm_14_Search) As List(Of Integer)
        Run(Sub() CallPrivate(form, "but_search_Click", form.but_search, EventArgs.Empty))
        ' The IDs are sorted, so assertions on what matched do not depend on the grid's sort
        ' order.
        Return Rows(form, 6).Select(Function(r) CInt(r(6))).OrderBy(Function(i) i).ToList()
    End Function

    ''' <summary>Mouse clicks on the reserve (4) and detail (5) cells of book 6001's row: each opens its dialog.</summary>
    Private Shared Sub ReserveAndDetailAnswer(ByVal form As Form, ByVal grid As DataGrid, ByVal idColumn As Integer, ByVal detail As String, ByVal label As String)
        ' The row's position in tblSearch is used as the grid row number, which holds only while
        ' the grid shows the table in the table's own order.
        Dim index = CType(Member(form, "tblSearch"), DataTable).Rows.IndexOf(Rows(form, idColumn).First(Function(r) CInt(r(idColumn)) = 6001))
        ' Shown is cleared so the two assertions see only what these two clicks opened.
        Shown.Clear()
        ClickCell(grid, index, 4)
        ClickCell(grid, index, 5)
        Assert.True(WasShown("frm_Etc_Yoyaku"), label)
        Assert.True(WasShown(detail), label)
    End Sub

    ' ---- Jobs ----

    <Fact>
    Public Sub Class_mode_search_with_the_kana_keys_lists_the_books_and_says_when_none_match()
        Dim form As main.Form1 = Nothing
        Try
            form = OpenSearch(Of main.Form1)(Seed(0))
            ' The GotFocus handler is called directly so the on-screen keys type into the title
            ' box.
            CallPrivate(form, "txt_Syomei_GotFocus", form.txt_Syomei, EventArgs.Empty)
            Press(form, "ぬらり")
            Assert.Equal("ぬらり", form.txt_Syomei.Text)
            Run(Sub() form.but_search.PerformClick())
            Dim found = Rows(form, 5)
            ' ぬらり matches 6001 and 6002 but not 6003, and the rows come in that order.
            Assert.Equal({"ぬらりの森", "ぬらりの海"}, found.Select(Function(r) CStr(r(0))).ToArray())
            ' The detail cell holds an image path, and the not-for-loan book 6002 gets a different
            ' image from 6001.
            Assert.EndsWith("Zoom.bmp", CStr(found(0)("詳細")))
            Assert.EndsWith("Zoom_3.bmp", CStr(found(1)("詳細")))
            Assert.Equal("2さつ", form.Label9.Text)
            Run(Sub() form.M_Button51.PerformClick())     'もどる: back to the keyboard, fields cleared
            Assert.True(form.Panel1.Visible)
            Assert.Equal("", form.txt_Syomei.Text)
            CallPrivate(form, "txt_Syomei_GotFocus", form.txt_Syomei, EventArgs.Empty)
            ' No seeded title contains ぬぬぬ, so the no-match message appears and the count drops to
            ' 0.
            Press(form, "ぬぬぬ")
            Run(Sub() form.but_search.PerformClick())
            Assert.True(WasShown("じょうけんにあう本は、ありません"))
            Assert.Equal("0さつ", form.Label9.Text)
        Finally
            If form IsNot Nothing Then form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Class_mode_list_answers_reserve_and_detail_clicks_after_every_search_and_a_re_sort()
        Dim form As main.Form1 = Nothing
        Try
            form = OpenSearch(Of main.Form1)(Seed(0))
            CallPrivate(form, "txt_Syomei_GotFocus", form.txt_Syomei, EventArgs.Empty)
            Press(form, "ぬらり")
            ' Each pass rebinds the list, either by searching again or by re-sorting, and both
            ' cells must still open their dialogs afterwards.
            For Each again In {"search 1", "search 2", "search 3", "re-sort"}
                If again.StartsWith("search") Then
                    Run(Sub() form.but_search.PerformClick())
                Else
                    ' かいたひと sorts by author; but_Decision applies the choice to the current list.
                    form.cob_Narabi1.Text = "かいたひと"
                    Run(Sub() CallPrivate(form, "but_Decision_Click", form.but_Decision, EventArgs.Empty))
                End If
                ReserveAndDetailAnswer(form, form.Grid_Search, 5, "frm_Etc_BookID_Detail3", again)
            Next
        Finally
            If form IsNot Nothing Then form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Choosing_the_order_saves_the_sort_file_and_the_next_search_follows_it()
        Dim form As main.Form1 = Nothing
        Dim file = Path.Combine(Application.StartupPath, "Database", "NarabikaeKensaku.xml")
        ' but_Decision writes this file, so its contents are read first and written back in
        ' Finally.
        Dim saved = IO.File.ReadAllText(file)
        Try
            form = OpenSearch(Of main.Form1)(Seed(0))
            CallPrivate(form, "txt_Syomei_GotFocus", form.txt_Syomei, EventArgs.Empty)
            Press(form, "ぬらり")
            Run(Sub() form.but_search.PerformClick())
            form.cob_Narabi1.Text = "かいたひと"
            form.cob_Narabi2.Text = ""
            form.cob_Narabi3.Text = ""
            Run(Sub() CallPrivate(form, "but_Decision_Click", form.but_Decision, EventArgs.Empty))
            ' The chosen order is stored as the column name 著者名, not as the label shown in the
            ' combo.
            Assert.Contains("<Personal1>著者名</Personal1>", IO.File.ReadAllText(file))
            ' Sorting by author puts 6002's author ahead of 6001's, reversing the search order.
            Assert.Equal({"あべ一郎", "山田花子"}, Rows(form, 5).Select(Function(r) CStr(r(1))).ToArray())
        Finally
            If form IsNot Nothing Then form.Close()
            IO.File.WriteAllText(file, saved)
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Librarian_search_lists_by_the_conditions_pages_and_closes()
        Dim form As main.frm_14_Search = Nothing
        Try
            form = OpenSearch(Of main.frm_14_Search)(Seed(1))
            ' The item list includes the reading-based items that the later condition tests use.
            Assert.Contains("著者名ヨミ", form.cob_item1.Items.Cast(Of String)())
            Condition(form, 1, "書名ヨミ", "ぬらり")
            Assert.Equal({6001, 6002}, Search14(form))
            ' The caption shows the page position as "[ 1 / …".
            Assert.StartsWith("蔵書検索　-　[ 1 / ", form.Grid_Search.CaptionText)
            CallPrivate(form, "but_last_Click", form.but_last, EventArgs.Empty)
            ' but_last moves the binding position to the last record, Count - 1.
            Assert.Equal(form.BindingContext(form.Grid_Search.DataSource, form.Grid_Search.DataMember).Count - 1,
                         form.BindingContext(form.Grid_Search.DataSource, form.Grid_Search.DataMember).Position)
            CallPrivate(form, "but_Close_Click", form.but_Close, EventArgs.Empty)
            ' Closing may either dispose or hide the form, so both outcomes pass.
            Assert.True(form.IsDisposed OrElse Not form.Visible)
        Finally
            If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Librarian_list_answers_reserve_and_detail_clicks_after_every_search()
        Dim form As main.frm_14_Search = Nothing
        Try
            form = OpenSearch(Of main.frm_14_Search)(Seed(1))
            Condition(form, 1, "書名ヨミ", "ぬらり")
            For Each again In {"search 1", "search 2", "search 3"}
                Search14(form)
                ' In this screen the ID is in column 6, and the detail cell opens
                ' frm_Etc_BookID_Detail rather than Detail3.
                ReserveAndDetailAnswer(form, form.Grid_Search, 6, "frm_Etc_BookID_Detail", again)
            Next
        Finally
            If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Librarian_Enter_in_a_combo_or_a_condition_box_moves_one_input()
        Dim form As main.frm_14_Search = Nothing
        Try
            form = OpenSearch(Of main.frm_14_Search)(Seed(1))
            For n = 1 To 3
                Dim combo = CType(Member(form, "cob_item" & n), ComboBox)
                Run(Sub() combo.Focus())
                ' Return in the combo must both accept 書名 from the list and move focus to the same
                ' row's condition box.
                Key(form, "--delay 300 alt+Down Down Down Return")     '書名, picked from the list
                Assert.Equal("書名", combo.Text)
                Assert.Equal("txt_start" & n, form.ActiveControl.Name)
            Next
            Run(Sub() CType(Member(form, "txt_start1"), TextBox).Focus())
            ' Return in a condition box moves focus to the next row's item combo.
            Key(form, "Return")
            Assert.Equal("cob_item2", form.ActiveControl.Name)
            ' A value list, as cob_item1's handler shows one (none of this screen's items asks for it).
            Dim values = CType(Member(form, "cob_start1"), ComboBox)
            ' cob_start1 is shown in place of txt_start1 and filled by CreateComboItem, as for an
            ' item with fixed values. Return there must move on in the same way.
            Run(Sub()
                    CType(Member(form, "txt_start1"), TextBox).Visible = False
                    values.Visible = True
                    CallPrivate(form, "CreateComboItem", "持ち出し禁止", values)
                    values.Focus()
                End Sub)
            Key(form, "Return")
            Assert.Equal("cob_item2", form.ActiveControl.Name)
        Finally
            If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Librarian_search_follows_its_sort_file()
        Dim form As main.frm_14_Search = Nothing
        Dim sortFile As String = ""
        Try
            form = OpenSearch(Of main.frm_14_Search)(Seed(1))
            ' The file name is read from the form, so the test writes exactly the file that the
            ' search reads. It is deleted in Finally.
            sortFile = CStr(GetPrivate(form, "KensakuFILENAME"))
            ' Sorting by author kana puts ｱﾍﾞ ahead of ﾔﾏﾀﾞ, so 6002 comes before 6001.
            File.WriteAllText(sortFile, "<Narabikae><Personal1>著者名かな</Personal1></Narabikae>")
            Condition(form, 1, "書名ヨミ", "ぬらり")
            Search14(form)
            ' Rows is used directly rather than Search14, because Search14 sorts the IDs and the
            ' order is what this test checks.
            Assert.Equal({6002, 6001}, Rows(form, 6).Select(Function(r) CInt(r(6))))
        Finally
            If sortFile <> "" Then File.Delete(sortFile)
            If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Reserving_from_the_grid_adds_the_reservation_lists_it_and_its_cell_releases_it()
        Dim search As main.Form1 = Nothing
        Try
            search = OpenSearch(Of main.Form1)(Seed(0))
            CallPrivate(search, "txt_Syomei_GotFocus", search.txt_Syomei, EventArgs.Empty)
            Press(search, "ぬらり")
            Run(Sub() search.but_search.PerformClick())
            Dim row = Rows(search, 5).First(Function(r) CInt(r(5)) = 6001)
            Dim index = CType(Member(search, "tblSearch"), DataTable).Rows.IndexOf(row)
            ' Setting the current cell to column 4 is enough to open the reservation dialog; no
            ' mouse click is needed.
            Run(Sub() search.Grid_Search.CurrentCell = New DataGridCell(index, 4))     'the 予約 column
            Assert.True(WasShown("frm_Etc_Yoyaku"))
            ' The same dialog, as the grid opens it, with the borrower number typed and Enter pressed.
            Dim f As New main.frm_Etc_Yoyaku
            f.OwnerFormName = "Form1"
            f.txt_BookID = "6001"
            f.lbl_BookCode.Text = "蔵書番号"
            f.lbl_BookCode1.Text = "6001"
            Run(Sub() f.Show())
            Assert.Equal("ぬらりの森", f.txt_BookName.Text)
            ' A name and Enter list the pupils it matches (this one has no 出席番号).
            Run(Sub() f.txt_Name.Focus())
            f.txt_Name.Text = "一郎"
            Key(f, "Return")
            ' 一郎 matches only 601's name; SubItems(6) holds the pupil number.
            Assert.Equal({"601"}, f.LV_User.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(6).Text))
            Run(Sub() f.txt_Code.Focus())
            ' Typing the number with a book chosen adds one reservation for 6001, listed with a 取消
            ' image.
            Type(f, "601")
            Assert.Equal(1, Query("SELECT * FROM Ｔ＿予約 WHERE ID = 6001 AND 生徒番号 = 601").Rows.Count)
            Dim list = f.tblYoyaku.Rows.Cast(Of DataRow)().Where(Function(r) CInt(r(2)) = 6001).ToList()
            Assert.Single(list)
            Assert.EndsWith("Delete.jpg", CStr(list(0)("取消")))
            ' With no book chosen, the number lists the borrower's own reservations, newest first.
            Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, 6003, 601)", Today.AddDays(-1))
            Type(f, "601")
            ' Newest comes first, so today's 6001 precedes yesterday's 6003. The name column shows
            ' the borrower's reading in hiragana.
            Assert.Equal({"ぬらりの森 もりいちろう", "ひかりの森 もりいちろう"},
                         f.tblYoyaku.Rows.Cast(Of DataRow)().Select(Function(r) r("書名") & " " & r("生徒氏名")))
            ' released with a click on its 取消 cell, answered Yes; the other stays
            Answer = DialogResult.Yes
            ' Row 0 is the newest reservation, 6001, so only that one is released.
            ClickCell(f.Grid_Yoyaku, 0, 4)
            Assert.True(WasShown("取り消してよろしいですか？"))
            Assert.Equal(0, Query("SELECT * FROM Ｔ＿予約 WHERE ID = 6001").Rows.Count)
            Assert.Equal(1, Query("SELECT * FROM Ｔ＿予約 WHERE ID = 6003 AND 生徒番号 = 601").Rows.Count)
            Assert.DoesNotContain(f.tblYoyaku.Rows.Cast(Of DataRow)(), Function(r) CInt(r("ID")) = 6001)
            ' With reservers' names hidden (Flg_Yayakumei 1) the list still comes, in asterisks (widened in class mode).
            f.GetType().GetField("Flg_Yayakumei", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, "1")
            Type(f, "601")
            Assert.Equal({"ひかりの森 ＊＊＊＊＊＊"}, f.tblYoyaku.Rows.Cast(Of DataRow)().Select(Function(r) r("書名") & " " & r("生徒氏名")))
            ' The accession screen (frm_12_Ukeire) hands in a book ID: that book's reservations are listed.
            f.OwnerFormName = "frm_12_Ukeire"
            ' With frm_12_Ukeire as owner, setting txt_BookID lists that book's reservations
            ' whichever flag value is set.
            For Each hidden In {"1", "0"}
                f.GetType().GetField("Flg_Yayakumei", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, hidden)
                Run(Sub() f.txt_BookID = "6003")
                Assert.Equal({"ひかりの森"}, f.tblYoyaku.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("書名"))))
            Next
            f.Close()
        Finally
            Answer = DialogResult.OK
            If search IsNot Nothing Then search.Close()
            Clean()
        End Try
    End Sub

    ''' <summary>
    ''' Puts the number in txt_Code, makes it the active control and raises the form's KeyPress with
    ''' character 13 (Enter), which is how the dialog receives a typed number.
    ''' </summary>
    Private Shared Sub Enter(ByVal f As main.frm_Etc_Yoyaku, ByVal code As String)
        f.txt_Code.Text = code
        f.ActiveControl = f.txt_Code
        CallPrivate(f, "frm_Etc_Yoyaku_KeyPress", f, New KeyPressEventArgs(ChrW(13)))
    End Sub

    <Fact>
    Public Sub Book_detail_writes_the_page_of_the_book_and_its_copies()
        Seed(1)
        Try
            Dim html = Path.Combine(Application.StartupPath, "Database", "BookID_Detail.html")
            ' Both detail forms write the same HTML file, so it is deleted before each one to make
            ' sure the page read back is the one that form wrote.
            For Each make In {Function() CType(New main.frm_Etc_BookID_Detail3, Form), Function() CType(New main.frm_Etc_BookID_Detail, Form)}
                If IO.File.Exists(html) Then IO.File.Delete(html)
                Dim v = make()
                ' The form is typed as Form, so txt_BookID is set by reflection; setting it is
                ' what writes the page.
                Run(Sub() v.GetType().GetProperty("txt_BookID").SetValue(v, "6001"))
                ' The page is read as Shift_JIS and its entities are decoded before the text is
                ' searched.
                Dim page = Net.WebUtility.HtmlDecode(IO.File.ReadAllText(html, Text.Encoding.GetEncoding("Shift_JIS")))
                Assert.Contains("ぬらりの森", page)
                Assert.Contains("山田花子", page)
                v.Dispose()
            Next
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Older_childrens_search_counts_on_sql_server_and_clears()
        Seed(0)
        Dim form As New main.frm_13_Search
        Try
            Run(Sub() form.Show())
            form.txt_Syomei.Text = "ぬらり"
            Run(Sub() form.but_search.PerformClick())
            ' The count runs through the SQL Server connection, and the list shows both books.
            Assert.Equal(2, CInt(GetPrivate(form, "Rec_Count")))
            ' "[ 1 / 2 ]" is record 1 of the 2 found; after but_Clear the caption falls back to
            ' "[なし]".
            Assert.Equal("本のかず　-　[ 1 / 2 ]", form.Grid_Search.CaptionText)
            CallPrivate(form, "but_Clear_Click", form.but_Clear, EventArgs.Empty)
            Assert.Equal("", form.txt_Syomei.Text)
            Assert.Equal("本のかず　-　[なし]", form.Grid_Search.CaptionText)
        Finally
            form.Close()
            Clean()
        End Try
    End Sub

    ' ---- Rules ----

    <Fact>
    Public Sub Conditions_join_left_to_right_with_and_or_and_fuzzy_matches_the_letters_in_order()
        Dim form As main.frm_14_Search = Nothing
        Try
            form = OpenSearch(Of main.frm_14_Search)(Seed(1))
            Condition(form, 1, "書名ヨミ", "もり")       'kana matched against 書名かな as half-width katakana
            Condition(form, 2, "著者名", "山田")
            ' もり matches ﾇﾗﾘﾉﾓﾘ and ﾋｶﾘﾉﾓﾘ, and both share the author in condition 2, so 6001 and
            ' 6003 match.
            Assert.Equal({6001, 6003}, Search14(form))
            Condition(form, 1, "書名", "ぬらり", joinAnd:=False)
            ' With OR, ぬらり gives {6001, 6002} and the author gives {6001, 6003}, so all three
            ' books match.
            Assert.Equal({6001, 6002, 6003}, Search14(form))
            Condition(form, 1, "書名", "ぬらり", joinAnd:=True)
            Condition(form, 2, "著者名", "山田", joinAnd:=False)
            Condition(form, 3, "書名", "ひかり")
            Assert.Equal({6001, 6003}, Search14(form))      '(ぬらり AND 山田) OR ひかり
            ' Rows 2 and 3 are emptied so only row 1 takes part in the next searches.
            Condition(form, 2, "", "")
            Condition(form, 3, "", "")
            Condition(form, 1, "書名", "ぬ森")
            ' No title contains ぬ森 as one run of characters.
            Assert.Empty(Search14(form))
            Condition(form, 1, "書名", "ぬ森", fuzzy:=True)
            ' With fuzzy matching, ぬ and 森 only need to appear in that order. 6001 matches; 6002
            ' has no 森 and 6003 has no ぬ.
            Assert.Equal({6001}, Search14(form))
        Finally
            If form IsNot Nothing Then form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Third_condition_text_is_narrowed_and_cut_to_the_items_length()
        Dim form As main.frm_14_Search = Nothing
        Try
            form = OpenSearch(Of main.frm_14_Search)(Seed(1))
            Condition(form, 3, "書名ヨミ", "ぬらり")
            ' Validation turns the hiragana into half-width katakana for a reading item: ぬらり
            ' becomes ﾇﾗﾘ.
            CallPrivate(form, "txt_start3_Validated", form.txt_start3, EventArgs.Empty)
            Assert.Equal("ﾇﾗﾘ", form.txt_start3.Text)
            Condition(form, 3, "ISBN", "978-4-00-000000-0-12345")
            CallPrivate(form, "txt_start3_Validated", form.txt_start3, EventArgs.Empty)
            ' For ISBN the text is cut to 15 characters, which leaves 978-4-00-000000.
            Assert.Equal("978-4-00-000000", form.txt_start3.Text)
        Finally
            If form IsNot Nothing Then form.Close()
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Reservation_is_refused_for_an_unknown_borrower_past_the_limit_and_for_a_book_not_for_loan()
        Dim search As main.Form1 = Nothing
        Try
            search = OpenSearch(Of main.Form1)(Seed(0))
            ' Three reservations for 602, dated one to three days ago, bring that borrower to the
            ' limit before the test asks for a fourth.
            For Each d In {1, 2, 3}      '予約可能冊数 is 3
                Exec("INSERT INTO Ｔ＿予約 (予約日, ID, 生徒番号) VALUES (@p0, 6003, 602)", Today.AddDays(-d))
            Next
            Dim f As New main.frm_Etc_Yoyaku
            f.OwnerFormName = "Form1"
            f.txt_BookID = "6001"
            f.lbl_BookCode1.Text = "6001"
            Run(Sub() f.Show())
            ' 699 lies in the cleaned range but is never seeded, so no borrower has that number.
            Run(Sub() Enter(f, "699"))
            Assert.True(WasShown("ばんごうの人は、いません。"))
            Run(Sub() Enter(f, "602"))
            Assert.True(WasShown("よやくできる本のかずをこえています"))
            ' Neither refusal leaves a reservation for 6001.
            Assert.Equal(0, Query("SELECT * FROM Ｔ＿予約 WHERE ID = 6001").Rows.Count)
            f.Close()
            CallPrivate(search, "txt_Syomei_GotFocus", search.txt_Syomei, EventArgs.Empty)
            Press(search, "ぬらり")
            Run(Sub() search.but_search.PerformClick())
            Dim index = CType(Member(search, "tblSearch"), DataTable).Rows.IndexOf(Rows(search, 5).First(Function(r) CInt(r(5)) = 6002))
            ' 6002 is not for loan, so its reserve cell shows a refusal instead of opening the
            ' dialog.
            Run(Sub() search.Grid_Search.CurrentCell = New DataGridCell(index, 4))
            Assert.True(WasShown("よやくできません。"))
            Assert.False(WasShown("frm_Etc_Yoyaku"))
        Finally
            If search IsNot Nothing Then search.Close()
            Clean()
        End Try
    End Sub

End Class
