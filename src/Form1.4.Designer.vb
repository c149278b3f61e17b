Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cob_Narabi1 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_Narabi2 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_Narabi3 As System.Windows.Forms.ComboBox
    Friend WithEvents but_Decision As M_Button.M_Button
    Friend WithEvents pl_Keyword As System.Windows.Forms.Panel
    Friend WithEvents txt_KeyWord As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents M_B013 As M_Button.M_Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Grid_Search As System.Windows.Forms.DataGrid
    Friend WithEvents Panel7 As System.Windows.Forms.Panel

End Class
