Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

End Class
