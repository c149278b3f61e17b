''' <summary>
''' Holds rental, reservation, numbering and display settings as public fields of one value type,
''' with Initialize as its only method. Initialize zeroes the ten slots, _S01 through _S10, of nine
''' grouped fields, and also ClassRentalPeriod, ClassRentalPeriodFlag and RentalPeriodFlag. Every
''' other field keeps its value. Because BaseInfo is a Structure, assigning it or passing it ByVal
''' copies it. Initialize therefore changes only the instance it is called on, so it must be called
''' on a variable and not on a value returned from a property.
''' </summary>
Public Structure BaseInfo
    ''' <summary>
    ''' First of the nine groups that Initialize clears slot by slot. The others are
    ''' gIndiviRentalPeriod, gMaxRentalCountFlag, gRentlPeriodFlag and gR_ID through gYoyakuDay.
    ''' </summary>
    Public gMaxRentalCount As MaxRental
    Public gIndiviRentalPeriod As IndiviRentalPeriod
    ''' <summary>
    ''' ClassRentalPeriod and ClassRentalPeriodFlag are the only plain Integer fields that
    ''' Initialize resets.
    ''' </summary>
    Public ClassRentalPeriod As Integer
    Public gMaxRentalCountFlag As MaxRentlCountFlag
    Public gRentlPeriodFlag As RentalPeriodFlag
    Public ClassRentalPeriodFlag As Integer
    Public RentalPeriodElongation As Integer
    ''' <summary>
    ''' This Boolean field is separate from the gRentlPeriodFlag group above. Initialize sets it to
    ''' False through Me.RentalPeriodFlag.
    ''' </summary>
    Public RentalPeriodFlag As Boolean
    Public NotToBeTakenOutFlag As Boolean
    Public Information_Protect As Boolean
    Public LabelPrint1 As Boolean
    Public LabelPrint3 As Boolean
    Public RentalResultsIndication As Integer
    ''' <summary>
    ''' BookStartNo through StudentEndNo are Long, so they can hold values beyond the Integer range.
    ''' Initialize leaves all four as they are.
    ''' </summary>
    Public BookStartNo As Long
    Public BookEndNo As Long
    Public StudentStartNo As Long
    Public StudentEndNo As Long
    Public UncertaintyBookProCnt As Integer
    Public BookNoAutoIndication As Boolean
    Public ReserveIndication As Integer
    Public ReserveIndicationFlag As Boolean
    Public ReturntoRental As Boolean
    Public AutoReturn As Boolean
    ''' <summary>
    ''' gTotal1 to gTotal4, gCloseDay and the remaining scalar and Boolean fields are not touched by
    ''' Initialize, so a reset keeps their previous values.
    ''' </summary>
    Public gTotal1 As Total1
    Public gTotal2 As Total2
    Public gTotal3 As Total3
    Public gTotal4 As Total4
    Public SectionCount As Integer
    Public ClearTime As Integer
    Public Mediumcheck As Boolean
    Public gCloseDay As CloseDay
    Public ReserveIndication_Name As Boolean
    Public gR_ID As R_ID
    Public gExtension As Extension
    Public gExtensionTime As ExtensionTime
    Public gYoyaku As Yoyaku
    Public gYoyakuDay As YoyakuDay
    Public PeriodOverSound As Integer

    ''' <summary>
    ''' Resets by plain assignment only. It reads no field and allocates nothing, so calling it
    ''' twice gives the same result as calling it once.
    ''' </summary>
    Public Sub Initialize()
        ClassRentalPeriod = 0
        ClassRentalPeriodFlag = 0
        Me.RentalPeriodFlag = False
        ' Each group below gets its S01 to S10 members set to 0 in turn. A slot added to one of
        ' these types needs a matching line here, or it keeps its old value across a reset.
        gMaxRentalCount.MaxRental_S01 = 0
        gMaxRentalCount.MaxRental_S02 = 0
        gMaxRentalCount.MaxRental_S03 = 0
        gMaxRentalCount.MaxRental_S04 = 0
        gMaxRentalCount.MaxRental_S05 = 0
        gMaxRentalCount.MaxRental_S06 = 0
        gMaxRentalCount.MaxRental_S07 = 0
        gMaxRentalCount.MaxRental_S08 = 0
        gMaxRentalCount.MaxRental_S09 = 0
        gMaxRentalCount.MaxRental_S10 = 0
        gIndiviRentalPeriod.IndRenPer_S01 = 0
        gIndiviRentalPeriod.IndRenPer_S02 = 0
        gIndiviRentalPeriod.IndRenPer_S03 = 0
        gIndiviRentalPeriod.IndRenPer_S04 = 0
        gIndiviRentalPeriod.IndRenPer_S05 = 0
        gIndiviRentalPeriod.IndRenPer_S06 = 0
        gIndiviRentalPeriod.IndRenPer_S07 = 0
        gIndiviRentalPeriod.IndRenPer_S08 = 0
        gIndiviRentalPeriod.IndRenPer_S09 = 0
        gIndiviRentalPeriod.IndRenPer_S10 = 0
        gMaxRentalCountFlag.MaxRentalCountFlag_S01 = 0
        gMaxRentalCountFlag.MaxRentalCountFlag_S02 = 0
        gMaxRentalCountFlag.MaxRentalCountFlag_S03 = 0
        gMaxRentalCountFlag.MaxRentalCountFlag_S04 = 0
        gMaxRentalCountFlag.MaxRentalCountFlag_S05 = 0
        gMaxRentalCountFlag.MaxRentalCountFlag_S06 = 0
        gMaxRentalCountFlag.MaxRentalCountFlag_S07 = 0
        gMaxRentalCountFlag.MaxRentalCountFlag_S08 = 0
        gMaxRentalCountFlag.MaxRentalCountFlag_S09 = 0
        gMaxRentalCountFlag.MaxRentalCountFlag_S10 = 0
        gRentlPeriodFlag.RentalPeriodFlag_S01 = 0
        gRentlPeriodFlag.RentalPeriodFlag_S02 = 0
        gRentlPeriodFlag.RentalPeriodFlag_S03 = 0
        gRentlPeriodFlag.RentalPeriodFlag_S04 = 0
        gRentlPeriodFlag.RentalPeriodFlag_S05 = 0
        gRentlPeriodFlag.RentalPeriodFlag_S06 = 0
        gRentlPeriodFlag.RentalPeriodFlag_S07 = 0
        gRentlPeriodFlag.RentalPeriodFlag_S08 = 0
        gRentlPeriodFlag.RentalPeriodFlag_S09 = 0
        gRentlPeriodFlag.RentalPeriodFlag_S10 = 0
        gR_ID.R_ID_S01 = 0
        gR_ID.R_ID_S02 = 0
        gR_ID.R_ID_S03 = 0
        gR_ID.R_ID_S04 = 0
        gR_ID.R_ID_S05 = 0
        gR_ID.R_ID_S06 = 0
        gR_ID.R_ID_S07 = 0
        gR_ID.R_ID_S08 = 0
        gR_ID.R_ID_S09 = 0
        gR_ID.R_ID_S10 = 0
        gExtension.Extension_S01 = 0
        gExtension.Extension_S02 = 0
        gExtension.Extension_S03 = 0
        gExtension.Extension_S04 = 0
        gExtension.Extension_S05 = 0
        gExtension.Extension_S06 = 0
        gExtension.Extension_S07 = 0
        gExtension.Extension_S08 = 0
        gExtension.Extension_S09 = 0
        gExtension.Extension_S10 = 0
        gExtensionTime.ExtensionTime_S01 = 0
        gExtensionTime.ExtensionTime_S02 = 0
        gExtensionTime.ExtensionTime_S03 = 0
        gExtensionTime.ExtensionTime_S04 = 0
        gExtensionTime.ExtensionTime_S05 = 0
        gExtensionTime.ExtensionTime_S06 = 0
        gExtensionTime.ExtensionTime_S07 = 0
        gExtensionTime.ExtensionTime_S08 = 0
        gExtensionTime.ExtensionTime_S09 = 0
        gExtensionTime.ExtensionTime_S10 = 0
        gYoyaku.Yoyaku_S01 = 0
        gYoyaku.Yoyaku_S02 = 0
        gYoyaku.Yoyaku_S03 = 0
        gYoyaku.Yoyaku_S04 = 0
        gYoyaku.Yoyaku_S05 = 0
        gYoyaku.Yoyaku_S06 = 0
        gYoyaku.Yoyaku_S07 = 0
        gYoyaku.Yoyaku_S08 = 0
        gYoyaku.Yoyaku_S09 = 0
        gYoyaku.Yoyaku_S10 = 0
        gYoyakuDay.Yoyakuday_S01 = 0
        gYoyakuDay.Yoyakuday_S02 = 0
        gYoyakuDay.Yoyakuday_S03 = 0
        gYoyakuDay.Yoyakuday_S04 = 0
        gYoyakuDay.Yoyakuday_S05 = 0
        gYoyakuDay.Yoyakuday_S06 = 0
        gYoyakuDay.Yoyakuday_S07 = 0
        gYoyakuDay.Yoyakuday_S08 = 0
        gYoyakuDay.Yoyakuday_S09 = 0
        gYoyakuDay.Yoyakuday_S10 = 0
    End Sub
End Structure
