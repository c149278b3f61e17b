' Test helpers: the program's files beside the test host, modal windows closed and recorded,
' and test rows in the stand-in database through the program's own connection strings.
Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Support

    ''' <summary>Title, type and text of every modal window that Run closed, in order.</summary>
    Public ReadOnly Shown As New List(Of String)

    ''' <summary>The result a closed modal window returns (Yes answers a question box).</summary>
    Public Answer As DialogResult = DialogResult.OK

    Private Prepared As Boolean

    ''' <summary>
    ''' The program finds its files through Application.StartupPath, which under the test runner is
    ''' the test host's folder: the files copied beside main.exe are copied there too.
    ''' </summary>
    Private Sub Prepare()
        If Prepared Then Return
        Prepared = True
        Dim from As String = Path.GetDirectoryName(New Uri(GetType(main.frm_01_Main).Assembly.CodeBase).LocalPath) & "/"
        Dim target As String = Application.StartupPath
        If Path.GetFullPath(from).TrimEnd("/"c) = Path.GetFullPath(target).TrimEnd("/"c) Then Return
        For Each name In Directory.GetFiles(from, "*.xml")
            File.Copy(name, Path.Combine(target, Path.GetFileName(name)), True)
        Next
        For Each folder In {"Database", "Wave", "images", "Images", "Bitmap", "Report"}
            For Each name In Directory.GetFiles(Path.Combine(from, folder), "*", SearchOption.AllDirectories)
                Dim copy As String = Path.Combine(target, name.Substring(from.Length))
                Directory.CreateDirectory(Path.GetDirectoryName(copy))
                File.Copy(name, copy, True)
            Next
        Next
    End Sub

    ''' <summary>The main menu as the program starts it.</summary>
    Public Function MainForm() As main.frm_01_Main
        Dim form As main.frm_01_Main = Nothing
        Run(Sub() form = main.frm_01_Main.Instance)
        Return form
    End Function

    ''' <summary>
    ''' Runs action; every modal window that opens meanwhile (message boxes, dialogs) is closed with
    ''' Answer and recorded in Shown.
    ''' </summary>
    Public Sub Run(ByVal action As Action)
        Prepare()
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, AddressOf CloseModal
        closer.Start()
        Try
            action()
            Application.DoEvents()
        Finally
            closer.Dispose()
        End Try
    End Sub

    Private Sub CloseModal(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If form.Modal AndAlso form.Visible Then
                Shown.Add(form.GetType().Name & ": " & form.Text & " " & WindowText(form))
                form.DialogResult = Answer
            End If
        Next
    End Sub

    ''' <summary>The message of a message box: every string field of its form, and its labels.</summary>
    Private Function WindowText(ByVal form As Form) As String
        Dim parts As New List(Of String)
        For Each field In form.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If field.FieldType Is GetType(String) Then parts.Add(CStr(field.GetValue(form)))
        Next
        For Each control As Control In form.Controls
            If TypeOf control Is Label Then parts.Add(control.Text)
        Next
        Return String.Join(" ", parts.Where(Function(p) Not String.IsNullOrEmpty(p)))
    End Function

    ''' <summary>Whether a closed modal window's text held every one of the words.</summary>
    Public Function WasShown(ByVal ParamArray words() As String) As Boolean
        Return Shown.Any(Function(s) words.All(Function(w) s.Contains(w)))
    End Function

    ''' <summary>
    ''' Codes typed on the keyboard into form's focused control, each followed by Enter, as a
    ''' barcode reader sends them: real X key events (xdotool), so the program's own focus moves
    ''' and key handling take them.
    ''' </summary>
    Public Sub Type(ByVal form As Form, ByVal ParamArray codes() As String)
        Xdotool(form, codes.SelectMany(Function(code) {"type " & code, "key Return"}).ToArray())
    End Sub

    ''' <summary>One key pressed on the keyboard (an X key name: F4, Escape).</summary>
    Public Sub Key(ByVal form As Form, ByVal name As String)
        Xdotool(form, "key " & name)
    End Sub

    ''' <summary>A click of the mouse in the middle of a grid's cell.</summary>
    Public Sub ClickCell(ByVal grid As DataGrid, ByVal row As Integer, ByVal column As Integer)
        Dim cell = grid.GetCellBounds(row, column)
        ClickAt(grid, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2)
    End Sub

    ''' <summary>A click of the mouse at a point of a control.</summary>
    Public Sub ClickAt(ByVal control As Control, ByVal x As Integer, ByVal y As Integer)
        Dim p = control.PointToScreen(New Drawing.Point(x, y))
        Xdotool(control.FindForm(), "mousemove --sync " & p.X & " " & p.Y, "click 1")
    End Sub

    ''' <summary>Gives form the X input focus, as a click does, then runs each xdotool command.</summary>
    Private Sub Xdotool(ByVal form As Form, ByVal ParamArray commands() As String)
        Run(Sub()
                For Each arguments In {"windowfocus --sync " & form.Handle.ToString()}.Concat(commands)
                    Using tool = Diagnostics.Process.Start("xdotool", arguments)
                        While Not tool.HasExited
                            Application.DoEvents()
                        End While
                    End Using
                    For i = 1 To 20                          ' the events it sent, and what they start
                        Application.DoEvents()
                        Threading.Thread.Sleep(10)
                    Next
                Next
            End Sub)
    End Sub

    ''' <summary>Runs one statement on the main catalog with values as @p0, @p1, …</summary>
    Public Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        MainForm()
        ExecOn(main.MC.Str.GetServerConnection(), sql, values)
    End Sub

    ''' <summary>Runs one statement on the past-year catalog 未返却図書60sql.</summary>
    Public Sub ExecKanendo(ByVal sql As String, ByVal ParamArray values() As Object)
        MainForm()
        ExecOn(main.MC.Str.GetKanendoConnection(), sql, values)
    End Sub

    Private Sub ExecOn(ByVal connection As String, ByVal sql As String, ByVal values() As Object)
        Using cn As New SqlConnection(connection), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The rows of a query on the main catalog.</summary>
    Public Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        MainForm()
        Return QueryOn(main.MC.Str.GetServerConnection(), sql, values)
    End Function

    Public Function QueryKanendo(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        MainForm()
        Return QueryOn(main.MC.Str.GetKanendoConnection(), sql, values)
    End Function

    Private Function QueryOn(ByVal connection As String, ByVal sql As String, ByVal values() As Object) As DataTable
        Dim table As New DataTable
        Using cn As New SqlConnection(connection), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Using da As New SqlDataAdapter(cmd)
                da.Fill(table)
            End Using
        End Using
        Return table
    End Function

    ''' <summary>Calls a member of the program that is not public (a handler, a helper) by name.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim method = target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public) _
                     .First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length)
        Return method.Invoke(target, args)
    End Function

    ''' <summary>Reads a field of the program that is not public.</summary>
    Public Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function

End Module
