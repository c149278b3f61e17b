' Builds the loan lists for one school class, meaning loan rows with student number 0 filtered by
' department, year and class, and merges them into m_tblRental. The three query methods each fill
' their own ten-column work table through the shared command SQL, connection Cn and reader dr.
' Each query is limited to the school year that contains today, April 1 to March 31.
' CreateRental_Class runs none of these queries; it copies what m_tblRental_WK4,
' m_tblRental_Kanendo and m_tblRental_WK1 hold when it is called. Query failures are appended to
' SPJr_ERR.txt and returned as False.
Option Strict Off
Imports System.Data.SqlClient

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "メンバー変数定義"


#End Region

#Region "RentalクラスCreate"
    '------------------------------------------------------------------------------------
    '   機能：Rentalクラスデータセット作成
    '   戻値：True:成功、False:失敗
    '-----------------------------------------------------------------
    Public Function CreateRental_Class_WK2(ByVal IN_Gakka As String,
                                            ByVal IN_Gakunen As String,
                                            ByVal IN_Class As String) As Boolean
        ' Fills m_tblRental_WK2 with the class's loans as still-out rows: every row gets the △
        ' flag, status 2 and an empty return date as constants, whatever the loan record holds.
        ' Returns True only when the Try block runs to its end.
        Dim Ret As Boolean

        'テーブル

        m_tblRental_WK2.Rows.Clear()
        'このテーブルに、返却予定の貸し出し本をすべて取得する
        With m_tblRental_WK2
            ' The columns are added only on the first call, when the table has none; later calls
            ' keep them and rely on the Rows.Clear above. Their order must match the ten-value
            ' arrays in the read loop, because Rows.Add places values by position.
            If .Columns.Count = 0 Then
                .Clear()
                .Columns.Clear()
                .Columns.Add(New DataColumn("書名", GetType(String)))           '書名
                .Columns.Add(New DataColumn("登録番号", GetType(Double)))       '登録番号
                .Columns.Add(New DataColumn("貸出年月日", GetType(String)))     '貸出年月日
                .Columns.Add(New DataColumn("返却予定日", GetType(String)))     '返却予定日
                .Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))   '貸出中フラグ（（貸出／履歴））
                .Columns.Add(New DataColumn("返却年月日", GetType(String)))     '返却年月日
                .Columns.Add(New DataColumn("請求番号", GetType(String)))       '請求番号
                .Columns.Add(New DataColumn("延長", GetType(String)))           '延長（いらない）
                .Columns.Add(New DataColumn("取消", GetType(String)))           '取消（いらない）
                .Columns.Add(New DataColumn("状況_LONG", GetType(Long)))         '状況 1=貸出(50音・汎用・出版）
            End If
        End With

        Dim strSQL As String


        ' Each column gets an alias so the reader can fetch it by name below. 貸出フラグ and 返却日 differ
        ' from the DataTable column names, but that does not matter because the row values are
        ' placed by position.
        strSQL = "SELECT "

        ' With Information_Protect on, every title comes back as the same run of asterisks, so the
        ' grid shows no book titles.
        If m_gBaseInfo.Information_Protect = True Then '情報保護モードなら
            strSQL = strSQL & "'**************' AS 書名, "
        Else    '通常ならば
            strSQL = strSQL & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "   '本の名前
        End If

        strSQL = strSQL & "Ｔ＿貸出.登録番号, "                                                       '登録番号
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "                           '貸出年月日
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "                           '返却予定日
        ' The flag and the return date are literals rather than loan-row values, so every row in
        ' this list is marked as out on loan.
        strSQL = strSQL & "'△' AS 貸出フラグ, "                                                             '貸出中フラグ
        strSQL = strSQL & "'' AS 返却日 , "                                                     '返却日
        strSQL = strSQL & "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "                 '請求番号
        ' Status is a fixed 2 here, while WK3 uses 5 and WK4 derives 3 or 4, so rows from the
        ' separate lists can still be told apart after CreateRental_Class merges them.
        strSQL = strSQL & "2 AS 状況_LONG "                                     '状況(LONG) 2 =未返却延滞
        strSQL = strSQL & "FROM (Ｔ＿貸出 "                                                     'テーブル
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        ' Only loan rows with student number 0 are read, so loans recorded against an individual
        ' student number never appear in these class lists.
        strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=0 "                                            '貸出・生徒番号
        ' An empty department does not use @Gakka; it matches rows whose department is a single
        ' space. In both branches the OR on the line below also admits rows whose department is
        ' null.
        If IN_Gakka = "" Then
            strSQL = strSQL & "AND (Ｔ＿貸出.学科=' ' "   '学科
        Else
            strSQL = strSQL & "AND (Ｔ＿貸出.学科=@Gakka "   '学科
        End If
        ' The parenthesis opened above closes here, which keeps the OR inside the department test
        ' so it cannot bypass the year and class conditions.
        strSQL = strSQL & "OR T＿貸出.学科 Is Null ) "
        strSQL = strSQL & "AND Ｔ＿貸出.学年=@Gakunen "                               '学年
        strSQL = strSQL & "AND Ｔ＿貸出.クラス=@Class "                         'クラス

        ' Settings 0 and 1 keep only rows still flagged as lent whose due date is later than
        ' today; a due date equal to today is excluded. Dates are compared as yyyy/MM/dd text, so
        ' the order is correct only if the stored values use that format. Other settings skip this
        ' filter.
        If m_gBaseInfo.RentalResultsIndication = 0 Or m_gBaseInfo.RentalResultsIndication = 1 Then
            strSQL = strSQL & "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 > '" & Format(Now, "yyyy/MM/dd") & "' "
        End If

        '2012/4/4-------------------------------------------------
        '期間限定

        Dim STR_dates1 As String
        Dim STR_dates2 As String
        Dim STR_Renge As String
        STR_dates1 = ""
        STR_dates2 = ""
        STR_Renge = ""

        ' Month(Now) - 1 runs from 0 to 11, so cases 0 to 2 are January to March and 3 to 11 are
        ' April to December, and both dates are always set. Example: in February of year Y the
        ' range is Y-1/04/01 to Y/03/31; in May it is Y/04/01 to Y+1/03/31.
        Select Case Month(Now) - 1
            Case 0, 1, 2
                ' DateAdd moves back one year and .Year takes only that year's number; the date
                ' string carries its own single quotes.
                STR_dates1 = "'" & DateAdd(DateInterval.Year, -1, Now).Year & "/04/01'"
                STR_dates2 = "'" & Now.Year & "/03/31'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                STR_dates1 = "'" & Now.Year & "/04/01'"
                STR_dates2 = "'" & (Now.Year + 1) & "/03/31'"
        End Select


        ' The dates already carry quotes, so this concatenation yields doubled quotes such as
        ' ''Y/04/01''. The Replace below turns each pair back into one quote. STR_Renge is never
        ' empty here, so the Replace always runs.
        STR_Renge = " Ｔ＿貸出.貸出年月日 between '" & STR_dates1 & "' and '" & STR_dates2 & "' "
        If STR_Renge <> "" Then
            STR_Renge = Replace(STR_Renge, "''", "'")
        End If
        ' BETWEEN includes both ends, so loans dated April 1 or March 31 stay in the list.
        strSQL = strSQL & " AND (" & STR_Renge & ") " & vbCrLf
        '------------------------------------------------------------
        strSQL = strSQL & "ORDER BY Ｔ＿貸出.貸出年月日 DESC ,Ｔ＿貸出.返却予定日 ASC, Ｔ＿貸出.登録番号 ASC "                      'Tグループ
        Try
            SQL.CommandText = strSQL
            ' Parameters left on the shared command by the previous call are removed first. A
            ' Nothing argument is sent as an empty string, and @Gakka is added even when the
            ' department branch did not reference it.
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@Gakka", If(IN_Gakka, ""))
            SQL.Parameters.AddWithValue("@Gakunen", If(IN_Gakunen, ""))
            SQL.Parameters.AddWithValue("@Class", If(IN_Class, ""))
            ' Cn is opened only when it is closed, and SQL.Connection is assigned only inside this
            ' branch; if Cn is already open, the command keeps the connection it was given
            ' earlier.
            If Cn.State = ConnectionState.Closed Then       'コネクションクローズされていたら、
                Cn.ConnectionString = m_Connection          'コネクションストリング設定
                SQL.Connection = Cn                         'データベースへ接続
                Cn.Open()                                   'データベースオープン
            End If
            ' The reader stays open until the Finally block, so nothing else may use Cn while the
            ' loop below is reading.
            dr = SQL.ExecuteReader()                        'クエリーを実行


            ' Each record becomes ten values in column order; the 延長 and 取消 columns receive image
            ' paths built from ImagePath, not query data. The registration number is the only
            ' column not wrapped in ISNULL, so a null there makes CDbl throw, and the rows loaded
            ' before it stay in the table.
            Do While dr.Read                        'レコードがあれば、
                '貸出テーブルに積み込み
                m_tblRental_WK2.Rows.Add(New Object() {CStr(dr("書名")), _
                                                    CDbl(dr("登録番号")),
                                                    CStr(dr("貸出年月日")),
                                                    CStr(dr("返却予定日")),
                                                    CStr(dr("貸出フラグ")),
                                                    CStr(dr("返却日")),
                                                    CStr(dr("請求番号")),
                                                    ImagePath & "en.jpg",
                                                    ImagePath & "tori.jpg",
                                                    dr("状況_LONG")})
            Loop
            ' AcceptChanges marks the loaded rows as unchanged and runs only when every record was
            ' read without error.
            m_tblRental_WK2.AcceptChanges()     '変更を受け入れる。
            Ret = True                          '戻り値セット

        Catch ex As Exception

            '予期せぬエラー
            Dim STR_Err = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :CreateRental_Class_WK2"
            ' The timestamp, the exception text and the method name are appended to SPJr_ERR.txt
            ' in the application folder in the system default encoding; the exception is not
            ' rethrown.
            Dim wr As System.IO.StreamWriter
            wr = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            wr.Write(STR_Err)
            wr.Close()

            ' The caller sees only False; the details exist only in the log file.
            Ret = False
        Finally
            ' The shared reader and connection are closed on success and on failure, so the next
            ' method that uses Cn finds it closed and reopens it.
            If Not (dr Is Nothing) Then         'リーダーが存在していたらクローズする
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then 'コネクションが開いていたらクローズする
                Cn.Close()
            End If

        End Try

        ' Ret is still its default False unless the Try block reached its end.
        CreateRental_Class_WK2 = Ret    '戻り値セット
    End Function

    ''' <summary>
    ''' Fills m_tblRental_WK3 with the class's history: every row is flagged ○ with status 5 and
    ''' carries the return date stored on the loan row. The connection handling, school-year window
    ''' and error logging follow CreateRental_Class_WK2.
    ''' </summary>
    Public Function CreateRental_Class_WK3(ByVal IN_Gakka As String,
                                            ByVal IN_Gakunen As String,
                                            ByVal IN_Class As String) As Boolean
        Dim Ret As Boolean

        'テーブル

        m_tblRental_WK3.Rows.Clear()
        'このテーブルに、返却予定の貸し出し本をすべて取得する
        With m_tblRental_WK3
            If .Columns.Count = 0 Then
                .Clear()
                .Columns.Clear()
                .Columns.Add(New DataColumn("書名", GetType(String)))           '書名
                .Columns.Add(New DataColumn("登録番号", GetType(Double)))       '登録番号
                .Columns.Add(New DataColumn("貸出年月日", GetType(String)))     '貸出年月日
                .Columns.Add(New DataColumn("返却予定日", GetType(String)))     '返却予定日
                .Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))   '貸出中フラグ（（貸出／履歴））
                .Columns.Add(New DataColumn("返却年月日", GetType(String)))     '返却年月日
                .Columns.Add(New DataColumn("請求番号", GetType(String)))       '請求番号
                .Columns.Add(New DataColumn("延長", GetType(String)))           '延長（いらない）
                .Columns.Add(New DataColumn("取消", GetType(String)))           '取消（いらない）
                .Columns.Add(New DataColumn("状況_LONG", GetType(Long)))         '状況 1=貸出(50音・汎用・出版）
            End If
        End With

        Dim strSQL As String


        strSQL = "SELECT "

        If m_gBaseInfo.Information_Protect = True Then '情報保護モードなら
            strSQL = strSQL & "'**************' AS 書名, "
        Else    '通常ならば
            strSQL = strSQL & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "   '本の名前
        End If

        strSQL = strSQL & "Ｔ＿貸出.登録番号, "                                                       '登録番号
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "                           '貸出年月日
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "                           '返却予定日
        strSQL = strSQL & "'○' AS 貸出フラグ, "                                                             '貸出中フラグ

        ' A null return date comes back as an empty string, so the CStr in the read loop does not
        ' fail on it.
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.返却年月日,'') AS 返却日, "                     '返却年月日 2011/01/31
        strSQL = strSQL & "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "                 '請求番号

        strSQL = strSQL & "5 AS 状況_LONG "                                     '状況(LONG) 5=返却

        strSQL = strSQL & "FROM (Ｔ＿貸出 "                                                     'テーブル
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=0 "                                            '貸出・生徒番号
        ' Same department rule as in WK2: an empty department matches a single space or null, and
        ' any other value is bound through @Gakka.
        If IN_Gakka = "" Then
            strSQL = strSQL & "AND (Ｔ＿貸出.学科=' ' "   '学科
        Else
            strSQL = strSQL & "AND (Ｔ＿貸出.学科=@Gakka "   '学科
        End If
        strSQL = strSQL & "OR T＿貸出.学科 Is Null ) "
        strSQL = strSQL & "AND Ｔ＿貸出.学年=@Gakunen "                               '学年
        strSQL = strSQL & "AND Ｔ＿貸出.クラス=@Class "                         'クラス
        ' Rows returned today are left out of the history. A null return date also drops out,
        ' because SQL does not evaluate a comparison with null as true.
        strSQL = strSQL & "AND Ｔ＿貸出.返却年月日<>'" & Format(Now, "yyyy/MM/dd") & "' "  '履歴は今日のものは表示しない

        ' Only setting 0 narrows this list further, to rows still flagged as lent; unlike WK2,
        ' setting 1 leaves this list unrestricted.
        If m_gBaseInfo.RentalResultsIndication = 0 Then
            strSQL = strSQL & "AND Ｔ＿貸出.貸出中フラグ=1 "
        End If
        '2012/4/4-------------------------------------------------
        '期間限定

        Dim STR_dates1 As String
        Dim STR_dates2 As String
        Dim STR_Renge As String
        STR_dates1 = ""
        STR_dates2 = ""
        STR_Renge = ""

        ' Same April-to-March school-year window as in WK2, applied to the loan date.
        Select Case Month(Now) - 1
            Case 0, 1, 2
                STR_dates1 = "'" & DateAdd(DateInterval.Year, -1, Now).Year & "/04/01'"
                STR_dates2 = "'" & Now.Year & "/03/31'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                STR_dates1 = "'" & Now.Year & "/04/01'"
                STR_dates2 = "'" & (Now.Year + 1) & "/03/31'"
        End Select


        STR_Renge = " Ｔ＿貸出.貸出年月日 between '" & STR_dates1 & "' and '" & STR_dates2 & "' "
        If STR_Renge <> "" Then
            STR_Renge = Replace(STR_Renge, "''", "'")
        End If
        strSQL = strSQL & " AND (" & STR_Renge & ") " & vbCrLf
        '------------------------------------------------------------
        strSQL = strSQL & "ORDER BY Ｔ＿貸出.貸出年月日 DESC ,Ｔ＿貸出.返却予定日 ASC,  Ｔ＿貸出.登録番号 ASC "                      'Tグループ
        Try
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@Gakka", If(IN_Gakka, ""))
            SQL.Parameters.AddWithValue("@Gakunen", If(IN_Gakunen, ""))
            SQL.Parameters.AddWithValue("@Class", If(IN_Class, ""))
            If Cn.State = ConnectionState.Closed Then       'コネクションクローズされていたら、
                Cn.ConnectionString = m_Connection          'コネクションストリング設定
                SQL.Connection = Cn                         'データベースへ接続
                Cn.Open()                                   'データベースオープン
            End If
            dr = SQL.ExecuteReader()                        'クエリーを実行
            ' Same positional ten-value mapping as in WK2, including the two image paths.
            Do While dr.Read                        'レコードがあれば、
                '貸出テーブルに積み込み
                m_tblRental_WK3.Rows.Add(New Object() {CStr(dr("書名")), _
                                                    CDbl(dr("登録番号")),
                                                    CStr(dr("貸出年月日")),
                                                    CStr(dr("返却予定日")),
                                                    CStr(dr("貸出フラグ")),
                                                    CStr(dr("返却日")),
                                                    CStr(dr("請求番号")),
                                                    ImagePath & "en.jpg",
                                                    ImagePath & "tori.jpg",
                                                    dr("状況_LONG")})
            Loop
            m_tblRental_WK3.AcceptChanges()     '変更を受け入れる。
            Ret = True                          '戻り値セット

        Catch ex As Exception

            '予期せぬエラー
            Dim STR_Err = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :CreateRental_Class_WK3"
            Dim wr As System.IO.StreamWriter
            wr = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            wr.Write(STR_Err)
            wr.Close()

            Ret = False
        Finally
            If Not (dr Is Nothing) Then         'リーダーが存在していたらクローズする
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then 'コネクションが開いていたらクローズする
                Cn.Close()
            End If

        End Try

        CreateRental_Class_WK3 = Ret    '戻り値セット
    End Function

    ''' <summary>
    ''' Fills m_tblRental_WK4 with the loans and returns of the day held in STR_DATES_RENTAL, taking
    ''' the flag and status from each loan row instead of using constants.
    ''' </summary>
    Public Function CreateRental_Class_WK4(ByVal IN_Gakka As String,
                                            ByVal IN_Gakunen As String,
                                            ByVal IN_Class As String) As Boolean
        Dim Ret As Boolean

        'テーブル

        m_tblRental_WK4.Rows.Clear()
        'このテーブルに、返却予定の貸し出し本をすべて取得する
        With m_tblRental_WK4
            If .Columns.Count = 0 Then
                .Clear()
                .Columns.Clear()
                .Columns.Add(New DataColumn("書名", GetType(String)))           '書名
                .Columns.Add(New DataColumn("登録番号", GetType(Double)))       '登録番号
                .Columns.Add(New DataColumn("貸出年月日", GetType(String)))     '貸出年月日
                .Columns.Add(New DataColumn("返却予定日", GetType(String)))     '返却予定日
                .Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))   '貸出中フラグ（（貸出／履歴））
                .Columns.Add(New DataColumn("返却年月日", GetType(String)))     '返却年月日
                .Columns.Add(New DataColumn("請求番号", GetType(String)))       '請求番号
                .Columns.Add(New DataColumn("延長", GetType(String)))           '延長（いらない）
                .Columns.Add(New DataColumn("取消", GetType(String)))           '取消（いらない）
                .Columns.Add(New DataColumn("状況_LONG", GetType(Long)))         '状況 1=貸出(50音・汎用・出版）
            End If
        End With

        Dim strSQL As String


        strSQL = "SELECT "

        If m_gBaseInfo.Information_Protect = True Then '情報保護モードなら
            strSQL = strSQL & "'**************' AS 書名, "
        Else    '通常ならば
            strSQL = strSQL & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "   '本の名前
        End If

        strSQL = strSQL & "Ｔ＿貸出.登録番号, "                                                       '登録番号
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "                           '貸出年月日
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "                           '返却予定日
        ' A loan flag of 1 becomes △, and anything else, including null, becomes ○. The status
        ' CASE below tests the same flag and gives 3 or 4, so the two columns always agree.
        strSQL = strSQL & "(CASE Ｔ＿貸出.貸出中フラグ WHEN 1 THEN '△' ELSE '○' END) AS 貸出フラグ, " '貸出中フラグ

        strSQL = strSQL & "ISNULL(Ｔ＿貸出.返却年月日,'') AS 返却日, "                     '返却年月日 2011/01/31
        strSQL = strSQL & "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "                 '請求番号

        strSQL = strSQL & "(CASE Ｔ＿貸出.貸出中フラグ WHEN 1 THEN 3 else 4 END) AS 状況_LONG "                                     '状況(LONG)

        strSQL = strSQL & "FROM (Ｔ＿貸出 "                                                     'テーブル
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=0 "                                            '貸出・生徒番号
        ' An empty department adds no department condition here, so loans from every department
        ' match the year and class.
        If IN_Gakka = "" Then
        Else
            strSQL = strSQL & "AND Ｔ＿貸出.学科=@Gakka "   '学科
        End If

        strSQL = strSQL & "AND Ｔ＿貸出.学年=@Gakunen "                               '学年
        strSQL = strSQL & "AND Ｔ＿貸出.クラス=@Class "                         'クラス

        ' A row matches when either its loan date or its return date is that day. CDate runs
        ' before the Try block, so a STR_DATES_RENTAL value it cannot parse raises to the caller
        ' instead of being logged and returned as False.
        strSQL = strSQL & "AND (Ｔ＿貸出.貸出年月日='" & Format(CDate(STR_DATES_RENTAL), "yyyy/MM/dd") & "' "
        strSQL = strSQL & "OR Ｔ＿貸出.返却年月日='" & Format(CDate(STR_DATES_RENTAL), "yyyy/MM/dd") & "') "   'この日付が更新日なのだ
        ' Rows already returned are always included, and rows still lent are added only under
        ' setting 0. The closing parenthesis keeps this OR separate from the date test above.
        strSQL = strSQL & "AND (Ｔ＿貸出.貸出中フラグ=0 "                                     'まだそのデータが返却されていなかったら
        If m_gBaseInfo.RentalResultsIndication = 0 Then
            strSQL = strSQL & "OR Ｔ＿貸出.貸出中フラグ=1 "                                     '未返却のデータも表示する場合
        End If
        strSQL = strSQL & ") "
        '2012/4/4-------------------------------------------------
        '期間限定

        Dim STR_dates1 As String
        Dim STR_dates2 As String
        Dim STR_Renge As String
        STR_dates1 = ""
        STR_dates2 = ""
        STR_Renge = ""

        Select Case Month(Now) - 1
            Case 0, 1, 2
                STR_dates1 = "'" & DateAdd(DateInterval.Year, -1, Now).Year & "/04/01'"
                STR_dates2 = "'" & Now.Year & "/03/31'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                STR_dates1 = "'" & Now.Year & "/04/01'"
                STR_dates2 = "'" & (Now.Year + 1) & "/03/31'"
        End Select


        STR_Renge = " Ｔ＿貸出.貸出年月日 between '" & STR_dates1 & "' and '" & STR_dates2 & "' "
        If STR_Renge <> "" Then
            STR_Renge = Replace(STR_Renge, "''", "'")
        End If
        ' The school-year window applies to the loan date, so a return today on a loan from an
        ' earlier school year is not listed.
        strSQL = strSQL & " AND (" & STR_Renge & ") " & vbCrLf
        '------------------------------------------------------------
        strSQL = strSQL & "ORDER BY Ｔ＿貸出.貸出中フラグ ASC, Ｔ＿貸出.返却予定日 ASC, Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "                      'Tグループ
        Try
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@Gakka", If(IN_Gakka, ""))
            SQL.Parameters.AddWithValue("@Gakunen", If(IN_Gakunen, ""))
            SQL.Parameters.AddWithValue("@Class", If(IN_Class, ""))
            If Cn.State = ConnectionState.Closed Then       'コネクションクローズされていたら、
                Cn.ConnectionString = m_Connection          'コネクションストリング設定
                SQL.Connection = Cn                         'データベースへ接続
                Cn.Open()                                   'データベースオープン
            End If
            ' Same mapping as the other lists; CreateRental_Class later counts the rows of this
            ' table whose fifth value is △.
            dr = SQL.ExecuteReader()                        'クエリーを実行
            Do While dr.Read                        'レコードがあれば、
                '貸出テーブルに積み込み
                m_tblRental_WK4.Rows.Add(New Object() {CStr(dr("書名")), _
                                                    CDbl(dr("登録番号")),
                                                    CStr(dr("貸出年月日")),
                                                    CStr(dr("返却予定日")),
                                                    CStr(dr("貸出フラグ")),
                                                    CStr(dr("返却日")),
                                                    CStr(dr("請求番号")),
                                                    ImagePath & "en.jpg",
                                                    ImagePath & "tori.jpg",
                                                    dr("状況_LONG")})
            Loop
            m_tblRental_WK4.AcceptChanges()     '変更を受け入れる。
            Ret = True                          '戻り値セット

        Catch ex As Exception

            '予期せぬエラー
            Dim STR_Err = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :CreateRental_Class_WK4"
            Dim wr As System.IO.StreamWriter
            wr = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            wr.Write(STR_Err)
            wr.Close()

            Ret = False
        Finally
            If Not (dr Is Nothing) Then         'リーダーが存在していたらクローズする
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then 'コネクションが開いていたらクローズする
                Cn.Close()
            End If

        End Try

        CreateRental_Class_WK4 = Ret    '戻り値セット
    End Function

    ''' <summary>
    ''' Merges m_tblRental_WK4, m_tblRental_Kanendo and m_tblRental_WK1 into m_tblRental and fills
    ''' the personal count text boxes. The three parameters are not read in this body, and the
    ''' function returns True in every case.
    ''' </summary>
    Public Function CreateRental_Class(ByVal IN_Gakka As String, _
                                    ByVal IN_Gakunen As String, _
                                    ByVal IN_Class As String) As Boolean

        ' Ktk counts the WK4 rows flagged △, that is, rows whose loan flag was 1.
        Dim Ktk As Integer = 0

        m_tblRental.Rows.Clear()

        DataTable_WK.Rows.Clear()
        Dim dv As DataView
        Dim dRow As DataRowView
        Dim dt As DataTable

        '貸出テーブル
        With m_tblRental
            ' The same ten-column layout as the work tables; the copies below place values by
            ' position, so the column order must match theirs.
            If .Columns.Count = 0 Then
                .Clear()
                .Columns.Clear()
                .Columns.Add(New DataColumn("書名", GetType(String)))           '書名
                .Columns.Add(New DataColumn("登録番号", GetType(Double)))       '登録番号
                .Columns.Add(New DataColumn("貸出年月日", GetType(String)))     '貸出年月日
                .Columns.Add(New DataColumn("返却予定日", GetType(String)))     '返却予定日
                .Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))   '貸出中フラグ（（貸出／履歴））
                .Columns.Add(New DataColumn("返却年月日", GetType(String)))     '返却年月日
                .Columns.Add(New DataColumn("請求番号", GetType(String)))       '請求番号
                .Columns.Add(New DataColumn("延長", GetType(String)))           '延長（いらない）
                .Columns.Add(New DataColumn("取消", GetType(String)))           '取消（いらない）
                .Columns.Add(New DataColumn("状況_LONG", GetType(Long)))         '状況 1=貸出(50音・汎用・出版）
            End If
        End With
        With DataTable_WK
            If .Columns.Count = 0 Then
                .Clear()
                .Columns.Clear()
                .Columns.Add(New DataColumn("書名", GetType(String)))           '書名
                .Columns.Add(New DataColumn("登録番号", GetType(Double)))       '登録番号
                .Columns.Add(New DataColumn("貸出年月日", GetType(String)))     '貸出年月日
                .Columns.Add(New DataColumn("返却予定日", GetType(String)))     '返却予定日
                .Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))   '貸出中フラグ（（貸出／履歴））
                .Columns.Add(New DataColumn("返却年月日", GetType(String)))     '返却年月日
                .Columns.Add(New DataColumn("請求番号", GetType(String)))       '請求番号
                .Columns.Add(New DataColumn("延長", GetType(String)))           '延長（いらない）
                .Columns.Add(New DataColumn("取消", GetType(String)))           '取消（いらない）
                .Columns.Add(New DataColumn("状況_LONG", GetType(Long)))         '状況 1=貸出(50音・汎用・出版）
            End If
        End With

        ' m_tblRental_WK1 and m_tblRental_Kanendo are emptied here, before CreateRental_WK1 runs,
        ' so rows from an earlier call cannot be merged twice.
        m_tblRental.Rows.Clear()     '追加
        m_tblRental_WK1.Rows.Clear()   '追加
        m_tblRental_Kanendo.Rows.Clear()
        DataTable_WK.Rows.Clear()

        ' The three counters are set to zero just before CreateRental_WK1 and are read only in the
        ' text box block at the end.
        m_iKojinKasidasi = 0
        m_iKojinMihenkyaku = 0
        m_iEntai = 0
        CreateRental_WK1()

        DataTable_WK.Rows.Clear()
        ' Rows are copied by ItemArray, so each source table must keep DataTable_WK's column
        ' order. Item(4) is the 貸出中フラグ column.
        For i As Integer = 0 To m_tblRental_WK4.Rows.Count - 1
            DataTable_WK.Rows.Add(m_tblRental_WK4.Rows(i).ItemArray)
            If m_tblRental_WK4.Rows(i).Item(4) = "△" Then
                Ktk = Ktk + 1
            End If
        Next
        DataTable_WK.AcceptChanges()

        ' Kanendo rows, then WK1 rows, follow the WK4 rows. This is only the starting order,
        ' because the view below sorts them again.
        For i As Integer = 0 To m_tblRental_Kanendo.Rows.Count - 1
            DataTable_WK.Rows.Add(m_tblRental_Kanendo.Rows(i).ItemArray)
        Next
        DataTable_WK.AcceptChanges()

        For i As Integer = 0 To m_tblRental_WK1.Rows.Count - 1
            DataTable_WK.Rows.Add(m_tblRental_WK1.Rows(i).ItemArray)
        Next
        DataTable_WK.AcceptChanges()

        dt = DataTable_WK.Clone
        dv = New DataView(DataTable_WK)
        ' The view sorts by the flag text ascending, then by return date descending as text.
        ' Within one flag the latest return comes first, and empty return dates sort last.
        ' ImportRow copies the rows into m_tblRental in that order.
        dv.Sort = "貸出中フラグ,返却年月日 DESC"
        For Each dRow In dv
            m_tblRental.ImportRow(dRow.Row)
        Next

        ' The counts are shown only after a guest code has been entered; otherwise every count
        ' box, including txt_KojinYoyaku, is cleared.
        If Len(txt_GuestCode.Text) > 0 Then
            txt_KojinKasidasi.Text = m_iKojinKasidasi.ToString '個人貸し出し中
            ' With Option Strict Off, adding an Integer and a String converts the string to a
            ' number, so this line adds Ktk and the two counters arithmetically. For example, Ktk
            ' 2, m_iKojinMihenkyaku 1 and m_iEntai 1 display 4.
            txt_KojinMihenkyaku.Text = Ktk + m_iKojinMihenkyaku.ToString + m_iEntai.ToString '個人未返却
            txt_KojinEntai.Text = m_iEntai.ToString '個人未返却’延滞
            txt_Torioki.Text = ""
        Else
            txt_KojinKasidasi.Text = ""
            txt_KojinMihenkyaku.Text = ""
            txt_KojinEntai.Text = ""
            txt_KojinYoyaku.Text = ""
            txt_Torioki.Text = "" '取置
        End If

        Return True
    End Function

#End Region
End Class
