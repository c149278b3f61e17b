' Filters and length-limits key presses in the txt_start3 search box according to the item name
' currently shown in cob_item3, so one box serves numbers, dates, titles, readings, prices and
' free text. On each key press the handler first decides whether the character may be inserted by
' setting e.Handled, then measures the box's current text in Shift_JIS bytes. When that exceeds
' the item's limit, it replaces the text with a leading portion and moves the caret to the end.
' Because KeyPress fires before the character is inserted, the measured text never includes the
' new key, and an accepted key is still appended after any cut. Text items also switch the box's
' IME mode here, some of them shorten through MC.Str.CutByBytes instead of decoding a byte prefix,
' and an item name not listed in the Select Case gets no filtering.
Imports System.Text

Partial Public Class frm_14_Search

    Inherits System.Windows.Forms.Form

    'txt_start3のキー入力時
    Private Sub txt_start3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start3.KeyPress

        'TXT_START3の入力文字をチェック
        Select Case cob_item3.Text
            '登録番号の場合
            Case "登録番号"
                '数字、退避キーのみ入力可能
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    ' Marking the event handled drops the character, so only 0 to 9 and Backspace
                    ' (vbBack) reach the box; the range test works because the digit characters
                    ' have consecutive codes. Setting Handled here does not skip the byte check
                    ' below, which still runs for the rejected key.
                    e.Handled = True
                End If

                'バイト数チェック登録番号は10バイト
                Dim byte_start2 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start2.GetByteCount(txt_start3.Text) > 9 AndAlso e.KeyChar <> vbBack Then
                    ' This caps the number at 10 bytes. With 9 digits the test fails and the key
                    ' is added, giving 10; at 10 digits every key except Backspace is dropped.
                    ' GetChars keeps the first 10 bytes, so text of exactly 10 is unchanged and
                    ' longer text already in the box is cut back to 10. The condition guarantees
                    ' at least 10 bytes exist, so the 10-byte prefix is always in range.
                    e.Handled = True
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start2.GetChars(byte_start2.GetBytes(txt_start3.Text), 0, 10))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If


                '受入日,除籍日,不明日の場合
            Case "受入日", "除籍日", "不明日"
                '数字、'/'、退避キーのみ入力可能
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack And e.KeyChar <> "/" Then
                    ' Dates accept digits, '/' and Backspace. The length check below does not look
                    ' at the key, so the cut also happens for accepted keys: at 10 bytes, such as
                    ' 2020/01/01, the text is cut to 2020/01/0 and the typed character is then
                    ' appended. The box therefore stays at 10 characters with the last one
                    ' replaced, while a rejected key leaves it at 9.
                    e.Handled = True
                End If
                'バイト数チェック登録番号は9バイト
                Dim byte_start1 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start1.GetByteCount(txt_start3.Text) > 9 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start1.GetChars(byte_start1.GetBytes(txt_start3.Text), 0, 9))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                '書名,副書名,叢書名,著者名の場合
            Case "書名", "副書名", "叢書名", "著者名"
                '全日本語OK
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana

                'バイト数チェック255
                Dim byte_start14 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start14.GetByteCount(txt_start3.Text) > 254 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, byte_start14, 254)
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                '書名ヨミ,著者名ヨミ,副書名ヨミ,叢書名ヨミの場合
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                'カタカナのみ入力可能
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf

                'バイト数チェック255
                Dim byte_start2 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start2.GetByteCount(txt_start3.Text) > 254 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start2.GetChars(byte_start2.GetBytes(txt_start3.Text), 0, 254))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                '出版年の場合
            Case "出版年"
                '数字、退避キーのみ入力可能
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    ' KeyPress runs before the key is added, so the check sees the text without
                    ' the new key. At 4 digits a digit key passes the test (>3), the text is cut to
                    ' 3, and the key is still appended, so the field stays at 4 digits.
                    e.Handled = True
                End If
                'バイト数チェック出版年は4バイト
                Dim byte_start4 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start4.GetByteCount(txt_start3.Text) > 3 AndAlso Not e.Handled AndAlso e.KeyChar <> vbBack Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start4.GetChars(byte_start4.GetBytes(txt_start3.Text), 0, 3))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                '頁数の場合
            Case "頁数"
                '数字（6けたまで）のみ入力可能
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    ' Page counts accept only digits and Backspace. The cut below runs whenever
                    ' the text is over 49 bytes, before the key is inserted. An accepted digit
                    ' typed at 50 digits therefore replaces the last one, and the box stays at 50.
                    e.Handled = True
                End If
                'バイト数チェック6バイト
                Dim byte_start5 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start5.GetByteCount(txt_start3.Text) > 49 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start5.GetChars(byte_start5.GetBytes(txt_start3.Text), 0, 49))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                '大きさの場合
            Case "大きさ"
                '全日本語ＯＫ

                'バイト数チェック6バイト
                Dim byte_start6 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start6.GetByteCount(txt_start3.Text) > 49 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start6.GetChars(byte_start6.GetBytes(txt_start3.Text), 0, 49))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                '本体価格,受入金額の場合
            Case "本体価格", "受入金額"
                '数字（8けたまで）のみ入力可能
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    ' Prices accept only digits and Backspace. The check below trims only above 6
                    ' bytes, and the accepted digit is added after the trim, so the box holds at
                    ' most 7 digits. For example, 1234567 followed by 8 is cut to 123456 and
                    ' becomes 1234568.
                    e.Handled = True
                End If
                'バイト数チェック8バイト
                Dim byte_start7 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start7.GetByteCount(txt_start3.Text) > 6 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start7.GetChars(byte_start7.GetBytes(txt_start3.Text), 0, 6))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                'ISBNの場合
            Case "ISBN"
                '全英数OK

                'バイト数チェック14バイト
                Dim byte_start8 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start8.GetByteCount(txt_start3.Text) > 14 AndAlso e.KeyChar <> vbBack Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start8.GetChars(byte_start8.GetBytes(txt_start3.Text), 0, 14))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                'MARC_NOの場合
            Case "MARC_NO"
                '全英数OK

                'バイト数チェック255バイト
                Dim byte_start9 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start9.GetByteCount(txt_start3.Text) > 254 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start9.GetChars(byte_start9.GetBytes(txt_start3.Text), 0, 254))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                '内容,件名の場合
            Case "内容", "件名"
                '全日本語OK
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana

                'バイト数チェック500バイト
                Dim byte_start12 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start12.GetByteCount(txt_start3.Text) > 499 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, byte_start12, 499)
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                '備考,付記の場合
            Case "備考", "付記"
                '全日本語OK
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana

                'バイト数チェック7バイト
                Dim byte_start10 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start10.GetByteCount(txt_start3.Text) > 6 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start10.GetChars(byte_start10.GetBytes(txt_start3.Text), 0, 6))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                '除籍番号の場合
            Case "除籍番号"
                '数字、退避キーのみ入力可能
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    ' Same digits-only filter as the other numeric items. The check below trims
                    ' only above 7 bytes and an accepted digit is appended after the trim, which
                    ' holds the field at 8 digits. For example, 12345678 followed by 9 becomes
                    ' 12345679.
                    e.Handled = True
                End If
                'バイト数チェック除籍番号は7バイトを超えたい場合
                Dim byte_start13 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start13.GetByteCount(txt_start3.Text) > 7 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start13.GetChars(byte_start13.GetBytes(txt_start3.Text), 0, 7))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

                '除籍理由,不明理由,任意項目,キーワードの場合
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                '全日本語OK
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana

                'バイト数チェック255バイト
                Dim byte_start15 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start15.GetByteCount(txt_start3.Text) > 254 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start15.GetChars(byte_start15.GetBytes(txt_start3.Text), 0, 254))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If


                '未点検回数の場合
            Case "未点検回数"
                '数字（6けたまで）のみ入力可能
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    ' Digits and Backspace only. The 6-byte check below cuts before the accepted
                    ' digit is inserted, so the box settles at 7 digits. For example, 1234567
                    ' followed by 0 is cut to 123456 and ends as 1234560.
                    e.Handled = True
                End If
                'バイト数チェック6バイト
                Dim byte_start11 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If byte_start11.GetByteCount(txt_start3.Text) > 6 Then
                    'バイト数を超えていたら超えた文字を取り除く
                    txt_start3.Text = New String(byte_start11.GetChars(byte_start11.GetBytes(txt_start3.Text), 0, 6))
                    'カーソルを最後尾に移動
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

        End Select
    End Sub
End Class
