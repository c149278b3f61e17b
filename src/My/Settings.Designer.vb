Option Strict On
Option Explicit On


Namespace My
    
    Partial Friend NotInheritable Class MySettings
    End Class
End Namespace


Public Structure CloseDay
    
    Public CloseDay1 As String
    
    Public CloseDay2 As String
    
    Public CloseDay3 As String
    
    Public CloseDay4 As String
    
    Public CloseDay5 As String
    
    Public CloseDay6 As String
    
    Public CloseDay7 As String
    
    Public CloseDay10 As String
End Structure

Public Structure Extension
    
    Public Extension_S01 As Integer
    
    Public Extension_S02 As Integer
    
    Public Extension_S03 As Integer
    
    Public Extension_S04 As Integer
    
    Public Extension_S05 As Integer
    
    Public Extension_S06 As Integer
    
    Public Extension_S07 As Integer
    
    Public Extension_S08 As Integer
    
    Public Extension_S09 As Integer
    
    Public Extension_S10 As Integer
End Structure

Public Structure ExtensionTime
    
    Public ExtensionTime_S01 As Integer
    
    Public ExtensionTime_S02 As Integer
    
    Public ExtensionTime_S03 As Integer
    
    Public ExtensionTime_S04 As Integer
    
    Public ExtensionTime_S05 As Integer
    
    Public ExtensionTime_S06 As Integer
    
    Public ExtensionTime_S07 As Integer
    
    Public ExtensionTime_S08 As Integer
    
    Public ExtensionTime_S09 As Integer
    
    Public ExtensionTime_S10 As Integer
End Structure

Public Structure IndiviRentalPeriod
    
    Public IndRenPer_Sta As Integer
    
    Public IndRenPer_Stu As Integer
    
    Public IndRenPer_S01 As Integer
    
    Public IndRenPer_S02 As Integer
    
    Public IndRenPer_S03 As Integer
    
    Public IndRenPer_S04 As Integer
    
    Public IndRenPer_S05 As Integer
    
    Public IndRenPer_S06 As Integer
    
    Public IndRenPer_S07 As Integer
    
    Public IndRenPer_S08 As Integer
    
    Public IndRenPer_S09 As Integer
    
    Public IndRenPer_S10 As Integer
End Structure

Public Structure MaxRental
    
    Public MaxRental_Sta As Integer
    
    Public MaxRental_Stu As Integer
    
    Public MaxRental_S01 As Integer
    
    Public MaxRental_S02 As Integer
    
    Public MaxRental_S03 As Integer
    
    Public MaxRental_S04 As Integer
    
    Public MaxRental_S05 As Integer
    
    Public MaxRental_S06 As Integer
    
    Public MaxRental_S07 As Integer
    
    Public MaxRental_S08 As Integer
    
    Public MaxRental_S09 As Integer
    
    Public MaxRental_S10 As Integer
End Structure

Public Structure MaxRentlCountFlag
    
    Public MaxRentalCountFlag_Sta As Integer
    
    Public MaxRentalCountFlag_Stu As Integer
    
    Public MaxRentalCountFlag_S01 As Integer
    
    Public MaxRentalCountFlag_S02 As Integer
    
    Public MaxRentalCountFlag_S03 As Integer
    
    Public MaxRentalCountFlag_S04 As Integer
    
    Public MaxRentalCountFlag_S05 As Integer
    
    Public MaxRentalCountFlag_S06 As Integer
    
    Public MaxRentalCountFlag_S07 As Integer
    
    Public MaxRentalCountFlag_S08 As Integer
    
    Public MaxRentalCountFlag_S09 As Integer
    
    Public MaxRentalCountFlag_S10 As Integer
End Structure

Public Structure R_ID
    
    Public R_ID_S01 As Integer
    
    Public R_ID_S02 As Integer
    
    Public R_ID_S03 As Integer
    
    Public R_ID_S04 As Integer
    
    Public R_ID_S05 As Integer
    
    Public R_ID_S06 As Integer
    
    Public R_ID_S07 As Integer
    
    Public R_ID_S08 As Integer
    
    Public R_ID_S09 As Integer
    
    Public R_ID_S10 As Integer
End Structure

Public Structure RentalPeriodFlag
    
    Public RentalPeriodFlag_Sta As Integer
    
    Public RentalPeriodFlag_Stu As Integer
    
    Public RentalPeriodFlag_S01 As Integer
    
    Public RentalPeriodFlag_S02 As Integer
    
    Public RentalPeriodFlag_S03 As Integer
    
    Public RentalPeriodFlag_S04 As Integer
    
    Public RentalPeriodFlag_S05 As Integer
    
    Public RentalPeriodFlag_S06 As Integer
    
    Public RentalPeriodFlag_S07 As Integer
    
    Public RentalPeriodFlag_S08 As Integer
    
    Public RentalPeriodFlag_S09 As Integer
    
    Public RentalPeriodFlag_S10 As Integer
End Structure

Public Structure Total1
    
    Public Total1Title As String
    
    Public Total1Start As Date
    
    Public Total1End As Date
End Structure

Public Structure Total2
    
    Public Total2Title As String
    
    Public Total2Start As Date
    
    Public Total2End As Date
End Structure

Public Structure Total3
    
    Public Total3Title As String
    
    Public Total3Start As Date
    
    Public Total3End As Date
End Structure

Public Structure Total4
    
    Public Total4Title As String
    
    Public Total4Start As Date
    
    Public Total4End As Date
End Structure

Public Structure Yoyaku
    
    Public Yoyaku_S01 As Integer
    
    Public Yoyaku_S02 As Integer
    
    Public Yoyaku_S03 As Integer
    
    Public Yoyaku_S04 As Integer
    
    Public Yoyaku_S05 As Integer
    
    Public Yoyaku_S06 As Integer
    
    Public Yoyaku_S07 As Integer
    
    Public Yoyaku_S08 As Integer
    
    Public Yoyaku_S09 As Integer
    
    Public Yoyaku_S10 As Integer
End Structure

Public Structure YoyakuDay
    
    Public Yoyakuday_S01 As Integer
    
    Public Yoyakuday_S02 As Integer
    
    Public Yoyakuday_S03 As Integer
    
    Public Yoyakuday_S04 As Integer
    
    Public Yoyakuday_S05 As Integer
    
    Public Yoyakuday_S06 As Integer
    
    Public Yoyakuday_S07 As Integer
    
    Public Yoyakuday_S08 As Integer
    
    Public Yoyakuday_S09 As Integer
    
    Public Yoyakuday_S10 As Integer
End Structure
