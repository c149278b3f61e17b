Partial Class frm_14_Search
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Date5 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents but_search As M_Button.M_Button
    Friend WithEvents but_Close As M_Button.M_Button
End Class
