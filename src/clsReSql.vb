''' <summary>
''' Runs the SQL Server queries and updates behind lending, returns, reservations and book-status
''' checks, and appends timing lines to a process log file. Most query methods share the Cn
''' connection and SQL command fields. Each one sets SQL.CommandText, clears and refills its
''' parameters, opens Cn only when it is closed, and closes it again before returning. SQL is
''' created only by Cn.CreateCommand in Get_Henkyaku, getYayakuDataCount, Return_D and
''' getRentalDataCount_Today, so the methods that merely reuse SQL need one of those to have run
''' first on the same instance. SerachRental_K works the same way on its own Cn2/SQL2 pair, while
''' Bai and DataSetAutomaticReturn use local connections. In the query methods, failures are
''' reported by message box or trace log and turned into a default return value rather than
''' rethrown.
''' </summary>
Public Class clsReSql

    Private m_Strubg As String

    ''' <summary>
    ''' Shared by most query methods; its open/closed state is checked on entry and it is closed in
    ''' each method's Finally, so it is open only for the length of one call.
    ''' </summary>
    Dim Cn As New SqlClient.SqlConnection
    ''' <summary>
    ''' Shared command reused across methods; its parameter collection carries over between calls,
    ''' which is why each parameterised method calls Parameters.Clear before adding its own.
    ''' </summary>
    Dim SQL As SqlClient.SqlCommand

    ''' <summary>
    ''' Used only by SerachRental_K, so that query runs on the connection from
    ''' MC.Str.GetKanendoConnection without disturbing Cn.
    ''' </summary>
    Dim Cn2 As New SqlClient.SqlConnection
    Dim SQL2 As SqlClient.SqlCommand

    ''' <summary>
    ''' Start and end stamps for the LogOutput Start/End pair; the elapsed time printed at End is
    ''' computed from these two fields.
    ''' </summary>
    Private m_StartTime As DateTime
    Private m_EndTime As DateTime
    ''' <summary>
    ''' Separate stamps for LogOutputZono, so a timing started there does not overwrite the start
    ''' time held for LogOutput, even when the two timings overlap.
    ''' </summary>
    Private m_StartTimeZ As DateTime
    Private m_EndTimeZ As DateTime

    ''' <summary>
    ''' Changes the due date of one lending row. The connection string is taken from
    ''' MC.Str.GetServerConnection, not from sCnnString.
    ''' </summary>
    Public Sub Set_Extension(ByVal IN_Riyouysa As Double, ByVal IN_BookNo As Double, _
                             ByVal IN_Kasidasibi As Date, ByVal IN_HenkyakuYotei As Date, _
                             ByVal sCnnString As String)

        Dim strSql As String

        ' The row is found by student number, registration number and lending date together; if
        ' nothing matches, ExecuteNonQuery changes no row and no error is raised, so the caller
        ' cannot tell from this method whether anything was updated.
        strSql = "UPDATE Ｔ＿貸出 SET 返却予定日=@返却予定日 " _
                                & "WHERE 生徒番号=@生徒番号 " _
                                & "AND 登録番号=@登録番号 " _
                                & "ANd 貸出年月日=@貸出年月日"

        Try

            Cn.ConnectionString = MC.Str.GetServerConnection()
            ' SQL is not created here, so a command object must already exist from an earlier call
            ' that ran Cn.CreateCommand.
            SQL.Connection = Cn

            Cn.Open()

            SQL.CommandText = strSql

            ' Earlier methods may have left their own parameters on the shared command; clearing
            ' first keeps only the four added below.
            SQL.Parameters.Clear()
            SQL.Parameters.Add(New SqlClient.SqlParameter("@返却予定日", SqlDbType.DateTime))

            SQL.Parameters("@返却予定日").Value = IN_HenkyakuYotei '返却予定日の値

            SQL.Parameters.Add(New SqlClient.SqlParameter("@生徒番号", SqlDbType.Float))

            ' Both key numbers are sent as Float to match the parameter type declared on the line
            ' above.
            SQL.Parameters("@生徒番号").Value = CDbl(IN_Riyouysa) '生徒番号の値

            SQL.Parameters.Add(New SqlClient.SqlParameter("@登録番号", SqlDbType.Float))

            SQL.Parameters("@登録番号").Value = CDbl(IN_BookNo) '登録番号の値

            SQL.Parameters.Add(New SqlClient.SqlParameter("@貸出年月日", SqlDbType.DateTime))

            SQL.Parameters("@貸出年月日").Value = IN_Kasidasibi '貸出年月日の値

            SQL.ExecuteNonQuery()

            SQL.Parameters.Clear()

        Catch ex As Exception
            ' The error is shown to the user and swallowed; the caller gets no signal that the
            ' update failed.
            MessageBox.Show(ex.ToString)
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
        End Try

        ' This close runs on both the success and the error path; calling Close on an already
        ' closed SqlConnection does nothing, so the double close on the error path is harmless.
        If Not Cn Is Nothing Then
            Cn.Close()
        End If

    End Sub

    ''再貸し出し関連
    ''貸出中のフラグ数を求める
    Public Sub GetRentalflagCount(ByRef strSQL As String, ByVal Riyousya As String, ByVal txtRiyousya As String)

        Dim sTableName As String
        Dim strTemp() As String
        Dim sID As String

        '貸し出し中のチェックが行われている場合は
        '利用者の種類を調べて、貸出冊数の最大数を求める
        strSQL = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
        ' Only builds SQL text and hands it back through the ByRef strSQL; nothing is executed
        ' here.
        strSQL = strSQL & "FROM Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号 "
        ' Both values go through QuoteLiteral, so a student number 12 is embedded as '12'. The
        ' count covers only rows whose lending flag is 1 for that student and that user category.
        strSQL = strSQL & "WHERE (((Ｔ＿生徒.利用者)=" & QuoteLiteral(Riyousya) & ") AND " _
                   & "((Ｔ＿貸出.生徒番号)=" & QuoteLiteral(txtRiyousya) & ") AND " _
                   & "((Ｔ＿貸出.貸出中フラグ)=1)) "
    End Sub

    ''' <summary>
    ''' Wraps the value in single quotes and doubles any embedded quote, so O'Neil becomes
    ''' 'O''Neil'; Nothing is treated as an empty string and yields ''.
    ''' </summary>
    Private Shared Function QuoteLiteral(ByVal value As String) As String
        Return "'" & If(value, "").Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Same count as GetRentalflagCount, but the lending rows are also joined to the book table so
    ''' they can be limited to one medium type; lending rows with no matching book row drop out of
    ''' the INNER JOIN.
    ''' </summary>
    Public Sub GetRentalFlagCountBai(ByRef strSQL As String, ByVal Riyousya As String, ByVal txtRiyousya As String, ByVal Baitai As String)
        Dim sTableName As String
        Dim strTemp() As String
        Dim sID As String

        '貸し出し中のチェックが行われている場合は
        '利用者の種類を調べて、貸出冊数の最大数を求める
        strSQL = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
        strSQL = strSQL & "FROM (Ｔ＿貸出 INNER JOIN Ｔ＿生徒 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        strSQL = strSQL & "WHERE (((Ｔ＿生徒.利用者)=" & QuoteLiteral(Riyousya) & ") AND " _
                   & "((Ｔ＿貸出.生徒番号)=" & QuoteLiteral(txtRiyousya) & ") AND " _
                   & "((Ｔ＿貸出.貸出中フラグ)=1))"

        ' Appended after the closed WHERE group, so this condition is ANDed onto the whole filter
        ' above.
        strSQL = strSQL & " AND Ｔ＿図書.媒体種別=" & QuoteLiteral(Baitai) & " "


    End Sub

    ''' <summary>
    ''' Reads the medium-type master into parallel arrays: for row i, strMedium(i) gets 媒体種別, each
    ''' ikMediumN(i) gets column 期間N and each isMediumN(i) gets column 冊数N, for N from 1 to 10.
    ''' </summary>
    Public Sub Bai(ByRef strMedium() As String, _
                   ByRef ikMedium1() As Integer, ByRef isMedium1() As Integer, _
                   ByRef ikMedium2() As Integer, ByRef isMedium2() As Integer, _
                   ByRef ikMedium3() As Integer, ByRef isMedium3() As Integer, _
                   ByRef ikMedium4() As Integer, ByRef isMedium4() As Integer, _
                   ByRef ikMedium5() As Integer, ByRef isMedium5() As Integer, _
                   ByRef ikMedium6() As Integer, ByRef isMedium6() As Integer, _
                   ByRef ikMedium7() As Integer, ByRef isMedium7() As Integer, _
                   ByRef ikMedium8() As Integer, ByRef isMedium8() As Integer, _
                   ByRef ikMedium9() As Integer, ByRef isMedium9() As Integer, _
                   ByRef ikMedium10() As Integer, ByRef isMedium10() As Integer, ByRef iMediumCount As Integer)
        Dim strSQL As String = ""
        Dim Cnn1 As New SqlClient.SqlConnection
        Dim Cmd1 As New SqlClient.SqlCommand
        Dim Dr1 As SqlClient.SqlDataReader = Nothing
        Dim Dr2 As SqlClient.SqlDataReader = Nothing
        Dim i As Integer
        i = 0
        strSQL = "SELECT 媒体種別,ID"
        ' ISNULL turns missing values into 0, so the Integer array assignments below never receive
        ' DBNull; 媒体種別 is not wrapped and must be non-null to convert to String.
        strSQL = strSQL & ",ISNULL(期間1,0)AS 期間1"
        strSQL = strSQL & ",ISNULL(冊数1,0)AS 冊数1"
        strSQL = strSQL & ",ISNULL(期間2,0)AS 期間2"
        strSQL = strSQL & ",ISNULL(冊数2,0)AS 冊数2 "
        strSQL = strSQL & ",ISNULL(期間3,0)AS 期間3"
        strSQL = strSQL & ",ISNULL(冊数3,0)AS 冊数3"
        strSQL = strSQL & ",ISNULL(期間4,0)AS 期間4"
        strSQL = strSQL & ",ISNULL(冊数4,0)AS 冊数4 "
        strSQL = strSQL & ",ISNULL(期間5,0)AS 期間5"
        strSQL = strSQL & ",ISNULL(冊数5,0)AS 冊数5"
        strSQL = strSQL & ",ISNULL(期間6,0)AS 期間6"
        strSQL = strSQL & ",ISNULL(冊数6,0)AS 冊数6 "
        strSQL = strSQL & ",ISNULL(期間7,0)AS 期間7"
        strSQL = strSQL & ",ISNULL(冊数7,0)AS 冊数7"
        strSQL = strSQL & ",ISNULL(期間8,0)AS 期間8"
        strSQL = strSQL & ",ISNULL(冊数8,0)AS 冊数8 "
        strSQL = strSQL & ",ISNULL(期間9,0)AS 期間9"
        strSQL = strSQL & ",ISNULL(冊数9,0)AS 冊数9"
        strSQL = strSQL & ",ISNULL(期間10,0)AS 期間10"
        strSQL = strSQL & ",ISNULL(冊数10,0)AS 冊数10 "

        strSQL = strSQL & "FROM Ｔ＿媒体種別マスタ "
        ' Ordering by ID makes both reads below return rows in the same order, so index i refers
        ' to the same master row in every array.
        strSQL = strSQL & "ORDER BY ID ASC "
        Try
            Cnn1.ConnectionString = MC.Str.GetServerConnection()
            Cmd1.Connection = Cnn1
            Cmd1.CommandText = strSQL


            Cnn1.Open()

            Dr1 =
                Cmd1.ExecuteReader

            ' First pass only counts rows so that the arrays can be sized before any values are
            ' stored.
            While Dr1.Read

                i += 1

            End While

            ' iMediumCount ends up as the last valid index, not the number of rows: 5 rows give 4,
            ' and an empty table gives -1.
            iMediumCount = i - 1

            ' The first reader must be closed before Cmd1 can execute again on the same
            ' connection.
            Dr1.Close()

            ' ReDim x(i - 1) gives i elements, so 5 rows give indexes 0 to 4; with no rows, ReDim
            ' x(-1) gives an empty array.
            ReDim strMedium(i - 1)
            ReDim ikMedium1(i - 1)
            ReDim isMedium1(i - 1)
            ReDim ikMedium2(i - 1)
            ReDim isMedium2(i - 1)
            ReDim ikMedium3(i - 1)
            ReDim isMedium3(i - 1)
            ReDim ikMedium4(i - 1)
            ReDim isMedium4(i - 1)
            ReDim ikMedium5(i - 1)
            ReDim isMedium5(i - 1)
            ReDim ikMedium6(i - 1)
            ReDim isMedium6(i - 1)
            ReDim ikMedium7(i - 1)
            ReDim isMedium7(i - 1)
            ReDim ikMedium8(i - 1)
            ReDim isMedium8(i - 1)
            ReDim ikMedium9(i - 1)
            ReDim isMedium9(i - 1)
            ReDim ikMedium10(i - 1)
            ReDim isMedium10(i - 1)
            ' Second execution of the same query; storing values relies on the row count found in
            ' the first pass.
            Dr2 =
                             Cmd1.ExecuteReader

            i = 0

            While Dr2.Read

                strMedium(i) = Dr2("媒体種別")
                ikMedium1(i) = Dr2("期間1")
                isMedium1(i) = Dr2("冊数1")
                ikMedium2(i) = Dr2("期間2")
                isMedium2(i) = Dr2("冊数2")
                ikMedium3(i) = Dr2("期間3")
                isMedium3(i) = Dr2("冊数3")
                ikMedium4(i) = Dr2("期間4")
                isMedium4(i) = Dr2("冊数4")
                ikMedium5(i) = Dr2("期間5")
                isMedium5(i) = Dr2("冊数5")
                ikMedium6(i) = Dr2("期間6")
                isMedium6(i) = Dr2("冊数6")
                ikMedium7(i) = Dr2("期間7")
                isMedium7(i) = Dr2("冊数7")
                ikMedium8(i) = Dr2("期間8")
                isMedium8(i) = Dr2("冊数8")
                ikMedium9(i) = Dr2("期間9")
                isMedium9(i) = Dr2("冊数9")
                ikMedium10(i) = Dr2("期間10")
                isMedium10(i) = Dr2("冊数10")

                i += 1
            End While


            Dr2.Close()


        Catch ex As Exception

            MessageBox.Show(ex.ToString)
            If Not Dr1 Is Nothing Then
                Dr1.Close()
                If Not Dr2 Is Nothing Then Dr2.Close()
            End If
            If Not Cnn1 Is Nothing Then
                Cnn1.Close()
            End If
            ' Exit Sub still runs the Finally block, so the readers and the connection are closed
            ' a second time; closing them again does nothing.
            Exit Sub
        Finally
            ' Dr2 is closed only inside this check, which holds whenever Dr2 was assigned, because
            ' Dr1 is always assigned first.
            If Not Dr1 Is Nothing Then
                Dr1.Close()
                If Not Dr2 Is Nothing Then Dr2.Close()
            End If

            If Not Cnn1 Is Nothing Then
                Cnn1.Close()
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Maps a student's 利用者 value to a code: "1" and "0" both give 1, "2" gives 2. An empty input,
    ''' a missing student, any other value or an error gives 0. sCnnString is not used.
    ''' </summary>
    Public Function Get_Styudent(ByVal strGuest As String, ByRef sCnnString As String) As Integer

        Dim strSql As String
        Dim dtr As SqlClient.SqlDataReader = Nothing

        If strGuest = "" Then Return 0
        strSql = "SELECT 利用者 "
        strSql = strSql & "FROM Ｔ＿生徒 "
        strSql = strSql & "WHERE 生徒番号= "
        strSql = strSql & "@生徒番号" & ""

        Try
            SQL.CommandText = strSql
            SQL.Parameters.Clear()
            ' CDbl fails on non-numeric text; the Catch then shows the error and returns 0.
            SQL.Parameters.Add("@生徒番号", SqlDbType.Float).Value = CDbl(strGuest)
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = MC.Str.GetServerConnection()
                SQL.Connection = Cn
                Cn.Open()
            End If
            dtr = SQL.ExecuteReader

            ' The Read result is not checked; HasRows below decides the missing-student case, and
            ' when there is no row the method returns before any column is read.
            dtr.Read()

            If Not dtr.HasRows Then
                Return 0
            End If


            ' CStr raises an error if 利用者 is DBNull, which lands in the Catch and returns 0.
            If CStr(dtr("利用者")) = "1" Then
                Return 1
            End If

            If CStr(dtr("利用者")) = "2" Then
                Return 2
            End If

            If CStr(dtr("利用者")) = "0" Then
                Return 1
            End If

        Catch ex As Exception
            If Not dtr Is Nothing Then
                dtr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()   '生徒マスタを閉じる
            End If
            MessageBox.Show(ex.ToString & " :Get_Styudent")
            Return 0
        Finally

            If Not dtr Is Nothing Then
                dtr.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()   '生徒マスタを閉じる
            End If

        End Try
        ' Reached only when a row exists but 利用者 is none of "0", "1" or "2".
        Return 0

    End Function

    ''' <summary>
    ''' Returns True when the given date has no row in the holiday table, and False when it has one
    ''' or when the query fails. A fresh command is created from Cn on each call.
    ''' </summary>
    Public Function Get_Henkyaku(ByVal STR_DATES_RETURN As String) As Boolean

        Dim dtr As SqlClient.SqlDataReader = Nothing
        Dim strSql As String
        strSql = "Select 休館日 "
        strSql = strSql & "From T＿休館日マスタ "
        strSql = strSql & "WHERE 休館日="
        strSql = strSql & "@休館日" & " "
        ' GROUP BY collapses duplicate holiday rows; only the presence of a row matters to the
        ' result.
        strSql = strSql & "GROUP BY T＿休館日マスタ.休館日"

        Try

            SQL = Cn.CreateCommand()
            SQL.CommandText = strSql
            ' The date is passed as a string through AddWithValue, so SQL Server converts the text
            ' to the column's type when comparing.
            SQL.Parameters.AddWithValue("@休館日", STR_DATES_RETURN)
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = MC.Str.GetServerConnection()
                SQL.Connection = Cn
                Cn.Open()
            End If
            dtr = SQL.ExecuteReader

            ' Only HasRows is checked; no row is read.
            If Not dtr.HasRows Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            If Not dtr Is Nothing Then
                dtr.Close()
            End If
            If Not Cn Is Nothing Then
                Cn.Close()
                Cn.Dispose()
                SQL.Dispose()
            End If


            MessageBox.Show(ex.ToString & " :Get_Henkyaku")
            Return False
        Finally

            If Not dtr Is Nothing Then
                dtr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try


    End Function
    ''' <summary>
    ''' Counts reservation rows for one student, using the connection string passed in rather than
    ''' MC.Str.GetServerConnection.
    ''' </summary>
    Public Function getYayakuDataCount(IN_STUDENT_NO As Double, sCnnString As String) As Integer
        Dim dtr As SqlClient.SqlDataReader = Nothing
        Dim intCount As Integer

        '実行時間計測用 | Measurement of execution time
        Dim t As Integer = System.Environment.TickCount

        Dim strSql As String
        strSql = "SELECT COUNT(*) "
        strSql = strSql & "FROM Ｔ＿予約 "
        ' The number is concatenated as text, so 1234 produces WHERE 生徒番号=1234.
        strSql = strSql & "WHERE 生徒番号=" & IN_STUDENT_NO

        Try

            Cn.ConnectionString = sCnnString
            SQL = Cn.CreateCommand()  'コマンドオブジェクトを取得する
            SQL.CommandText = strSql

            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                ' Cn is opened only when closed; an already open connection is reused as it is.
                If Cn.State = ConnectionState.Closed Then
                    SQL.Connection = Cn
                    Cn.Open()     '接続済みでないならオープンする
                Else
                    SQL.Connection = Cn
                End If
            End If
            ' ExecuteScalar returns the single COUNT value; its text form is converted to Integer
            ' on return.
            Return SQL.ExecuteScalar.ToString

        Catch ex As Exception
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()        'すでに開かれている場合は閉じる
            End If
            MessageBox.Show(ex.ToString & " :getYayakuDataCount")
            Return 0

        Finally
            Debug.WriteLine("getYayakuDataCount：" & (System.Environment.TickCount - t).ToString & "ミリ秒")


            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()   '生徒マスタを閉じる
            End If

        End Try
    End Function
    ''' <summary>
    ''' Counts reservations for the book with this ID that belong to students other than IN_Guest:
    ''' for ID 50 and guest "7", it counts rows with ID 50 whose student number is not 7. sCnnString
    ''' and opCnn are not used.
    ''' </summary>
    Public Function getYayakuDataCount2(ByVal IN_BOOK_ID As Double, ByVal IN_Guest As String, sCnnString As String, Optional ByVal opCnn As SqlClient.SqlConnection = Nothing) As Integer
        Dim dtr As SqlClient.SqlDataReader = Nothing


        Dim strSql As String
        strSql = "SELECT COUNT(*) AS 予約カウント "
        strSql = strSql & "FROM Ｔ＿予約 "
        ' The book ID is concatenated as text, while the student number is passed as a Float
        ' parameter.
        strSql = strSql & "WHERE ID=" & IN_BOOK_ID & " "
        strSql = strSql & "AND 生徒番号<>" & "@生徒番号"

        Try

            SQL.CommandText = strSql
            SQL.Parameters.Clear()
            SQL.Parameters.Add("@生徒番号", SqlDbType.Float).Value = CDbl(IN_Guest)

            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = MC.Str.GetServerConnection()
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then    'データベースがクローズ状態なら
                    Cn.ConnectionString = MC.Str.GetServerConnection()
                    SQL.Connection = Cn
                    Cn.Open()     '接続済みでないならオープンする
                Else
                    SQL.Connection = Cn
                End If
            End If

            dtr = SQL.ExecuteReader

            dtr.Read()
            ' The column value is converted to Integer on return; Finally closes the reader only
            ' after this value has been read.
            Return dtr("予約カウント")

        Catch ex As Exception
            If Not dtr Is Nothing Then
                dtr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            MessageBox.Show(ex.ToString & " :getYayakuDataCount2")
            Return 0


        Finally
            If Not dtr Is Nothing Then
                dtr.Close()
            End If


            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If


        End Try

    End Function
    ''' <summary>
    ''' Returns, as a String, how many days the book's current lending is past its due date. It
    ''' returns "False" when the book is not overdue, when there is no current lending row (Read
    ''' fails and the column access raises an error), or on any other error.
    ''' </summary>
    Public Function PeriodError(ByVal BookNo As Double, ByVal sCnnString As String) As String

        Dim intPeriod As Integer   '期間
        Dim strSql As String
        Dim dtrLoad As SqlClient.SqlDataReader = Nothing
        Dim Para_Now As Date               '現在日時
        Dim Para_Period As Date            '返却予定日

        strSql = ""

        strSql = strSql & "SELECT Ｔ＿貸出.登録番号, Ｔ＿貸出.貸出中フラグ, Ｔ＿貸出.返却予定日 "
        strSql = strSql & "FROM Ｔ＿貸出 "
        strSql = strSql & "WHERE Ｔ＿貸出.登録番号=" & BookNo
        strSql = strSql & " And Ｔ＿貸出.貸出中フラグ = 1"

        Try

            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = MC.Str.GetServerConnection()
                    SQL.Connection = Cn
                    Cn.Open()     '接続済みでないならオープンする
                Else
                    SQL.Connection = Cn
                End If
            End If

            ' No parameters are cleared here; this statement has none, because the book number is
            ' concatenated into the text.
            SQL.CommandText = strSql

            dtrLoad = SQL.ExecuteReader

            dtrLoad.Read()

            '現在日時取得
            Para_Now = Now
            '返却予定日取得
            Para_Period = dtrLoad("返却予定日").ToString
            ' The due date comes back through ToString and is converted to Date by the current
            ' culture's rules before this comparison.
            If Para_Now > Para_Period Then
                '期間を計算 遅れているか
                intPeriod = DateDiff(DateInterval.Day, Para_Period, Para_Now)
                ' If the due date lies exactly 3 whole days before Now, DateDiff gives 3 and the
                ' method returns "3".
                Return (intPeriod)
            End If

            ' False converts to the String "False", which is what callers see for a book that is
            ' not overdue.
            Return (False)


        Catch ex As Exception
            If Not dtrLoad Is Nothing Then
                dtrLoad.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Return (False)
        Finally

            If Not dtrLoad Is Nothing Then
                dtrLoad.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

    End Function
    ''' <summary>
    ''' Returns the current lending's due date as "(M/D)" without leading zeros, for example "(3/5)"
    ''' for the fifth day of the third month. It returns "False" when no lending row has the flag
    ''' set, and "" on error.
    ''' </summary>
    Public Function Return_D(ByVal BookNo As Double) As String

        Dim dtrLoad As SqlClient.SqlDataReader = Nothing
        Dim strSql As String = ""
        Dim Monthd, Dayd As Integer
        Monthd = 0
        Dayd = 0
        strSql = ""

        strSql = strSql & "SELECT Ｔ＿貸出.登録番号, Ｔ＿貸出.貸出中フラグ, Ｔ＿貸出.返却予定日 "
        strSql = strSql & "FROM Ｔ＿貸出 "
        strSql = strSql & "WHERE Ｔ＿貸出.登録番号=  "
        strSql = strSql & BookNo
        strSql = strSql & " And Ｔ＿貸出.貸出中フラグ = 1"

        Try
            ' The shared connection is opened here without checking its state, and a new command
            ' is taken from it.
            Cn.ConnectionString = MC.Str.GetServerConnection()
            SQL = Cn.CreateCommand()  'コマンドオブジェクトを取得する
            SQL.CommandText = strSql
            '貸出フラグが立っている場合

            Cn.Open()

            dtrLoad = SQL.ExecuteReader()

            If Not dtrLoad.HasRows Then
                Return (False)
            End If

            dtrLoad.Read()

            '日付情報を取得
            Monthd = DatePart("m", dtrLoad("返却予定日").ToString) '月情報の取得
            ' DatePart receives the due date's text form, which is converted back to a date before
            ' the month and day are extracted.
            Dayd = DatePart("d", dtrLoad("返却予定日").ToString)  '日情報の取得

            Return ("(" & Monthd & "/" & Dayd & ")")

        Catch ex As Exception
            If Not dtrLoad Is Nothing Then
                dtrLoad.Close()
            End If
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
            MessageBox.Show(ex.ToString & " :Henkyakubi_D")
            Return ("")
        Finally

            If Not dtrLoad Is Nothing Then
                dtrLoad.Close()
            End If

            If Not Cn Is Nothing Then
                Cn.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Returns True only when before_bookNo is non-empty, converts to a number, and the matching
    ''' book row has 除籍フラグ=1. Errors are written to the trace log instead of a message box. opCnn is
    ''' not used.
    ''' </summary>
    Public Function Joseki(ByVal before_bookNo As String, ByVal sCnnString As String, Optional ByVal opCnn As SqlClient.SqlConnection = Nothing) As Boolean

        Dim dtrLoad As SqlClient.SqlDataReader = Nothing

        ' An empty string skips the query entirely and falls through to Return False.
        If Len(before_bookNo) > 0 Then

            Dim strSql As String

            strSql = "SELECT Ｔ＿図書.登録番号 "
            strSql = strSql & "FROM Ｔ＿図書 "
            strSql = strSql & "WHERE Ｔ＿図書.除籍フラグ=1 "
            strSql = strSql & "AND Ｔ＿図書.登録番号= " & "@登録番号"


            Try
                SQL.CommandText = strSql
                SQL.Parameters.Clear()
                SQL.Parameters.Add("@登録番号", SqlDbType.Float).Value = CDbl(before_bookNo)

                If Cn Is Nothing Then
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = sCnnString
                        SQL.Connection = Cn
                        Cn.Open()
                    End If
                Else
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = MC.Str.GetServerConnection()
                        SQL.Connection = Cn
                        Cn.Open()
                    Else
                        SQL.Connection = Cn
                    End If
                End If

                dtrLoad = SQL.ExecuteReader

                If Not dtrLoad.HasRows Then
                    Return False
                Else
                    dtrLoad.Read()
                    ' The Read does not affect the result; the existence of a row is enough to
                    ' return True.
                    Return True
                End If

            Catch ex As Exception
                If Not dtrLoad Is Nothing Then
                    dtrLoad.Close()
                End If

                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
                clsCommon2.WriteTraceLog(before_bookNo & "-Joseki ERROR", Nothing)
                Return False
            Finally
                If Not dtrLoad Is Nothing Then
                    dtrLoad.Close()
                End If

                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If

            End Try
        End If

        Return False
    End Function

    ''' <summary>
    ''' Same pattern as Joseki, but tests 不明図書フラグ=1: it returns True only for a non-empty, numeric
    ''' book number whose row has that flag set.
    ''' </summary>
    Public Function Fumei(ByVal before_bookNo As String, ByVal sCnnString As String, Optional ByVal opCnn As SqlClient.SqlConnection = Nothing) As Boolean

        Dim dtrLoad As SqlClient.SqlDataReader = Nothing

        If Len(before_bookNo) > 0 Then

            Dim strSql As String

            strSql = "SELECT Ｔ＿図書.登録番号 "
            strSql = strSql & "FROM Ｔ＿図書 "
            strSql = strSql & "WHERE Ｔ＿図書.不明図書フラグ=1 "
            strSql = strSql & "AND Ｔ＿図書.登録番号= " & "@登録番号"


            Try
                SQL.CommandText = strSql
                SQL.Parameters.Clear()
                SQL.Parameters.Add("@登録番号", SqlDbType.Float).Value = CDbl(before_bookNo)

                If Cn Is Nothing Then
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = MC.Str.GetServerConnection()
                        SQL.Connection = Cn
                        Cn.Open()
                    End If
                Else
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = MC.Str.GetServerConnection()
                        SQL.Connection = Cn
                        Cn.Open()
                    Else
                        SQL.Connection = Cn
                    End If
                End If

                dtrLoad = SQL.ExecuteReader

                If Not dtrLoad.HasRows Then
                    Return False
                Else
                    dtrLoad.Read()
                    Return True
                End If

            Catch ex As Exception
                If Not dtrLoad Is Nothing Then
                    dtrLoad.Close()
                End If

                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
                clsCommon2.WriteTraceLog(before_bookNo & "-Fumei ERROR", Nothing)
                Return False
            Finally
                If Not dtrLoad Is Nothing Then
                    dtrLoad.Close()
                End If

                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If

            End Try
        End If

        Return False
    End Function


    ''' <summary>
    ''' Returns True when the book has at least one lending row with the flag set to 1. Errors
    ''' return False after a trace-log entry.
    ''' </summary>
    Public Function SerachRental(ByVal BooksCode As String, ByVal sCnnString As String, Optional ByVal opCnn As SqlClient.SqlConnection = Nothing) As Boolean

        Dim dtrLoad As SqlClient.SqlDataReader = Nothing

        ' Only a single space is rejected here; an empty or non-numeric string reaches CDbl,
        ' fails, and returns False through the Catch.
        If BooksCode = " " Then
            Return False
        End If

        Dim strSql As String

        strSql = "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日 "
        strSql = strSql & "FROM Ｔ＿貸出 "
        strSql = strSql & "WHERE Ｔ＿貸出.登録番号 ="
        strSql = strSql & "@登録番号" & " "
        strSql = strSql & "And Ｔ＿貸出.貸出中フラグ = 1 "
        ' The grouping collapses identical rows; only whether any row exists is used.
        strSql = strSql & "GROUP BY Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日"

        Try
            SQL.CommandText = strSql
            SQL.Parameters.Clear()
            SQL.Parameters.Add("@登録番号", SqlDbType.Float).Value = CDbl(BooksCode)

            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    ' Unlike most methods here, the caller's connection string is used when
                    ' opening.
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            dtrLoad = SQL.ExecuteReader

            If Not dtrLoad.HasRows Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            If Not dtrLoad Is Nothing Then
                dtrLoad.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            clsCommon2.WriteTraceLog(BooksCode & "-SerachRental ERROR", Nothing)
            Return False
        Finally
            If Not dtrLoad Is Nothing Then
                dtrLoad.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try


    End Function

    ''' <summary>
    ''' Same currently-lent check as SerachRental, but it runs against the connection from
    ''' MC.Str.GetKanendoConnection through Cn2/SQL2; sCnnString_Kanend is not used.
    ''' </summary>
    Public Function SerachRental_K(ByVal BooksCode As String, ByVal sCnnString_Kanend As String) As Boolean

        Dim dtrLoad As SqlClient.SqlDataReader = Nothing

        If BooksCode = " " Then
            Return False
        End If

        Dim strSql As String

        strSql = "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日 "
        strSql = strSql & "FROM Ｔ＿貸出 "
        strSql = strSql & "WHERE Ｔ＿貸出.登録番号 ="
        strSql = strSql & "@登録番号" & " "
        strSql = strSql & "And Ｔ＿貸出.貸出中フラグ = 1 "
        strSql = strSql & "GROUP BY Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日"

        Try
7:
            'テーブルが無い場合参照設定が必要かも
            SQL2 = Cn2.CreateCommand()

            SQL2.CommandText = strSql
            ' SQL2 is created fresh just above, so its parameter collection starts empty and needs
            ' no Clear.
            SQL2.Parameters.Add("@登録番号", SqlDbType.Float).Value = CDbl(BooksCode)

            If Cn2.State = ConnectionState.Closed Then
                Cn2.ConnectionString = MC.Str.GetKanendoConnection()
                SQL2.Connection = Cn2
                Cn2.Open()
            End If

            dtrLoad = SQL2.ExecuteReader

            If Not dtrLoad.HasRows Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            If Not dtrLoad Is Nothing Then
                dtrLoad.Close()
            End If

            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If
            MessageBox.Show(ex.ToString & " :SerachRental_K")
            Return False
        Finally
            If Not dtrLoad Is Nothing Then
            End If

            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If

        End Try


    End Function

    ''' <summary>
    ''' Marks the book's current lending as returned, setting the flag to 0 and the return date to
    ''' today as yyyy/MM/dd text. The Boolean results come back as the Strings "True" or "False". It
    ''' uses its own local connection, not Cn.
    ''' </summary>
    Public Function DataSetAutomaticReturn(ByVal BookNo As String, ByVal m_Connection As String) As String

        Dim strSQL As String  'SQL文
        Dim ds As DataSet               'データセット
        Dim cn As New SqlClient.SqlConnection
        Dim sn As New SqlClient.SqlCommand


        cn.ConnectionString = m_Connection

        'データセットに空のテーブルを定義する
        ds = New DataSet("返却中")

        Dim ua As SqlClient.SqlDataAdapter


        strSQL = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 0, Ｔ＿貸出.返却年月日 = '"
        ' Today's date is embedded as a quoted literal, so SQL Server converts that text to the
        ' column type.
        strSQL = strSQL & Format(Now(), "yyyy/MM/dd") & "' "
        strSQL = strSQL & "WHERE Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.登録番号="
        strSQL = strSQL & "@登録番号" & ""
        Try

            sn.CommandText = strSQL
            sn.Parameters.Add("@登録番号", SqlDbType.Float).Value = CDbl(BookNo)
            '接続文字列を設定する
            If cn.State = ConnectionState.Closed Then
                cn.ConnectionString = m_Connection
                sn.Connection = cn
                cn.Open()  '接続を開く
            End If

            ' The number of affected rows is not checked: a book with no current lending still
            ' logs success and returns "True".
            sn.ExecuteNonQuery()
            clsCommon2.WriteTraceLog(BookNo & "-返しました。", Nothing)
            Return True

        Catch

            clsCommon2.WriteTraceLog(BookNo & "-返却中にエラーになりました。", Nothing)
            MessageBox.Show(Trim(BookNo) & "の返却中にエラーになりました。" & Environment.NewLine & "もう1度、返却を行ってください。" _
                             , "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Beep()
            Return False

        Finally
            ' Runs after both Return statements, so the local connection is always closed.
            cn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Counts lending rows whose 貸出年月日 equals today's date as yyyy/MM/dd text. It works on the
    ''' shared Cn with the oConnection string; oConn and oCommand are not used.
    ''' </summary>
    Public Function getRentalDataCount_Today(ByRef oConn As SqlClient.SqlConnection, ByRef oCommand As SqlClient.SqlCommand, _
                                        ByVal oConnection As String) As Integer
        Dim dtuKariTable As DataTable

        Dim dtrLoad As SqlClient.SqlDataReader = Nothing
        Dim strSql As String

        strSql = "SELECT COUNT(*) AS 本日貸出冊数 "
        strSql = strSql & "FROM Ｔ＿貸出 "
        strSql = strSql & "WHERE   貸出年月日='" & Format(Now(), "yyyy/MM/dd") & "' "

        Try
            ' A new command is created from Cn, replacing whatever SQL held before.
            SQL = Cn.CreateCommand()
            SQL.CommandText = strSql

            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = oConnection
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = oConnection
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If


            dtrLoad = SQL.ExecuteReader

            dtrLoad.Read()

            ' The single COUNT column is converted to Integer on return.
            Return dtrLoad("本日貸出冊数")

        Catch ex As Exception
            If Not dtrLoad Is Nothing Then
                dtrLoad.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            MessageBox.Show(ex.ToString & " :SerachRental_K")
            Return 0

        Finally

            If Not dtrLoad Is Nothing Then
                dtrLoad.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Appends two line breaks, the process name and a timestamp to SPJr_Process.log in the startup
    ''' folder. The file is created if missing and written in the system's default encoding.
    ''' </summary>
    Public Sub LogOutput(ByVal strProessName As String)

        Dim strOutput As String = vbNewLine & vbNewLine & strProessName & "  " & SetTime()
        Dim objSW As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)

        objSW.Write(strOutput)
        objSW.Close()

    End Sub

    ''' <summary>
    ''' "Start" records m_StartTime and writes "Start" joined to the name with no separator; "End"
    ''' writes the name, a timestamp and the time elapsed since the last Start. Any other value
    ''' writes nothing.
    ''' </summary>
    Public Sub LogOutput(ByVal SatartEnd As String, ByVal strProessName As String)

        Dim strOutput As String

        Select Case SatartEnd
            Case "Start"

                m_StartTime = Now()
                strOutput = vbNewLine & vbNewLine & SatartEnd & strProessName & "  " & SetTime()
                Dim objSW As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
                objSW.Write(strOutput)
                objSW.Close()

                Exit Sub

            Case "End"

                m_EndTime = Now()
                ' A Start at 10:00:00.000 followed by an End at 10:00:01.250 gives Total:[1250ms].
                ' An End with no earlier Start measures from DateTime.MinValue, which produces a
                ' very large total.
                strOutput = vbNewLine & vbNewLine & strProessName & "  " & SetTime() & "  Total:[" & m_EndTime.Subtract(m_StartTime).TotalMilliseconds.ToString & "ms]"
                Dim objSW2 As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)

                objSW2.Write(strOutput)
                objSW2.Close()

                Exit Sub

        End Select

    End Sub

    Private Function SetTime() As String
        ' hh is the 12-hour clock with no AM/PM marker, so 1 AM and 1 PM print alike. Milliseconds
        ' are appended without padding, so 7 ms shows as ":7".
        Return Format(Now, "yyyy/MM/dd hh:mm:ss") & ":" & Now.Millisecond
    End Function

    ''' <summary>
    ''' Same Start/End logging as LogOutput, but it keeps its own start and end fields, so its
    ''' timings and LogOutput's can run inside or across each other without interfering.
    ''' </summary>
    Public Sub LogOutputZono(ByVal SatartEnd As String, ByVal strProessName As String)

        Dim strOutput As String

        Select Case SatartEnd
            Case "Start"

                m_StartTimeZ = Now()
                strOutput = vbNewLine & vbNewLine & SatartEnd & strProessName & "  " & SetTime()
                Dim objSW As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
                objSW.Write(strOutput)
                objSW.Close()

                Exit Sub

            Case "End"

                m_EndTimeZ = Now()
                strOutput = vbNewLine & vbNewLine & strProessName & "  " & SetTime() & "  Total:[" & m_EndTimeZ.Subtract(m_StartTimeZ).TotalMilliseconds.ToString & "ms]"
                Dim objSW2 As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)

                objSW2.Write(strOutput)
                objSW2.Close()

                Exit Sub

        End Select

    End Sub

End Class
