' Validates and trims what the user typed into txt_start2 once the box loses focus, picking the
' rule set from the field label currently shown in cob_item2. Most numeric and date fields are
' first narrowed to half-width and then checked with IsNumeric or IsDate. A failed check shows an
' input-error message and sends focus back to the box without clearing the text. Each branch then
' measures the text in Shift_JIS bytes and, when it is over that field's cap, rebuilds it from its
' leading bytes and moves the caret to the end. A label that matches no Case leaves the text
' untouched.
Imports System.Text
Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after txt_start2 passes validation, so the narrowing and trimming happen on each focus
    ''' change out of the box. The text is rewritten in place, so any code that reads
    ''' txt_start2.Text afterwards sees the adjusted value.
    ''' </summary>
    Private Sub txt_start2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_start2.Validated
        ' Labels are compared exactly with cob_item2.Text, so a label with extra spaces or
        ' different wording falls through every Case.
        Select Case cob_item2.Text
            Case "登録番号"
                ' Narrowing comes before the numeric test so that full-width digits pass: '１２３'
                ' becomes '123', which is also 3 Shift_JIS bytes instead of 6.
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    ' An empty box skips the format check, so clearing the field is allowed.
                    If Not IsNumeric(txt_start2.Text) Then

                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        ' Focus goes back to the box but the handler keeps running, so the byte
                        ' cap below still applies to text that failed the check.
                        txt_start2.Focus()
                    End If
                End If
                ' Length is counted in Shift_JIS, where half-width characters take one byte and
                ' full-width ones take two, so every cap below is a byte count rather than a
                ' character count.
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                ' The effective cap is 10 bytes. The test is greater than 9 and the rebuild keeps
                ' bytes 0 to 9, so a 10-byte entry is reassigned unchanged, while '12345678901'
                ' (11 bytes) becomes '1234567890'.
                If byteCount > 9 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 10))
                    ' Assigning Text moves the caret to the start, so it is put back at the end of
                    ' the kept text.
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            ' The date fields get the same narrowing as the numeric ones, but they are checked
            ' with IsDate instead of IsNumeric.
            Case "受入日", "除籍日", "不明日"
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If Not IsDate(txt_start2.Text) Then

                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                ' These fields share the 10-byte cap of the registration number branch.
                If byteCount > 9 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 10))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If

            ' Title and author fields keep full-width text and get no format check; only their
            ' length is limited.
            Case "書名", "副書名", "叢書名", "著者名"
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                ' Text past 254 bytes is passed to CutByBytes with the Shift_JIS encoding and a
                ' limit of 255, rather than being sliced from the raw byte array as the other
                ' branches do.
                If byteCount > 254 Then
                    'バイト数が規定値より大きい場合
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     MC.Str.CutByBytes(Me.txt_start2.Text, dataStr, 255)
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' ImeMode is set here and this handler never resets it, so the box stays in
                ' half-width katakana mode after the combo switches to another field.
                txt_start2.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
                If Not IsHalf(txt_start2.Text) Then
                    ' Katakana conversion runs before Narrow so that hiragana is first made
                    ' katakana: 'ほん' becomes 'ホン' and then half-width 'ﾎﾝ', which is 2 bytes.
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Katakana)
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If

                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                ' Half-width katakana takes one byte per character, so this 255-byte cap allows up
                ' to 255 such characters.
                If byteCount > 254 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 255))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If

            Case "出版年"
                Dim dataStr As Encoding
                ' Unlike the other numeric branches, this one narrows the text only when it is
                ' non-empty, which makes no difference for an empty box.
                If Len(txt_start2.Text) > 0 Then
                    If Not IsHalf(txt_start2.Text) Then
                        txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                    End If
                    If Not IsNumeric(txt_start2.Text) Then

                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                '文字列のバイト数(Shift_JIS)を取得する
                dataStr = Encoding.GetEncoding("Shift_Jis")
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                ' The cap is 4 bytes: '12345' is 5 bytes and is cut to '1234'.
                If byteCount > 3 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 4))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            Case "頁数"
                Dim dataStr As Encoding
                If Len(txt_start2.Text) > 0 Then
                    ' Page count is checked with IsNumeric but never narrowed, so any full-width
                    ' characters count two bytes each toward the 50-byte cap.
                    If Not IsNumeric(txt_start2.Text) Then

                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                dataStr = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                If byteCount > 49 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 50))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            ' The size field gets neither narrowing nor a format check, only a 50-byte cap.
            Case "大きさ"
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                If byteCount > 49 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 50))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            ' Both amount fields are narrowed, checked as numbers and capped alike.
            Case "本体価格", "受入金額"
                Dim dataStr As Encoding
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If Not IsNumeric(txt_start2.Text) Then

                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                '文字列のバイト数(Shift_JIS)を取得する
                dataStr = Encoding.GetEncoding("Shift_Jis")
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                ' The cap is 7 bytes: '12345678' becomes '1234567'.
                If byteCount > 6 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 7))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            ' ISBN is neither narrowed nor format-checked; only a 15-byte cap applies, and
            ' full-width characters use two of those bytes each.
            Case "ISBN"
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                If byteCount > 14 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 15))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            ' The text is narrowed but not checked for digits, and the cap is 255 bytes.
            Case "MARC_NO"
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                If byteCount > 254 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 255))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If

            ' Content and subject fields allow the longest text of any branch and, like the title
            ' fields, are cut with CutByBytes rather than a raw byte slice.
            Case "内容", "件名"
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                ' Text over 499 bytes keeps the whole characters that fit in its first 499 bytes.
                If byteCount > 499 Then
                    'バイト数が規定値より大きい場合
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     MC.Str.CutByBytes(Me.txt_start2.Text, dataStr, 499)
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            ' Note fields get a 50-byte cap with no narrowing or format check.
            Case "備考", "付記"
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                If byteCount > 49 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 50))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            ' The removal number follows the same narrow-then-IsNumeric sequence as the
            ' registration number, but with a smaller cap.
            Case "除籍番号"
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If Not IsNumeric(txt_start2.Text) Then

                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                ' The cap is 8 bytes: '123456789' becomes '12345678'.
                If byteCount > 7 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 8))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            ' These free-text fields keep full-width input and are capped at 255 bytes.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                If byteCount > 254 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 255))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
            ' This count field is narrowed, checked with IsNumeric and capped at 7 bytes, the same
            ' as the amount fields.
            Case "未点検回数"
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If Not IsNumeric(txt_start2.Text) Then

                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                Dim dataStr As Encoding = Encoding.GetEncoding("Shift_Jis")
                '文字列のバイト数(Shift_JIS)を取得する
                Dim byteCount As Integer = dataStr.GetByteCount(txt_start2.Text)

                If byteCount > 6 Then
                    'バイト数が規定値より大きい場合
                    '文字列をバイト配列に変換する
                    Dim byteArray As Byte() = dataStr.GetBytes(Me.txt_start2.Text)
                    '配列を使って文字列を作成
                    '規定バイト目までの文字列で作成
                    Me.txt_start2.Text = _
                     New String(dataStr.GetChars(byteArray, 0, 7))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)

                End If
        End Select


    End Sub

End Class
