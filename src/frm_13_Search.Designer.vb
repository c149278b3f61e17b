Partial Class frm_13_Search
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Date5 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lbl_Naiyou As System.Windows.Forms.Label
    Friend WithEvents lbl_Tyosyamei As System.Windows.Forms.Label
    Friend WithEvents lbl_Syomei As System.Windows.Forms.Label
    Friend WithEvents txt_Naiyou As System.Windows.Forms.TextBox
    Friend WithEvents txt_Tyosyamei As System.Windows.Forms.TextBox
    Friend WithEvents txt_Syomei As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
