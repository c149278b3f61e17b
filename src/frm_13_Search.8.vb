' Limits what can be typed into the second search text box, based on the item currently chosen in
' cob_item2. On each KeyPress, the handler first rejects keys that do not fit that item: some
' items take only digits, and the date items take digits and slash. For free-text items it sets
' the IME mode. It then shortens the existing text to a Shift_JIS byte limit and puts the caret
' back at the end. KeyPress runs before the pressed character is inserted, so each trim acts on
' the text as it stood before this key, and an accepted key is then added after it.
Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

#Region "データ移行後のカスタマイズVBコード"

    Private Sub txt_start2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start2.KeyPress

        ' The case is chosen by the displayed text of the combo box, so each Case string must
        ' match an item exactly. Any other item gets no key filtering and no length limit.
        Select Case cob_item2.Text

            Case "登録番号"

                '０～９と[BackSpace]キー以外は入力不可
                If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
                    ' Marking the event handled drops the character, but the byte-count check
                    ' below still runs for the same key.
                    e.Handled = True
                End If

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Unlike the other trimming cases, the key (other than Backspace) is also rejected here. Once the text
                ' reaches 10 bytes no further character is added, so this field stays at 10
                ' digits. The trim below only shortens text that is already longer.
                If SJIS.GetByteCount(txt_start2.Text) > 9 AndAlso e.KeyChar <> ControlChars.Back Then

                    e.Handled = True

                    ' Only the first 10 bytes of the Shift_JIS form are decoded. For digits each
                    ' byte is one character.
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 10)
                    ' Assigning Text moves the caret to the start, so it is put back at the end,
                    ' where the next typed character will go.
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            ' Digits, slash and Backspace are allowed here, so dates can be entered with
            ' separators.
            Case "受入日", "除籍日", "不明日"

                '０～９と/と[BackSpace]キー以外は入力不可
                If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back AndAlso e.KeyChar <> "/" Then
                    e.Handled = True
                End If

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Because the trim runs before the key is inserted, the box can hold one byte more
                ' than the limit. At nine characters the tenth key is simply added. At ten, the
                ' text is cut to nine and the new key makes ten again.
                If SJIS.GetByteCount(txt_start2.Text) > 9 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 9)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            ' The hiragana IME mode is set again on each key press, so full-width kana input stays
            ' on while this item is chosen.
            Case "書名", "副書名", "叢書名", "著者名"

                '全角ひらがなに切り替え
                txt_start2.ImeMode = Windows.Forms.ImeMode.Hiragana

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 254 Then
                    ' Unlike most other cases, the cut is done by a helper rather than by decoding
                    ' a raw byte prefix with GetChars.
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, SJIS, 254)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            ' The reading items switch to half-width katakana instead of hiragana.
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"

                '半角カタカナに切り替え
                txt_start2.ImeMode = Windows.Forms.ImeMode.KatakanaHalf

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 254)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            ' With a limit of 3, "123" is not over the limit, so a fourth digit is added. A fifth
            ' key first cuts "1234" back to "123" and then adds itself, so the box keeps four
            ' digits.
            Case "出版年"

                '０～９と[BackSpace]キー以外は入力不可
                If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 3 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 3)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "頁数"

                '０～９と[BackSpace]キー以外は入力不可
                If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 49)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            ' There is no key filter here, so any character is accepted and only the 49-byte trim
            ' applies.
            Case "大きさ"

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 49)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "本体価格", "受入金額"

                '０～９と[BackSpace]キー以外は入力不可
                If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Text up to six bytes is left alone and the key is added, so the box holds at
                ' most seven digits.
                If SJIS.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 6)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "ISBN"

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Backspace skips the trim, and no key is rejected here. After trimming to 14
                ' bytes, the pressed character is still appended.
                If SJIS.GetByteCount(txt_start2.Text) > 14 AndAlso e.KeyChar <> ControlChars.Back Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 14)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "MARC_NO"

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 254)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "内容", "件名"

                '全角ひらがなに切り替え
                txt_start2.ImeMode = Windows.Forms.ImeMode.Hiragana

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 499 Then
                    ' This uses the same helper-based cut as the title items, with a 499-byte
                    ' limit.
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, SJIS, 499)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "備考", "付記"

                '全角ひらがなに切り替え
                txt_start2.ImeMode = Windows.Forms.ImeMode.Hiragana

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' At two Shift_JIS bytes per full-width character, six bytes is three full-width
                ' characters before the new key is added.
                If SJIS.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 6)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "除籍番号"

                '０～９と[BackSpace]キー以外は入力不可
                If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Seven bytes of digits are kept, so once the key after a trim is added, the box
                ' holds at most eight digits.
                If SJIS.GetByteCount(txt_start2.Text) > 7 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 7)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "除籍理由", "不明理由", "任意項目", "キーワード"

                '全角ひらがなに切り替え
                txt_start2.ImeMode = Windows.Forms.ImeMode.Hiragana

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' This is the same 254-byte GetChars trim as the reading and MARC_NO items, here
                ' combined with hiragana input.
                If SJIS.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 254)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "未点検回数"

                '０～９と[BackSpace]キー以外は入力不可
                If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If

                'SJIS

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' As with the price items, this allows at most seven digits once the key added
                ' after a trim is counted.
                If SJIS.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 6)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

        End Select

    End Sub

#End Region

End Class
