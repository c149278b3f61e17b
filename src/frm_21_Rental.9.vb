' Treats text in txt_AllCode that starts with F as a command code. Each recognised code,
' F000000001 to F000000008 or F000000010, queues the matching function-key press with SendKeys,
' calls keyDownF and empties the box. Codes 1, 2 and 10 first call FormInfoClear(True). Codes 1
' and 2 also relabel lbl_Kasidasi_Etc by m_School_Mode, and code 6 recolours the form and
' lbl_Proc.
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    Private Sub txt_AllCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_AllCode.Validating

        ' An empty box passes with no action, and this branch keeps Substring below from running
        ' on zero-length text.
        If txt_AllCode.Text = "" Then
        Else

            ' The F test runs before trimming, so text with a leading space leaves here unchanged,
            ' as does any text not starting with F.
            If UCase(txt_AllCode.Text).Substring(0, 1) <> "F" Then
                Exit Sub
            End If

            txt_AllCode.Text = txt_AllCode.Text.Trim()
            ' UCase makes the match case-insensitive, so f000000003 acts like F000000003.
            Select Case UCase(txt_AllCode.Text)
                Case "F000000001"
                    Call FormInfoClear(True)
                    SendKeys.Send("{F1}")
                    keyDownF()

                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()
                    ' Mode 0 gets one label wording and any other mode value gets the other.
                    If m_School_Mode = 0 Then
                        lbl_Kasidasi_Etc.Text = "かりる日"
                    Else
                        lbl_Kasidasi_Etc.Text = "貸出日"
                    End If
                    Label4.Visible = False
                Case "F000000002"
                    Call FormInfoClear(True)
                    SendKeys.Send("{F2}")
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()
                    If m_School_Mode = 0 Then
                        lbl_Kasidasi_Etc.Text = "かえす日"
                    Else
                        lbl_Kasidasi_Etc.Text = "期限日"
                    End If
                    Label4.Visible = True
                Case "F000000003"
                    SendKeys.Send("{F3}")
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()
                Case "F000000004"
                    SendKeys.Send("{F4}")
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()

                Case "F000000005"
                    SendKeys.Send("{F5}")
                    keyDownF()

                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()

                Case "F000000006"
                    Me.BackColor = Color.AliceBlue
                    lbl_Proc.Text = m_LOCAL_MSG(10)
                    lbl_Proc.BackColor = Color.Blue
                    lbl_Proc.ForeColor = Color.White
                    SendKeys.Send("{F6}")
                    keyDownF()

                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()

                Case "F000000007"
                    SendKeys.Send("{F7}")
                    keyDownF()

                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()

                Case "F000000008"
                    SendKeys.Send("{F8}")
                    keyDownF()

                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()

                ' Unlike the other codes, this one does not give focus back to txt_AllCode after
                ' clearing it.
                Case "F000000010"
                    Call FormInfoClear(True)
                    SendKeys.Send("{F10}")
                    keyDownF()

                    txt_AllCode.Text = ""

                ' Any other F code, F000000009 included, stays in the box trimmed and triggers
                ' nothing.
                Case Else

            End Select

        End If

    End Sub

End Class
