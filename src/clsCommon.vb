''' <summary>
''' Reads the settings row of Ｔ＿基本情報 (ID=1) and the per-user-type limits into BaseInfo.
''' </summary>
Public Class clsCommon

    ''' <summary>
    ''' Fills BaseInfo from Ｔ＿基本情報 in the field order of BaseInfo. A NULL date comes back as
    ''' Date.MinValue, which SyukeiStart1BlankChk treats as unset.
    ''' </summary>
    Public Sub GetBaseinfo(ByRef info As BaseInfo, ByVal useMstDir As String)
        ' The connection, command and reader are created outside Try so that Finally can close
        ' them whatever fails; dr starts as Nothing because ExecuteReader can throw before it is
        ' set, and Finally tests for that.
        Dim Cn As New SqlClient.SqlConnection
        Dim SQL As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
            Cn.ConnectionString = MC.Str.GetServerConnection()
            SQL.Connection = Cn
            SQL.CommandText = "SELECT * FROM Ｔ＿基本情報 WHERE ID=@ID"
            SQL.Parameters.AddWithValue("@ID", 1)
            Cn.Open()
            dr = SQL.ExecuteReader()
            ' With no row for ID 1, the method returns and info is left exactly as the caller
            ' passed it; Exit Sub inside Try still runs Finally, so the reader and connection are
            ' closed.
            If dr.Read() = False Then
                Exit Sub
            End If
            ' Fields are written into info one by one. If a conversion throws, the Catch logs it,
            ' fields already written keep their new values and the rest keep their old ones.
            info.gMaxRentalCount.MaxRental_Sta = AsNumber(dr("最大貸出可能冊数(職員）"))
            info.gMaxRentalCount.MaxRental_Stu = AsNumber(dr("最大貸出可能冊数(生徒）"))
            info.gIndiviRentalPeriod.IndRenPer_Sta = AsNumber(dr("個人貸出期間(職員）"))
            info.gIndiviRentalPeriod.IndRenPer_Stu = AsNumber(dr("個人貸出期間(生徒）"))
            info.ClassRentalPeriod = AsNumber(dr("クラス貸出期間"))
            info.gMaxRentalCountFlag.MaxRentalCountFlag_Sta = AsNumber(dr("最大貸出可能冊数フラグ(職員）"))
            info.gMaxRentalCountFlag.MaxRentalCountFlag_Stu = AsNumber(dr("最大貸出可能冊数フラグ(生徒）"))
            info.gRentlPeriodFlag.RentalPeriodFlag_Sta = AsNumber(dr("個人貸出期間フラグ(職員）"))
            info.gRentlPeriodFlag.RentalPeriodFlag_Stu = AsNumber(dr("個人貸出期間フラグ(生徒）"))
            info.ClassRentalPeriodFlag = AsNumber(dr("クラス貸出期間フラグ"))
            info.RentalPeriodElongation = AsNumber(dr("貸出期間延長"))
            ' Flag columns become Boolean by testing for non-zero: 0 or NULL gives False, and any
            ' other number, such as 2 or -1, gives True.
            info.RentalPeriodFlag = AsNumber(dr("貸出期間延長チェック")) <> 0
            info.NotToBeTakenOutFlag = AsNumber(dr("帯出禁止フラグ")) <> 0
            info.Information_Protect = AsNumber(dr("情報保護")) <> 0
            info.LabelPrint1 = AsNumber(dr("ラベル１段印刷")) <> 0
            info.LabelPrint3 = AsNumber(dr("ラベル３段印刷")) <> 0
            info.RentalResultsIndication = AsNumber(dr("貸出実績表示"))
            info.BookStartNo = AsNumber(dr("蔵書スタート番号"))
            info.BookEndNo = AsNumber(dr("蔵書エンド番号"))
            info.StudentStartNo = AsNumber(dr("生徒スタート番号"))
            info.StudentEndNo = AsNumber(dr("生徒エンド番号"))
            info.UncertaintyBookProCnt = AsNumber(dr("不明図書処理回数"))
            info.BookNoAutoIndication = AsNumber(dr("登録番号自動表示")) <> 0
            info.ReserveIndication = AsNumber(dr("予約表示"))
            info.ReserveIndicationFlag = AsNumber(dr("予約表示フラグ")) <> 0
            info.ReturntoRental = AsNumber(dr("返却日貸出")) <> 0
            info.AutoReturn = AsNumber(dr("自動返却貸出")) <> 0
            ' AsText turns a NULL title into "", and AsDate turns a NULL start or end into
            ' Date.MinValue.
            info.gTotal1.Total1Title = AsText(dr("集計名1"))
            info.gTotal1.Total1Start = AsDate(dr("集計スタート1"))
            info.gTotal1.Total1End = AsDate(dr("集計エンド1"))
            info.gTotal2.Total2Title = AsText(dr("集計名2"))
            info.gTotal2.Total2Start = AsDate(dr("集計スタート2"))
            info.gTotal2.Total2End = AsDate(dr("集計エンド2"))
            info.gTotal3.Total3Title = AsText(dr("集計名3"))
            info.gTotal3.Total3Start = AsDate(dr("集計スタート3"))
            info.gTotal3.Total3End = AsDate(dr("集計エンド3"))
            info.gTotal4.Total4Title = AsText(dr("集計名4"))
            info.gTotal4.Total4Start = AsDate(dr("集計スタート4"))
            info.gTotal4.Total4End = AsDate(dr("集計エンド4"))
            info.SectionCount = AsNumber(dr("区間冊数"))
            info.ClearTime = AsNumber(dr("貸出返却画面クリア時間"))
            info.Mediumcheck = AsNumber(dr("媒体毎制限")) <> 0
            info.ReserveIndication_Name = AsNumber(dr("予約者名表示")) <> 0
            info.PeriodOverSound = AsNumber(dr("期間超過音"))
            ' Closed weekdays (1 = Sunday … 7 = Saturday) and national holidays (10): "1" is closed.
            info.gCloseDay.CloseDay1 = AsNumber(dr("休館日1")).ToString()
            ' Each closed-day value is the Long turned to text: 1 gives "1", and 0 or NULL gives
            ' "0". HenkyakubiEncyou compares only with "1", so a stored 2 counts as open.
            info.gCloseDay.CloseDay2 = AsNumber(dr("休館日2")).ToString()
            info.gCloseDay.CloseDay3 = AsNumber(dr("休館日3")).ToString()
            info.gCloseDay.CloseDay4 = AsNumber(dr("休館日4")).ToString()
            info.gCloseDay.CloseDay5 = AsNumber(dr("休館日5")).ToString()
            info.gCloseDay.CloseDay6 = AsNumber(dr("休館日6")).ToString()
            info.gCloseDay.CloseDay7 = AsNumber(dr("休館日7")).ToString()
            info.gCloseDay.CloseDay10 = AsNumber(dr("休館日10")).ToString()
        Catch ex As Exception
            ' frm_01_Main.Load reports an unreachable database to the user.
            clsCommon2.WriteExceptionLog("GetBaseinfo", ex)
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            ' Close is called even when Open failed or was never reached; SqlConnection.Close on a
            ' connection that is not open does nothing.
            Cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the per-user-type slots S01–S10 from Ｔ＿利用者種別マスタ, slot n from the row with ID n.
    ''' </summary>
    Public Sub GetBaseinfo2(ByRef info As BaseInfo)
        Dim Cn As New SqlClient.SqlConnection
        Dim SQL As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        ' Slot comes from each row's ID. BETWEEN keeps IDs in 1–10, so Format(Slot, "00") yields
        ' "01" to "10". Slots whose ID has no row keep their previous values.
        Dim Slot As Integer
        Try
            Cn.ConnectionString = MC.Str.GetServerConnection()
            SQL.Connection = Cn
            SQL.CommandText = "SELECT ID, 最大貸出可能冊数, 最大貸出可能冊数フラグ, 個人貸出期間, 個人貸出期間フラグ " _
                            & "FROM Ｔ＿利用者種別マスタ WHERE ID BETWEEN @From AND @To"
            SQL.Parameters.AddWithValue("@From", 1)
            SQL.Parameters.AddWithValue("@To", 10)
            Cn.Open()
            dr = SQL.ExecuteReader()
            Do While dr.Read()
                Slot = AsNumber(dr("ID"))
                ' The field name is built from the ID, e.g. ID 3 gives "MaxRental_S03". Each group
                ' type must have a public field of that exact name; otherwise GetField returns
                ' Nothing, the call throws, and the Catch ends the loop with later rows unread.
                SetSlot(info.gMaxRentalCount, "MaxRental_S" & Format(Slot, "00"), AsNumber(dr("最大貸出可能冊数")))
                SetSlot(info.gMaxRentalCountFlag, "MaxRentalCountFlag_S" & Format(Slot, "00"), AsNumber(dr("最大貸出可能冊数フラグ")))
                SetSlot(info.gIndiviRentalPeriod, "IndRenPer_S" & Format(Slot, "00"), AsNumber(dr("個人貸出期間")))
                SetSlot(info.gRentlPeriodFlag, "RentalPeriodFlag_S" & Format(Slot, "00"), AsNumber(dr("個人貸出期間フラグ")))
            Loop
        Catch ex As Exception
            clsCommon2.WriteExceptionLog("GetBaseinfo2", ex)
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            Cn.Close()
        End Try
    End Sub

    ''' <summary>Sets the slot field of one settings group by its name.</summary>
    Private Shared Sub SetSlot(Of T)(ByRef group As T, ByVal name As String, ByVal value As Long)
        ' Held as ValueType, not Object, so that Visual Basic does not copy the box on each use.
        Dim box As ValueType = DirectCast(CObj(group), ValueType)
        ' SetValue changes the field inside the box. CInt throws on a Long outside the Integer
        ' range, and SetValue throws if the field is not an Integer.
        GetType(T).GetField(name).SetValue(box, CInt(value))
        ' Copying the box back into group is the step that carries the change to the caller's
        ' ByRef argument; group itself was copied into the box, so without this line the caller's
        ' group would stay unchanged.
        group = DirectCast(CObj(box), T)
    End Sub

    ''' <summary>
    ''' A NULL becomes 0. CLng rounds a fractional value to the nearest even integer, so 2.5 becomes
    ''' 2.
    ''' </summary>
    Private Shared Function AsNumber(ByVal value As Object) As Long
        If IsDBNull(value) Then
            Return 0
        End If
        Return CLng(value)
    End Function

    Private Shared Function AsText(ByVal value As Object) As String
        If IsDBNull(value) Then
            Return ""
        End If
        Return CStr(value)
    End Function

    Private Shared Function AsDate(ByVal value As Object) As Date
        If IsDBNull(value) Then
            Return Date.MinValue
        End If
        Return CDate(value)
    End Function

End Class
