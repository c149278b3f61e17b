' Checks and trims the second search start value once it has been validated, by the field
' currently chosen in cob_item2. For each field name the handler may first turn the text into
' narrow form, or into katakana and then narrow form for the reading fields. It then shows a
' message box and returns focus when a numeric or date field holds text that is not a number or
' date. Last, it cuts the text to a byte limit in Shift_JIS that depends on the field. The warning
' does not skip that cut, and a field name with no Case leaves the text as it is.
Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after the box has passed validation, so it corrects the text in place and cannot cancel
    ''' the focus change. It can only move focus back with Focus.
    ''' </summary>
    Private Sub txt_start2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_start2.Validated
        Dim sjis As System.Text.Encoding
        ' The Case labels must match the item text in cob_item2 exactly, or no rule is applied.
        Select Case cob_item2.Text
            Case "登録番号"
                ' Narrowing comes before IsNumeric and the byte count. A full-width digit such as
                ' "１" takes 2 Shift_JIS bytes and a narrow "1" takes 1, so "１２３" counts 6 bytes
                ' before narrowing and 3 after.
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                ' Empty text skips the format check, so a blank start value is accepted.
                If Len(txt_start2.Text) > 0 Then
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Over 9 bytes, GetChars decodes only the first 10 bytes. For example,
                ' "123456789012" is 12 bytes and becomes "1234567890", so at most 10 bytes remain.
                If sjis.GetByteCount(txt_start2.Text) > 9 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 10)
                    ' Setting Text moves the caret, so it is placed back at the end of the
                    ' shortened text.
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            ' IsDate decides which text counts as a date. A failure only warns and leaves the text
            ' unchanged.
            Case "受入日", "除籍日", "不明日"
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If IsDate(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 9 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 10)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "書名", "副書名", "叢書名", "著者名"
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' These fields cut through MC.Str.CutByBytes with 255 instead of GetChars, once
                ' the text passes 254 bytes.
                If sjis.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, sjis, 255)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' Setting ImeMode here affects what the user types next in this box. It does not
                ' change the text already entered.
                txt_start2.ImeMode = ImeMode.KatakanaHalf
                If IsHalf(txt_start2.Text) = False Then
                    ' Converts to katakana first and then narrows it, so the reading ends as
                    ' narrow katakana. Each narrow katakana takes 1 Shift_JIS byte, which helps
                    ' keep it within the 255-byte cut below.
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Katakana)
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 255)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "出版年"
                ' Unlike the other numeric fields, narrowing happens only when the text is not
                ' empty.
                If Len(txt_start2.Text) > 0 Then
                    If IsHalf(txt_start2.Text) = False Then
                        txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                    End If
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Keeps at most 4 bytes, so "12345" becomes "1234".
                If sjis.GetByteCount(txt_start2.Text) > 3 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 4)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "頁数"
                ' No narrowing happens for this field, so each full-width character counts 2 bytes
                ' against the 50-byte limit. For example, 25 full-width characters already reach
                ' 50 bytes.
                If Len(txt_start2.Text) > 0 Then
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 50)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "大きさ"
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 50)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            ' Both price fields share one rule: narrow form, numeric check, then at most 7 bytes,
            ' so "12345678" becomes "1234567".
            Case "本体価格", "受入金額"
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 7)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "ISBN"
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Only a length limit of 15 bytes applies here. No narrowing or format check is
                ' done.
                If sjis.GetByteCount(txt_start2.Text) > 14 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 15)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "MARC_NO"
                ' The text is narrowed but not checked as a number, so letters stay allowed.
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 255)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "内容", "件名"
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Text of 500 bytes or more goes to MC.Str.CutByBytes with 499, a lower limit than
                ' the 255-byte group above.
                If sjis.GetByteCount(txt_start2.Text) > 499 Then
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, sjis, 499)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "備考", "付記"
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 50)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "除籍番号"
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Keeps at most 8 bytes, so "123456789" becomes "12345678".
                If sjis.GetByteCount(txt_start2.Text) > 7 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 8)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            ' These four fields only get the 255-byte cut. No narrowing or format check is done.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 255)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "未点検回数"
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                sjis = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' The limit matches the price fields, 7 bytes after narrowing.
                If sjis.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 7)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

        End Select
    End Sub
End Class
