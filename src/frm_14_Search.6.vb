' Cleans up the first search-range text box when the user leaves it, using rules picked by the
' field name shown in cob_item1. For most fields the handler turns full-width input into
' half-width, and readings into half-width katakana. Numeric and date fields are then checked,
' with a message box and a return of focus when the check fails. Every listed field then has its
' text capped at a Shift_JIS byte length. The cap runs after the check, so text that fails it is
' still shortened and stays in the box.
Imports System.Text 'エンコード用
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

        '---------------------------------------
        '文字数制限
        '---------------------------------------

    Private Sub txt_start1_Validated(sender As Object, e As System.EventArgs) Handles txt_start1.Validated
        ' The rules are chosen by the exact visible text of cob_item1, so each Case label must
        ' match a combo box entry character for character. Any other value, including an empty
        ' selection, changes nothing because there is no Case Else.
        Dim select_item As String = cob_item1.Text
        Select Case select_item
            Case "登録番号" 'int(10)
                ' Narrowing comes before IsNumeric so that full-width digits typed through the
                ' IME, such as "１２３", become "123" and are then judged and counted as single-byte
                ' characters.
                If IsHalf(Me.txt_start1.Text) = False Then
                    Me.txt_start1.Text = StrConv(Me.txt_start1.Text, VbStrConv.Narrow)
                End If
                ' Empty text skips the check, so clearing the box is accepted. When the check
                ' fails, the message is shown and focus returns to the box, but the text is kept
                ' and the length cap below still runs.
                If Len(Me.txt_start1.Text) > 0 Then
                    If IsNumeric(Me.txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Byte counts use Shift_JIS, where ASCII digits take one byte each. Eleven digits
                ' "12345678901" give 11 bytes, which is above 9, so only the first 10 bytes are
                ' decoded back, leaving "1234567890". The caret is then moved to the end of the
                ' shortened text.
                If enc0.GetByteCount(Me.txt_start1.Text) > 9 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 10)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            ' The three date fields share one branch. Ten bytes is exactly the length of a
            ' four-digit year, two-digit month and two-digit day with two separators.
            Case "受入日", "除籍日", "不明日"
                If IsHalf(Me.txt_start1.Text) = False Then
                    Me.txt_start1.Text = StrConv(Me.txt_start1.Text, VbStrConv.Narrow)
                End If
                If Len(Me.txt_start1.Text) > 0 Then
                    ' IsDate accepts any string Visual Basic can parse as a date, and the text
                    ' that passes is left in the form the user typed.
                    If IsDate(Me.txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'char(10)
                If enc0.GetByteCount(Me.txt_start1.Text) > 9 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 10)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            Case "書名", "副書名", "叢書名", "著者名"
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Title-type fields call MC.Str.CutByBytes with a 255-byte limit, rather than
                ' decoding the leading bytes directly as most other cases here do.
                If enc0.GetByteCount(Me.txt_start1.Text) > 254 Then
                    Me.txt_start1.Text = MC.Str.CutByBytes(Me.txt_start1.Text, enc0, 255)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ" 'char(255)
                ' Setting the IME to half-width katakana affects later typing once the box has
                ' focus again. The conversions below deal with text that was already entered.
                txt_start1.ImeMode = ImeMode.KatakanaHalf
                ' Converting to katakana and then narrowing turns hiragana into half-width
                ' katakana, for example "あい" to "アイ" to "ｱｲ". Each of these characters costs one
                ' Shift_JIS byte instead of two.
                If IsHalf(Me.txt_start1.Text) = False Then
                    Me.txt_start1.Text = StrConv(Me.txt_start1.Text, VbStrConv.Katakana)
                    Me.txt_start1.Text = StrConv(Me.txt_start1.Text, VbStrConv.Narrow)
                End If
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc0.GetByteCount(Me.txt_start1.Text) > 254 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 255)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            Case "出版年" 'int(4)
                ' For the year, narrowing is done only on non-empty text, and then on the same
                ' path as the numeric check.
                If Len(Me.txt_start1.Text) > 0 Then
                    If IsHalf(Me.txt_start1.Text) = False Then
                        Me.txt_start1.Text = StrConv(Me.txt_start1.Text, VbStrConv.Narrow)
                    End If
                    If IsNumeric(Me.txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Four bytes hold a four-digit year: "20231" is 5 bytes, which is above 3, so it
                ' is cut to "2023".
                If enc0.GetByteCount(Me.txt_start1.Text) > 3 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 4)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            Case "頁数"
                ' The page count is checked with IsNumeric without any narrowing first, so
                ' full-width characters are judged as typed.
                If Len(Me.txt_start1.Text) > 0 Then
                    If IsNumeric(Me.txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc0.GetByteCount(Me.txt_start1.Text) > 49 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 50)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            Case "大きさ" 'char(50)
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc0.GetByteCount(Me.txt_start1.Text) > 49 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 50)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            ' Text of exactly 7 bytes also enters the cap branch below, but decoding the same 7
            ' bytes back leaves its content unchanged.
            Case "本体価格", "受入金額" 'int(6)
                If IsHalf(Me.txt_start1.Text) = False Then
                    Me.txt_start1.Text = StrConv(Me.txt_start1.Text, VbStrConv.Narrow)
                End If
                If Len(Me.txt_start1.Text) > 0 Then
                    If IsNumeric(Me.txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc0.GetByteCount(Me.txt_start1.Text) > 6 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 7)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            ' ISBN text is neither narrowed nor checked. It is only capped at 15 bytes.
            Case "ISBN"
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc0.GetByteCount(Me.txt_start1.Text) > 14 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 15)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            ' MARC_NO is narrowed but has no numeric check, so letters and symbols are kept within
            ' its 255-byte cap.
            Case "MARC_NO"
                If IsHalf(Me.txt_start1.Text) = False Then
                    Me.txt_start1.Text = StrConv(Me.txt_start1.Text, VbStrConv.Narrow)
                End If
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc0.GetByteCount(Me.txt_start1.Text) > 254 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 255)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            Case "内容", "件名"
                ' Content and subject allow the largest input of any field in this handler.
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc0.GetByteCount(Me.txt_start1.Text) > 499 Then
                    ' Text of 500 bytes or more is cut to the whole characters in its first 499 bytes.
                    Me.txt_start1.Text = MC.Str.CutByBytes(Me.txt_start1.Text, enc0, 499)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            Case "備考", "付記"
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc0.GetByteCount(Me.txt_start1.Text) > 49 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 50)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            ' The removal number follows the same narrow, check and cap sequence with an 8-byte
            ' limit, so "123456789" becomes "12345678".
            Case "除籍番号"
                If IsHalf(Me.txt_start1.Text) = False Then
                    Me.txt_start1.Text = StrConv(Me.txt_start1.Text, VbStrConv.Narrow)
                End If
                If Len(Me.txt_start1.Text) > 0 Then
                    If IsNumeric(Me.txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc0.GetByteCount(Me.txt_start1.Text) > 7 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 8)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If

            ' These free-text fields are not converted or checked. They share the same 255-byte
            ' cap used for the reading and MARC_NO fields.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                'キーワードでもテーブルネームの後ろに半角空白が複数入るため255文字保証する
                If enc0.GetByteCount(Me.txt_start1.Text) > 254 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 255)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
            Case "未点検回数"
                If IsHalf(Me.txt_start1.Text) = False Then
                    Me.txt_start1.Text = StrConv(Me.txt_start1.Text, VbStrConv.Narrow)
                End If
                If Len(Me.txt_start1.Text) > 0 Then
                    If IsNumeric(Me.txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                ' The unchecked count uses the same 7-byte cap as the price fields, applied after
                ' the narrowing and numeric check above.
                Dim enc0 As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc0.GetByteCount(Me.txt_start1.Text) > 6 Then
                    Me.txt_start1.Text = enc0.GetChars(enc0.GetBytes(Me.txt_start1.Text), 0, 7)
                    Me.txt_start1.SelectionStart = Len(Me.txt_start1.Text)
                End If
        End Select
    End Sub
End Class
