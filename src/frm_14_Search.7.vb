' Filters and trims keystrokes typed into the second search value box, with the rules chosen by
' the item name currently shown in the second item combo box. Each branch may reject the key by
' setting e.Handled, may switch the box's IME mode, and then measures the current text in
' Shift_JIS bytes and cuts it when it is over that item's limit. KeyPress runs before the typed
' character is inserted, so every length check sees the text without the new key, and a key that
' is not rejected is added after any cut. An item name that matches no Case gets no filtering and
' no limit.
Imports System.Text

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

#Region "キー入力処理"
    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''     検索値２のキー入力を検索項目に応じて制限する</summary>
    ''' <remarks>
    ''' </remarks>
    '''--------------------------------------------------------------------------------
    Private Sub txt_start2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start2.KeyPress

        'Shift_JIS コード体型
        Dim response As Encoding

        ' The match is on the displayed combo text, so these literals must equal the combo entries
        ' exactly; response is only read inside a branch, so it may stay unassigned when nothing
        ' matches.
        Select Case cob_item2.Text
            Case "登録番号"
                '数字以外は入力不可とする
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ControlChars.Back Then
                    ' Only keys from 0 through 9 and Backspace get through; Handled stops the
                    ' character from reaching the box, but the length check below still runs for a
                    ' rejected key.
                    e.Handled = True
                End If

                '----------------------------------
                '１０文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' Digits are one byte each in Shift_JIS, so this trips once 10 digits are present.
                ' Handled then drops every key except Backspace, so the text stays at 10
                ' digits until a digit is deleted.
                If response.GetByteCount(txt_start2.Text) > 9 AndAlso e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                    ' Cutting to 10 bytes leaves a 10-digit text unchanged, so this assignment
                    ' only shortens text that is already longer than 10 bytes.
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 10))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "受入日", "除籍日", "不明日"
                '数字・"/"以外は入力不可とする
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ControlChars.Back _
                  And e.KeyChar <> "/" Then
                    ' The slash is allowed in addition to digits so a date can be typed with
                    ' separators.
                    e.Handled = True
                End If

                '----------------------------------
                '１０文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' The key is not blocked here: with 2020/01/01 (10 bytes) in the box, typing 5
                ' cuts the text to 2020/01/0 and the 5 is then appended, giving 2020/01/05, so a
                ' key at the limit replaces the last character.
                If response.GetByteCount(txt_start2.Text) > 9 Then
   
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 9))
                    ' Assigning Text moves the caret to the start, so it is put back at the end to
                    ' make the pending key append rather than insert at the front.
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "書名", "副書名", "叢書名", "著者名"
                '漢字かな入力モード
                txt_start2.ImeMode = ImeMode.Hiragana
                '----------------------------------
                '255文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' The limit counts bytes, so 254 bytes is 127 double-byte characters or 254
                ' single-byte ones.
                If response.GetByteCount(txt_start2.Text) > 254 Then
    
                    ' These branches cut through MC.Str.CutByBytes with the encoding and limit,
                    ' while most other branches decode the first bytes of the encoded text
                    ' directly.
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, response, 254)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If


            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                '半角カナ入力モード
                txt_start2.ImeMode = ImeMode.KatakanaHalf
                '----------------------------------
                '255文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' Half-width katakana is one byte each in Shift_JIS, so this 254-byte cut equals
                ' 254 characters of reading.
                If response.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "出版年"
                '数字以外は入力不可とする
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If

                '----------------------------------
                '４文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' With 2023 in the box, typing 4 sees 4 bytes, cuts to 202 and appends the 4, so
                ' the box holds at most four digits and a key at the limit replaces the last one.
                If response.GetByteCount(txt_start2.Text) > 3 Then
  
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 3))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "頁数"
                '数字以外は入力不可とする
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If

                '----------------------------------
                '５０文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' The same cut-then-append pattern gives an effective maximum of 50 digits for the
                ' page count.
                If response.GetByteCount(txt_start2.Text) > 49 Then
   
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 49))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "大きさ"
   
                '----------------------------------
                '５０文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' No key filter applies to size, so any character can be typed; a double-byte
                ' character counts as two bytes toward the 49-byte check.
                If response.GetByteCount(txt_start2.Text) > 49 Then
  
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 49))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "本体価格", "受入金額"
                '数字以外は入力不可とする
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If

                '----------------------------------
                '6文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' The check is over 6 and the cut is to 6, so with the appended digit the box can
                ' hold 7 digits.
                If response.GetByteCount(txt_start2.Text) > 6 Then
   
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If


            Case "ISBN"
   
                '----------------------------------
                '14文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' ISBN has no character filter, so hyphens and letters pass; Backspace is exempt
                ' from the cut so deleting from an over-long value does not first trim it.
                If response.GetByteCount(txt_start2.Text) > 14 AndAlso e.KeyChar <> ControlChars.Back Then
    
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 14))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "MARC_NO"
   
                '----------------------------------
                '254文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' MARC_NO accepts any character; the check and the cut both use 254 bytes.
                If response.GetByteCount(txt_start2.Text) > 254 Then
    
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "内容", "件名"
                '漢字かな入力モード
                txt_start2.ImeMode = ImeMode.Hiragana
                '全角文字列(250文字)
                '----------------------------------
                '499文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' The 499-byte limit is at most 249 double-byte characters, cut through the same
                ' helper as the title fields.
                If response.GetByteCount(txt_start2.Text) > 499 Then
   
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, response, 499)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "備考", "付記"
                '漢字かな入力モード
                txt_start2.ImeMode = ImeMode.Hiragana
                '全角文字列(3文字)
                '----------------------------------
                '6文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' No key filter applies, so any character is accepted and only the byte total is
                ' bounded by the cut to 6 bytes.
                If response.GetByteCount(txt_start2.Text) > 6 Then
  
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "除籍番号"
                '数字以外は入力不可とする
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If

                '----------------------------------
                '7文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' The check is over 7 and the cut is to 7, so with the appended digit the box tops
                ' out at 8 digits.
                If response.GetByteCount(txt_start2.Text) > 7 Then

                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 7))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                txt_start2.ImeMode = ImeMode.Hiragana
                '----------------------------------
                '254文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' Unlike the title fields, these free-text items are cut by slicing the encoded
                ' bytes rather than through the helper.
                If response.GetByteCount(txt_start2.Text) > 254 Then
 
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If


            Case "未点検回数"
                '数字以外は入力不可とする
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If

                '----------------------------------
                '6文字(Byte)以上入力された場合
                '----------------------------------
                response = Encoding.GetEncoding("Shift_Jis")
                ' Same digit filter and bounds as the price fields: over 6 bytes triggers a cut to
                ' 6, so the box tops out at 7 digits after the appended key.
                If response.GetByteCount(txt_start2.Text) > 6 Then
   
                    txt_start2.Text = New String(response.GetChars(response.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
        End Select

    End Sub
#End Region
End Class
