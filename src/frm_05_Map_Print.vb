''' <summary>
''' Declares the form class with no members of its own in this body.
''' </summary>
Public Class frm_05_Map_Print

End Class
