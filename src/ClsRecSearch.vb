''' <summary>
''' Plain holder of four public string fields describing one search item.
''' </summary>
Public Class ClsRecSearch
    Public SearchItemName As String
    Public SearchItemFrom As String
    Public SearchItemTo As String
    Public SearchItemJoin As String

End Class
