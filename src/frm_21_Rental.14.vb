' Decides whether the patron in txt_GuestCode may borrow another item. It counts the patron's
' outstanding loans in the database and compares that count with a limit chosen by patron type, or
' by medium when m_gBaseInfo.Mediumcheck is on. It first builds one of several count queries: all
' loans, loans of the medium bName, or loans of media not listed in m_strMedium. It then runs that
' query through the form-level Cn, SQL and dr objects, setting them up on entry and closing and
' clearing them in Finally. Each over-limit case passes silently, warns but passes, or blocks,
' according to MaxRentalCountFlag_S, and Yoyaku_f skips the messages. Besides the returned text,
' the form's Mssage box, colour, wave sound, trace log, focus and the fMessage and ERR_F flags
' show the caller what happened.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices


Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The return type is String, so the Boolean values assigned below reach the caller as the text
    ''' "True" (loan may go ahead) or "False" (loan refused or query failed). A non-empty bName
    ''' checks that medium against its own limit, and an empty bName checks the general limit.
    ''' </summary>
    Private Function SerchKasidasiSassuu(Optional ByVal bName As String = "", _
                                         Optional ByVal opCnn As SqlConnection = Nothing) As String
        ' Takes the limit from m_isMedium for the entry whose name equals bName; the second medium
        ' loop reads it again in its count >= sBaiCount test for that same entry.
        Dim sBaiCount As Short
        Dim LimitDate_str As String '期間(開始)
        Dim LimitDate_end As String '期間(終了)
        Dim SQLMom As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim SQland As String
        i = 0
        j = 0
        ' Reset on every call; within this function only the blocking branch of the per-medium
        ' count + 1 test sets it to 1, so a caller can tell that outcome apart from the others.
        fMessage = 0
        'v1.6.2.0 ADD i<->k 2012/06/21 ----------------------------------------------------------------------------------------------------------------------
        '２．貸出冊数チェック
        If m_iMediumCount <> 0 Then
            '媒体毎に冊数管理しているか
            Call Return_Rental(-1)    '媒体毎貸出冊数
        End If

        ' Patron type "11" has no limit and returns "True" before any query, message or database
        ' access.
        Select Case m_strGuestType
            Case "11"
                '制限なし
                SerchKasidasiSassuu = True
                Exit Function
                'v1.1.7.0 ADD ↓---------------------------------------------------------------------------------------------------------
            Case Else
                ''2012/07/03 add start実装#1317
                '●貸出中でかつ未返却か
                If m_gBaseInfo.Mediumcheck Then     '媒体毎制限
                    '媒体毎に制限を判断
                    '2014/01/28 v1.7.3.0 追加 ↓--------------------------------------------------------------------------------------------------
                    If bName <> "" Then
                        ' The loop runs 0 To m_iMediumCount inclusive, so m_strMedium and
                        ' m_isMedium need at least m_iMediumCount + 1 entries.
                        For i = 0 To m_iMediumCount
                            If m_strMedium(i) = bName Then
                                ' A limit of 0 marks the medium as unrestricted; the query text is
                                ' then whatever SQLMom holds after GetRentalFlagCountBai, and Exit
                                ' Select skips the named-medium query built further down.
                                If m_isMedium(i) = 0 Then
                                    Call m_clsResql.GetRentalFlagCountBai(SQLMom, m_strGuestType, txt_GuestCode.Text, bName)
                                    Exit Select
                                Else
                                    sBaiCount = m_isMedium(i)
                                End If
                            End If
                        Next
                    End If
                    ' With no medium named, the loop looks for an entry whose name is itself
                    ' empty; if that entry has limit 0, SQLMom is left as GetRentalflagCount sets
                    ' it and the exclusion query below is skipped.
                    If bName = "" Then
                        For i = 0 To m_iMediumCount
                            If m_strMedium(i) = bName Then
                                If m_isMedium(i) = 0 Then
                                    bName = ""
                                    Call m_clsResql.GetRentalflagCount(SQLMom, m_strGuestType, txt_GuestCode.Text)
                                    Exit Select
                                End If
                            End If
                        Next

                        ' Counts the patron's outstanding loans (loan flag 1) whose book medium
                        ' differs from every listed medium, using one @MediumN placeholder per
                        ' index from 0 to m_iMediumCount. For example, m_iMediumCount = 1 adds
                        ' <>@Medium0 and <>@Medium1, so only unlisted media count toward the
                        ' general limit.
                        SQLMom = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
                        SQLMom = SQLMom & "FROM (Ｔ＿利用者 INNER JOIN Ｔ＿貸出 ON Ｔ＿利用者.利用者番号 = Ｔ＿貸出.生徒番号) INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号 "
                        SQLMom = SQLMom & "WHERE (((Ｔ＿利用者.利用者)=@GuestType) AND ((Ｔ＿貸出.生徒番号)=@GuestCode) AND ((Ｔ＿貸出.貸出中フラグ)=1)) "
                        For i = 0 To m_iMediumCount
                            SQLMom = SQLMom & "AND ((Ｔ＿図書.媒体種別)<>@Medium" & i & ")"
                        Next
                    Else
                        'SQL文生成
                        SQLMom = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
                        SQLMom = SQLMom & "FROM (Ｔ＿利用者 INNER JOIN Ｔ＿貸出 ON Ｔ＿利用者.利用者番号 = Ｔ＿貸出.生徒番号) INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号 "
                        SQLMom = SQLMom & "WHERE (((Ｔ＿利用者.利用者)=@GuestType) AND ((Ｔ＿貸出.生徒番号)=@GuestCode) AND ((Ｔ＿貸出.貸出中フラグ)=1)) "
                        ' Named-medium query: the same three-table join, narrowed to loans whose
                        ' book medium equals @MediumName, which is bound to bName.
                        SQLMom = SQLMom & "AND ((Ｔ＿図書.媒体種別)=@MediumName) "

                        '2014/01/28 v1.7.3.0 追加 ↑--------------------------------------------------------------------------------------------------

                    End If
                    'ADD 2015/02/06 ↓
                Else
                    ' Without per-medium limits no book join is needed, and every outstanding loan
                    ' of the patron counts.
                    If m_gBaseInfo.Mediumcheck = False Then
                        SQLMom = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
                        SQLMom = SQLMom & "FROM Ｔ＿利用者 INNER JOIN Ｔ＿貸出 ON Ｔ＿利用者.利用者番号 = Ｔ＿貸出.生徒番号 "
                        SQLMom = SQLMom & "WHERE (((Ｔ＿利用者.利用者)=@GuestType) AND ((Ｔ＿貸出.生徒番号)=@GuestCode) AND ((Ｔ＿貸出.貸出中フラグ)=1)) "
                    End If
                    'ADD 2015/02/06 ↑
                End If
    'v1.1.7.0 ADD ↑---------------------------------------------------------------------------------------------------------

        End Select
        'v1.6.2.0 ADD i<->k 2012/06/21 ----------------------------------------------------------------------------------------------------------------------
        Dim SQLMax As String
        Dim SQLSai As String
        Dim fDate As String
        Dim fDate1 As String
        SQLMax = ""
        ' Month(Now) - 1 runs from 0 to 11. January to March (0, 1, 2) belong to the fiscal year
        ' that began the previous April, so month 2 of year Y gives Y-1/04/01 to Y/03/31, while
        ' April onward gives Y/04/01 to Y+1/03/31. Both values are built as single-quoted SQL
        ' literals.
        Select Case Month(Now) - 1
            Case 0, 1, 2
                fDate = "'" & CStr(Year(DateAdd(DateInterval.Year, -1, Now))) & "/04/01'"    'ADD 2012/05/23 <018>
                fDate1 = "'" & CStr(Year(Now)) & "/03/31'"    'ADD 2012/05/23 <018>
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                fDate = "'" & CStr(Year(Now)) & "/04/01'"                                     '2012/10/03 add <023>
                fDate1 = "'" & CStr(Year(Now) + 1) & "/03/31'"                                '2012/10/03 add <023>
        End Select

        Try
            ' Cn, SQL and dr are form-level objects shared with other methods; each call sets the
            ' connection string, command text and parameters afresh, and Finally closes and clears
            ' them again.
            Cn.ConnectionString = m_Connection 'ADD 2014/01/20
            SQL.Connection = Cn
            SQL.CommandText = SQLMom
            SQL.Parameters.Clear()
            ' All three parameters are added whichever query was built, with a Nothing value
            ' replaced by an empty string.
            SQL.Parameters.AddWithValue("@GuestType", If(m_strGuestType, ""))
            SQL.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)
            SQL.Parameters.AddWithValue("@MediumName", If(bName, ""))
            If m_strMedium IsNot Nothing Then
                ' Adds one @MediumN parameter for each slot up to UBound(m_strMedium), to match
                ' the placeholders the exclusion query emits for indexes 0 to m_iMediumCount.
                For iParam As Integer = 0 To UBound(m_strMedium)
                    SQL.Parameters.AddWithValue("@Medium" & iParam, If(m_strMedium(iParam), ""))
                Next
            End If
            Cn.Open()
            dr = SQL.ExecuteReader
            ' With no result row there is nothing to compare, so the loan is allowed.
            If dr.HasRows = False Then
                '記録がない場合
                SerchKasidasiSassuu = True
                Exit Try      'ADD 2012/07/20 #1764
            End If
            ' Only the first row is read, and every comparison below takes the count column
            ' 貸出中フラグのカウント from it.
            dr.Read()

            ' Maps the patron type to its loan limit and its over-limit mode. Types "0" and "1"
            ' share the S01 settings, and "2" to "10" use S02 to S10. Any other type leaves
            ' MaxRental_S and MaxRentalCountFlag_S holding whatever values they had before this
            ' call.
            Select Case m_strGuestType
                Case "0"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S01 'ADD 2012/05/23 <018>
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S01 'ADD 2012/05/23 <018>
                    'v1.1.6.0 ADD e<->j 2011.8.23　---------------------------------------------------------------------------------------
                Case "1"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S01 '貸出数
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S01 'エラーフラグ
                    'v1.1.6.0 ADD e<->j 2011.8.23　---------------------------------------------------------------------------------------
                Case "2"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S02 '貸出数
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S02 'エラーフラグ
                    'v1.1.6.0 ADD e<->j 2011.8.23　---------------------------------------------------------------------------------------
                Case "3"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S03 '貸出数
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S03 'エラーフラグ
                    'v1.1.6.0 ADD e<->j 2011.8.23　---------------------------------------------------------------------------------------
                Case "4"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S04 '貸出数
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S04 'エラーフラグ
                Case "5"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S05 '貸出数
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S05 'エラーフラグ
                Case "6"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S06 '貸出数
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S06 'エラーフラグ
                Case "7"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S07 '貸出数
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S07 'エラーフラグ
                Case "8"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S08 '貸出数
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S08 'エラーフラグ
                Case "9"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S09 '貸出数
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S09 'エラーフラグ
                Case "10"
                    MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S10 '貸出数
                    MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S10 'エラーフラグ
                    'v1.1.7.0 ADD ↓---------------------------------------------------------------------------------------------------------
                Case Else
                    'v1.1.7.0 ADD ↑---------------------------------------------------------------------------------------------------------
            End Select
            '媒体毎制限で媒体指定する場合
            If m_gBaseInfo.Mediumcheck Then     '媒体毎制限
                If bName = "" Then
                    ' A general limit of 0 means the patron type has no limit.
                    If MaxRental_S = 0 Then
                        SerchKasidasiSassuu = True
                        Exit Try
                    ElseIf dr.Item("貸出中フラグのカウント") >= MaxRental_S Then     'MOD 2012/05/23 <018>
                        ' When Yoyaku_f is set no message is shown here, and the test below then
                        ' returns "False" for the same count.
                        If Yoyaku_f = False Then          ''2012/07/03 add 実装#1317
                            Select Case MaxRentalCountFlag_S
                                Case 0
                                    SerchKasidasiSassuu = True
                                    Exit Try
                                ' Warning mode: the message, colour 3, wave sound and trace log
                                ' mark the excess, focus goes back to the item entry box, and the
                                ' loan still goes ahead.
                                Case 1
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(3)
                                    '音を鳴らす
                                    Dim strFileName As String
                                    ' The sound file is WAV1 inside the Wave folder under the
                                    ' application's startup path.
                                    strFileName = System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1
                                    Call PlaySound(strFileName, 0, 1)
                                    'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                    clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目", Nothing)
                                    'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                    If txt_AllCode.Visible = True Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_BooksCode.Focus()
                                    End If
                                    SerchKasidasiSassuu = True
                                    Exit Try
                                ' Blocking mode: colour 2, focus back on the patron code with its
                                ' text selected so another patron can be entered, and the result
                                ' is "False".
                                Case 2
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(2)
                                    '音を鳴らす
                                    Dim strFileName As String
                                    strFileName = System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1
                                    Call PlaySound(strFileName, 0, 1)
                                    'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                    clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目", Nothing)
                                    'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                    If txt_AllCode.Visible = True Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_GuestCode.Focus()
                                        txt_GuestCode.SelectAll()
                                    End If
                                    SerchKasidasiSassuu = False
                                    Exit Try
                            End Select
                        End If                          'ADD 2012/05/23 <018>
                    End If
                    ' For whole-number counts, count + 1 > limit is the same condition as count >=
                    ' limit above. This block therefore decides the outcome only when the first
                    ' block fell through, that is when Yoyaku_f is set or the mode is not 0, 1 or
                    ' 2.
                    If dr.Item("貸出中フラグのカウント") + 1 > MaxRental_S Then
                        If Yoyaku_f = False Then            ''2012/07/03 add #1317
                            Select Case MaxRentalCountFlag_S
                                Case 0
                                    SerchKasidasiSassuu = True
                                    Exit Try
                                Case 1
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(3)
                                    '音を鳴らす
                                    Dim strFileName As String
                                    strFileName = System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1
                                    Call PlaySound(strFileName, 0, 1)
                                    'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                    clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目", Nothing)
                                    'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                    If txt_AllCode.Visible = True Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_BooksCode.Focus()
                                    End If
                                    SerchKasidasiSassuu = True
                                    Exit Try
                                Case 2
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(2)
                                    '音を鳴らす
                                    Dim strFileName As String
                                    strFileName = System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1
                                    Call PlaySound(strFileName, 0, 1)
                                    'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                    clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目", Nothing)
                                    'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                    If txt_AllCode.Visible = True Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_GuestCode.Focus()
                                        txt_GuestCode.SelectAll()
                                    End If
                                    SerchKasidasiSassuu = False
                                    Exit Try
                            End Select
                        Else
                            ' Yoyaku_f is set and the patron is already at the limit, so the loan
                            ' is refused without a message.
                            SerchKasidasiSassuu = False
                            Exit Try
                        End If
                    Else
                        ' Below the limit: with limit 5 and 4 loans, 4 + 1 > 5 is false, so the
                        ' loan is allowed.
                        SerchKasidasiSassuu = True
                        Exit Try
                    End If
                Else
                    ' Finds the entry for bName and compares that medium's own limit with the
                    ' count of its loans. The mode still comes from the patron type's
                    ' MaxRentalCountFlag_S.
                    For i = 0 To m_iMediumCount
                        If bName = m_strMedium(i) Then
                            ' Limit 0 for this medium means unrestricted; this matches the
                            ' GetRentalFlagCountBai branch taken while the query was being chosen.
                            If m_isMedium(i) = 0 Then
                                SerchKasidasiSassuu = True
                                Exit Try
                            ElseIf dr.Item("貸出中フラグのカウント") >= sBaiCount Then     'MOD 2012/05/23 <018>
                                If Yoyaku_f = False Then            ''2012/07/03 add #1317
                                    Select Case MaxRentalCountFlag_S
                                        Case 0
                                            SerchKasidasiSassuu = True
                                            Exit Try
                                        Case 1
                                            Mssage.Text = ""
                                            Mssage.Text = bName & "貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                            Call Chenge_Color(3)
                                            '音を鳴らす
                                            Dim strFileName As String
                                            strFileName = System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1
                                            Call PlaySound(strFileName, 0, 1)
                                            'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                            clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目", Nothing)
                                            'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                            If txt_AllCode.Visible = True Then
                                                txt_AllCode.Focus()
                                            Else
                                                txt_BooksCode.Focus()
                                            End If
                                            SerchKasidasiSassuu = True
                                            Exit Try
                                        Case 2
                                            Mssage.Text = ""
                                            Mssage.Text = bName & "貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                            Call Chenge_Color(2)
                                            '音を鳴らす
                                            Dim strFileName As String
                                            strFileName = System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1
                                            Call PlaySound(strFileName, 0, 1)
                                            'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                            clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目", Nothing)
                                            'v1.2.5.1 ADD s<-->a 2011.12.28 ----------------------------------------------------------------------------------------------
                                            If txt_AllCode.Visible = True Then
                                                txt_AllCode.Focus()
                                            Else
                                                txt_GuestCode.Focus()
                                                txt_GuestCode.SelectAll()
                                            End If
                                            SerchKasidasiSassuu = False
                                            Exit Try
                                    End Select
                                Else
                                    ' With Yoyaku_f set, a medium at or over its limit is refused
                                    ' silently.
                                    SerchKasidasiSassuu = False
                                    Exit Try
                                End If                  'ADD 2012/05/23 <018>
                            End If
                            ' Reached when the count is below the medium limit, or when the mode
                            ' was not 0, 1 or 2. A count below the limit makes count + 1 > limit
                            ' false, and the Else allows the loan.
                            If dr.Item("貸出中フラグのカウント") + 1 > m_isMedium(i) Then
                                If Yoyaku_f = False Then            ''2012/07/03 add #1317
                                    Select Case MaxRentalCountFlag_S
                                        Case 0
                                            SerchKasidasiSassuu = True
                                            Exit Try
                                        Case 1
                                            Mssage.Text = ""
                                            Mssage.Text = m_strMedium(i) & "が貸出数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                            Call Chenge_Color(3)
                                            '音を鳴らす
                                            Dim strFileName As String
                                            strFileName = System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1
                                            Call PlaySound(strFileName, 0, 1)
                                            ' The trace log records the on-screen text, which
                                            ' includes the medium name.
                                            clsCommon2.WriteTraceLog(Mssage.Text, Nothing)
                                            If txt_AllCode.Visible = True Then
                                                txt_AllCode.Focus()
                                            Else
                                                txt_BooksCode.Focus()
                                            End If
                                            SerchKasidasiSassuu = True
                                            Exit Try
                                        Case 2
                                            Mssage.Text = ""
                                            Mssage.Text = m_strMedium(i) & "が貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                            Call Chenge_Color(2)
                                            '音を鳴らす
                                            Dim strFileName As String
                                            strFileName = System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1
                                            Call PlaySound(strFileName, 0, 1)
                                            clsCommon2.WriteTraceLog(m_strMedium(i) & "が貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目", Nothing)
                                            If txt_AllCode.Visible = True Then
                                                txt_AllCode.Focus()
                                            Else
                                                txt_GuestCode.Focus()
                                                txt_GuestCode.SelectAll()
                                            End If
                                            ' Marks a block caused by a per-medium limit for the
                                            ' caller, in addition to the "False" result.
                                            fMessage = 1
                                            SerchKasidasiSassuu = False
                                            Exit Try
                                    End Select
                                End If
                            Else
                                SerchKasidasiSassuu = True
                                Exit Try
                            End If
                        End If
                    Next
                End If
            Else
                '媒体毎制限で媒体指定しない場合
                If m_gBaseInfo.Mediumcheck = False Then
                    ' Only the patron-type limit applies here: 0 means no limit, otherwise count +
                    ' 1 above the limit is over; with limit 10 and 10 loans out, 11 > 10.
                    If MaxRental_S = 0 Then
                        SerchKasidasiSassuu = True
                        Exit Try
                    ElseIf dr.Item("貸出中フラグのカウント") + 1 > MaxRental_S Then      'MOD 2012/05/23 <018>
                        If Yoyaku_f = False Then            ''2012/07/03 add #1317
                            Select Case MaxRentalCountFlag_S
                                Case 0
                                    SerchKasidasiSassuu = True
                                    Exit Try
                                Case 1
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(3)
                                    '音を鳴らす
                                    Dim strFileName As String
                                    strFileName = System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1
                                    Call PlaySound(strFileName, 0, 1)
                                    ' ERR_F = 1 is set in both the warning and the blocking branch
                                    ' of this path only, not in the per-medium paths.
                                    ERR_F = 1
                                    clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目", Nothing)
                                    If txt_AllCode.Visible = True Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_BooksCode.Focus()
                                    End If
                                    SerchKasidasiSassuu = True
                                    Exit Try
                                Case 2
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(2)
                                    '音を鳴らす
                                    Dim strFileName As String
                                    strFileName = System.Windows.Forms.Application.StartupPath & "\Wave\" & WAV1
                                    Call PlaySound(strFileName, 0, 1)
                                    ERR_F = 1
                                    clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目", Nothing)
                                    If txt_AllCode.Visible = True Then
                                        ' When txt_AllCode is hidden, the patron code text is only
                                        ' selected and focus is not moved to it, unlike the other
                                        ' blocking branches.
                                        txt_AllCode.Focus()
                                    Else
                                        'ADD 2012/11/05 <Ⅲ-8.(2)無限ループ> ↓
                                        txt_GuestCode.SelectAll()
                                        'ADD 2012/11/05 <Ⅲ-8.(2)無限ループ> ↑
                                    End If
                                    SerchKasidasiSassuu = False
                                    Exit Try
                            End Select
                        End If                      'ADD 2012/11/05 <Ⅲ-8.(2)無限ループ>
                    Else
                        SerchKasidasiSassuu = True
                        Exit Try
                    End If
                End If
            End If '貸出制限
            ' Reached when no branch returned earlier: for example a bName matching no entry in
            ' m_strMedium, a mode other than 0, 1 or 2, or Yoyaku_f set on the general-limit path.
            ' The loan is then allowed.
            SerchKasidasiSassuu = True
        Catch ex As Exception
            ' Any exception, such as a connection or query failure, shows its text tagged with the
            ' function name and refuses the loan.
            MessageBox.Show(ex.ToString & " :SerchKasidasiSassuu")
            SerchKasidasiSassuu = False
        Finally
            ' Finally also runs after every Exit Try above, so each early return still closes the
            ' reader and connection and empties the shared parameter list.
            If dr IsNot Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            SQL.Parameters.Clear()
        End Try

    End Function
End Class
