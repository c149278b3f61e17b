''' <summary>
''' Reports whether every character of a string takes two bytes in Shift_JIS, checking one character
''' at a time; an empty string also yields True.
''' </summary>
Public Class ClsIsFull
    Private Function IsFull(ByVal Value As String) As Boolean
        '文字列に半角があればFalse/全角ならTrue/値なしもTrue
        Dim enc As Text.Encoding
        enc = Text.Encoding.GetEncoding("Shift_Jis")

        Dim i As Long

        If Len(Value) = 0 Then
        Else
            For i = 1 To Len(Value)
                If enc.GetByteCount(Mid(Value, CInt(i), 1)) = 1 Then
                    IsFull = False
                    Exit Function
                End If
            Next
        End If
        IsFull = True
    End Function

End Class
