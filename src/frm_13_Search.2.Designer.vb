Partial Class frm_13_Search
    Inherits System.Windows.Forms.Form

    Friend WithEvents cob_item1 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start1 As System.Windows.Forms.TextBox
End Class
