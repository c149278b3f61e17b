Imports System.Data.OleDb
Imports VBReport7
Imports VBReport7.report
Imports VBReport7.convert
Imports VBReport7.aggregate
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the voicing-mark button for the four search fields. Each Case repeats the same kana
    ''' table, so a change to the mapping has to be made in all four branches to keep the fields
    ''' consistent.
    ''' </summary>
    Private Sub M_B011_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_B011.Click
        ' w1 to w4 each hold the single last character of one field. Each is assigned and compared
        ' only inside its own Case and only after that field's length check, so none is ever
        ' compared before it is set.
        Dim w1 As String
        Dim w2 As String
        Dim w3 As String
        Dim w4 As String

        ' The field is chosen by forcurs minus one, so forcurs 1 to 4 selects txt_Syomei,
        ' txt_Tyosyameir, txt_Naiyou and txt_KeyWord in that order. Any other value, including the
        ' Integer default of 0, matches no Case, and the click then changes neither text nor
        ' focus.
        Select Case forcurs - 1

            '署名
            Case 0
                ' Substring(Length - 1, 1) throws on an empty string, so the last character is
                ' read only when there is one. An empty field is left empty but still gets focus
                ' and the cursor below.
                If txt_Syomei.Text.Length > 0 Then
                    ' Only the last character of the text is looked at, wherever the cursor was
                    ' before the button was pressed.
                    w1 = txt_Syomei.Text.Substring(txt_Syomei.Text.Length - 1, 1)
                    ' Only unvoiced hiragana of the ka, sa, ta and ha rows are mapped. Any other
                    ' last character, such as katakana or a kana that already carries the mark, is
                    ' left as it is, so a second click on "が" changes nothing.
                    If w1 = "か" Then
                        ' Mid is 1-based and keeps the first Length - 1 characters, while
                        ' Substring above is 0-based. For "たなか" (length 3), Substring(2, 1) gives
                        ' "か", Mid(text, 1, 2) gives "たな", and the field becomes "たなが".
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "が"
                    ElseIf w1 = "き" Then
                        ' Every branch removes one character and appends one precomposed kana, so
                        ' the text length never changes. "ゆき" (length 2) becomes "ゆぎ" (still
                        ' length 2), and that is why the caret set afterwards lands right after
                        ' the new character.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぎ"
                    ElseIf w1 = "く" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぐ"
                    ElseIf w1 = "け" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "げ"
                    ElseIf w1 = "こ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ご"
                    ElseIf w1 = "さ" Then
                        ' For a field holding only one character, Mid(text, 1, 0) returns an empty
                        ' string, so a lone "さ" becomes just "ざ" without any error.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ざ"
                    ElseIf w1 = "し" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "じ"
                    ElseIf w1 = "す" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ず"
                    ElseIf w1 = "せ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぜ"
                    ElseIf w1 = "そ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぞ"
                    ElseIf w1 = "た" Then
                        ' The ta row maps ち to ぢ and つ to づ. A search that needs じ or ず has to
                        ' start from し or す instead.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "だ"
                    ElseIf w1 = "ち" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぢ"
                    ElseIf w1 = "つ" Then
                        ' A small っ is a different character from つ, so a trailing small っ matches
                        ' no branch and is left unchanged.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "づ"
                    ElseIf w1 = "て" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "で"
                    ElseIf w1 = "と" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ど"
                    ElseIf w1 = "は" Then
                        ' The ha row only gets the voiced mark: は always becomes ば. No branch
                        ' produces the half-voiced ぱ, so that form has to be typed directly.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ば"
                    ElseIf w1 = "ひ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "び"
                    ElseIf w1 = "ふ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぶ"
                    ElseIf w1 = "へ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "べ"
                    ElseIf w1 = "ほ" Then
                        ' Only the very last character is compared, so a trailing space, line
                        ' break or punctuation mark after a kana falls through every branch. For
                        ' example, "か " stays exactly as it is.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぼ"
                    End If
                End If

                ' Clicking the button takes focus away from the text box, so focus is handed back
                ' here and typing can continue in the same field.
                Me.ActiveControl = txt_Syomei

                ' Assigning Text moves the caret back to the start of the box, so the caret is set
                ' to the end only after the replacement. If this line moved above the assignment,
                ' the cursor would end up at position 0.
                txt_Syomei.SelectionStart = txt_Syomei.TextLength

            ' Case 1 runs the same three steps as Case 0 on txt_Tyosyameir. It guards against an
            ' empty box, swaps the last kana using the same twenty-entry table, then returns focus
            ' and moves the caret to the end.
            Case 1
                ' An empty txt_Tyosyameir skips only the swap. Focus and caret are still set
                ' below, so pressing the button on an empty field simply focuses it.
                If txt_Tyosyameir.Text.Length > 0 Then
                    ' The check above makes Length - 1 at least 0. For "さと" it is 1, and w2 is
                    ' "と".
                    w2 = txt_Tyosyameir.Text.Substring(txt_Tyosyameir.Text.Length - 1, 1)
                    If w2 = "か" Then
                        ' Assigning a different value to Text raises the box's TextChanged event,
                        ' so any handler for that event sees the new text before the focus and
                        ' caret lines below run.
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "が"
                    ElseIf w2 = "き" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぎ"
                    ElseIf w2 = "く" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぐ"
                    ElseIf w2 = "け" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "げ"
                    ElseIf w2 = "こ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ご"
                    ElseIf w2 = "さ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ざ"
                    ElseIf w2 = "し" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "じ"
                    ElseIf w2 = "す" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ず"
                    ElseIf w2 = "せ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぜ"
                    ElseIf w2 = "そ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぞ"
                    ElseIf w2 = "た" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "だ"
                    ElseIf w2 = "ち" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぢ"
                    ElseIf w2 = "つ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "づ"
                    ElseIf w2 = "て" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "で"
                    ElseIf w2 = "と" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ど"
                    ElseIf w2 = "は" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ば"
                    ElseIf w2 = "ひ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "び"
                    ElseIf w2 = "ふ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぶ"
                    ElseIf w2 = "へ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "べ"
                    ElseIf w2 = "ほ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぼ"
                    End If
                End If

                ' Focus goes to the box chosen by forcurs, whichever control held focus just
                ' before the click.
                Me.ActiveControl = txt_Tyosyameir

                ' TextLength is read after the replacement. Because the swap keeps the length,
                ' "さと" turning into "さど" puts the caret at 2, just after the new kana.
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength

            ' Case 2 repeats the same guard, swap and caret steps for txt_Naiyou, with w3 holding
            ' its last character.
            Case 2
                If txt_Naiyou.Text.Length > 0 Then
                    ' If txt_Naiyou holds several lines and ends with a line break, the last
                    ' character is that break, so no branch matches and nothing is swapped.
                    w3 = txt_Naiyou.Text.Substring(txt_Naiyou.Text.Length - 1, 1)
                    If w3 = "か" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "が"
                    ElseIf w3 = "き" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぎ"
                    ElseIf w3 = "く" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぐ"
                    ElseIf w3 = "け" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "げ"
                    ElseIf w3 = "こ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ご"
                    ElseIf w3 = "さ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ざ"
                    ElseIf w3 = "し" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "じ"
                    ElseIf w3 = "す" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ず"
                    ElseIf w3 = "せ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぜ"
                    ElseIf w3 = "そ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぞ"
                    ElseIf w3 = "た" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "だ"
                    ElseIf w3 = "ち" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぢ"
                    ElseIf w3 = "つ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "づ"
                    ElseIf w3 = "て" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "で"
                    ElseIf w3 = "と" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ど"
                    ElseIf w3 = "は" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ば"
                    ElseIf w3 = "ひ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "び"
                    ElseIf w3 = "ふ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぶ"
                    ElseIf w3 = "へ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "べ"
                    ElseIf w3 = "ほ" Then
                        ' The ElseIf chain stops at the first match and no output kana is also an
                        ' input. One click therefore changes at most one character, however many
                        ' unvoiced kana the text holds.
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぼ"
                    End If
                End If

                ' This runs whether or not a kana was swapped. Pressing the button with an
                ' unmapped last character still jumps focus and caret to the end of txt_Naiyou.
                Me.ActiveControl = txt_Naiyou

                ' Setting ActiveControl comes first and SelectionStart second, the same order as
                ' the other Cases. The caret position is applied to the box that now has focus.
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength


            ' Case 3 is the highest value handled: forcurs 4 selects txt_KeyWord. A forcurs of 5
            ' or more falls past End Select, and the click has no effect at all.
            Case 3
                If txt_KeyWord.Text.Length > 0 Then
                    ' w4 is a one-character string taken from the end of the keyword. Each ElseIf
                    ' compares it with a whole one-character literal.
                    w4 = txt_KeyWord.Text.Substring(txt_KeyWord.Text.Length - 1, 1)
                    If w4 = "か" Then
                        ' A keyword such as "ねこ" becomes "ねご" here. Since every Case differs only
                        ' in its target box, a pair added to this chain must also be added to
                        ' Cases 0 to 2, or the four fields will convert differently.
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "が"
                    ElseIf w4 = "き" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぎ"
                    ElseIf w4 = "く" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぐ"
                    ElseIf w4 = "け" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "げ"
                    ElseIf w4 = "こ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ご"
                    ElseIf w4 = "さ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ざ"
                    ElseIf w4 = "し" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "じ"
                    ElseIf w4 = "す" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ず"
                    ElseIf w4 = "せ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぜ"
                    ElseIf w4 = "そ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぞ"
                    ElseIf w4 = "た" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "だ"
                    ElseIf w4 = "ち" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぢ"
                    ElseIf w4 = "つ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "づ"
                    ElseIf w4 = "て" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "で"
                    ElseIf w4 = "と" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ど"
                    ElseIf w4 = "は" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ば"
                    ElseIf w4 = "ひ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "び"
                    ElseIf w4 = "ふ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぶ"
                    ElseIf w4 = "へ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "べ"
                    ElseIf w4 = "ほ" Then
                        ' This is the final pair and there is no Else. A last character that
                        ' matches nothing means Text is never assigned, so the box keeps its exact
                        ' contents.
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぼ"
                    End If
                End If

                ' Focus returns to txt_KeyWord even if it was empty or unchanged, so the user can
                ' keep typing a keyword after pressing the button.
                Me.ActiveControl = txt_KeyWord

                ' For an empty keyword box TextLength is 0, so the caret sits at the start.
                ' Otherwise it sits at the end, after the possibly replaced last character.
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength

        End Select
    End Sub

End Class
