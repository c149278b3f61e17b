Imports M_Button

Partial Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    Friend WithEvents txt_Rental As System.Windows.Forms.Label
    Friend WithEvents txt_Return As System.Windows.Forms.Label
    Friend WithEvents lbl_Return As System.Windows.Forms.Label
    Friend WithEvents lbl_action As System.Windows.Forms.Label
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents lbl_siryoumei As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lbl_Simei As System.Windows.Forms.Label
    Friend WithEvents lbl_BookName As System.Windows.Forms.Label
    Friend WithEvents lbl_Yotei_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Kasidasi_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Class_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakka_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakka As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen As System.Windows.Forms.Label
    Friend WithEvents lbl_Class As System.Windows.Forms.Label
    Friend WithEvents dgHistory As System.Windows.Forms.DataGrid
    Friend WithEvents btn_Search As System.Windows.Forms.Button
    Friend WithEvents lbl_Seikyu As System.Windows.Forms.Label
    Friend WithEvents lbl_Proc As System.Windows.Forms.Label
    Friend WithEvents Pnl_Message As System.Windows.Forms.Panel
    Friend WithEvents Mssage As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinMihenkyaku As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinYoyaku As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinKasidasi As System.Windows.Forms.Label
    Friend WithEvents txt_KojinMihenkyaku As System.Windows.Forms.Label
    Friend WithEvents txt_KojinKasidasi As System.Windows.Forms.Label
    Friend WithEvents txt_KojinYoyaku As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinEntai As System.Windows.Forms.Label
    Friend WithEvents txt_KojinEntai As System.Windows.Forms.Label
    Friend WithEvents dtp_HenkouYotei As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp_Now As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lbl_Progress As System.Windows.Forms.Label
    Friend WithEvents Timer_Clear As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btu_Close As M_Button.M_Button
    Friend WithEvents no2 As M_Button.M_Button
    Friend WithEvents btn_Rireki As M_Button.M_Button
    Friend WithEvents btu_Clear As M_Button.M_Button
    Friend WithEvents btu_Class As M_Button.M_Button
    Friend WithEvents btu_Henkou As M_Button.M_Button
    Friend WithEvents btu_Torikesi As M_Button.M_Button
    Friend WithEvents btu_Yoyaku As M_Button.M_Button
    Friend WithEvents btu_Henkyaku As M_Button.M_Button
    Friend WithEvents btu_Kasidasi As M_Button.M_Button
    Friend WithEvents txt_BooksCode As System.Windows.Forms.TextBox
    Friend WithEvents txt_GuestCode As System.Windows.Forms.TextBox
    Friend WithEvents txt_Simei As System.Windows.Forms.Label
    Friend WithEvents lbl_Yotei As System.Windows.Forms.Label
    Friend WithEvents txt_Seito_No As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
