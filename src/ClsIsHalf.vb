''' <summary>
''' Reports whether no character of a string takes two bytes in Shift_JIS, stopping at the first one
''' that does; an empty string yields True.
''' </summary>
Public Class ClsIsHalf
    Public Function IsHalf(ByVal Value As String) As Boolean
        '文字列に全角があればFalse/半角ならTrue）
        Dim enc As Text.Encoding
        enc = Text.Encoding.GetEncoding("Shift_Jis")

        Dim i As Long
        If Len(Value) = 0 Then
        Else
            For i = 1 To Len(Value)
                If enc.GetByteCount(Mid(Value, CInt(i), 1)) = 2 Then
                    Return False
                End If
            Next
        End If
        Return True
    End Function

End Class
