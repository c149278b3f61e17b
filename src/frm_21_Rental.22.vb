Option Strict Off
Option Explicit On

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    'メッセージカラー（Chenge_Color の番号）
    Private Enum E_Status
        RED = 2                                                     '赤
    End Enum

    '画面の表示モード（m_School_Mode）
    Private Enum E_School_Mode
        tyuu_koukou_day = 0                                         'かな表示
    End Enum

#Region " 返却日計算 "
    ''' <summary>
    ''' 返却予定日を求め、休館日なら次の開館日にずらして画面と Nitiji_H に設定する。
    ''' -1 は貸出日に利用者種別の貸出期間を足す。それ以外は今の返却予定日にその日数を足す。
    ''' </summary>
    Private Sub Henkyakubi(ByVal iKikan As Integer)
        ' This is the default path: iKikan days are added to the current due date, e.g. due the
        ' 10th with iKikan 7 gives the 17th. For -1 it is overwritten below.
        Dim dtHenkyaku As Date = DateAdd(DateInterval.Day, iKikan, dtp_HenkouYotei.Value.Date)

        If iKikan = -1 Then
            '利用者種別毎の個人貸出期間（種別 0 と 1 は S01）
            Select Case m_strGuestType
                Case "0", "1"
                    dtHenkyaku = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01, dtp_Now.Value.Date)
                Case "2"
                    dtHenkyaku = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S02, dtp_Now.Value.Date)
                Case "3"
                    dtHenkyaku = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S03, dtp_Now.Value.Date)
                Case "4"
                    dtHenkyaku = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S04, dtp_Now.Value.Date)
                Case "5"
                    dtHenkyaku = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S05, dtp_Now.Value.Date)
                Case "6"
                    dtHenkyaku = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S06, dtp_Now.Value.Date)
                Case "7"
                    dtHenkyaku = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S07, dtp_Now.Value.Date)
                Case "8"
                    dtHenkyaku = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S08, dtp_Now.Value.Date)
                Case "9"
                    dtHenkyaku = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S09, dtp_Now.Value.Date)
                Case "10"
                    dtHenkyaku = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S10, dtp_Now.Value.Date)
                Case Else
                    '種別の期間がなければ今の返却予定日のまま
                    dtHenkyaku = dtp_HenkouYotei.Value.Date
            End Select
        End If

        '休館日を避ける
        dtHenkyaku = HenkyakubiEncyou(dtHenkyaku)

        ' The picker, its wareki format, the label and Nitiji_H are all set from the same adjusted
        ' date; CStr formats Nitiji_H by the current culture.
        dtp_HenkouYotei.Value = dtHenkyaku
        dtp_HenkouYotei.CustomFormat = MC.Str.GetWareki(dtHenkyaku)
        STR_DATEW_RENTAL = MC.Str.GetWareki(dtHenkyaku)
        lbl_Yotei.Text = STR_DATEW_RENTAL & Format(dtHenkyaku, "(ddd)")
        Nitiji_H = CStr(dtHenkyaku)
    End Sub

    ''' <summary>
    ''' 返却予定日が休館日（休館曜日・祝日・長期休業・休館日マスタ）なら次の開館日を返す。
    ''' gCloseDay.CloseDay1～7 は日曜～土曜、CloseDay10 は祝日で、"1" が休館。
    ''' </summary>
    Private Function HenkyakubiEncyou(ByVal dtHenkyaku As Date) As Date
        ' bKyukan is not cleared at the top of each pass. The weekday Select assigns it on every
        ' pass, because Weekday returns 1–7 and each value has a case, so one day's result never
        ' carries into the next.
        Dim bKyukan As Boolean

        dtHenkyaku = dtHenkyaku.Date
        ' STR_DATES_RETURN is the text key that Get_Henkyaku and GetWeek receive. The loop itself
        ' changes neither it nor dtHenkyaku, so moving to the next day depends on GetWeek.
        STR_DATES_RETURN = Format(dtHenkyaku, "yyyy/MM/dd")
        Do
            '休館曜日
            Select Case Weekday(dtHenkyaku)
                Case vbSunday
                    bKyukan = (m_gBaseInfo.gCloseDay.CloseDay1 = "1")
                Case vbMonday
                    bKyukan = (m_gBaseInfo.gCloseDay.CloseDay2 = "1")
                Case vbTuesday
                    bKyukan = (m_gBaseInfo.gCloseDay.CloseDay3 = "1")
                Case vbWednesday
                    bKyukan = (m_gBaseInfo.gCloseDay.CloseDay4 = "1")
                Case vbThursday
                    bKyukan = (m_gBaseInfo.gCloseDay.CloseDay5 = "1")
                Case vbFriday
                    bKyukan = (m_gBaseInfo.gCloseDay.CloseDay6 = "1")
                Case vbSaturday
                    bKyukan = (m_gBaseInfo.gCloseDay.CloseDay7 = "1")
            End Select

            '祝日
            If m_gBaseInfo.gCloseDay.CloseDay10 = "1" AndAlso CreateSyukujitu(dtHenkyaku) Then bKyukan = True

            '長期休業（長期スタート～エンド１～５）
            If (dtHenkyaku >= txt_Date1 And dtHenkyaku <= txt_Date2) Or (dtHenkyaku >= txt_Date3 And dtHenkyaku <= txt_Date4) _
                Or (dtHenkyaku >= txt_Date5 And dtHenkyaku <= txt_Date6) Or (dtHenkyaku >= txt_Date7 And dtHenkyaku <= txt_Date8) _
                Or (dtHenkyaku >= txt_Date9 And dtHenkyaku <= txt_Date10) Then bKyukan = True

            '休館日マスタ
            If bKyukan = False Then bKyukan = Not m_clsResql.Get_Henkyaku(STR_DATES_RETURN)

            ' The closed-day master is asked only when no weekday, holiday or long-break rule has
            ' closed the day. Its result is negated, so True from Get_Henkyaku means open.
            If bKyukan = False Then Exit Do

            '翌日
            Call GetWeek(STR_DATES_RETURN, dtHenkyaku)
        Loop

        ' The result is the first open day on or after the given date, without a time of day.
        Return dtHenkyaku
    End Function
#End Region

#Region " 媒体毎制限 "
    ''' <summary>
    ''' 利用者種別の媒体毎の貸出期間（期間N）と貸出冊数（冊数N）を m_ikMedium / m_isMedium に設定する。
    ''' 種別 0 と 1 は 1 列目。0～10 以外の種別では変えない。
    ''' </summary>
    Private Sub Return_bai(ByVal iGuest As Integer)
        Dim i As Integer

        ' Types 0 and 1 share the first column set; e.g. type 5 takes m_ikMedium5 and m_isMedium5.
        Select Case iGuest
            Case 0, 1
                kBaitai1 = m_ikMedium1 : sBaitai1 = m_isMedium1
            Case 2
                kBaitai1 = m_ikMedium2 : sBaitai1 = m_isMedium2
            Case 3
                kBaitai1 = m_ikMedium3 : sBaitai1 = m_isMedium3
            Case 4
                kBaitai1 = m_ikMedium4 : sBaitai1 = m_isMedium4
            Case 5
                kBaitai1 = m_ikMedium5 : sBaitai1 = m_isMedium5
            Case 6
                kBaitai1 = m_ikMedium6 : sBaitai1 = m_isMedium6
            Case 7
                kBaitai1 = m_ikMedium7 : sBaitai1 = m_isMedium7
            Case 8
                kBaitai1 = m_ikMedium8 : sBaitai1 = m_isMedium8
            Case 9
                kBaitai1 = m_ikMedium9 : sBaitai1 = m_isMedium9
            Case 10
                kBaitai1 = m_ikMedium10 : sBaitai1 = m_isMedium10
            Case Else
                ' For any other type, m_ikMedium and m_isMedium keep the previous type's values.
                Exit Sub
        End Select

        ' Indices 0 to m_iMediumCount inclusive are copied, so each source needs m_iMediumCount +
        ' 1 entries. The entries are copied one at a time into m_ikMedium and m_isMedium instead
        ' of replacing them.
        For i = 0 To m_iMediumCount
            m_ikMedium(i) = kBaitai1(i)
            m_isMedium(i) = sBaitai1(i)
        Next
    End Sub
#End Region

End Class
