Namespace DataGridRowHeaderText
''' <summary>
''' DataGrid that selects whole rows on a cell or row-header click, blocks keyboard range selection
''' and keeps only its scroll bars as child controls.
''' </summary>
Public Class MyDataGrid
    ' last row selected by its header (-1 if none)
    Private lastRowSelected As Integer = -1

    ' row selection in progress
    Private rowSelecting As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The base handler is skipped while a header selection is in progress and the left button
    ''' is held, and while the pointer is on a row border.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' row selection in progress ?
        If rowSelecting And (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            Return
        End If

        ' row being resized - block MouseMove
        Dim ht As HitTestInfo = Me.HitTest(New Point(e.X, e.Y))
        ' With the pointer on a row border, this returns before the base call below.
        If ht.Type = System.Windows.Forms.DataGrid.HitTestType.RowResize Then
            Return
        Else
            MyBase.OnMouseMove(e)
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' Each press starts with no header selection in progress, so a drag from any other area
        ' gets normal base handling.
        rowSelecting = False
        ' header selected
        Dim hti As HitTestInfo = HitTest(e.X, e.Y)
        If hti.Type = HitTestType.Cell Or hti.Type = HitTestType.RowHeader Then
            ' select row only
            If lastRowSelected <> -1 Then
                Dim cm As CurrencyManager = CType(BindingContext(Me.DataSource), CurrencyManager)
                ' The remembered row can lie past the end once the bound list has shrunk, so it is
                ' unselected by index only while it still exists.
                If lastRowSelected < cm.Count Then
                    UnSelect(lastRowSelected)
                Else
                    ' index of first column not selected could have changed
                    ' when the current row was changed
                    ResetSelection()
                End If
            End If
            If hti.Type = HitTestType.Cell Then
                ' -1 means the row selected from a cell click is not unselected by index on the
                ' next click.
                lastRowSelected = -1
                MyBase.OnMouseDown(e)
                Me.Select(hti.Row)
            ElseIf hti.Type = HitTestType.RowHeader Then
                ' shift ?
                If (Control.ModifierKeys And Keys.Shift) = 0 Then
                    MyBase.OnMouseDown(e)
                Else
                    CurrentCell = New DataGridCell(hti.Row, hti.Column)
                End If
                Me.Select(hti.Row)
                lastRowSelected = hti.Row
                ' Makes OnMouseMove skip its first base call while the left button stays down.
                rowSelecting = True
            End If
        Else
            ' handle other cases
            MyBase.OnMouseDown(e)
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' block column selection (ctrl + space) and cell selection (ctrl + shift + numpad)
        If msg.Msg = &H100 Or msg.Msg = &H101 Then
            Dim key As Keys = keyData And Keys.KeyCode
            If (keyData And Keys.Shift) = Keys.Shift And (key = Keys.Up Or key = Keys.Down) Then Return True
            If (keyData And Keys.Shift) = Keys.Shift And (keyData And Keys.Control) = Keys.Control And (key = Keys.Home Or _
             key = Keys.[End]) Then Return True
            If (keyData And Keys.Control) = Keys.Control And key = Keys.A Then Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function


    'スクロールバー以外のコントロールを消す
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)
        ' The base handler runs first, then any added child other than a scroll bar is removed.
        If TypeOf e.Control Is VScrollBar = False And TypeOf e.Control Is HScrollBar = False Then
            Me.Controls.Remove(e.Control)
        End If
    End Sub

End Class
End Namespace
