' Filters and length-limits typing in the third search-condition text box, using the field
' currently chosen in its paired combo box. Each KeyPress reads cob_item3.Text and then does up to
' three things. It may cancel non-digit keys, switch the IME mode for Japanese or half-width kana
' entry, and cut the text back to a per-field Shift_JIS byte ceiling with the caret moved to the
' end. Because KeyPress runs before the typed character reaches the box, every byte count here
' measures the text without that character.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO
Imports System.Text
Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    '3項目目
    Private Sub txt_start3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start3.KeyPress

        ' The combo's visible text selects the rule, so each case label must match a combo item
        ' string exactly; an item matching no case leaves the keystroke completely unfiltered.
        Select Case cob_item3.Text

            Case "登録番号"
                ' Digits and backspace pass and every other key is cancelled; ASCII digits are one
                ' Shift_JIS byte each, so for this field the byte limit equals the digit count.
                If (e.KeyChar < "0" Or e.KeyChar > "9") _
                    And e.KeyChar <> vbBack Then e.Handled = True
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' KeyPress fires before the key reaches the box, so this counts the text without
                ' the pending character. Here any key but backspace is also cancelled, so at 10
                ' bytes or more the text is cut back to the first 10 bytes and stays there.
                If objEncode.GetByteCount(txt_start3.Text) > 9 And e.KeyChar <> vbBack Then
                    e.Handled = True
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 10)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Date fields also allow "/" so a value such as "2024/01/01" can be typed.
            Case "受入日", "除籍日", "不明日"

                If (e.KeyChar < "0" Or e.KeyChar > "9") _
                    And e.KeyChar <> vbBack And e.KeyChar <> "/" Then e.Handled = True
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Unlike the registration-number case, this neither skips backspace nor cancels
                ' the key: with "2024/01/01" (10 bytes) in the box, the text is cut to "2024/01/0"
                ' and the typed key is still inserted at the end, so the box holds at most 10
                ' characters.
                If objEncode.GetByteCount(txt_start3.Text) > 9 Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 9)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "書名", "副書名", "叢書名"
                ' The IME is switched to hiragana on every keypress while a title field is
                ' selected; full-width Japanese characters take two Shift_JIS bytes each, so 254
                ' bytes is about 127 of them.
                txt_start3.ImeMode = ImeMode.Hiragana '日本語入力に設定
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 254 Then
                    ' Trimming goes through MC.Str.CutByBytes with the same encoding and ceiling
                    ' rather than the inline GetBytes/GetChars slicing used by the reading fields.
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, objEncode, 254)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ"
                ' Half-width katakana is one Shift_JIS byte per character, so the 254-byte ceiling
                ' here allows roughly 254 characters.
                txt_start3.ImeMode = ImeMode.KatakanaHalf '日本語入力に設定
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 254 Then
                    ' GetChars over the first 254 bytes rebuilds the string from a byte prefix;
                    ' the key is not cancelled, so it is still inserted after the cut.
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 254)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "著者名"
                txt_start3.ImeMode = ImeMode.Hiragana '日本語入力に設定
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, objEncode, 254)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "著者名ヨミ"
                txt_start3.ImeMode = ImeMode.KatakanaHalf '日本語入力に設定
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 254)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' Year entry: once the box holds "2023" (4 bytes, over 3), a typed "5" first cuts it
            ' to "202" and is then inserted, giving "2025"; backspace is exempt so it deletes
            ' normally.
            Case "出版年"

                If (e.KeyChar < "0" Or e.KeyChar > "9") _
                    And e.KeyChar <> vbBack Then e.Handled = True
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 3 And e.KeyChar <> vbBack Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 3)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Page count is digits only, trimmed at over 49 bytes, and the uncancelled key can
            ' bring it to 50 characters.
            Case "頁数"
                If (e.KeyChar < "0" Or e.KeyChar > "9") _
                    And e.KeyChar <> vbBack Then e.Handled = True
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 49)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' No character filter here, so any key is accepted and only the 49-byte ceiling
            ' applies.
            Case "大きさ"
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 49)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Amounts are digits only; "123456" is not over 6 bytes so a seventh digit is
            ' inserted, and at seven digits the text is cut to six before the next digit lands, so
            ' the box holds at most seven.
            Case "本体価格", "受入金額"

                If (e.KeyChar < "0" Or e.KeyChar > "9") _
                    And e.KeyChar <> vbBack Then e.Handled = True
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 6)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "ISBN"
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Any character passes for ISBN, including hyphens; AndAlso skips trimming on
                ' backspace so deleting is never preceded by a cut.
                If objEncode.GetByteCount(txt_start3.Text) > 14 AndAlso e.KeyChar <> vbBack Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 14)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' No character filter and no IME change; only the 254-byte ceiling applies.
            Case "MARC_NO"
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 254)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "内容", "件名"
                ' These two fields have the largest ceiling in this handler, 499 bytes, trimmed
                ' through MC.Str.CutByBytes.
                txt_start3.ImeMode = ImeMode.Hiragana

                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 499 Then
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, objEncode, 499)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "備考", "付記"
                ' These fields take hiragana input yet share the 6-byte ceiling of the amount
                ' fields, which is three full-width characters.
                txt_start3.ImeMode = ImeMode.Hiragana
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 6)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "除籍番号"

                ' Removal number is digits only, cut back once it exceeds 7 bytes.
                If (e.KeyChar < "0" Or e.KeyChar > "9") _
                    And e.KeyChar <> vbBack Then e.Handled = True
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 7 Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 7)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                ' These free-text fields share hiragana input and the 254-byte ceiling, using the
                ' inline byte-prefix slicing.
                txt_start3.ImeMode = ImeMode.Hiragana

                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 254)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "未点検回数"


                ' Count field: digits only, trimmed once the text exceeds 6 bytes, with the typed
                ' digit still inserted after the cut.
                If (e.KeyChar < "0" Or e.KeyChar > "9") _
                    And e.KeyChar <> vbBack Then e.Handled = True
                Dim objEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
                If objEncode.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = _
                        objEncode.GetChars( _
                        objEncode.GetBytes(txt_start3.Text) _
                        , 0, 6)
                    '文字数を超える場合、超えた文字を除外する
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

        End Select

    End Sub
End Class
