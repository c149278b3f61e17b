' Undoes the previous loan or return in the loan table and recalculates due dates when the
' loan-date or due-date picker changes. It also rejects books that m_clsResql reports as withdrawn
' or missing, and sets the form and message colours to match the current mode. The m_strBefore*
' fields hold the student, book, date and action of the last transaction: Delbefore reads them to
' undo it, and Joseki and Fumei check the same book number. The date pickers are shown on demand,
' write the display strings STR_DATES_RENTAL and STR_DATEW_RENTAL, hide themselves again and move
' focus to the next input box. HenkyakuDate and Henkyakus share the form-level Cn, SQL and dr
' objects and leave them closed, with no parameters.
Imports main.MC.Str
Imports System.Data.SqlClient

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    '----

#End Region

    '----
    '----基本データの時は同じデータでも　上書きしないため


#Region "変更前の貸出・返却データの取り消し"
    '
    '   [機能]  任意変更前の貸出・返却データを取り消す
    '
    Private Sub Delbefore()
        'SQLコネクションオブジェクト
        Dim m_Conn As New SqlClient.SqlConnection
        'SQLコマンドオブジェクト
        Dim m_Sql As New SqlClient.SqlCommand
        Dim m_SqlSTR As String = ""

        'GUEST CDがなければ処理しない
        If m_strBeforeGuest = "" Then Exit Sub


        ' An empty previous student code means there is nothing to undo, so the method has already
        ' returned. A loan is undone by deleting its row, matched on student, book and loan date.
        ' A return is undone by setting the lending flag back to 1 and clearing the return date on
        ' the row whose return date matches. Any other action text leaves m_SqlSTR empty, so
        ' execution throws and the error is only logged.
        Select Case m_strBeforeSyori
            Case "貸出", "本をかりる"
                m_SqlSTR = "DELETE "
                m_SqlSTR += "FROM Ｔ＿貸出 "
                m_SqlSTR += "WHERE Ｔ＿貸出.生徒番号=@Guest "
                m_SqlSTR += "AND Ｔ＿貸出.登録番号=@BookNo "
                m_SqlSTR += "AND Ｔ＿貸出.貸出年月日=@Syoribi"

                ' The reservation restore runs before the DELETE executes, and only when
                ' Yoyaku_Before holds a date other than the default compared here.
                If Yoyaku_Before.Yoyaku_Date <> DateValue("1900/01/01") Then
                    RestorYoyakuData()
                End If


            Case "返却", "本をかえす"
                m_SqlSTR = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 1, Ｔ＿貸出.返却年月日 = Null "
                m_SqlSTR += "WHERE Ｔ＿貸出.返却年月日=@Syoribi"
                m_SqlSTR += " AND Ｔ＿貸出.登録番号=@BookNo "
                m_SqlSTR += "AND Ｔ＿貸出.生徒番号=@Guest"

        End Select

        ' The same three parameters serve both statements. m_strBeforeSyoribi is the loan date for
        ' a deleted loan and the return date for a reverted return.
        m_Sql.Parameters.AddWithValue("@Guest", m_strBeforeGuest)
        m_Sql.Parameters.AddWithValue("@BookNo", m_strBeforeBookNo)
        m_Sql.Parameters.AddWithValue("@Syoribi", m_strBeforeSyoribi)

        Try
            ' m_Conn is created fresh in each call, so it is always closed here and the connection
            ' string is set every time.
            If m_Conn.State = ConnectionState.Closed Then
                'DBへの接続
                m_Conn.ConnectionString = m_Connection
                m_Sql.Connection = m_Conn
                m_Conn.Open()
            End If
            m_Sql.CommandText = m_SqlSTR

            'SQL発行
            m_Sql.ExecuteNonQuery()

            ' Only "貸出" and "本をかりる" produce the cancelled-loan message; every other action text
            ' reports a cancelled return.
            If m_strBeforeSyori = "貸出" Or m_strBeforeSyori = "本をかりる" Then
                Mssage.Text = m_strBeforeSimei & "さんの貸出を取り消しました。"
            Else
                Mssage.Text = m_strBeforeSimei & "さんの返却を取り消しました。"
            End If

            clsCommon2.WriteTraceLog(Mssage.Text, Nothing)

        Catch ex As Exception
            Dim fs As System.IO.StreamWriter
            Dim sMSG As String
            ' Failures are appended, with a timestamp, the exception text and the method name, to
            ' SPJr_ERR.txt in the application folder. The user sees no message, and Finally closes
            ' the connection again only if it is still open.
            sMSG = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :Delbefore"
            fs = New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            fs.Write(sMSG)
            fs.Close()
            If m_Conn.State = ConnectionState.Open Then
                m_Conn.Close()
            End If
        Finally
            If m_Conn.State = ConnectionState.Open Then
                m_Conn.Close()
            End If
        End Try
    End Sub

#End Region

#Region " 変更 "
    ''' <summary>
    ''' Runs whenever the due-date picker's value actually changes, including when
    ''' txt_Simei_TextChanged1 or dtp_Now_ValueChanged assign it, so the label and focus are
    ''' refreshed after every recalculation.
    ''' </summary>
    Private Sub dtp_HenkouYotei_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_HenkouYotei.ValueChanged
        '
        '変更後の返却日を求める更新処理

        '返却日計算
        Henkyakubi(0)

        ' Here STR_DATEW_RENTAL gets the plain yyyy/MM/dd text. Only the label receives the
        ' GetWareki form, followed by the weekday abbreviation in parentheses.
        STR_DATEW_RENTAL = Format(dtp_HenkouYotei.Value, "yyyy/MM/dd")                  'YYYY/MM/DD型
        lbl_Yotei.Text = GetWareki(CDate(STR_DATEW_RENTAL)) & Format(dtp_HenkouYotei.Value, "(ddd)")

        '日付フィールドをクリアする
        dtp_HenkouYotei.Visible = False
        ' In group mode focus goes to the combined code box. Otherwise it goes to the student box
        ' (after the history grid is emptied) when no student is entered, or to the book barcode
        ' box when one is.
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()

        ElseIf txt_GuestCode.Text = "" Then
            '生徒コードの入力がない場合


            'グリッドがある場合はクリア
            m_tblRental.Rows.Clear()
            dgHistory.DataSource = m_tblRental

            txt_GuestCode.Focus()

        Else
            '生徒コードの入力がある場合

            '（バーコード入力へ）
            txt_BooksCode.Focus()

        End If
    End Sub

    Private Sub dtp_HenkouYotei_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtp_HenkouYotei.KeyPress
        ' Enter closes the picker without changing its value, so ValueChanged does not run. Focus
        ' returns to the combined code box in group mode and to the student box otherwise.
        If e.KeyChar = ChrW(Keys.Enter) Then
            dtp_HenkouYotei.Visible = False
            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
            Else
                txt_GuestCode.Focus()
            End If
        End If
    End Sub
#Region "txt_Simei_TextChanged"
    Private Sub txt_Simei_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
#End Region

#Region "txt_Simei_TextChanged"
    Private Sub txt_Simei_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Simei.TextChanged
        If txt_Simei.Text = "*クラス貸出*" Then
            ' Setting Value (Mono's Text setter only parses CustomFormat) runs ValueChanged when the date
            ' differs. The period counts from the current time, not from dtp_Now. With
            ' ClassRentalPeriod = 14, the due date is 14 days from now.
            dtp_HenkouYotei.Value = CDate(Format(DateAdd(DateInterval.Day, m_gBaseInfo.ClassRentalPeriod, Now), "yyyy/MM/dd"))
        Else
            ' Any other name uses the S01 individual period counted from now, whatever the
            ' student's type. With IndRenPer_S01 = 7, the due date is seven days from today at
            ' midnight, because the Format/CDate round trip drops the time of day.
            dtp_HenkouYotei.Value = CDate(Format(DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01, Now), "yyyy/MM/dd"))
        End If

        ' Colours are reapplied after the date changes, so a class-rental name leaves the
        ' loan-mode colours unchanged.
        Call Color_Chenge()
    End Sub
#End Region

    ''' <summary>
    ''' Runs when the loan date changes. It recalculates the due date from the new loan date,
    ''' refreshes both date labels, hides the picker and moves focus.
    ''' </summary>
    Private Sub dtp_Now_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_Now.ValueChanged
        ' ReadFlg becomes True when the chosen date falls, inclusively, inside any of the four
        ' configured total periods. A period is ignored unless both its start and its end parse as
        ' dates.
        Dim ReadFlg As Boolean = False

        dtp_Now.Visible = False
        '（貸出日の年度と本日の年度は一致しているか？）
        If Not (IsDate(m_gBaseInfo.gTotal1.Total1Start) AndAlso IsDate(m_gBaseInfo.gTotal1.Total1End)) Then

        ElseIf (Format(dtp_Now.Value, "yyyy/MM/dd") >= DateValue(m_gBaseInfo.gTotal1.Total1Start) AndAlso Format(dtp_Now.Value, "yyyy/MM/dd") <= DateValue(m_gBaseInfo.gTotal1.Total1End)) Then

            '今日の画面入力の貸出日が期間内ならば１
            ReadFlg = True
        End If

        If IsDate(m_gBaseInfo.gTotal2.Total2Start) AndAlso IsDate(m_gBaseInfo.gTotal2.Total2End) Then
            If (Format(dtp_Now.Value, "yyyy/MM/dd") >= DateValue(m_gBaseInfo.gTotal2.Total2Start) AndAlso Format(dtp_Now.Value, "yyyy/MM/dd") <= DateValue(m_gBaseInfo.gTotal2.Total2End)) Then
                '今日の画面入力の貸出日が期間内ならば２
                ReadFlg = True

            End If
        End If
        If IsDate(m_gBaseInfo.gTotal3.Total3Start) AndAlso IsDate(m_gBaseInfo.gTotal3.Total3End) Then
            If (Format(dtp_Now.Value, "yyyy/MM/dd") >= DateValue(m_gBaseInfo.gTotal3.Total3Start) AndAlso Format(dtp_Now.Value, "yyyy/MM/dd") <= DateValue(m_gBaseInfo.gTotal3.Total3End)) Then
                '今日の画面入力の貸出日が期間内ならば３
                ReadFlg = True

            End If
        End If
        If IsDate(m_gBaseInfo.gTotal4.Total4Start) AndAlso IsDate(m_gBaseInfo.gTotal4.Total4End) Then
            If (Format(dtp_Now.Value, "yyyy/MM/dd") >= DateValue(m_gBaseInfo.gTotal4.Total4Start) AndAlso Format(dtp_Now.Value, "yyyy/MM/dd") <= DateValue(m_gBaseInfo.gTotal4.Total4End)) Then
                '今日の画面入力の貸出日が期間内ならば４
                ReadFlg = True
            End If
        End If

        If ReadFlg = False And InitForm <> 1 Then

        End If

        If txt_GuestCode.Text <> "" Then
            '生徒コードの入力がある場合
            '生徒種別取得
            Dim iGid As Double
            '生徒種別毎の貸出期間を取得（複数）
            iGid = m_clsResql.Get_Styudent(txt_GuestCode.Text, m_Connection)
            Dim db_Style As Integer
            ' Types 0 and 1 share S01. A type outside 0–10 leaves db_Style at 0, so the due date
            ' equals the loan date. Example: type 3 with IndRenPer_S03 = 14 and a loan on the 1st
            ' gives a due date on the 15th.
            Select Case iGid
                Case 0, 1
                    db_Style = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01
                Case 2
                    db_Style = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S02
                Case 3
                    db_Style = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S03
                Case 4
                    db_Style = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S04
                Case 5
                    db_Style = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S05
                Case 6
                    db_Style = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S06
                Case 7
                    db_Style = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S07
                Case 8
                    db_Style = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S08
                Case 9
                    db_Style = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S09
                Case 10
                    db_Style = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S10
            End Select

            '貸出予定日
            dtp_HenkouYotei.Value = DateAdd(DateInterval.Day, db_Style, dtp_Now.Value)
            ' Set after the assignment above, because that assignment can run
            ' dtp_HenkouYotei_ValueChanged, which stores the unconverted yyyy/MM/dd text in
            ' STR_DATEW_RENTAL.
            STR_DATEW_RENTAL = GetWareki(CDate(Format(dtp_HenkouYotei.Value, "yyyy/MM/dd")))
            STR_DATES_RENTAL = GetWareki(CDate(Format(dtp_Now.Value, "yyyy/MM/dd")))


        Else
            '生徒コードの入力がない場合
            '貸出日
            STR_DATES_RENTAL = GetWareki(CDate(Format(dtp_Now.Value, "yyyy/MM/dd")))


            '返却 表示用 返却予定日
            Dim dtpTempW As DateTime
            ' Without a student, the S01 period is counted from the chosen loan date rather than
            ' from now.
            dtpTempW = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01, dtp_Now.Value)     '個人貸出期間

            '会計年度変数に年月日を設定
            WK_Year = CStr(dtpTempW.Year)
            WK_Month = CStr(dtpTempW.Month)
            WK_Day = CStr(dtpTempW.Day)

            ' Rebuilding the date from its year, month and day sets the time to midnight, dropping
            ' any time of day carried by dtp_Now.Value.
            dtp_HenkouYotei.Value = New DateTime(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
            STR_DATEW_RENTAL = GetWareki(CDate(Format(dtp_HenkouYotei.Value, "yyyy/MM/dd")))
        End If

        '返却日計算
        Henkyakubi(0)

        ' Both labels show the converted date followed by its weekday in parentheses.
        lbl_Kasidasi.Text = STR_DATES_RENTAL & Format(dtp_Now.Value, "(ddd)")
        lbl_Yotei.Text = STR_DATEW_RENTAL & Format(dtp_HenkouYotei.Value, "(ddd)")
        dtp_Now.Visible = False
        ' Unlike the other handlers, this one tests txt_AllCode's visibility rather than
        ' Group_Code's.
        If txt_AllCode.Visible = True Then
            txt_AllCode.Focus()
        ElseIf txt_GuestCode.Text <> "" Then
            txt_BooksCode.Focus()
        Else
            txt_GuestCode.Focus()
        End If
    End Sub

    Private Sub dtp_Now_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtp_Now.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            dtp_Now.Visible = False
            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
            Else
                txt_GuestCode.Focus()
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        dtp_Now.Visible = True
        dtp_Now.Focus()
        ' Alt+Down is sent so the newly shown picker opens its drop-down calendar at once.
        SendKeys.Send("%{DOWN}")
    End Sub
#End Region

#Region " 不明・除籍処理 "

    '除籍データの場合エラー
    Private Function Joseki(Optional ByVal opCnn As SqlConnection = Nothing) As Boolean

        ' When m_clsResql reports m_strBeforeBookNo as a withdrawn item, the message area shows
        ' text 20 in red style 2 and the person and item labels are cleared. The event is then
        ' traced, and returning True tells the caller to stop processing the book.
        If m_clsResql.Joseki(m_strBeforeBookNo, m_Connection, Nothing) = True Then
            Mssage.Text = ""
            Mssage.Text = m_LOCAL_MSG(20)

            lbl_Simei2.Text = ""
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""

            Chenge_Color(2)
            clsCommon2.WriteTraceLog(m_strBeforeBookNo & "-" & "除籍資料のため、貸し出せません。".ToString, Nothing)

            ' In group mode focus goes to the combined code box. If the student box is read-only,
            ' only the book code is cleared; otherwise the student code is cleared so that a new
            ' student must be scanned.
            If txt_AllCode.Visible = True Then
                txt_AllCode.Focus()
            ElseIf txt_GuestCode.ReadOnly = True Then
                ' （バーコード入力へ）
                txt_BooksCode.Text = ""
                txt_BooksCode.Focus()
            Else
                ' （バーコード入力へ）
                txt_GuestCode.Text = ""
                txt_GuestCode.Focus()
            End If
            ' Copied after the clearing above, so in the last case m_strBeforeGuest becomes empty
            ' and a later Delbefore returns without undoing anything.
            m_strBeforeGuest = txt_GuestCode.Text
            txt_BooksCode.Text = ""
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""

            Joseki = True
        Else
            Joseki = False
        End If

    End Function
    '不明データの場合エラー
    Private Function Fumei(Optional ByVal opCnn As SqlConnection = Nothing) As Boolean

        ' Follows the same flow as Joseki for items reported as missing, except that neither code
        ' box is cleared, so the student code carries over into m_strBeforeGuest.
        If m_clsResql.Fumei(m_strBeforeBookNo, m_Connection, Nothing) = True Then
            Mssage.Text = ""
            Mssage.Text = m_LOCAL_MSG(20)

            lbl_Simei2.Text = ""
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""

            Chenge_Color(2)

            clsCommon2.WriteTraceLog(m_strBeforeBookNo & "-" & "不明資料のため、貸し出せません。".ToString, Nothing)

            If txt_AllCode.Visible = True Then
                txt_AllCode.Focus()
            ElseIf txt_GuestCode.ReadOnly = True Then
                ' （バーコード入力へ）
                txt_BooksCode.Focus()
            Else
                txt_GuestCode.Focus()
            End If
            m_strBeforeGuest = txt_GuestCode.Text
            txt_BooksCode.Text = ""
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""

            Fumei = True
        Else
            Fumei = False
        End If

    End Function

    ''' <summary>
    ''' Returns True when the book in m_strBeforeBookNo has a loan row still flagged as lent, with a
    ''' loan date in the current April–March year. No match, or any exception, returns False.
    ''' </summary>
    Private Function HenkyakuDate() As Boolean
        '
        '   [機能]  貸出中フラグがたっている図書が存在するか？
        '
        Dim sSQL As String
        Dim sQL1 As String
        Dim sQL2 As String
        Dim sQL3 As String

        sSQL = "SELECT Ｔ＿図書.登録番号 "
        sSQL = sSQL & "FROM Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        sSQL = sSQL & "WHERE Ｔ＿貸出.貸出中フラグ=1 "
        sSQL = sSQL & "AND Ｔ＿図書.登録番号= @BookNo"


        sQL1 = ""
        sQL2 = ""
        sQL3 = ""

        ' 期間
        Select Case Month(Now) - 1
            ' Month(Now) - 1 maps January–March to 0–2, which belong to the year that began the
            ' previous April. April–December map to 3–11 and use the year beginning this April.
            ' Example: in February the range runs from April 1 of last year to March 31 of this
            ' year.
            Case 0, 1, 2
                sQL1 = "'" & CStr(Year(DateAdd(DateInterval.Year, -1, Now))) & "/04/01" & "'"
                sQL2 = "'" & CStr(Year(Now)) & "/03/31" & "'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                sQL1 = "'" & CStr(Year(Now)) & "/04/01" & "'"
                sQL2 = "'" & CStr(Year(Now) + 1) & "/03/31" & "'"
        End Select

        ' sQL1 and sQL2 already carry quotes, so wrapping them again produces doubled quotes,
        ' which Replace collapses back to single ones.
        sQL3 = " Ｔ＿貸出.貸出年月日 between '" & sQL1 & "' and '" & sQL2 & "' "
        If sQL3 <> "" Then
            sQL3 = Replace(sQL3, "''", "'")
        End If

        sSQL = sSQL & " AND (" & sQL3 & ") " & vbCrLf

        Try
            SQL.CommandText = sSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BookNo", m_strBeforeBookNo)
            ' Cn and SQL are shared form fields. The connection string and binding are set only
            ' when Cn is closed, and Finally closes dr and Cn and clears the parameters so the
            ' next caller starts clean.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn

                Cn.Open()
            End If
            '
            'データリーダーに検索
            dr = SQL.ExecuteReader()

            If dr.HasRows = False Then
                HenkyakuDate = False
                ' Exit Function inside Try still runs Finally, which closes the reader and the
                ' connection.
                Exit Function
            End If
            'データリーダーから１件取得
            dr.Read()

            HenkyakuDate = True

        Catch ex As Exception
            Dim fs As System.IO.StreamWriter
            Dim sMSG As String
            sMSG = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :HenkyakuDate"
            fs = New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            fs.Write(sMSG)
            fs.Close()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally

            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            SQL.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Runs the same current-year lookup as HenkyakuDate and reads at most one row, but returns no
    ''' result. Finally closes the shared reader and connection.
    ''' </summary>
    Private Sub Henkyakus()
        '
        '   [機能]  貸出中フラグがたっている図書が存在するか？
        '
        Dim sSQL As String
        Dim sQL1 As String
        Dim sQL2 As String
        Dim sQL3 As String

        sSQL = "SELECT Ｔ＿図書.登録番号 "
        sSQL = sSQL & "FROM Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        sSQL = sSQL & "WHERE Ｔ＿貸出.貸出中フラグ=1 "
        sSQL = sSQL & "AND Ｔ＿図書.登録番号= @BookNo"


        sQL1 = ""
        sQL2 = ""
        sQL3 = ""

        ' 期間
        Select Case Month(Now) - 1
            Case 0, 1, 2
                sQL1 = "'" & CStr(Year(DateAdd(DateInterval.Year, -1, Now))) & "/04/01" & "'"
                sQL2 = "'" & CStr(Year(Now)) & "/03/31" & "'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                sQL1 = "'" & CStr(Year(Now)) & "/04/01" & "'"
                sQL2 = "'" & CStr(Year(Now) + 1) & "/03/31" & "'"
        End Select

        sQL3 = " Ｔ＿貸出.貸出年月日 between '" & sQL1 & "' and '" & sQL2 & "' "
        If sQL3 <> "" Then
            sQL3 = Replace(sQL3, "''", "'")
        End If

        sSQL = sSQL & " AND (" & sQL3 & ") " & vbCrLf

        Try
            SQL.CommandText = sSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BookNo", m_strBeforeBookNo)
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn

                Cn.Open()
            End If
            '
            'データリーダーに検索
            dr = SQL.ExecuteReader()

            If dr.HasRows = False Then
            End If
            'データリーダーから１件取得
            dr.Read()

        Catch ex As Exception
            Dim fs As System.IO.StreamWriter
            Dim sMSG As String
            sMSG = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :Henkyakus"
            fs = New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            fs.Write(sMSG)
            fs.Close()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally

            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            SQL.Parameters.Clear()
        End Try
    End Sub

#End Region

#Region "メッセージカラーの変更"

    '２月１８日
    Private Sub Color_Chenge()
        ' In loan mode the form is tinted light blue with a blue caption, unless the name box
        ' shows the class-rental marker, in which case the colours are left as they are. Return
        ' mode uses light red, or the grey of Color_Chenge_Class when Cls is 1.
        Select Case lbl_Proc.Text
            Case m_LOCAL_MSG(10)    '貸し出し
                If txt_Simei.Text = "*クラス貸出*" Then
                Else
                    Me.BackColor = System.Drawing.Color.FromArgb(&HEA, &HEA, &HFF)
                    lbl_Proc.BackColor = Color.Blue
                    lbl_Proc.ForeColor = Color.White
                End If
            Case m_LOCAL_MSG(11)   '返却
                If Cls = 1 Then
                    '２月１８日
                    Call Color_Chenge_Class() '返却月日とクラス貸出の色を変える
                Else
                    Me.BackColor = System.Drawing.Color.FromArgb(&HFF, &HFA, &HFA)
                    lbl_Proc.BackColor = Color.Red
                    lbl_Proc.ForeColor = Color.White
                End If
        End Select

    End Sub
    '----クラス貸出の場合今日の日付の色を代える()２月１８日-----()
    Private Sub Color_Chenge_Class()
        ' Only the form background changes; lbl_Proc keeps its previous colours.
        Me.BackColor = System.Drawing.Color.FromArgb(&HE0, &HE0, &HE0)


    End Sub

    ''' <summary>
    ''' メッセージカラーの変更
    ''' </summary>
    ''' <param name="non">変更するパターンの番号</param>
    ''' <remarks></remarks>
    Private Sub Chenge_Color(ByVal non As Integer)
        ' Patterns 2 and 3 are identical red alerts, and 4 is the same with a larger font. Pattern
        ' 1 restores the transparent normal style, and 5 only plays WAV3 from the Wave folder
        ' without restyling. Any other number does nothing.
        Select Case non
            Case 1
                Mssage.BackColor = System.Drawing.Color.Transparent
                Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Mssage.ForeColor = Color.Black
            Case 2
                Mssage.BackColor = Color.Red
                Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Mssage.ForeColor = Color.Black
            Case 3
                Mssage.BackColor = Color.Red
                Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Mssage.ForeColor = Color.Black
            Case 4
                Mssage.BackColor = Color.Red
                Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Mssage.ForeColor = Color.Black
            Case 5
                Call PlaySound(Application.StartupPath & "\Wave\" & WAV3, 0, 1) 'サウンド再生

        End Select

    End Sub

#End Region

End Class
