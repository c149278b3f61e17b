' The start: the main menu as the program opens it, on the settings row of the stand-in database.
Public Class StartTests

    Private Shared Function Fresh() As main.frm_01_Main
        ' Instance is reset and Shown is emptied, so each test sees a fresh start and only the
        ' windows that start raised.
        main.frm_01_Main.Instance = Nothing
        Shown.Clear()
        Dim form = MainForm()
        ' Show runs inside Run, so a message box raised while the menu loads is closed and
        ' recorded instead of blocking the test.
        Run(Sub() form.Show())
        Return form
    End Function

    <Fact>
    Public Sub Main_menu_shows_the_school_date_and_library_message()
        Exec("DELETE FROM Ｔ＿メッセージ")
        Exec("INSERT INTO Ｔ＿メッセージ (ID, 生徒番号, メッセージ) VALUES (@p0, @p1, @p2)", 2, 0, "としょしつは　きょう　あいています")
        Dim form = Fresh()
        Try
            Assert.Equal("さくら市立さくら小学校", form.Label9.Text)
            Assert.Equal(CStr(Now.Day), form.Label2.Text)
            ' The scrolling message is held in a non-public field, so it is read through
            ' reflection.
            Assert.Contains("としょしつは", CStr(GetPrivate(form, "someTextIWantToScroll")))
            ' An empty Shown means the settings row raised no warning at start.
            Assert.Empty(Shown)
        Finally
            form.Close()
            Exec("DELETE FROM Ｔ＿メッセージ")
        End Try
    End Sub

    <Fact>
    Public Sub Unset_tally_1_shows_the_warning()
        ' The old value is kept so that Finally can restore the shared settings row for later
        ' tests.
        Dim start = Query("SELECT 集計スタート1 FROM Ｔ＿基本情報 WHERE ID=1").Rows(0)(0)
        Exec("UPDATE Ｔ＿基本情報 SET 集計スタート1 = NULL WHERE ID=1")
        Try
            Fresh().Close()
            Assert.True(WasShown("①"))
        Finally
            Exec("UPDATE Ｔ＿基本情報 SET 集計スタート1 = @p0 WHERE ID=1", start)
        End Try
    End Sub

    <Fact>
    Public Sub Tallies_of_an_earlier_school_year_roll_over_to_this_one()
        Dim before = Query("SELECT 集計スタート1, 集計エンド1, 集計スタート4, 集計エンド4 FROM Ｔ＿基本情報 WHERE ID=1").Rows(0)
        Exec("UPDATE Ｔ＿基本情報 SET 集計スタート1 = @p0, 集計エンド1 = @p1, 集計スタート4 = @p2, 集計エンド4 = @p3 WHERE ID=1",
             New Date(2023, 4, 1), New Date(2023, 7, 31), New Date(2023, 4, 1), New Date(2024, 3, 31))
        Try
            Fresh().Close()
            ' The school year begins in April; in February 2026, for example, it is 2025, so
            ' 2025-04-01, 2025-07-31 and 2026-03-31 are expected.
            Dim schoolYear = If(Now.Month >= 4, Now.Year, Now.Year - 1)
            Dim after = Query("SELECT 集計スタート1, 集計エンド1, 集計スタート4, 集計エンド4 FROM Ｔ＿基本情報 WHERE ID=1").Rows(0)
            Assert.Equal(New Date(schoolYear, 4, 1), after(0))
            Assert.Equal(New Date(schoolYear, 7, 31), after(1))
            Assert.Equal(New Date(schoolYear + 1, 3, 31), after(3))
        Finally
            Exec("UPDATE Ｔ＿基本情報 SET 集計スタート1 = @p0, 集計エンド1 = @p1, 集計スタート4 = @p2, 集計エンド4 = @p3 WHERE ID=1",
                 before(0), before(1), before(2), before(3))
        End Try
    End Sub

    <Fact>
    Public Sub Settings_fill_the_per_type_slots()
        Dim info As New main.BaseInfo
        Dim common As New main.clsCommon
        ' MainForm runs first, as it does in Exec and Query, so the program's files are copied and
        ' its start has run before the settings are read.
        MainForm()
        common.GetBaseinfo(info, "")
        common.GetBaseinfo2(info)
        ' These values come from the settings filled by the two GetBaseinfo calls above.
        Assert.Equal(60000, info.ClearTime)
        Assert.Equal(10, info.gMaxRentalCount.MaxRental_S02)
        Assert.Equal(28, info.gIndiviRentalPeriod.IndRenPer_S02)
        Assert.Equal("1", info.gCloseDay.CloseDay1)
    End Sub

End Class
