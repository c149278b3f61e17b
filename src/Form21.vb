''' <summary>
''' On form load and on each click of PB_Map, a Graphics object for the picture box is created, then
''' disposed without drawing anything.
''' </summary>
Public Class Form21

    Private Sub Form21_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '背景画像のpictureboxの場合
        Dim mapGraphics As Graphics = PB_Map.CreateGraphics
        mapGraphics.Dispose()

    End Sub

    Private Sub PB_Map_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PB_Map.Click
        '背景画像のpictureboxの場合
        Dim mapGraphics As Graphics = PB_Map.CreateGraphics
        ' Nothing is drawn before Dispose releases this Graphics, so PB_Map's display stays
        ' unchanged.
        mapGraphics.Dispose()

    End Sub
End Class
