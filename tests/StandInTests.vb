' The SQL Server stand-in through the program's own connection code, and the T-SQL rules the jobs rest on.
Public Class StandInTests

    <Fact>
    Public Sub Program_connection_runs_parameterised_statements_with_sql_server_types()
        MainForm()
        ' The row is removed first, so a row left by an earlier failed run cannot clash with the
        ' insert or change the count.
        Exec("DELETE FROM Ｔ＿貸出 WHERE 登録番号 = @p0", 9000001)
        ' Values go in as .NET types, such as a String for the student number and a string date,
        ' and the server converts them to the column types.
        Exec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出年月日, 返却予定日, 貸出中フラグ) VALUES (@p0, @p1, @p2, @p3, @p4)",
             9000001, "123", "2026/12/01", New Date(2026, 12, 15), True)
        Try
            Dim row = Query("SELECT 登録番号, 生徒番号, 貸出年月日, 貸出中フラグ, COUNT(*) AS 件数 FROM T_貸出 " &
                            "WHERE 登録番号 = @p0 GROUP BY 登録番号, 生徒番号, 貸出年月日, 貸出中フラグ", 9000001).Rows(0)
            ' The registration number comes back as a Double although it was sent as an Integer,
            ' and "123" comes back as 123.0; the query names the table with half-width T_ and
            ' still reads the full-width table.
            Assert.Equal(9000001.0, row("登録番号"))
            Assert.Equal(123.0, row("生徒番号"))
            Assert.Equal(New Date(2026, 12, 1), row("貸出年月日"))
            Assert.Equal(True, row("貸出中フラグ"))
            Assert.Equal(1, row("件数"))
        Finally
            Exec("DELETE FROM Ｔ＿貸出 WHERE 登録番号 = @p0", 9000001)
        End Try
    End Sub

    <Fact>
    Public Sub Wrong_password_is_refused()
        MainForm()
        ' The password part of the program's own connection string is replaced, so only the
        ' password differs.
        Dim wrong = main.MC.Str.GetServerConnection().Replace("Password = " & main.MC.Str.Getpass(), "Password = wrong")
        Dim ex = Assert.Throws(Of SqlException)(Sub()
                                                    Using cn As New SqlConnection(wrong)
                                                        cn.Open()
                                                    End Using
                                                End Sub)
        Assert.Contains("sa", ex.Message)
    End Sub

    <Fact>
    Public Sub A_missing_table_comes_back_as_sql_exception()
        MainForm()
        ' A table that does not exist raises SqlException instead of returning an empty table.
        Dim ex = Assert.Throws(Of SqlException)(Sub() Query("SELECT * FROM Ｔ＿ない表"))
        Assert.Contains("ない表", ex.Message)
    End Sub

    <Fact>
    Public Sub TSql_forms_answer_as_sql_server_does()
        MainForm()
        Exec("DELETE FROM Ｔ＿貸出 WHERE 登録番号 IN (@p0, @p1)", 9000002, 9000003)
        ' 9000002 is on loan in 2026 and 9000003 was returned in 2025, so the flag filter keeps
        ' 9000002 only and the BETWEEN range holds only 9000002.
        Exec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出年月日, 貸出中フラグ) VALUES (@p0, 1, '2026/04/10', 1)", 9000002)
        Exec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出年月日, 貸出中フラグ) VALUES (@p0, 1, '2025/04/10', 0)", 9000003)
        Try
            ' Width-insensitive names, bracketed names and bit flags filtered with =1.
            Dim rows = Query("SELECT [Ｔ＿貸出].登録番号 FROM T＿貸出 WHERE T_貸出.貸出中フラグ=1 AND 登録番号 >= 9000002")
            Assert.Equal(1, rows.Rows.Count)
            ' ISNULL on a null date gives 1900-01-01; style 111; a 'yyyy/MM/dd' BETWEEN on datetime.
            Dim row = Query("SELECT ISNULL(返却年月日,'') AS 返却, CONVERT(VARCHAR, 貸出年月日, 111) AS 貸出 FROM Ｔ＿貸出 " &
                            "WHERE 貸出年月日 between '2026/04/01' and '2027/03/31' AND 登録番号 >= 9000002").Rows(0)
            ' 返却年月日 was never inserted, so it is null, and ISNULL turns '' into the datetime
            ' 1900-01-01.
            Assert.Equal(New Date(1900, 1, 1), row("返却"))
            Assert.Equal("2026/04/10", row("貸出"))
        Finally
            Exec("DELETE FROM Ｔ＿貸出 WHERE 登録番号 IN (@p0, @p1)", 9000002, 9000003)
        End Try
    End Sub

End Class
