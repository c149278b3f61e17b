' Loads a borrower's loans from the Ｔ＿貸出 table into in-memory DataTables for the rental form, and
' edits single loan records. CreateRental_WK1 joins loans with the book tables over the connection
' Cn, classifies each row by comparing its due date with today, and increments form-level
' counters. CreateRental_WK1_Kanendo reads Ｔ＿貸出 alone over the second connection Cn2 into
' m_tblRental_Kanendo. Both loaders pick the borrower by INSTUDENTNO, or, when txt_GuestCode is
' "0", by the department, year and class labels, and both use the shared reader field dr.
' Hensyu_Kasidasi deletes one loan row, or puts it back on loan, matching it by borrower, book
' number, loan date and due date. The two loaders append their errors to SPJr_ERR.txt, while the
' edit routine shows its errors in a message box.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

#End Region
    '****************************************************************************************

    '内部処理でのレンタルデータの表示(ワーク１)
    ''' <summary>
    ''' Fills m_tblRental_WK1 with the borrower's loans, marks each one and adds to the loan
    ''' counters. The table is cleared first so a borrower with no loans shows an empty grid.
    ''' </summary>
    Private Sub CreateRental_WK1()
        ' iCnt_Entai counts the returned-loan rows added further down and is the value tested
        ' against the 35 limit.
        Dim iCnt_Entai As Integer
        Dim iCnt_Row As Integer
        Dim lgSTTime As Integer
        Dim INSTUDENTNO As Double

        iCnt_Entai = 0
        iCnt_Row = 0

        lgSTTime = System.Environment.TickCount
        ' The Double is turned into text with CStr and written straight into the WHERE clause, so
        ' a number of 1234 becomes "生徒番号=1234".
        INSTUDENTNO = Me.INSTUDENTNO
        '貸出者の履歴がなかった場合にデータグリッドをクリアできるように変更する
        Me.m_tblRental_WK1.Rows.Clear()

        'Ｔ＿貸出＆Ｔ＿図書テーブルより該当する生徒の貸出中Myリストの貸出情報を取り出す
        Dim Srk1 As String
        Srk1 = "SELECT "
        ' When Information_Protect is on, a fixed mask literal is selected under the alias 書名, so
        ' the reader still finds a 書名 column while the real titles stay hidden.
        If m_gBaseInfo.Information_Protect Then
            Srk1 = Srk1 + "'**************' AS 書名, "
        Else
            Srk1 = Srk1 + "Ｔ＿図書詳細.書名, "
        End If
        Srk1 = Srk1 + "Ｔ＿貸出.登録番号, "
        Srk1 = Srk1 + "Ｔ＿貸出.貸出年月日, "
        Srk1 = Srk1 + "Ｔ＿貸出.返却予定日, "
        Srk1 = Srk1 + "T＿貸出.貸出中フラグ, "
        Srk1 = Srk1 + "Ｔ＿貸出.返却年月日, "
        Srk1 = Srk1 + "Ｔ＿図書.請求番号, "
        Srk1 = Srk1 + "Ｔ＿図書.媒体種別CD "
        ' The two image columns are selected only when Group_Code is visible. Their values come
        ' from @EnImage and @ToriImage, which are added to the command whether or not the query
        ' text uses them.
        If Me.Group_Code.Visible Then
            Srk1 = Srk1 & ",(@EnImage) AS 延長 "
            Srk1 = Srk1 & ",(@ToriImage) AS 取消 "
        End If

        ' Because these are inner joins, a loan whose book has no Ｔ＿図書 row or no Ｔ＿図書詳細 row is
        ' left out of the result.
        Srk1 = Srk1 & "FROM (Ｔ＿貸出 "
        Srk1 = Srk1 & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        Srk1 = Srk1 & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        Dim Kaishi As String = ""
        Dim Syuryo As String = ""
        Dim Srk2 As String = ""
        ' Month(Now)-1 runs from 0 to 11. In January to March (0 to 2) the range runs from April
        ' of last year to March of this year; in any other month it runs from April of this year
        ' to March of next year. For example, in June Month-1 is 5, so the range starts in April
        ' of this year.
        Select Case VB.DateAndTime.Month(VB.DateAndTime.Now) - 1
            Case 0, 1, 2
                Kaishi = "'" & CStr(VB.DateAndTime.Year(VB.DateAndTime.DateAdd(VB.DateInterval.Year, -1, VB.DateAndTime.Now))) & "/04/01'"
                Syuryo = "'" & CStr(VB.DateAndTime.Year(VB.DateAndTime.Now)) & "/03/31'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                Kaishi = "'" & CStr(VB.DateAndTime.Year(VB.DateAndTime.Now)) & "/04/01'"
                Syuryo = "'" & CStr(VB.DateAndTime.Year(VB.DateAndTime.Now) + 1) & "/03/31'"
        End Select
        Srk2 = " Ｔ＿貸出.貸出年月日 between '" & Kaishi & "' and '" & Syuryo & "' "
        If Srk2 <> "" Then
            ' Kaishi and Syuryo already carry their own quotes, and the line above wraps them in
            ' quotes again, so each doubled quote is collapsed into one.
            Srk2 = Replace(Srk2, "''", "'")
        End If

        ' When txt_GuestCode holds "0", only rows with 生徒番号=0 are read, and they are matched by
        ' the department, year and class labels through parameters instead of by a borrower
        ' number.
        If Me.txt_GuestCode.Text <> "0" Then
            Srk1 = Srk1 + "WHERE Ｔ＿貸出.生徒番号=" & CStr(INSTUDENTNO) & " "
        Else
            Srk1 = Srk1 + "WHERE Ｔ＿貸出.生徒番号=0 AND " + _
                           "Ｔ＿貸出.学科=@Gakka AND " + _
                           "Ｔ＿貸出.学年=@Gakunen AND " + _
                           "Ｔ＿貸出.クラス=@Class "
        End If

        '貸出中も含める場合(返却データの参照可能)
        If (m_gBaseInfo.RentalResultsIndication = 0 OrElse m_gBaseInfo.RentalPeriodElongation = 1) Then
            Srk1 = Srk1
        End If

        ' Rows are grouped by 貸出中フラグ. Within each group the latest due date comes first, then the
        ' latest loan date, then the lowest book number, so the cap on returned rows keeps the
        ' first rows in this order.
        Srk1 = Srk1 + "ORDER BY Ｔ＿貸出.貸出中フラグ ASC, Ｔ＿貸出.返却予定日 DESC, Ｔ＿貸出.貸出年月日 DESC, Ｔ＿貸出.登録番号 ASC "

        '*****ここまでの記述は変更しないで
        'ＳＱＬ文を実行してMyリストの貸出情報を取り出す
        Try
            ' CreateCommand gives a new command on every call, so no parameters from an earlier
            ' call remain on it.
            SQL = Cn.CreateCommand()
            SQL.CommandText = Srk1
            SQL.Parameters.AddWithValue("@EnImage", ImagePath & "en.jpg")
            SQL.Parameters.AddWithValue("@ToriImage", ImagePath & "tori.jpg")
            SQL.Parameters.AddWithValue("@Gakka", Me.lbl_Gakka.Text)
            SQL.Parameters.AddWithValue("@Gakunen", Me.lbl_Gakunen.Text)
            SQL.Parameters.AddWithValue("@Class", Me.lbl_Class.Text)
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                ' If Cn is already open, the command is simply attached to it. In every case the
                ' Finally block closes Cn afterwards.
                If Cn.State = ConnectionState.Closed Then
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            ' The timer restarts here, so the logged time covers only the query and the row loop.
            lgSTTime = System.Environment.TickCount
            dr = SQL.ExecuteReader()

            '１行ずつ取り出す
            Dim tmpHenkyakuYotei As Date
            ' A row still on loan gets "×" with code 1 if it is overdue (counted in m_iEntai), "△"
            ' with code 3 if it is due later, or "△" with code 4 if it is due today. Codes 3 and 4
            ' are counted in m_iKojinMihenkyaku. Rows are added only when RentalResultsIndication
            ' is below 2, but the counters increase either way.
            While dr.Read

                '状況欄のデータを編集（○、×、△、Ｘマーク)
                If dr.Item("貸出中フラグ") = True Then
                    ' With Flg_Cancel = 1, the tori.jpg path is passed as an extra cell before the
                    ' status code. The branch below passes the same values without that cell.
                    If Flg_Cancel = 1 Then
                        '返却予定日より古い場合は「×」
                        tmpHenkyakuYotei = VB.Format(dr.Item("返却予定日"), "yyyy/MM/dd")
                        If tmpHenkyakuYotei < VB.Format(VB.DateAndTime.Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                Me.m_tblRental_WK1.Rows.Add(CStr(dr.Item("書名")), _
                                    CStr(dr.Item("登録番号")), _
                                    CStr(dr.Item("貸出年月日")), _
                                    CStr(dr.Item("返却予定日")), _
                                    "×", _
                                    dr.Item("返却年月日").ToString, _
                                    dr.Item("請求番号").ToString, _
                                    ImagePath & "en.jpg", _
                                    ImagePath & "tori.jpg", 1)

                                ' AcceptChanges after each add leaves the rows in the Unchanged
                                ' state, so change tracking on the table starts only after
                                ' loading.
                                Me.m_tblRental_WK1.AcceptChanges()
                            End If
                            ' The counters are not reset in this method, so they add to whatever
                            ' values they held on entry.
                            m_iEntai = m_iEntai + 1
                            '返却予定日より遅い場合は「△」
                        ElseIf tmpHenkyakuYotei > VB.Format(VB.DateAndTime.Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                Me.m_tblRental_WK1.Rows.Add(CStr(dr.Item("書名")), _
                                    CStr(dr.Item("登録番号")), _
                                    CStr(dr.Item("貸出年月日")), _
                                    CStr(dr.Item("返却予定日")), _
                                    "△", _
                                    dr.Item("返却年月日").ToString, _
                                    dr.Item("請求番号").ToString, _
                                    ImagePath & "en.jpg", _
                                    ImagePath & "tori.jpg", 3)
                                Me.m_tblRental_WK1.AcceptChanges()
                            End If
                            m_iKojinMihenkyaku = m_iKojinMihenkyaku + 1
                        ElseIf tmpHenkyakuYotei = VB.Format(VB.DateAndTime.Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                '貸出中フラグオンだが、返却年月日が本日の場合もある為同じ処理にする
                                Me.m_tblRental_WK1.Rows.Add(CStr(dr.Item("書名")), _
                                    CStr(dr.Item("登録番号")), _
                                    CStr(dr.Item("貸出年月日")), _
                                    CStr(dr.Item("返却予定日")), _
                                    "△", _
                                    dr.Item("返却年月日").ToString, _
                                    dr.Item("請求番号").ToString, _
                                    ImagePath & "en.jpg", _
                                    ImagePath & "tori.jpg", 4)
                                Me.m_tblRental_WK1.AcceptChanges()
                            End If
                            m_iKojinMihenkyaku = m_iKojinMihenkyaku + 1
                        End If
                    Else

                        tmpHenkyakuYotei = VB.Format(dr.Item("返却予定日"), "yyyy/MM/dd")
                        If tmpHenkyakuYotei < VB.Format(VB.DateAndTime.Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                Me.m_tblRental_WK1.Rows.Add(CStr(dr.Item("書名")), _
                                   CStr(dr.Item("登録番号")), _
                                   CStr(dr.Item("貸出年月日")), _
                                   CStr(dr.Item("返却予定日")), _
                                   "×", _
                                   dr.Item("返却年月日").ToString, _
                                   dr.Item("請求番号").ToString, _
                                   ImagePath & "en.jpg", 1)

                                Me.m_tblRental_WK1.AcceptChanges()
                            End If
                            m_iEntai = m_iEntai + 1
                            '返却予定日より遅い場合は「△」
                        ElseIf tmpHenkyakuYotei > VB.Format(VB.DateAndTime.Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                Me.m_tblRental_WK1.Rows.Add(CStr(dr.Item("書名")), _
                                   CStr(dr.Item("登録番号")), _
                                   CStr(dr.Item("貸出年月日")), _
                                   CStr(dr.Item("返却予定日")), _
                                   "△", _
                                   dr.Item("返却年月日").ToString, _
                                   dr.Item("請求番号").ToString, _
                                   ImagePath & "en.jpg", 3)
                                Me.m_tblRental_WK1.AcceptChanges()
                            End If
                            m_iKojinMihenkyaku = m_iKojinMihenkyaku + 1
                        ElseIf tmpHenkyakuYotei = VB.Format(VB.DateAndTime.Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                '貸出中フラグオンだが、返却年月日が本日の場合もある為同じ処理にする
                                Me.m_tblRental_WK1.Rows.Add(CStr(dr.Item("書名")), _
                                   CStr(dr.Item("登録番号")), _
                                   CStr(dr.Item("貸出年月日")), _
                                   CStr(dr.Item("返却予定日")), _
                                   "△", _
                                   dr.Item("返却年月日").ToString, _
                                   dr.Item("請求番号").ToString, _
                                   ImagePath & "en.jpg", 4)
                                Me.m_tblRental_WK1.AcceptChanges()
                            End If
                            m_iKojinMihenkyaku = m_iKojinMihenkyaku + 1
                        End If
                    End If
                Else
                    ' 貸出中フラグがオフのデータは、すべて返却データ
                    If m_gBaseInfo.RentalResultsIndication = 1 Then
                        ' iCnt_Entai starts at 0 and the test is <= 35, so at most 36 returned
                        ' rows are added. Any later returned rows are skipped but are still
                        ' counted in m_iKojinKasidasi.
                        If iCnt_Entai <= 35 Then
                            If Flg_Cancel = 1 Then
                                Me.m_tblRental_WK1.Rows.Add(CStr(dr.Item("書名")), _
                                     CStr(dr.Item("登録番号")), _
                                     CStr(dr.Item("貸出年月日")), _
                                     CStr(dr.Item("返却予定日")), _
                                     "○", _
                                     dr.Item("返却年月日").ToString, _
                                     dr.Item("請求番号").ToString, _
                                     ImagePath & "en.jpg", _
                                     ImagePath & "tori.jpg", 5)
                                Me.m_tblRental_WK1.AcceptChanges()
                            Else
                                Me.m_tblRental_WK1.Rows.Add(CStr(dr.Item("書名")), _
                                     CStr(dr.Item("登録番号")), _
                                     CStr(dr.Item("貸出年月日")), _
                                     CStr(dr.Item("返却予定日")), _
                                     "○", _
                                     dr.Item("返却年月日").ToString, _
                                     dr.Item("請求番号").ToString, _
                                     ImagePath & "en.jpg", 5)
                                Me.m_tblRental_WK1.AcceptChanges()
                            End If
                            iCnt_Entai = iCnt_Entai + 1

                        End If
                    End If
                End If

                '貸出数を集計
                m_iKojinKasidasi = m_iKojinKasidasi + 1

            End While
            dr.Close()

            lgSTTime = System.Environment.TickCount - lgSTTime
            System.Diagnostics.Debug.WriteLine("CrRentalWK2 1：" & lgSTTime.ToString & "ミリ秒")
            lgSTTime = System.Environment.TickCount
        Catch ex As Exception

            Dim strMsg As String
            ' The message holds two blank lines, a timestamp, the full exception text and the
            ' method name. It is appended to SPJr_ERR.txt in the startup folder using the system
            ' default encoding. The exception is not rethrown, so the table may be left only
            ' partly filled.
            strMsg = ControlChars.CrLf & ControlChars.CrLf & VB.DateAndTime.Now & ":" & ex.ToString & " :CreateRental_WK1"

            Dim objErrWriter As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objErrWriter.Write(strMsg)
            objErrWriter.Close()

            If Not dr Is Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        Finally
            If Not dr Is Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Fills m_tblRental_Kanendo from Ｔ＿貸出 alone, without the book tables. Every row is marked "×"
    ''' with status 0 and counted in m_iEntai. It uses Cn2 and SQL2 but shares the reader field dr
    ''' with CreateRental_WK1.
    ''' </summary>
    Private Sub CreateRental_WK1_Kanendo()
        Dim INSTUDENTNO As Double
        INSTUDENTNO = Me.INSTUDENTNO
        '貸出者の履歴がなかった場合にデータグリッドをクリアできるように変更する
        Me.m_tblRental_Kanendo.Clear()
        ' Columns are defined only when the table has none, so the column set is fixed on the
        ' first call. 取消 exists only if Flg_Cancel was 1 at that time, and the two row-adding
        ' branches below pass 10 values or 9 values to match.
        If Me.m_tblRental_Kanendo.Columns.Count = 0 Then
            Me.m_tblRental_Kanendo.Clear()
            Me.m_tblRental_Kanendo.Columns.Clear()
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("書名", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("請求番号", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("延長", GetType(String)))
            If Flg_Cancel = 1 Then
                Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("取消", GetType(String)))
            End If
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        'Ｔ＿貸出＆Ｔ＿図書テーブルより該当する生徒の貸出中Myリストの貸出情報を取り出す
        Dim Srk1 As String
        Srk1 = "SELECT "
        If m_gBaseInfo.Information_Protect Then
            Srk1 = Srk1 + "'**************' AS 書名, "
        Else
            ' ISNULL turns null text into '', so the CStr calls below never receive DBNull. 返却年月日
            ' is not wrapped and is read with ToString, which gives an empty string for null.
            Srk1 = Srk1 + "ISNULL(Ｔ＿貸出.書名,'') AS 書名 , "
        End If
        Srk1 = Srk1 + "Ｔ＿貸出.登録番号, "
        Srk1 = Srk1 + "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        Srk1 = Srk1 + "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        ' The fixed mark '×' and 状況_LONG 0 come from the query itself, so every row gets them.
        Srk1 = Srk1 + "'×' AS 貸出フラグ, "
        Srk1 = Srk1 + "Ｔ＿貸出.返却年月日 AS 返却日 , "
        Srk1 = Srk1 + "ISNULL(Ｔ＿貸出.請求番号,'') AS 請求番号, "
        Srk1 = Srk1 + "0 AS 状況_LONG "
        Srk1 = Srk1 + "FROM Ｔ＿貸出 "
        If Me.txt_GuestCode.Text <> "0" Then
            Srk1 = Srk1 + "WHERE Ｔ＿貸出.生徒番号=" & CStr(INSTUDENTNO) & " "
        Else
            Srk1 = Srk1 + "WHERE Ｔ＿貸出.生徒番号=0 AND " + _
                           "Ｔ＿貸出.学科=@Gakka AND " + _
                           "Ｔ＿貸出.学年=@Gakunen AND " + _
                           "Ｔ＿貸出.クラス=@Class "
        End If

        '貸出中も含める場合(貸出中のデータだけ初期表示する)
        If (m_gBaseInfo.RentalResultsIndication = 0 OrElse m_gBaseInfo.RentalResultsIndication = -1) Then
            Srk1 = Srk1 + "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' "
        End If

        ' Unlike the first loader, this one lists the oldest due date first.
        Srk1 = Srk1 + "ORDER BY Ｔ＿貸出.返却予定日 ASC ,Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "
        '*****ここまでの記述は変更しないでね
        'ＳＱＬ文を実行してMyリストの貸出情報を取り出す
        Try
            ' A separate connection and command pair is used here. Unlike CreateRental_WK1, this
            ' method sets ConnectionString again whenever Cn2 is found closed.
            SQL2 = Cn2.CreateCommand()
            SQL2.CommandText = Srk1
            SQL2.Parameters.AddWithValue("@Gakka", Me.lbl_Gakka.Text)
            SQL2.Parameters.AddWithValue("@Gakunen", Me.lbl_Gakunen.Text)
            SQL2.Parameters.AddWithValue("@Class", Me.lbl_Class.Text)
            If Cn2 Is Nothing Then
                If Cn2.State = ConnectionState.Closed Then
                    Cn2.ConnectionString = m_Connection
                    SQL2.Connection = Cn2
                    Cn2.Open()
                End If
            Else
                If Cn2.State = ConnectionState.Closed Then
                    Cn2.ConnectionString = m_Connection
                    SQL2.Connection = Cn2
                    Cn2.Open()
                Else
                    SQL2.Connection = Cn2
                End If
            End If

            dr = SQL2.ExecuteReader()

            '1行ずつ1冊ずつの情報を取り出す


            While dr.Read

                '１行分のデータ設定
                If Flg_Cancel = 1 Then
                    Me.m_tblRental_Kanendo.Rows.Add(CStr(dr.Item("書名")), _
                                                CDbl(dr.Item("登録番号")), _
                                                CStr(dr.Item("貸出年月日")), _
                                                CStr(dr.Item("返却予定日")), _
                                                CStr(dr.Item("貸出フラグ")), _
                                                dr.Item("返却日").ToString, _
                                                CStr(dr.Item("請求番号")), _
                                                ImagePath & "en.jpg", _
                                                ImagePath & "tori.jpg", 0)
                Else
                    Me.m_tblRental_Kanendo.Rows.Add(CStr(dr.Item("書名")), _
                                                CDbl(dr.Item("登録番号")), _
                                                CStr(dr.Item("貸出年月日")), _
                                                CStr(dr.Item("返却予定日")), _
                                                CStr(dr.Item("貸出フラグ")), _
                                                dr.Item("返却日").ToString, _
                                                CStr(dr.Item("請求番号")), _
                                                ImagePath & "en.jpg", _
                                                0)
                End If

                Me.m_tblRental_Kanendo.AcceptChanges()

                '冊数をカウント
                m_iEntai = m_iEntai + 1

            End While

        Catch ex As Exception
            Dim strMsg As String
            strMsg = ControlChars.CrLf & ControlChars.CrLf & VB.DateAndTime.Now & ":" & ex.ToString & " :CreateRental_WK1_Kanendo"

            ' Errors are logged to the same file as in CreateRental_WK1, tagged with this method's
            ' name.
            Dim objErrWriter As New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objErrWriter.Write(strMsg)
            objErrWriter.Close()

            If Not dr Is Nothing Then dr.Close()
            If Cn2.State = ConnectionState.Open Then Cn2.Close()
        Finally
            ' dr is not closed inside the Try block, so on success the reader is closed here.
            If Not dr Is Nothing Then dr.Close()
            If Cn2.State = ConnectionState.Open Then Cn2.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Changes one loan row through Cn. IN_Flag 1 deletes the row, and IN_Flag 2 puts it back on
    ''' loan by setting 貸出中フラグ=1 and clearing 返却年月日. Any other value only opens and closes the
    ''' connection. Dates are matched as yyyy/MM/dd text.
    ''' </summary>
    Private Sub Hensyu_Kasidasi(ByVal IN_Flag As Integer, _
     ByVal IN_RiyousyaNo As Double, _
     ByVal IN_BookNo As Double, _
     ByVal IN_HenkyakuYotei As Date, _
     ByVal IN_Kasidasibi As Date, _
     ByVal ROW_NO As Integer)
        ' Any failure jumps to ErrorHandler, which closes Cn and shows Err.Description; nothing is
        ' passed back to the caller.
        On Error GoTo ErrorHandler

        Dim strSQL As String
        ' Setting ConnectionString and calling Open need Cn to be closed on entry. If it is open,
        ' the exception goes to ErrorHandler and no SQL runs.
        Cn.ConnectionString = m_Connection
        SQL.Connection = Cn
        Cn.Open()

        'IN_Flag:1 貸出中にする(○に変更した場合）
        '       2 返却データにする(×、△に変更した場合）
        Select Case IN_Flag
            Case 1 '貸出中にする(○に変更した場合）
                '貸出中データであれば、データを削除
                '利用者情報が０だったら条件に生徒番号を含めない
                If CDbl(CStr(IN_RiyousyaNo)) > 0 Then
                    strSQL = "DELETE FROM Ｔ＿貸出 "
                    strSQL = strSQL & "WHERE 生徒番号=" & (CStr(IN_RiyousyaNo) + " ")
                    strSQL = strSQL & "AND 登録番号=" & (CStr(IN_BookNo) & " ")
                    strSQL = strSQL & "AND 貸出年月日='" & Format(IN_Kasidasibi, "yyyy/MM/dd") & "'"
                    strSQL = strSQL & " AND 返却予定日='" & Format(IN_HenkyakuYotei, "yyyy/MM/dd") & "'"
                    SQL.CommandText = strSQL
                    SQL.ExecuteNonQuery()
                Else
                    strSQL = "DELETE FROM Ｔ＿貸出 "
                    strSQL = strSQL & "WHERE 登録番号=" & (CStr(IN_BookNo) & " ")
                    strSQL = strSQL & "AND 生徒番号=0 "
                    ' A blank label is matched against NULL or '' for department and class,
                    ' because a parameter set to '' would not match a stored NULL. A blank year is
                    ' matched only against NULL.
                    If Me.lbl_Gakka.Text.Trim = "" Then
                        strSQL = strSQL & "AND (学科 IS NULL OR 学科='') "
                    Else
                        strSQL = strSQL & "AND 学科=@Gakka "
                    End If
                    If Me.lbl_Gakunen.Text.Trim = "" Then
                        strSQL = strSQL & "AND 学年 IS NULL "
                    Else
                        strSQL = strSQL & "AND 学年=@Gakunen "
                    End If
                    If Me.lbl_Class.Text.Trim = "" Then
                        strSQL = strSQL & "AND (クラス IS NULL OR クラス='') "
                    Else
                        strSQL = strSQL & "AND クラス=@Class "
                    End If
                    strSQL = strSQL & "AND 貸出年月日='" & Format(IN_Kasidasibi, "yyyy/MM/dd") & "'"
                    strSQL = strSQL & " AND 返却予定日='" & Format(IN_HenkyakuYotei, "yyyy/MM/dd") & "'"
                    SQL.CommandText = strSQL
                    ' SQL is a shared field, so its parameters are cleared before these are added.
                    ' They are cleared again after the Select, so the next command on SQL starts
                    ' without stale values.
                    SQL.Parameters.Clear()
                    SQL.Parameters.AddWithValue("@Gakka", Me.lbl_Gakka.Text.Trim)
                    SQL.Parameters.AddWithValue("@Gakunen", Me.lbl_Gakunen.Text.Trim)
                    SQL.Parameters.AddWithValue("@Class", Me.lbl_Class.Text.Trim)
                    SQL.ExecuteNonQuery()
                End If

                SQL.Parameters.Clear()
            Case 2 '返却データにする(×、△に変更した場合）
                ' This update matches only on 生徒番号, book number and the two dates. For a
                ' class-level loan (生徒番号 0), every row with that book and those dates is changed,
                ' whatever its class.
                strSQL = "UPDATE Ｔ＿貸出 SET 貸出中フラグ=1,返却年月日=Null "
                strSQL = strSQL & "WHERE 返却予定日='" & Format(IN_HenkyakuYotei, "yyyy/MM/dd") & "'"
                strSQL = strSQL & " AND 生徒番号=" & (CStr(IN_RiyousyaNo) & " ")
                strSQL = strSQL & "AND 登録番号=" & (CStr(IN_BookNo) & " ")
                strSQL = strSQL & "AND 貸出年月日='" & Format(IN_Kasidasibi, "yyyy/MM/dd") & "'"
                SQL.CommandText = strSQL
                SQL.ExecuteNonQuery()

                SQL.Parameters.Clear()
        End Select

        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If
        ' Exit Sub keeps the normal path from running on into ErrorHandler.
        Exit Sub
ErrorHandler:
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If
        MsgBox(Err.Description)
    End Sub

End Class
