''' <summary>
''' The certificate (賞状) form. Its callers create it, set MdiParent and WindowState, and show it.
''' </summary>
Public Class frmCreate
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "賞状印刷"
    End Sub
End Class
