' Checks and registers a loan once a patron code and an item code have been entered on the lending
' form. DataSetKasidasi drives the process: it runs Joseki, Fumei, SerachRental and SerachRental_K
' in that order, then the per-medium loan-count check, the loan-period check and the
' duplicate-item check, and finally inserts either a class loan or a group loan. SerachRental and
' SerachRental2 look for an open loan on the item in the current database and either return it
' automatically or refuse the lend. SerachRental_K does the same against the previous-year
' database. The methods share the form-level connection Cn, the command SQL and the reader dr, and
' the queries close Cn in their Finally blocks. SumRental separately counts one student's loans in
' the April-to-March year.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Threading

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form


    '2005/05/10 SQL文用(Ｗｉｎｄｏｗｓ認証の場合は、sa以外のユーザIDで接続することも考慮されたい)
    '呼出しもとである、frm_20_Rental_Touから受け取ることになる

    Private Sub DataSetKasidasi()



        ' Both are only passed on to ClassRental_Insert or Rental_Insert; this method never starts
        ' the thread itself.
        Dim c_ado As SqlDataAdapter
        '貸出処理中に他の利用者CDを読み込みしないよう、
        '強制削除を行う為に使う。
        Dim thread_delYoyaku As System.Threading.Thread = New System.Threading.Thread(AddressOf Me.delYoyaku)

        ' These are TickCount snapshots used only by the Debug timing lines. t1 is reset after
        ' each step, so each line shows that step's own milliseconds. t2 is reset once before the
        ' period check, so the two later lines show time accumulated from that point.
        Dim t1 As Integer
        Dim t2 As Integer
        t1 = Environment.TickCount
        t2 = Environment.TickCount


        ' Both codes must be non-empty; otherwise the method returns at once and the focus
        ' handling at the end is skipped as well.
        If Len(txt_GuestCode.Text) > 0 Then
            If Len(txt_BooksCode.Text) > 0 Then

                Dim ds_all As New DataSet("貸出中")
                Dim c_daytime As String = dtp_HenkouYotei.Text

                ' An empty title label means no item was resolved from the entered code, so
                ' nothing is lent.
                If lbl_BookName.Text = "" Then Exit Sub 'Add 2010/12/28

                '退避
                If txt_AllCode.Visible = True Then
                    ' In group mode txt_AllCode is visible and holds the scanned code, so it is
                    ' saved instead of txt_BooksCode; the checks below may clear these boxes.
                    m_strBeforeBookNo = txt_AllCode.Text
                Else
                    m_strBeforeBookNo = txt_BooksCode.Text
                End If

                ' Cn is opened for the first checks. SerachRental2 closes it again in its Finally
                ' block, and the Close after SerachRental covers paths where it stays open.
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    Cn.Open()
                End If

                ' Joseki, Fumei, SerachRental and SerachRental_K each return True when lending
                ' must stop, and the method then exits without running the later checks. Their
                ' order therefore decides which message the user sees.
                If Joseki(Nothing) Then Exit Sub

                Debug.WriteLine("DataSetKasi 1：" & (Environment.TickCount - t1).ToString() & "ミリ秒")
                t1 = Environment.TickCount

                If Fumei(Nothing) Then Exit Sub

                Debug.WriteLine("DataSetKasi 2：" & (Environment.TickCount - t1).ToString() & "ミリ秒")
                t1 = Environment.TickCount

                ' SerachRental returns the String "True" or "False"; with Option Strict Off the If
                ' converts it back to a Boolean.
                If SerachRental() Then Exit Sub


                Debug.WriteLine("DataSetKasi 3：" & (Environment.TickCount - t1).ToString() & "ミリ秒")
                t1 = Environment.TickCount
                '--------------------------------
                If Cn.State = ConnectionState.Open Then Cn.Close()

                ' The previous-year check runs after Cn is closed because it uses its own
                ' connection string, m_Connection_Kanendo.
                If SerachRental_K() Then Exit Sub
                '多媒体　（3点以上貸出）
                If txt_GuestCode.Text <> "0" Then

                    ' With medium checking on, the loan limit is checked for each entry of
                    ' m_strMedium equal to the item's medium S_baitai. When SerchKasidasiSassuu
                    ' returns False, the entry fields are cleared and focus returns to the first
                    ' input of the current mode (patron box, or combined box in group mode).
                    If m_gBaseInfo.Mediumcheck = True Then
                        Dim buffer_i As Integer
                        ' The index runs from 0 to m_iMediumCount inclusive, so m_strMedium needs
                        ' at least m_iMediumCount + 1 elements; if several entries match S_baitai,
                        ' the check runs once per match.
                        For buffer_i = 0 To m_iMediumCount
                            If (m_strMedium(buffer_i) = S_baitai) Then
                                If SerchKasidasiSassuu(m_strMedium(buffer_i), Nothing) = False Then
                                    If (Group_Code.Visible = False) Then
                                        txt_GuestCode.Text = ""
                                        txt_BooksCode.Text = ""
                                        lbl_Simei2.Text = ""
                                        lbl_siryoumei.Text = ""
                                        lbl_action.Text = "" 'Add 2011/03/28
                                        txt_GuestCode.Focus()
                                        Exit Sub
                                    Else
                                        '無かったらの終わり
                                        txt_AllCode.Text = ""
                                        lbl_Simei2.Text = ""
                                        lbl_siryoumei.Text = ""
                                        lbl_action.Text = ""
                                        txt_AllCode.Focus()
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Next
                        ' An item with no medium is still limited, by calling the count check with
                        ' an empty medium.
                        If S_baitai = "" Then
                            If SerchKasidasiSassuu("", Nothing) = False Then
                                If (Group_Code.Visible = False) Then
                                    txt_GuestCode.Text = ""
                                    txt_BooksCode.Text = ""
                                    lbl_Simei2.Text = ""
                                    lbl_siryoumei.Text = ""
                                    lbl_action.Text = "" 'Add 2011/03/28
                                    txt_GuestCode.Focus()
                                    Exit Sub
                                Else
                                    '無かったらの終わり
                                    txt_AllCode.Text = ""
                                    lbl_Simei2.Text = ""
                                    lbl_siryoumei.Text = ""
                                    lbl_action.Text = ""
                                    txt_AllCode.Focus()
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        ' Always true here, since this is the Else of the same test; without
                        ' medium checking, one check with an empty medium applies to every item.
                        If m_gBaseInfo.Mediumcheck = False Then
                            If SerchKasidasiSassuu("", Nothing) = False Then
                                If (Group_Code.Visible = False) Then
                                    txt_GuestCode.Text = ""
                                    txt_BooksCode.Text = ""
                                    lbl_Simei2.Text = ""
                                    lbl_siryoumei.Text = ""
                                    lbl_action.Text = ""
                                    txt_GuestCode.Focus()
                                    Exit Sub
                                Else
                                    '無かったらの終わり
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
                    ' Status messages built from entries 27, 28 and 29 of m_LOCAL_MSG are cleared
                    ' so that text from an earlier scan does not stay on screen during this one.
                    If Mssage.Text = m_LOCAL_MSG(28) Then 'Change 2011/02/16
                        Mssage.Text = ""
                    ElseIf Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) Then '貸出登録    Change 2011/02/16
                        Mssage.Text = ""
                    ElseIf Mssage.Text = m_LOCAL_MSG(28) Then '仮登録    Change 2011/02/16
                        Mssage.Text = ""
                    ElseIf Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then '仮登録    Change 2011/02/16
                        Mssage.Text = ""
                    End If
                    '貸出予約チェック

                    t2 = Environment.TickCount

                    ' A False from SerchRentalPeriod stops the lend. In group mode the item fields
                    ' are cleared; otherwise the patron code is cleared and focus returns to it.
                    If SerchRentalPeriod() = False Then
                        If (txt_AllCode.Visible = True) Then

                            txt_AllCode.Text = ""
                            lbl_BookName.Text = ""
                            lbl_Seikyu.Text = ""
                            txt_AllCode.Focus()

                        Else
                            txt_BooksCode.Focus()
                            '2005/12/16 The end
                            txt_GuestCode.Text = ""
                            txt_GuestCode.Focus()
                        End If

                        Exit Sub


                    Else
                        Debug.WriteLine("SerchRentalPeriod ：" & (Environment.TickCount - t2).ToString() & "ミリ秒")
                        ' Serach_Same has already shown its message, cleared the fields and set
                        ' focus when it returns True, so the method only has to exit.
                        If Serach_Same() = True Then Exit Sub
                        Debug.WriteLine("SerchDoitu ：" & (Environment.TickCount - t2).ToString() & "ミリ秒")

                    End If


                End If

                '個人貸出
                If txt_GuestCode.Text = 0 Then
                    ' Reached when the patron code converts to 0, compared numerically under
                    ' Option Strict Off. This branch skips the count checks above and runs only
                    ' the period and duplicate checks before ClassRental_Insert.
                    If SerchRentalPeriod() = False Then
                        If (txt_AllCode.Visible = True) Then

                            txt_AllCode.Text = ""
                            lbl_BookName.Text = ""
                            lbl_Seikyu.Text = ""
                            txt_AllCode.Focus()

                        Else
                            txt_BooksCode.Focus()
                            '2005/12/16 The end
                            txt_GuestCode.Text = ""
                            txt_GuestCode.Focus()
                        End If


                        Exit Sub

                    Else
                        If Serach_Same() = True Then Exit Sub
                        ' After ClassRental_Insert, delYoyaku runs directly on this thread. A
                        ' non-zero patron code, which has already passed the checks above, goes
                        ' instead to Rental_Insert together with the unstarted thread.
                        ClassRental_Insert(ds_all, c_ado, thread_delYoyaku)
                        delYoyaku()
                    End If


                Else
                    'グループ貸出


                    Rental_Insert(ds_all, c_ado, thread_delYoyaku)

                End If

            Else
                Exit Sub
            End If
        Else
            Exit Sub

        End If

        ' After an insert, focus moves to the next input: the combined box in group mode, the item
        ' box while a patron is still entered, otherwise the patron box.
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
            '2005/08/01
        Else
            If txt_GuestCode.Text.Length > 0 Then

                txt_BooksCode.Focus()
            Else
                txt_GuestCode.Focus()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns True when SerachDoitu reports the same item. Before returning, it shows message 25,
    ''' calls Chenge_Color(2), logs the text, clears the item fields and moves focus; callers then
    ''' stop.
    ''' </summary>
    Private Function Serach_Same() As Boolean
        '同一資料のチェック
        If SerachDoitu() = True Then
            Mssage.Text = ""
            Mssage.Text = m_LOCAL_MSG(25)
            lbl_siryoumei.Text = ""
            '2007/08/03 (自動返却対応）-------------------------------------------------------
            Call Chenge_Color(2)
            '---------------------------------------------------------------------------------
            clsCommon2.WriteTraceLog(Mssage.Text, Nothing)
            txt_BooksCode.Text = ""
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            If txt_AllCode.Visible = True Then

                txt_AllCode.Focus()
            Else
                ' A read-only patron box means the patron is fixed, so only the item box is
                ' cleared and refocused; otherwise the patron code is cleared as well.
                If txt_GuestCode.ReadOnly = True Then
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                Else
                    '2005/12/16 The end
                    txt_GuestCode.Text = ""
                    txt_GuestCode.Focus()
                End If

            End If

            Serach_Same = True
            Exit Function
        End If
        Serach_Same = False
    End Function
    ''' <summary>
    ''' Counts the loans of one student dated within the current April-to-March year and writes the
    ''' count to txt_KojinKasidasi. On error, the exception is appended to SPJr_ERR.txt in the
    ''' startup folder and the box is left unchanged.
    ''' </summary>
    Private Sub SumRental(ByVal IN_利用者番号 As String)

        '2005/02/02　貸出数表示を追加
        Dim sQLtext As String
        sQLtext = "SELECT Count(Ｔ＿貸出.登録番号) AS 登録番号のカウント "
        sQLtext = sQLtext & "FROM(Ｔ＿貸出) "
        sQLtext = sQLtext & "WHERE Ｔ＿貸出.生徒番号=@SeitoNo"

        'Add 2010/10/18 S
        Dim strFromDate_Year As String = ""
        Dim strToDate_Year As String = ""

        Dim stredit As String = ""

        'Add 2010/10/18 S
        ' 年度内貸出冊数は　4/1より計算する　4/1<=Date<=Now
        Select Case (Month(Now()) - 1)
            ' Month(Now()) - 1 gives 0 for January through 11 for December. In February, the value
            ' 1 selects the previous calendar year's April 1 through this year's March 31. In May,
            ' the value 4 selects this year's April 1 through next year's March 31.
            Case 0, 1, 2
                strFromDate_Year = "'" & Year(DateAdd(DateInterval.Year, -1, Now())) & "/04/01'"
                strToDate_Year = "'" & Year(Now()) & "/03/31'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                strFromDate_Year = "'" & Year(Now()) & "/04/01'"
                strToDate_Year = "'" & (Year(Now()) + 1) & "/03/31'"
        End Select

        ' The bounds already carry quotes, so this wraps them a second time; the Replace below
        ' turns each doubled quote back into one, leaving a plain BETWEEN with single-quoted
        ' bounds.
        stredit = " Ｔ＿貸出.貸出年月日 between '" & strFromDate_Year & "' and '" & strToDate_Year & "' "

        If stredit <> "" Then
            stredit = Replace(stredit, "''", "'")
        End If

        sQLtext = sQLtext & " AND (" & stredit & ") " & vbCrLf
        'Add 2010/10/18 E

        Try '2006/02/20

            ' Cn is opened below without a state check, so it must be closed when this method is
            ' called.
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            SQL.CommandText = sQLtext
            SQL.Parameters.Clear()
            ' The student number is sent as a Decimal parameter; CDec throws on non-numeric text,
            ' which ends up in the Catch.
            SQL.Parameters.AddWithValue("@SeitoNo", CDec(IN_利用者番号))
            Cn.Open()
            dr = SQL.ExecuteReader
            ' A COUNT without GROUP BY returns one row, so this exit is only a guard; the Finally
            ' block still runs after it.
            If dr.HasRows = False Then
                Cn.Close()
                Exit Sub
            End If

            dr.Read()

            txt_KojinKasidasi.Text = dr.Item("登録番号のカウント")

        Catch ex As Exception
            '------------------------------------------------------------------------------------------------
            '   2005/02/20　エラーログ対応は終わっている。
            '
            '------------------------------------------------------------------------------------------------


            Dim WriteMsg As String = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :SumKasidasi"
            'StreamWriterオブジェクトをファイル書き込みで作成
            Dim writer As New System.IO.StreamWriter( _
                        Application.StartupPath & "\SPJr_ERR.txt", True, _
                        System.Text.Encoding.Default)
            '書き込み
            writer.Write(WriteMsg)
            'ファイルを閉じる
            writer.Close()
            '------------------------------------------------------------------------------------------------

            If dr Is Nothing = False Then
                dr.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            '2006/02/20
            Exit Sub
        Finally 'Add 2011/02/15
            ' The Finally block runs after both the normal path and the Catch's Exit Sub, so the
            ' parameters are cleared and the reader and connection are closed whichever way the
            ' method leaves.
            SQL.Parameters.Clear()
            If dr Is Nothing = False Then
                dr.Close() 'Add 2011/02/03
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try


    End Sub

    ''' <summary>
    ''' SerachRentalデータが存在するか
    ''' </summary>
    ''' <param name="opCnn">SqlConnection</param>
    ''' <returns>処理を中断する場合はTrue</returns>
    ''' <remarks></remarks>
    Private Function SerachRental(Optional ByVal opCnn As SqlConnection = Nothing) As String

        ' A True from m_clsResql.SerachRental starts the open-loan handling. SerachRental2 then
        ' copies the borrower's 生徒番号 from rows with 貸出中フラグ = 1 into txt_Seito_No.
        If m_clsResql.SerachRental(txt_BooksCode.Text, m_Connection, Nothing) = True Then
            SerachRental2(txt_BooksCode.Text, m_Connection, opCnn)
            ' Converting through CDbl drops leading zeros, so "0012" becomes "12" and can be
            ' compared as text with the number read from the database.
            txt_GuestCode.Text = CDbl(txt_GuestCode.Text)


            ' When the borrower and the entered patron are the same non-zero number, the item is
            ' already out to this patron; the fields are cleared and True stops the lend.
            If CDbl(txt_Seito_No.Text) <> 0 And CDbl(txt_GuestCode.Text) <> 0 Then
                If txt_Seito_No.Text = txt_GuestCode.Text Then

                    'タイトル
                    txt_BooksCode.Text = ""
                    lbl_BookName.Text = ""
                    lbl_siryoumei.Text = ""
                    lbl_Simei2.Text = ""
                    lbl_action.Text = ""
                    lbl_Seikyu.Text = ""
                    '2005/01/18 Ｌａｓｔの表示（貸出にしたい）
                    SerachRental = True
                    Exit Function
                End If
            End If

            ' With AutoReturn on, the open loan is returned first, and lending continues (False)
            ' only if DataSetAutomaticReturn succeeds. The m_strBefore fields and the enabled
            ' btu_Torikesi then hold the patron, date, item and process label of that return.
            If m_gBaseInfo.AutoReturn Then 'Add 2010/12/14
                Mssage.Text = ""
                Mssage.Text = m_LOCAL_MSG(23)
                Call Chenge_Color(1)
                '反納処理
                If m_clsResql.DataSetAutomaticReturn(txt_BooksCode.Text, m_Connection) Then
                    btu_Torikesi.Enabled = True
                    m_strBeforeGuest = txt_GuestCode.Text
                    m_strBeforeSyoribi = Format((Now()), "yyyy/MM/dd")
                    m_strBeforeBookNo = txt_BooksCode.Text
                    m_strBeforeSyori = lbl_Proc.Text

                    ' The value from getRentalDataCount_Today is shown with thousands separators,
                    ' so 1234 appears as 1,234.
                    txt_Return.Text = Format(getRentalDataCount_Today(), "#,##0")
                    SerachRental = False
                    Exit Function
                Else
                    SerachRental = True
                    Exit Function
                End If
            Else 'Add 2010/12/14
                ' Without AutoReturn the lend is refused. Message 24 is shown, the item code is
                ' logged, and the same focus rule as Serach_Same is applied.
                Mssage.Text = ""
                Mssage.Text = m_LOCAL_MSG(24)
                Call Chenge_Color(2)
                clsCommon2.WriteTraceLog(txt_BooksCode.Text & "-" & "この資料の返却処理ができていないため、貸出すことができません。".ToString, Nothing)
                txt_BooksCode.Text = ""
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
                m_strBeforeGuest = txt_GuestCode.Text
                If txt_AllCode.Visible = True Then

                    txt_AllCode.Focus()
                Else
                    If txt_GuestCode.ReadOnly = True Then
                        txt_BooksCode.Text = ""
                        txt_BooksCode.Focus()
                    Else
                        '2005/12/16 The end
                        txt_GuestCode.Text = ""
                        txt_GuestCode.Focus()
                    End If
                End If
                SerachRental = True
                Exit Function
            End If
        Else
            SerachRental = False
        End If

    End Function

    '2005/04/20
    Private Function SerachRental2(ByVal BooksCode As String, _
                                   ByVal sCnnString As String, _
                                   Optional ByVal opCnn As SqlConnection = Nothing) As String 'Add 2011/02/09

        ' A single space is treated as no code and returns False without querying.
        If BooksCode = " " Then Return False

        'SQL文
        Dim sqlText As String
        sqlText = "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日 "
        sqlText = sqlText & "FROM Ｔ＿貸出 "
        sqlText = sqlText & "WHERE Ｔ＿貸出.登録番号 ="
        sqlText = sqlText & "@BooksCode" & " "
        sqlText = sqlText & "And Ｔ＿貸出.貸出中フラグ = 1 "
        sqlText = sqlText & "GROUP BY Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日"


        ' On every branch SQL ends up on Cn, which is opened if closed; the Finally closes it
        ' again, so the caller always gets Cn back closed.
        Try '2006/02/20
            SQL.CommandText = sqlText
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BooksCode", CDec(BooksCode))

            'Update 2011/02/08
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            dr = SQL.ExecuteReader
            If dr.HasRows = False Then
                SerachRental2 = False
                Exit Function
            End If

            ' The loop keeps the 生徒番号 of the last row read, so txt_Seito_No shows one borrower
            ' even if several grouped rows match; when no row matches, txt_Seito_No keeps its
            ' previous text.
            While dr.Read
                txt_Seito_No.Text = dr.Item("生徒番号")
            End While
        Catch ex As Exception
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' Errors are shown in a message box and False is returned; the caller ignores the
            ' result and relies only on txt_Seito_No.
            MessageBox.Show(ex.ToString & " :SerachRental")
            SerachRental2 = False
            Exit Function
        Finally
            SQL.Parameters.Clear()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs the same on-loan test as SerachRental, but against the previous-year database through
    ''' m_Connection_Kanendo, and without comparing the borrower with the patron. With AutoReturn
    ''' on, Kanendo_Henkyaku returns the item and False lets lending continue; otherwise message 24
    ''' is shown, the item fields are cleared and True stops the lend.
    ''' </summary>
    Private Function SerachRental_K() As Boolean
        If m_clsResql.SerachRental_K(txt_BooksCode.Text, m_Connection_Kanendo) = True Then
            If m_gBaseInfo.AutoReturn = True Then  'Add 2010/12/14
                Mssage.Text = ""
                Mssage.Text = m_LOCAL_MSG(23)
                Call Chenge_Color(1)
                '反納処理

                Kanendo_Henkyaku(txt_BooksCode.Text, True)
                SerachRental_K = False
            Else
                '2005/02/10
                Mssage.Text = ""
                Mssage.Text = m_LOCAL_MSG(24)
                Call Chenge_Color(2)
                clsCommon2.WriteTraceLog(txt_BooksCode.Text & "-" & Mssage.Text, Nothing)
                txt_BooksCode.Text = ""
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
                If txt_AllCode.Visible = True Then

                    txt_AllCode.Focus()
                Else
                    ' With a read-only patron box only the item box is refocused; unlike
                    ' SerachRental, the patron code is never cleared here.
                    If txt_GuestCode.ReadOnly = True Then
                        txt_BooksCode.Focus()
                    Else
                        '2005/12/16 The end
                        txt_GuestCode.Focus()
                    End If
                End If
                SerachRental_K = True
            End If


        Else
            SerachRental_K = False
        End If
    End Function

End Class
