' Stand-in for the M_Button button control library that the designers use: a plain
' Windows Forms Button carrying the members and enum values the program sets.
Imports System.Drawing
Imports System.Windows.Forms

Namespace M_Button

    Public Class emunType
        Public Enum BtnShape
            Rectangle
            Ellipse
            Standard
        End Enum

        Public Enum XPStyle
            [Default]
            System
            OliveGreen
            Orange
            OrangeFlat
            OrangeState
            Silver
            NoTheme
        End Enum
    End Class

    Public Class M_Button
        Inherits Button

        Public Property BtnShape As emunType.BtnShape
        Public Property BtnStyle As emunType.XPStyle
        Public Property AdjustImageLocation As Point
    End Class

End Namespace
