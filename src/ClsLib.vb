''' <summary>
''' Groups string helpers on a DataGridTextBoxColumn subclass: a character replacer that also turns
''' commas into spaces and drops apostrophes, two check-digit builders, and a cell text formatter.
''' The check-digit functions prefix 978, weight twelve digits alternately by 1 and 3, and append
''' the digit bringing the total to a multiple of ten. GetText uses the inherited NullText, Format
''' and FormatInfo settings.
''' </summary>
Public Class ClsLib
    Inherits DataGridTextBoxColumn
    ''' <summary>
    ''' 指定文字を置換し、カンマを空白に、シングルクォートを削除する
    ''' </summary>
    Public Function ChrChng$(ByVal Instring$, ByVal Chchr$, ByVal Chgchr$)
        Dim j&, u&, rv$, mtxt$, cwork$
        ' Sets the result to the string "0", so an empty input returns "0", not an empty string.
        ChrChng = 0
        u = Len(Instring)
        If u = 0 Then Exit Function
        j = 1
        mtxt = ""
        rv = ""
        Do While j <= u
            mtxt = Mid(Instring, CInt(j), 1)
            ' The match on Chchr is tested first, so a comma or apostrophe passed as Chchr becomes
            ' Chgchr.
            If mtxt = Chchr Then
                rv = rv + Chgchr
            Else
                ' Narrowing serves only the test, so full-width commas and apostrophes are caught
                ' too; other characters are appended unchanged, e.g. "Ａ，Ｂ" gives "Ａ Ｂ".
                cwork = StrConv(mtxt, VbStrConv.Narrow)
                If cwork = "," Then
                    rv = rv + " "
                ElseIf cwork = "'" Then
                    rv = rv + ""
                Else
                    rv = rv + mtxt
                End If
            End If
            j = j + 1
        Loop
        Return rv
    End Function

    Public Function ISBN_13$(ByVal Moto$)
        'ISBC 12桁　のみ

        Dim c11%, c10%, c9%, c8%, c7%, c6%, c5%, c4%, c3%, c2%, c1%, c0%  '左から
        Dim wa$, waa%, wab%
        Dim ch13$, ch1$, ch2$, ch3$, ch4$

        ' Expects nine digits so Moto reaches twelve; fewer make Substring throw, a non-digit
        ' makes CInt throw, and characters past the twelfth are ignored.
        Moto = "978" + Moto

        c11 = CInt(Moto.Substring(0, 1))
        c10 = CInt(Moto.Substring(1, 1))
        c9 = CInt(Moto.Substring(2, 1))
        c8 = CInt(Moto.Substring(3, 1))
        c7 = CInt(Moto.Substring(4, 1))
        c6 = CInt(Moto.Substring(5, 1))
        c5 = CInt(Moto.Substring(6, 1))
        c4 = CInt(Moto.Substring(7, 1))
        c3 = CInt(Moto.Substring(8, 1))
        c2 = CInt(Moto.Substring(9, 1))
        c1 = CInt(Moto.Substring(10, 1))
        c0 = CInt(Moto.Substring(11, 1))
        '左からそれぞれ1から3をかけて合計
        '左から1→左から11
        waa = c11 + c9 + c7 + c5 + c3 + c1
        waa = waa * 1
        '左から2→左から12
        wab = c10 + c8 + c6 + c4 + c2 + c0
        wab = wab * 3
        '足した数字の1の位をとります
        '10からその数字を引いた結果がチェック数字

        'a = "1234"  a.Substring(0, 1) はa の一番左の文字から１文字
        ch13 = ""
        wa = waa + wab
        ' Takes the ones digit of the sum. Example: "000000000" gives 9+8=17 and 7*3=21, sum 38,
        ' digit 8, check digit 2, result "9780000000002".
        Select Case wa.Length - 1
            Case 0 : ch13 = wa
            Case 1 : ch13 = wa.Substring(1, 1)
            Case 2 : ch13 = wa.Substring(2, 1)
            Case 3 : ch13 = wa.Substring(3, 1)
            Case 4 : ch13 = wa.Substring(4, 1)
        End Select

        ' A ones digit of 0 gives check digit 0 rather than 10.
        If ch13 <> 0 Then
            ch13 = 10 - ch13
        Else
            ch13 = 0
        End If


        ch1 = Moto.Substring(0, 3)
        ch2 = Moto.Substring(3, 1)
        ch3 = Moto.Substring(4, 6)
        ch4 = Moto.Substring(10, 2)
        ' The four pieces rejoin Moto's first twelve characters unchanged, without separators.
        ISBN_13 = ch1 + ch2 + ch3 + ch4 + ch13
    End Function

    Private Function ISBN_13A$(ByVal Moto$)
        'ISBC 12桁　のみ

        Dim c11%, c10%, c9%, c8%, c7%, c6%, c5%, c4%, c3%, c2%, c1%, c0%  '左から
        Dim wa$, waa%, wab%
        Dim ch13$, ch1$, ch2$, ch3$, ch4$

        ' Unlike ISBN_13, a twelve-character input is used without the 978 prefix.
        If Len(Moto) <> 12 Then
            Moto = "978" + Moto
        End If

        c11 = CInt(Moto.Substring(0, 1))
        c10 = CInt(Moto.Substring(1, 1))
        c9 = CInt(Moto.Substring(2, 1))
        c8 = CInt(Moto.Substring(3, 1))
        c7 = CInt(Moto.Substring(4, 1))
        c6 = CInt(Moto.Substring(5, 1))
        c5 = CInt(Moto.Substring(6, 1))
        c4 = CInt(Moto.Substring(7, 1))
        c3 = CInt(Moto.Substring(8, 1))
        c2 = CInt(Moto.Substring(9, 1))
        c1 = CInt(Moto.Substring(10, 1))
        c0 = CInt(Moto.Substring(11, 1))
        '左からそれぞれ1から3をかけて合計
        '左から1→左から11
        waa = c11 + c9 + c7 + c5 + c3 + c1
        waa = waa * 1
        '左から2→左から12
        wab = c10 + c8 + c6 + c4 + c2 + c0
        wab = wab * 3
        '足した数字の1の位をとります
        '10からその数字を引いた結果がチェック数字

        'a = "1234"  a.Substring(0, 1) はa の一番左の文字から１文字
        ch13 = ""
        wa = waa + wab
        Select Case wa.Length - 1
            Case 0 : ch13 = wa
            Case 1 : ch13 = wa.Substring(1, 1)
            Case 2 : ch13 = wa.Substring(2, 1)
            Case 3 : ch13 = wa.Substring(3, 1)
            Case 4 : ch13 = wa.Substring(4, 1)
        End Select

        If ch13 <> 0 Then
            ch13 = 10 - ch13
        Else
            ch13 = 0
        End If


        ch1 = Moto.Substring(0, 3)
        ch2 = Moto.Substring(3, 1)
        ch3 = Moto.Substring(4, 6)
        ch4 = Moto.Substring(10, 2)
        ISBN_13A = ch1 + ch2 + ch3 + ch4 + ch13
    End Function

    Public Overloads Function GetText(ByVal val As Object) As String
        If TypeOf val Is DBNull Then
            Return NullText
        End If
        If Not Format Is Nothing AndAlso _
          Format.Length <> 0 AndAlso _
          TypeOf val Is IFormattable Then
            ' A formatting exception is swallowed and the value falls through to plain ToString.
            Try
                Dim strtxt = CType(val, IFormattable).ToString( _
                 Format, FormatInfo)
                Return strtxt

            Catch
                ' Do nothing
            End Try
        End If
        If Not val Is Nothing Then
            Return val.ToString()
        Else
            Return ""
        End If
    End Function


End Class
