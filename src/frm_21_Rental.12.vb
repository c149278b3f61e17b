' Records a book loan as a new row in Ｔ＿貸出 and then updates the lending screen, in two variants
' that follow the same path. Each one stamps the time, picks a term title and period key from the
' four date ranges in m_gBaseInfo, and runs a parameterised INSERT over the shared Cn and SQL
' objects, closing Cn in Finally. A date outside every range, or an exception during the insert,
' ends the method before any screen update. ClassRental_Insert reads department, grade and class
' from on-screen labels and runs reservation deletion through a thread it starts and joins.
' Rental_Insert reads them from m_strBefore* fields, may print a bankbook line, and calls
' delYoyaku at the end. Both leave m_strBeforeGuest, m_strBeforeSyoribi, TC, m_strBeforeSyori and
' the daily counters current for later steps.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports M_Button
Partial Public Class frm_21_Rental
	Inherits System.Windows.Forms.Form
	

    'シングルスレッド循環参照病対策
    Private Sub ClassRental_Insert(ByRef dtSet As DataSet, ByRef oDa As SqlDataAdapter, ByRef thrdelYoyaku As System.Threading.Thread)
        Dim result As Integer

        Dim strSQL As String = ""

        ' Hour, minute and millisecond, joined without padding: at 9:05 with 42 ms this gives
        ' "9:5:42". The same string is later sent as @Time.
        m_strBeforeTime = System.DateTime.Now.Hour & ":" & System.DateTime.Now.Minute & ":" & System.DateTime.Now.Millisecond


        '' ''	貸出中フラグ

        '' ''	１  貸出中
        '' ''	０    返却済
        '' ''    予約中 -1
        '' ''    予約取消中　 -2

        Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")

        ' The column list and the VALUES list match one to one. The literal 1 fills the 貸出中フラグ
        ' slot, so reordering the columns means moving it too. Parameters bind by name, so the
        ' order of the AddWithValue calls below does not have to match.
        strSQL = "INSERT INTO Ｔ＿貸出 ( "
        strSQL = strSQL & "登録番号, "
        strSQL = strSQL & "生徒番号,"
        strSQL = strSQL & "貸出中フラグ, "
        strSQL = strSQL & "貸出年月日,"
        strSQL = strSQL & "返却予定日,"
        strSQL = strSQL & "学科,"
        strSQL = strSQL & "学年,"
        strSQL = strSQL & "クラス,"

        strSQL = strSQL & "年,"
        strSQL = strSQL & "月,"
        strSQL = strSQL & "日,"
        strSQL = strSQL & "学期,"
        strSQL = strSQL & "期間範囲,"
        strSQL = strSQL & "時間) "
        strSQL = strSQL & "VALUES("


        strSQL = strSQL & "@BooksCode,"
        strSQL = strSQL & "@GuestCode,"
        strSQL = strSQL & "1, "
        strSQL = strSQL & "@RentalDate,"
        strSQL = strSQL & "@ReturnDate,"
        strSQL = strSQL & "@Gakka,"
        strSQL = strSQL & "@Gakunen,"
        strSQL = strSQL & "@Class,"
        strSQL = strSQL & "@Year,"
        strSQL = strSQL & "@Month,"
        strSQL = strSQL & "@Day,"
        strSQL = strSQL & "@Gakki,"
        strSQL = strSQL & "@Kikan,"
        strSQL = strSQL & "@Time)"

        Dim objGakunen As Object
        ' An empty grade label is sent as the number 0 rather than an empty string. Otherwise the
        ' label text is sent as it is.
        If lbl_Gakunen.Text = "" Then
            objGakunen = 0
        Else
            objGakunen = lbl_Gakunen.Text
        End If

        ' Year, month and day go into separate columns, each read from its own call to Now.
        Dim intYear As Integer = DatePart("yyyy", Now)
        Dim intMonth As Integer = DatePart("m", Now)
        Dim intDay As Integer = DatePart("d", Now)

        Dim strGakki As String = ""
        Dim strKikan As String = ""

        ' When the first range starts on 1900/01/01, no range check is made: the first title is
        ' used and the period key is "0_" plus the month, for example "0_7" in July. Otherwise
        ' today's date as yyyy/MM/dd is compared as text with each start and end in turn.
        ' Zero-padded, year-first text sorts the same way as the dates, and the first range that
        ' contains today wins.
        If m_gBaseInfo.gTotal1.Total1Start = "1900/01/01" Then
            strGakki = m_gBaseInfo.gTotal1.Total1Title
            strKikan = "0_" & Month(Now())
        ElseIf m_gBaseInfo.gTotal1.Total1Start <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= m_gBaseInfo.gTotal1.Total1End Then
            strGakki = m_gBaseInfo.gTotal1.Total1Title
            ' The period key is the title's first character, an underscore and the unpadded month:
            ' a title starting with "A" in November gives "A_11".
            strKikan = m_gBaseInfo.gTotal1.Total1Title.Substring(0, 1) & "_" & Month(Now())
        ElseIf m_gBaseInfo.gTotal2.Total2Start <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= m_gBaseInfo.gTotal2.Total2End Then
            strGakki = m_gBaseInfo.gTotal2.Total2Title
            strKikan = m_gBaseInfo.gTotal2.Total2Title.Substring(0, 1) & "_" & Month(Now())
        ElseIf m_gBaseInfo.gTotal3.Total3Start <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= m_gBaseInfo.gTotal3.Total3End Then
            strGakki = m_gBaseInfo.gTotal3.Total3Title
            strKikan = m_gBaseInfo.gTotal3.Total3Title.Substring(0, 1) & "_" & Month(Now())
        ElseIf m_gBaseInfo.gTotal4.Total4Start <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= m_gBaseInfo.gTotal4.Total4End Then
            strGakki = m_gBaseInfo.gTotal4.Total4Title
            strKikan = m_gBaseInfo.gTotal4.Total4Title.Substring(0, 1) & "_" & Month(Now())
        Else
            ' No range contains today, so the message is logged and shown and the method returns
            ' before the insert. Nothing is recorded and the screen stays as it was.
            clsCommon2.WriteTraceLog("クラス別月別集計の範囲を超えています。基本情報の「クラス別月別集計」の範囲を確認してください。", Nothing)
            MessageBox.Show("クラス別月別集計の範囲を超えています。基本ソフトの「クラス別月別集計」の範囲を確認してください。", "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            ' SQL is a form-level command, so parameters left from an earlier use are cleared
            ' before these are added.
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BooksCode", txt_BooksCode.Text)
            SQL.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)
            SQL.Parameters.AddWithValue("@RentalDate", Nitiji_K)
            SQL.Parameters.AddWithValue("@ReturnDate", Nitiji_H)
            SQL.Parameters.AddWithValue("@Gakka", lbl_Gakka.Text)
            SQL.Parameters.AddWithValue("@Gakunen", objGakunen)
            SQL.Parameters.AddWithValue("@Class", lbl_Class.Text)
            SQL.Parameters.AddWithValue("@Year", intYear)
            SQL.Parameters.AddWithValue("@Month", intMonth)
            SQL.Parameters.AddWithValue("@Day", intDay)
            SQL.Parameters.AddWithValue("@Gakki", strGakki)
            SQL.Parameters.AddWithValue("@Kikan", strKikan)
            SQL.Parameters.AddWithValue("@Time", m_strBeforeTime)

            ' The connection string and the command's connection are set only when Cn is closed.
            ' Finally closes Cn, so each call normally reopens it here.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            result = SQL.ExecuteNonQuery()

            ' A count of zero or less is only logged. The method still continues to the
            ' post-insert screen updates below.
            If result <= 0 Then
                clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-貸出中にエラーになりました。", Nothing)

            Else
                clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-借りました。", Nothing)
            End If


        Catch ex As Exception
            ' On an exception the user is asked to lend the item again and the scanned codes are
            ' cleared. Exit Sub then skips every later step, but the Finally block still runs.
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-貸出中にエラーになりました。", Nothing)
            clsCommon2.WriteExceptionLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-貸出中にエラーになりました。" & vbNewLine & strSQL, ex)

            MessageBox.Show(Trim(txt_BooksCode.Text) & "　" & Trim(lbl_BookName.Text) & "の貸出中にエラーになりました。" & System.Environment.NewLine & "もう1度、貸出を行ってください。", "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Beep() '入力音

            txt_AllCode.Text = ""
            txt_BooksCode.Text = ""
            Exit Sub

        Finally
            ' Runs on success and also on the catch's Exit Sub, so SQL is left without parameters
            ' and Cn is left closed either way.
            SQL.Parameters.Clear()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        ' The cancel button is turned on only when Flg_Cancel is 1. Otherwise it keeps its current
        ' state.
        If Flg_Cancel = 1 Then
            btu_Torikesi.Enabled = True '取消ボタン
        End If

        '個人情報保護の設定で表示・非表示を制御
        If m_gBaseInfo.Information_Protect = True Then
            ' With privacy protection on, the name, the book title and Label3 are shown as
            ' asterisks, and the masked name is also what m_strBeforeSimei keeps.
            lbl_Simei2.Text = "********"
            lbl_siryoumei.Text = "****************"
            Label3.Text = "**********"
            m_strBeforeSimei = "********"
        Else
            lbl_Simei2.Text = txt_Simei.Text
            lbl_siryoumei.Text = lbl_BookName.Text
            m_strBeforeSimei = lbl_Simei2.Text
        End If

        Label2.Text = "さんが"
        lbl_action.Text = m_LOCAL_MSG(13)

        ' Remembered as the last borrower. It is also the source of delRiyousya below.
        m_strBeforeGuest = txt_GuestCode.Text

        txt_BooksCode.Text = ""
        clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-" & lbl_action.Text, Nothing)

        'スキャン終了後に生徒コードクリア
        txt_GuestCode.ReadOnly = True
        ' Guest-code entry and search are locked after the loan. Nothing in this method unlocks
        ' them again.
        txt_GuestCode.Enabled = False
        txt_GuestCode.TabStop = False
        btn_Search.Enabled = False

        '予約中削除処理スレッド
        delRiyousya = CDbl(m_strBeforeGuest)
        ' delRiyousya comes from the guest code through CDbl, which raises an error on non-numeric
        ' text; this happens outside the Try. Both values are stored in shared fields before the
        ' thread starts.
        delId = Id

        ' Join right after Start blocks this method until the thread finishes, so the steps below
        ' run after it. A Thread can be started only once, so each call needs a fresh, unstarted
        ' Thread from the caller.
        thrdelYoyaku.Start()
        thrdelYoyaku.Join()

        m_strBeforeSyoribi = Format(CDate(Nitiji_K), "yyyy/MM/dd")   ' the lending date the loan was stored with
        TC = 0   ' this loan can be undone again (Kanendo_Henkyaku set 1)
        ' Keeps the current process label text together with the other previous-loan values.
        m_strBeforeSyori = lbl_Proc.Text

        ' "#,##0" adds thousands separators: 1234 becomes "1,234", and 0 stays "0".
        txt_Rental.Text = Format(getRentalDataCount_Today(), "#,##0")
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

        'バーコードリーダー制御用（2017.07.03加筆）
        If txt_AllCode.Visible = True Then
            ' Focus goes back to whichever scan box is visible, ready for the next barcode.
            txt_AllCode.Focus()
        Else
            txt_BooksCode.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Same flow as ClassRental_Insert, except that department, grade and class come from
    ''' m_strBeforeGakka, m_strBeforeGakunen and m_strBeforeClass rather than from labels. Those
    ''' fields must therefore be filled before this is called.
    ''' </summary>
    Private Sub Rental_Insert(ByRef dtSet As DataSet, ByRef oDa As SqlDataAdapter, ByRef thrdelYoyaku As System.Threading.Thread)
        ' Start tick for the debug timings written further down.
        Dim tmpStart As Integer = Environment.TickCount
        Dim result As Integer = 0

        Dim strSQL As String = ""

        m_strBeforeTime = System.DateTime.Now.Hour & ":" & System.DateTime.Now.Minute & ":" & System.DateTime.Now.Millisecond

        ' Resets the remembered reservation date to 1900/01/01 first. This happens even when the
        ' term check below ends the method.
        Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")

        ' The columns are in a different order from ClassRental_Insert. The literal 1 is again in
        ' the 貸出中フラグ position.
        strSQL = "INSERT INTO Ｔ＿貸出 ( "
        strSQL = strSQL & "登録番号, "
        strSQL = strSQL & "生徒番号," 
        strSQL = strSQL & "学科,"
        strSQL = strSQL & "学年,"
        strSQL = strSQL & "クラス,"
        strSQL = strSQL & "貸出中フラグ, "
        strSQL = strSQL & "貸出年月日,"
        strSQL = strSQL & "返却予定日,"

        strSQL = strSQL & "年,"
        strSQL = strSQL & "月,"
        strSQL = strSQL & "日,"
        strSQL = strSQL & "学期,"
        strSQL = strSQL & "期間範囲,"
        strSQL = strSQL & "時間) "
        strSQL = strSQL & "VALUES("


        strSQL = strSQL & "@BooksCode,"
        strSQL = strSQL & "@GuestCode,"
        strSQL = strSQL & "@Gakka,"
        strSQL = strSQL & "@Gakunen,"
        strSQL = strSQL & "@Class,"
        strSQL = strSQL & "1, "
        strSQL = strSQL & "@RentalDate,"
        strSQL = strSQL & "@ReturnDate,"
        strSQL = strSQL & "@Year,"
        strSQL = strSQL & "@Month,"
        strSQL = strSQL & "@Day,"
        strSQL = strSQL & "@Gakki,"
        strSQL = strSQL & "@Kikan,"
        strSQL = strSQL & "@Time)"

        Dim objGakunen As Object
        ' Grade comes from m_strBeforeGakunen: an empty value is sent as 0, anything else is sent
        ' as it is.
        If m_strBeforeGakunen = "" Then
            objGakunen = 0
        Else
            objGakunen = m_strBeforeGakunen
        End If

        Dim intYear As Integer = DatePart("yyyy", Now)
        Dim intMonth As Integer = DatePart("m", Now)
        Dim intDay As Integer = DatePart("d", Now)

        Dim strGakki As String = ""
        Dim strKikan As String = ""

        If m_gBaseInfo.gTotal1.Total1Start = "1900/01/01" Then
            strGakki = m_gBaseInfo.gTotal1.Total1Title
            strKikan = "0_" & Month(Now())
        ElseIf Format(m_gBaseInfo.gTotal1.Total1Start, "yyyy/MM/dd") <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal1.Total1End, "yyyy/MM/dd") Then
            strGakki = m_gBaseInfo.gTotal1.Total1Title
            strKikan = m_gBaseInfo.gTotal1.Total1Title.Substring(0, 1) & "_" & Month(Now())
        ElseIf Format(m_gBaseInfo.gTotal2.Total2Start, "yyyy/MM/dd") <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal2.Total2End, "yyyy/MM/dd") Then
            strGakki = m_gBaseInfo.gTotal2.Total2Title
            strKikan = m_gBaseInfo.gTotal2.Total2Title.Substring(0, 1) & "_" & Month(Now())
        ElseIf Format(m_gBaseInfo.gTotal3.Total3Start, "yyyy/MM/dd") <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal3.Total3End, "yyyy/MM/dd") Then
            strGakki = m_gBaseInfo.gTotal3.Total3Title
            strKikan = m_gBaseInfo.gTotal3.Total3Title.Substring(0, 1) & "_" & Month(Now())
        ElseIf Format(m_gBaseInfo.gTotal4.Total4Start, "yyyy/MM/dd") <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal4.Total4End, "yyyy/MM/dd") Then
            strGakki = m_gBaseInfo.gTotal4.Total4Title
            strKikan = m_gBaseInfo.gTotal4.Total4Title.Substring(0, 1) & "_" & Month(Now())
        Else
            clsCommon2.WriteTraceLog("クラス別月別集計の範囲を超えています。基本情報の「クラス別月別集計」の範囲を確認してください。", Nothing)
            MessageBox.Show("クラス別月別集計の範囲を超えています。基本ソフトの「クラス別月別集計」の範囲を確認してください。", "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' No range matched, so the method returns with no insert and no screen change.
            Exit Sub
        End If

        Try
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BooksCode", txt_BooksCode.Text)
            SQL.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)
            SQL.Parameters.AddWithValue("@Gakka", m_strBeforeGakka)
            SQL.Parameters.AddWithValue("@Gakunen", objGakunen)
            SQL.Parameters.AddWithValue("@Class", m_strBeforeClass)
            SQL.Parameters.AddWithValue("@RentalDate", Nitiji_K)
            SQL.Parameters.AddWithValue("@ReturnDate", Nitiji_H)
            SQL.Parameters.AddWithValue("@Year", intYear)
            SQL.Parameters.AddWithValue("@Month", intMonth)
            SQL.Parameters.AddWithValue("@Day", intDay)
            SQL.Parameters.AddWithValue("@Gakki", strGakki)
            SQL.Parameters.AddWithValue("@Kikan", strKikan)
            SQL.Parameters.AddWithValue("@Time", m_strBeforeTime)

            ' Cn is opened only when it is closed, and the Finally block closes it again after the
            ' statement.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            result = SQL.ExecuteNonQuery()

            ' A count of zero or less is logged as a failure, but the code after the Try still
            ' runs.
            If result <= 0 Then
                clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & txt_BooksCode.Text & "-" & lbl_BookName.Text & "-貸出に失敗しました。", Nothing)
            Else
                clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & txt_BooksCode.Text & "-" & lbl_BookName.Text & "-借りました。", Nothing)

                'Ｐ型なら通帳印字すべき状態を示すフラグがON
                If BankbookCK Then
                    ' Bankbook printing has its own Try, so a print failure is only logged and the
                    ' saved loan row stays. This includes a book code that Int cannot convert.
                    Try
                        clsCommon2.WriteBankbook(0, Nitiji_K, dt.ToString("HHmmss"), Nitiji_H, "", txt_GuestCode.Text, _
                                                BankBookName, dt.ToString("yyyy/MM/dd"), 1, 1, BankBookClass, _
                                                Int(txt_BooksCode.Text), W_ISBN, W_書名, W_本体価格, W_著者名, _
                                                W_出版社, W_分類記号, W_頁数, Nothing)
                    Catch exPrint As Exception
                        clsCommon2.WriteExceptionLog(txt_Simei.Text & "-" & txt_BooksCode.Text & "-" & lbl_BookName.Text & "-通帳印字中にエラーになりました。", exPrint)
                    End Try
                End If
                ' The W_ book details are cleared after every successful insert, whether printed
                ' or not, so the next loan cannot pick them up.
                W_ISBN = ""
                W_本体価格 = 0
                W_著者名 = ""
                W_出版社 = ""
                W_頁数 = 0
                W_分類記号 = ""
                W_書名 = ""
            End If

        Catch ex As Exception
            ' The same failure path as in ClassRental_Insert: codes are cleared and Exit Sub skips
            ' the rest, while Finally still runs.
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & txt_BooksCode.Text & "-" & lbl_BookName.Text & "-貸出中にエラーになりました。", Nothing)
            clsCommon2.WriteExceptionLog(txt_Simei.Text & "-" & txt_BooksCode.Text & "-" & lbl_BookName.Text & "-貸出中にエラーになりました。" & vbNewLine & strSQL, ex)

            MessageBox.Show(Trim(txt_BooksCode.Text) & "　" & Trim(lbl_BookName.Text) & "の貸出中にエラーになりました。" & System.Environment.NewLine & "もう1度、貸出を行ってください。", "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Beep()

            txt_AllCode.Text = ""
            txt_BooksCode.Text = ""
            Exit Sub

        Finally
            ' Leaves SQL without parameters and Cn closed on every exit from the Try.
            SQL.Parameters.Clear()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        '貸出成功

        If Flg_Cancel = 1 Then
            ' The cancel button is turned on only when Flg_Cancel is 1.
            btu_Torikesi.Enabled = True '取消ボタン
        End If

        '個人情報保護の設定で表示・非表示を制御
        If m_gBaseInfo.Information_Protect = True Then
            ' The same masking rule as above: with protection on, the remembered name is asterisks
            ' too.
            lbl_Simei2.Text = "********"
            lbl_siryoumei.Text = "****************"
            Label3.Text = "**********"
            m_strBeforeSimei = "********"
        Else
            lbl_Simei2.Text = txt_Simei.Text
            lbl_siryoumei.Text = lbl_BookName.Text
            m_strBeforeSimei = lbl_Simei2.Text
        End If

        Label2.Text = "さんが"
        lbl_action.Text = m_LOCAL_MSG(13)

        m_strBeforeGuest = txt_GuestCode.Text

        If Not txt_AllCode.Visible Then
            ' When the all-code box is hidden, the history grid is emptied and rebound to the
            ' cleared table.
            m_tblRental.Rows.Clear()
            dgHistory.DataSource = m_tblRental
        End If

        txt_BooksCode.Text = ""

        ' CDbl raises an error on a guest code that is not numeric. This runs after the insert has
        ' already been committed.
        delRiyousya = CDbl(m_strBeforeGuest)
        delId = Id

        '処理時間計測（貸出冊数取得まで）
        Debug.WriteLine("Rental_Insert 1：" & (System.Environment.TickCount - tmpStart).ToString & "ミリ秒")
        ' TickCount differences are in milliseconds: a start of 1000 and a current value of 1045
        ' print 45. Debug.WriteLine produces output only when DEBUG is defined.
        tmpStart = Environment.TickCount

        'ここのWhere識に今日の日付があるのでその変わり目に目印（貸出回数、返却回数クリア未動作の為）
        m_strBeforeSyoribi = Format(CDate(Nitiji_K), "yyyy/MM/dd")   ' the lending date the loan was stored with
        TC = 0   ' this loan can be undone again (Kanendo_Henkyaku set 1)

        '処理時間計測
        Debug.WriteLine("Rental_Insert 2：" & (System.Environment.TickCount - tmpStart).ToString & "ミリ秒")

        ' Keeps the current process label text with the other previous-loan values.
        m_strBeforeSyori = lbl_Proc.Text
        tmpStart = Environment.TickCount
        ' Counters are refreshed and formatted with thousands separators, so 1234 shows as
        ' "1,234".
        txt_Rental.Text = Format(getRentalDataCount_Today(), "#,##0")
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

        '処理時間計測
        Debug.WriteLine("貸出冊数取得：" & (System.Environment.TickCount - tmpStart).ToString & "ミリ秒")

        ' Reservation deletion runs last, on the calling thread, after delRiyousya and delId have
        ' been set above and the counters refreshed.
        delYoyaku()
    End Sub


End Class
