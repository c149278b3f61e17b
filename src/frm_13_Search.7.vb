' Validates and normalises the first search value box whenever it passes validation, with rules
' chosen by the field name shown in cob_item1. For many fields the text is first narrowed to
' half-width when IsHalf reports otherwise. Numeric and date fields are then checked, and a
' failure shows a message box and returns focus to the box. Every case ends by measuring the text
' in Shift_JIS bytes, cutting it to that field's byte limit and moving the caret to the end. A
' failed check does not skip the cut, and a field name not listed leaves the text unchanged.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports cm = prjSP_Jr_sql6_kou.cmModule
Imports rc = prjSP_Jr_sql6_kou.cmRecordSearch

Imports VBReport7
Imports VBReport7.Viewer
Imports VBReport7.Xls.Report

Imports System.Text
Imports System.Resources

Partial Public Class frm_13_Search

    Private Sub txt_start1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_start1.Validated
        ' The combo text is matched literally against the Japanese field labels, so a label that
        ' differs from every Case string gets no checks at all.
        Dim buf As String = cob_item1.Text
        Select Case buf
            Case "登録番号"
                ' Narrowing runs before the numeric test, so full-width digits typed through the
                ' IME become ASCII digits before IsNumeric sees them.
                If Not IsHalf(txt_start1.Text) Then txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, 0)
                If Len(txt_start1.Text) > 0 Then
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        ' Focus only puts the caret back in the box; the handler keeps running, so
                        ' the byte cut below still applies to the text that was rejected.
                        txt_start1.Focus()
                    End If
                End If
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Byte length is counted in Shift_JIS, not in characters, so a full-width
                ' character counts as two bytes toward the limit.
                If sjis.GetByteCount(txt_start1.Text) > 9 Then
                    ' Only the first 10 bytes are decoded back to text. A text of exactly 10 bytes
                    ' is rebuilt unchanged, and longer text loses everything past byte 10.
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 10))
                    ' After the text is replaced, the caret is moved to the end so that typing
                    ' continues after the kept text.
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "受入日", "除籍日", "不明日"
                If Not IsHalf(txt_start1.Text) Then txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, 0)
                If Len(txt_start1.Text) > 0 Then
                    ' IsDate accepts any form that VB can parse as a date, so no single layout is
                    ' enforced here.
                    If Not IsDate(txt_start1.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 9 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 10))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "書名", "副書名", "叢書名", "著者名"
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 254 Then
                    ' These title and author fields are cut by MC.Str.CutByBytes with a limit of
                    ' 255, where most other text fields decode a fixed byte count.
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, sjis, 255)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' The IME is switched to half-width katakana, which affects what is typed next in
                ' this box, not the text that is already there.
                txt_start1.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
                If Not IsHalf(txt_start1.Text) Then
                    ' Hiragana is turned into katakana first, and the second call then narrows it.
                    ' The reading is therefore stored as half-width katakana before the 255-byte
                    ' cut.
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Katakana, 0)
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, 0)
                End If
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 255))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "出版年"
                If Len(txt_start1.Text) > 0 Then
                    ' Here narrowing happens only for non-empty text, inside the length check.
                    If Not IsHalf(txt_start1.Text) Then txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, 0)
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Example: "１２３４５" narrows to "12345", passes IsNumeric, and at 5 bytes is over 3,
                ' so only its first 4 bytes, "1234", are kept.
                If sjis.GetByteCount(txt_start1.Text) > 3 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 4))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "頁数"
                If Len(txt_start1.Text) > 0 Then
                    ' No narrowing step precedes this numeric check for the page count, which is
                    ' simply cut at 50 bytes.
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 50))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "大きさ"
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 50))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "本体価格", "受入金額"
                If Not IsHalf(txt_start1.Text) Then txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, 0)
                If Len(txt_start1.Text) > 0 Then
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 6 Then
                    ' The two amount fields share a 7-byte limit, so "12345678" becomes "1234567".
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 7))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "ISBN"
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 14 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 15))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "MARC_NO"
                ' MARC_NO is narrowed but not checked as numeric, so letters are kept, and then it
                ' is cut at 255 bytes.
                If Not IsHalf(txt_start1.Text) Then txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, 0)
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 255))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "内容", "件名"
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 499 Then
                    ' The limit here is 499 bytes, and text measuring 500 bytes or more is passed
                    ' to CutByBytes with that same limit.
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, sjis, 499)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "備考", "付記"
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 50))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "除籍番号"
                If Not IsHalf(txt_start1.Text) Then txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, 0)
                If Len(txt_start1.Text) > 0 Then
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' The removal number allows 8 bytes, so with half-width digits at most 8 digits
                ' are kept.
                If sjis.GetByteCount(txt_start1.Text) > 7 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 8))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 254 Then
                    ' These free-text fields share the 255-byte limit and get no width conversion
                    ' or format check.
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 255))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "未点検回数"
                If Not IsHalf(txt_start1.Text) Then txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, 0)
                If Len(txt_start1.Text) > 0 Then
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' The uninspected-count field is handled like the amount fields: it is narrowed,
                ' must be numeric and is limited to 7 bytes.
                If sjis.GetByteCount(txt_start1.Text) > 6 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 7))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
        End Select
    End Sub

End Class
