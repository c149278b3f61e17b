' Looks up loan rows in Ｔ＿貸出 and shows the borrowing 学科, 学年 and クラス on the form. It also counts
' and lists the 生徒番号=0 loans for the April-to-March year that contains today. GetRiyouysa and
' Henkyaku_K each find the open loan (貸出中フラグ=1) for one 登録番号, the first through m_Connection and
' the second through m_Connection_Kanendo, and record what they show in the m_strBefore fields.
' Update1 sets those same fields and passes them to Class_Count and CreateRental_Class. Every
' query method reuses the form-level command, reader and connection objects and closes the reader
' and connection in Finally, so no method may assume they stay open after another one returns.
' IsHalf and IsFull classify text by its Shift_JIS byte width.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Drawing.Imaging
Imports System.Text
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------------------------------
    '---（追加）2010/11/18---------------------------------------------------------------------
    ' 元データベース(SQL SEVER 2000)接続用
    ' 元データベース(SQL SEVER 2000)接続用
    '---------------------------------------------------------------------------------------------------
#Region "描画処理"
    ''' <summary>
    ''' Returns "True" when an open loan for BookNo was found and shown, and "False" when none was
    ''' found or the query failed; the Boolean values returned below become those strings through
    ''' implicit conversion.
    ''' </summary>
    Private Function GetRiyouysa(ByVal BookNo As Double) As String
        Dim strSQL As String                'SQL用
        Dim strSQL_Where1 As String         'SQLの条件用
        Dim strNow1 As String '年の始まり 
        Dim strNow2 As String '年の終わり
        '名前の取得
        lbl_Gakka.Text = "" '学科  
        ' The labels and Label3 are cleared first. When no open loan is found, the form then shows
        ' an empty 学科 and クラス and a 学年 of "0", and the m_strBefore fields copied next hold the
        ' same values.
        lbl_Gakunen.Text = 0 '学年
        lbl_Class.Text = "" 'クラス 
        Label3.Text = ""    '2009/03/23（画面上部に学科-学年-クラスの表示するため追加）
        m_strBeforeGakka = lbl_Gakka.Text
        m_strBeforeGakunen = lbl_Gakunen.Text
        m_strBeforeClass = lbl_Class.Text
        strSQL = "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.学科, Ｔ＿貸出.学年,  Ｔ＿貸出.クラス "
        strSQL = strSQL & "FROM Ｔ＿貸出 "
        strNow1 = ""
        strNow2 = ""
        strSQL_Where1 = ""
        Select Case Month(Now()) - 1
            Case 0, 1, 2 '1月 2月 3月
                strNow1 = "'" & Year(DateAdd(DateInterval.Year, -1, Now())) & "/04/01'"
                strNow2 = "'" & Year(Now()) & "/03/31'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11 ' 4月 5月 6月 7月 8月 9月 10月 11月 12月
                strNow1 = "'" & Year(Now()) & "/04/01'"
                strNow2 = "'" & Year(Now()) + 1 & "/03/31'"
        End Select

        strSQL_Where1 = " Ｔ＿貸出.貸出年月日 between '" & strNow1 & "' and '" & strNow2 & "' "
        If strSQL_Where1 <> "" Then
            strSQL_Where1 = Replace(strSQL_Where1, "''", "'", , , CompareMethod.Binary)
        End If
        ' Grouping on every selected column plus 登録番号 and 貸出中フラグ lets HAVING filter the loan rows,
        ' and it collapses duplicate rows that share all these values into one; BookNo is written
        ' into the text as a number.
        strSQL = strSQL & "GROUP BY Ｔ＿貸出.登録番号, Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出中フラグ, Ｔ＿貸出.学科, Ｔ＿貸出.学年, Ｔ＿貸出.クラス "
        strSQL = strSQL & "HAVING Ｔ＿貸出.登録番号=" & BookNo
        strSQL = strSQL & " AND Ｔ＿貸出.貸出中フラグ=1"
        ''---手動貸出と自動貸出がある為忘れないようにする
        Try
            SQL.CommandText = strSQL
            ' The connection is opened only when it is closed, so an already-open Cn is reused
            ' with whatever connection string it holds.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader
            If dr.HasRows = False Then
                Return False
            Else
                ' Only the first row is read, and there is no ORDER BY. If open loans of BookNo
                ' differ in 生徒番号 or class, which one is shown is not fixed and the others are
                ' ignored.
                dr.Read()
                ' A 生徒番号 of 0 marks the same rows that Class_Count and CreateRental_Class_WK1
                ' select, and only those rows fill the class labels; the string from CStr is
                ' compared numerically with 0.
                If CStr(dr("生徒番号")) = 0 Then
                    lbl_Gakka.Text = dr("学科").ToString
                    lbl_Gakunen.Text = dr("学年").ToString
                    lbl_Class.Text = dr("クラス").ToString
                    '生徒の場合は下記の関数を実行
                    If IsNull(dr("学科").ToString()) Then
                    Else
                        ' Label3 is built up as 学科-学年-クラス, and each part is added only when IsNull
                        ' does not report it. For example, 学科 "X", 学年 "2" and クラス "1" give
                        ' "X-2-1".
                        Label3.Text = CStr(dr("学科")).ToString
                    End If
                    If MC.Str.IsNull(dr("学年").ToString()) Then
                    Else
                        Label3.Text = Label3.Text & "-" & dr("学年").ToString
                    End If

                    If IsNull(dr("クラス").ToString()) Then
                    Else
                        Label3.Text = Label3.Text & "-" & CStr(dr("クラス")).ToString
                    End If
                    '---情報保護の設定----------------------------------------------------------------
                    If m_gBaseInfo.Information_Protect = True Then
                        ' With Information_Protect set, only the visible Label3 is masked;
                        ' lbl_Gakka, lbl_Gakunen, lbl_Class and the m_strBefore fields still
                        ' receive the real values.
                        Label3.Text = "************"
                    End If
                    '--------------------------------------------------------------------------------
                    m_strBeforeGakka = lbl_Gakka.Text
                    m_strBeforeGakunen = lbl_Gakunen.Text
                    m_strBeforeClass = lbl_Class.Text

                End If

                ' This runs for every found row, so a class loan puts "0" in txt_GuestCode, and
                ' m_strBeforeGuest follows it.
                txt_GuestCode.Text = dr("生徒番号")

                '一つ前のコードDBの保持----------------------------------------------------------------------------
                m_strBeforeGuest = txt_GuestCode.Text
                Return True
            End If
        Catch ex As Exception
            Dim str As String
            ' Errors are appended to SPJr_ERR.txt in the application's startup folder with the
            ' current time and the method name, in the system's default encoding.
            str = vbCrLf & vbCrLf & Now & ":" + ex.ToString + " :GetRiyouysa"
            Dim sw As New System.IO.StreamWriter( _
                Application.StartupPath & "\SPJr_ERR.txt", True, _
                System.Text.Encoding.Default)
            sw.Write(str)
            sw.Close()


            ' The reader and connection are closed here and again in Finally, which also runs
            ' after the Return statements on the success path.
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Return False
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Looks up the open loan for BookNo through Cn2 and m_Connection_Kanendo, selecting whole rows
    ''' with no date range. Unlike GetRiyouysa, it does not clear the labels first, so a lookup that
    ''' finds nothing leaves the previous values on screen. It returns "True" or "False" as a string
    ''' in the same way.
    ''' </summary>
    Private Function Henkyaku_K(ByVal BookNo As Double) As String
        Dim strSQL As String                'SQL用
        strSQL = "SELECT "
        strSQL = strSQL & "* "
        strSQL = strSQL & "FROM Ｔ＿貸出 "
        strSQL = strSQL & "WHERE 登録番号=" & BookNo & " "
        strSQL = strSQL & "AND 貸出中フラグ=1"
        ''---手動貸出と自動貸出がある為忘れないようにする
        Try
            ' ConnectionString is set and Open is called without a state check, and both need Cn2
            ' to be closed; the Finally block below closes it on every exit.
            Cn2.ConnectionString = m_Connection_Kanendo
            SQL2 = Cn2.CreateCommand

            SQL2.CommandText = strSQL
            Cn2.Open()
            dr = SQL2.ExecuteReader
            If dr.HasRows = False Then
                Return False
            Else
                dr.Read()
                ' This is the same 生徒番号=0 branch as in GetRiyouysa; here any other 生徒番号 fills the
                ' guest code, the student name and the book title instead.
                If CStr(dr("生徒番号")) = 0 Then
                    lbl_Gakka.Text = dr("学科").ToString
                    lbl_Gakunen.Text = dr("学年").ToString
                    lbl_Class.Text = dr("クラス").ToString
                    '生徒の場合は下記の関数を実行
                    If IsNull(dr("学科").ToString()) Then
                    Else
                        Label3.Text = CStr(dr("学科")).ToString
                        '---------------------------------------------------------------------------------

                    End If
                    If MC.Str.IsNull(dr("学年").ToString()) Then
                    Else
                        Label3.Text = Label3.Text & "-" & dr("学年").ToString
                        '---------------------------------------------------------------------------------
                    End If
                    If IsNull(dr("クラス").ToString()) Then
                    Else
                        Label3.Text = Label3.Text & "-" & CStr(dr("クラス")).ToString
                        '---------------------------------------------------------------------------------
                    End If
                    '---情報保護の設定----------------------------------------------------------------
                    If m_gBaseInfo.Information_Protect = True Then
                        Label3.Text = "************"
                    End If
                    '--------------------------------------------------------------------------------
                    m_strBeforeGakka = lbl_Gakka.Text
                    m_strBeforeGakunen = lbl_Gakunen.Text
                    m_strBeforeClass = lbl_Class.Text
                Else
                    '2011/01/18 ---
                    txt_GuestCode.Text = dr("生徒番号")
                    ' IIf evaluates both arms, so the column is read either way; a DBNull name or
                    ' title is shown as an empty string.
                    txt_Simei.Text = IIf(IsDBNull(dr("生徒氏名")), "", dr("生徒氏名"))
                    lbl_BookName.Text = IIf(IsDBNull(dr("書名")), "", dr("書名"))
                    '-----------------
                End If

                Return True
            End If
        Catch ex As Exception
            Dim str As String
            str = vbCrLf & vbCrLf & Now & ":" + ex.ToString + " :Henkyaku_K"
            Dim sw As New System.IO.StreamWriter( _
                Application.StartupPath & "\SPJr_ERR.txt", True, _
                System.Text.Encoding.Default)
            sw.Write(str)
            sw.Close()


            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If
            Return False
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If
        End Try
    End Function

#End Region '描画処理
    ''' <summary>
    ''' Returns True only when every character of a non-empty string takes one byte in Shift_JIS.
    ''' For example, "AB1" gives True, any two-byte character such as "あ" makes it False, and an
    ''' empty string gives False.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean
        If Len(Value) = 0 Then Return False
        Dim i As Long
        Dim Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        For i = 1 To Len(Value)
            If Enc.GetByteCount(Mid(Value, i, 1)) = 2 Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Works as the mirror of IsHalf: it returns True only when no character takes one byte in
    ''' Shift_JIS. So "あい" gives True, "あA" gives False, and an empty string also gives False.
    ''' </summary>
    Private Function IsFull(ByVal Value As String) As Boolean
        If Len(Value) = 0 Then Return False
        Dim i As Long
        Dim Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

        For i = 1 To Len(Value)
            If Enc.GetByteCount(Mid(Value, i, 1)) = 1 Then
                Return False
            End If
        Next
        Return True
    End Function
#Region "独自メソッド"
    '---TOPメニュー画面で検索クリック後に行うモードチェンジ---------------------------------------
    ''' <summary>
    ''' These parameters shadow the fields of the same names, so the SelectGakka, SelectGakunen and
    ''' SelectClass fields are not changed by this method.
    ''' </summary>
    Private Sub Update1(ByVal SelectGakka As String, ByVal SelectGakunen As Integer, ByVal SelectClass As String)
        ' "0" is the 生徒番号 that the class-loan queries select, and the entry box is locked below so
        ' it keeps that value.
        txt_GuestCode.Text = "0" '2011/01/18
        txt_Simei.Text = "*クラス貸出*" '2014/08/19
        lbl_Gakka.Text = SelectGakka
        lbl_Gakunen.Text = SelectGakunen
        lbl_Class.Text = SelectClass
        ' Without a 学科 the label shows only 学年-クラス; for example, 学年 2 and class "1" give "2-1".
        If IsNull(SelectGakka) Then
            Label3.Text = SelectGakunen & "-" & SelectClass
        Else
            Label3.Text = SelectGakka & "-" & SelectGakunen & "-" & SelectClass
        End If
        '----------
        clsCommon2.WriteTraceLog(Label3.Text, Nothing)
        ' The m_strBefore fields are taken from the labels, so the Integer 学年 reaches Class_Count
        ' and CreateRental_Class in its string form.
        m_strBeforeGakka = lbl_Gakka.Text   '2009/03/23
        m_strBeforeGakunen = lbl_Gakunen.Text   '2009/03/23
        m_strBeforeClass = lbl_Class.Text   '2009/03/23
        ' Locking the guest code box and the search button stops a student code from being entered
        ' while a class is shown.
        txt_GuestCode.ReadOnly = True       '2009/01/23
        txt_GuestCode.Enabled = False       '2009/01/23
        txt_GuestCode.TabStop = False       '2009/01/23
        btn_Search.Enabled = False          '2009/01/23
        Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass) '2009/02/05  
        '2011/06/20 --
        'クラス貸出表示を通常にする 
        CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
        ' Class_Count runs again after CreateRental_Class, so txt_KojinKasidasi holds the count
        ' taken after the list was rebuilt.
        Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
        '-----------------
        Color_Chenge()

        '==========================================================================================================
        txt_Simei.Text = "*クラス貸出*"
        Cls = 0
        '----------------------------------------------------------------------------------------------------------

    End Sub
    ''' <summary>
    ''' Counts the 生徒番号=0 loans in the current April-to-March year that match the given 学科, 学年 and
    ''' クラス, and writes the number to txt_KojinKasidasi, or an empty string on error. An empty
    ''' argument drops its condition, so three empty strings count every such loan in the year.
    ''' </summary>
    Private Sub Class_Count(ByVal IN_Gakka As String, ByVal IN_Gakunen As String, ByVal IN_Class As String)
        '2011/01/18 HAVING ... <> 0 部分を削除
        Dim strSQL As String                '貸出中の生徒取得用
        Dim strNow1 As String '年の始まり
        Dim strNow2 As String '年の終わり
        Dim strSQL_Where1 As String '条件用
        strSQL = "SELECT Count(Ｔ＿貸出.登録番号) AS 登録番号のカウント "
        strSQL = strSQL & "FROM Ｔ＿貸出 "

        strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=0 "
        ' Each condition added here needs its parameter added under the same test below. Changing
        ' one test without the other leaves a parameter unused or missing at execution.
        If IN_Gakka <> "" Then
            strSQL = strSQL & "AND Ｔ＿貸出.学科=@Gakka "
        End If
        If IN_Gakunen <> "" Then
            strSQL = strSQL & "AND Ｔ＿貸出.学年=@Gakunen "
        End If
        If IN_Class <> "" Then
            ' No trailing space is needed here because the date condition appended later starts
            ' with " AND (".
            strSQL = strSQL & "AND Ｔ＿貸出.クラス=@Class"
        End If

        strNow1 = ""
        strNow2 = ""
        strSQL_Where1 = ""
        ' Month(Now()) - 1 runs from 0 to 11, so cases 0-2 are January to March, which belong to
        ' the year that began on April 1 of the previous calendar year. In February of year Y the
        ' range is Y-1/04/01 to Y/03/31, and in May of year Y it is Y/04/01 to Y+1/03/31.
        Select Case Month(Now()) - 1
            Case 0, 1, 2 '1月 2月 3月
                strNow1 = "'" & Year(DateAdd(DateInterval.Year, -1, Now())) & "/04/01'"
                strNow2 = "'" & Year(Now()) & "/03/31'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11 ' 4月 5月 6月 7月 8月 9月 10月 11月 12月
                strNow1 = "'" & Year(Now()) & "/04/01'"
                strNow2 = "'" & Year(Now()) + 1 & "/03/31'"
        End Select
        ' strNow1 and strNow2 already carry quotes, so wrapping them again gives doubled quotes
        ' such as ''Y/04/01''. The Replace below collapses each pair to one, leaving 貸出年月日 between
        ' 'Y/04/01' and 'Y+1/03/31'.
        strSQL_Where1 = " Ｔ＿貸出.貸出年月日 between '" & strNow1 & "' and '" & strNow2 & "' "
        If strSQL_Where1 <> "" Then
            strSQL_Where1 = Replace(strSQL_Where1, "''", "'", , , CompareMethod.Binary)
        End If
        strSQL = strSQL & " AND (" & strSQL_Where1 & ") " & vbCrLf

        Try
            ' ConnectionString is assigned and Open is called without a state check, so Cn must be
            ' closed on entry; the query methods here close it in Finally.
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            If IN_Gakka <> "" Then
                SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
            End If
            If IN_Gakunen <> "" Then
                SQL.Parameters.AddWithValue("@Gakunen", IN_Gakunen)
            End If
            If IN_Class <> "" Then
                SQL.Parameters.AddWithValue("@Class", IN_Class)
            End If
            Cn.Open()
            dr = SQL.ExecuteReader
            ' COUNT returns one row even when nothing matches, so the usual path is the Read
            ' below, which writes the count, or 0 when no loan matches.
            If dr.HasRows = False Then
                txt_KojinKasidasi.Text = 0
            End If
            dr.Read()
            If dr("登録番号のカウント") Is DBNull.Value Then
                txt_KojinKasidasi.Text = 0
            Else
                txt_KojinKasidasi.Text = dr("登録番号のカウント")
            End If
        Catch ex As Exception
            Dim str As String
            str = vbCrLf & vbCrLf & Now & ":" + ex.ToString + " :Class_Count"
            Dim sw As New System.IO.StreamWriter( _
                Application.StartupPath & "\SPJr_ERR.txt", True, _
                System.Text.Encoding.Default)
            sw.Write(str)
            sw.Close()
            txt_KojinKasidasi.Text = ""
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' The parameters are cleared so they do not carry over to the next statement run on
            ' the shared SQL command.
            If SQL IsNot Nothing Then SQL.Parameters.Clear()
        End Try
    End Sub

    '2011/06/20 クラス貸出表示のデータ
    Public Function CreateRental_Class_WK1(ByVal IN_Gakka As String, ByVal IN_Gakunen As String, ByVal IN_Class As String) As Boolean
        'クラス貸出の貸出中データをWK1にセット
        'Return = True データ抽出成功
        '       = False データ抽出失敗
        m_tblRental_WK1.Rows.Clear()
        ' The columns are defined only on the first call, when the table has none; later calls
        ' keep them and only drop the rows cleared above. Rows.Add below fills them by position,
        ' so the order here must match its argument order.
        If m_tblRental_WK1.Columns.Count = 0 Then
            m_tblRental_WK1.Clear()
            m_tblRental_WK1.Columns.Clear()
            m_tblRental_WK1.Columns.Add(New DataColumn("書名", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            m_tblRental_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            ' 貸出中フラグ receives the constant '×' selected as 貸出フラグ, and 返却年月日 receives the empty
            ' 返却日. 延長 and 取消 receive the image paths built from ImagePath.
            m_tblRental_WK1.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("請求番号", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("延長", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("取消", GetType(String)))

            m_tblRental_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If
        Dim strSQL As String
        Dim strNow1 As String '年の始まり
        Dim strNow2 As String '年の終わり
        Dim strSQL_Where1 As String '条件用
        strSQL = "SELECT "
        '---情報保護の設定----------------------------------------------------------------
        If m_gBaseInfo.Information_Protect = True Then
            ' With Information_Protect set, every title is replaced by asterisks inside the query
            ' itself.
            strSQL = strSQL & "'**************' AS 書名, "
        Else
            strSQL = strSQL & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "          '2009/02/04
        End If
        '---------------------------------------------------------------------------------
        strSQL = strSQL & "Ｔ＿貸出.登録番号, "
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "  '2009/02/04
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "  '2009/02/04
        strSQL = strSQL & "'×' AS 貸出フラグ, "
        strSQL = strSQL & "'' AS 返却日 , "
        strSQL = strSQL & "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "        '2009/02/04
        strSQL = strSQL & "1 AS 状況_LONG "
        ' The inner joins keep only loans whose 登録番号 has a row in Ｔ＿図書 with a matching Ｔ＿図書詳細 ID.
        strSQL = strSQL & "FROM (Ｔ＿図書 "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) "
        strSQL = strSQL & "INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=0 "
        ' An empty 学科 matches rows whose 学科 is a single space or null. Otherwise, rows with the
        ' given 学科 or a null 学科 match, so loans with a null 学科 appear for every 学科.
        If IN_Gakka = "" Then
            strSQL = strSQL & "AND (Ｔ＿貸出.学科=' ' "
        Else
            strSQL = strSQL & "AND (Ｔ＿貸出.学科=@Gakka "
        End If
        '------------------
        strSQL = strSQL & "OR T＿貸出.学科 Is Null ) "
        ' 学年 and クラス are always required here, unlike in Class_Count; a Nothing argument is sent
        ' as an empty string.
        strSQL = strSQL & "AND Ｔ＿貸出.学年=@Gakunen "
        strSQL = strSQL & "AND Ｔ＿貸出.クラス=@Class "
        '-------------------------------------------------------------------------------------------------
        If m_gBaseInfo.RentalResultsIndication = 0 Or m_gBaseInfo.RentalResultsIndication = 1 Then
            ' For RentalResultsIndication 0 or 1, only loans still out (貸出中フラグ=1) whose 返却予定日 is
            ' before today's yyyy/MM/dd date are listed. Other settings list every class loan in
            ' the year.
            strSQL = strSQL & "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' " '2008/04/23　貸出延長対応
        End If
        strNow1 = ""
        strNow2 = ""
        strSQL_Where1 = ""
        Select Case Month(Now()) - 1
            Case 0, 1, 2 '1月 2月 3月
                strNow1 = "'" & Year(DateAdd(DateInterval.Year, -1, Now())) & "/04/01'"
                strNow2 = "'" & Year(Now()) & "/03/31'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11 ' 4月 5月 6月 7月 8月 9月 10月 11月 12月
                strNow1 = "'" & Year(Now()) & "/04/01'"
                strNow2 = "'" & Year(Now()) + 1 & "/03/31'"
        End Select
        strSQL_Where1 = " Ｔ＿貸出.貸出年月日 between '" & strNow1 & "' and '" & strNow2 & "' "
        If strSQL_Where1 <> "" Then
            strSQL_Where1 = Replace(strSQL_Where1, "''", "'", , , CompareMethod.Binary)
        End If
        strSQL = strSQL & " AND (" & strSQL_Where1 & ") " & vbCrLf
        ' Rows come with the earliest due date first, then the earliest loan date, then the lowest
        ' 登録番号.
        strSQL = strSQL & "ORDER BY Ｔ＿貸出.返却予定日 ASC ,Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "
        Try
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            If IN_Gakka <> "" Then
                SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
            End If
            SQL.Parameters.AddWithValue("@Gakunen", If(IN_Gakunen, ""))
            SQL.Parameters.AddWithValue("@Class", If(IN_Class, ""))
            ' Unlike Class_Count, this method opens the connection only when it is closed.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection '(汎用)
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader
            Do While dr.Read() = True
                m_tblRental_WK1.Rows.Add( _
                    CStr(dr("書名")) _
                    , CDbl(dr("登録番号")) _
                    , CStr(dr("貸出年月日")) _
                    , CStr(dr("返却予定日")) _
                    , CStr(dr("貸出フラグ")) _
                    , CStr(dr("返却日")) _
                    , CStr(dr("請求番号")) _
                    , ImagePath & "en.jpg" _
                    , ImagePath & "tori.jpg" _
                    , dr("状況_LONG") _
                    )
            Loop
            ' AcceptChanges marks the new rows as unchanged, so the table holds no pending
            ' additions.
            m_tblRental_WK1.AcceptChanges()

            Return True
        Catch ex As Exception
            Dim str As String
            str = vbCrLf & vbCrLf & Now & ":" + ex.ToString + " :CreateRental_Class_WK1"
            Dim sw As New System.IO.StreamWriter( _
                Application.StartupPath & "\SPJr_ERR.txt", True, _
                System.Text.Encoding.Default)
            sw.Write(str)
            sw.Close()

            ' On failure, any rows added before the error stay in the table while the method
            ' returns False.
            Return False
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            If SQL IsNot Nothing Then SQL.Parameters.Clear()

        End Try
    End Function
#End Region
End Class
