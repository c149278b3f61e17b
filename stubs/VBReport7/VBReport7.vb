' Stand-in for the AdvanceSoftware.VBReport7 Excel report engine: keeps the filled report (pages, cell values, images) and lists it on the viewer; renders nothing.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Namespace AdvanceSoftware.VBReport7

    ''' <summary>
    ''' Holds a filled report as plain data. Report.Start creates an empty Document, and Report.File
    ''' checks that FileName exists and begins a new Document. Each Page.Start adds a DocumentPage,
    ''' and the Cell(...).Value writes and Drawing.AddImage calls after it go to that page.
    ''' Report.End publishes the result as Document and resets the build state. Out-of-order calls
    ''' throw InvalidOperationException, as does any cell access with no page started, and
    ''' ViewerControl paints Document.ToString() at a font size scaled by ViewZoom percent.
    ''' </summary>
    Public Enum ScaleMode
        [Default]
        ReductionMode
    End Enum

    ''' <summary>One page of the report: the template sheet it copies, its cells and its images.</summary>
    Public Class DocumentPage
        Public ReadOnly Property SheetName As String
        Public ReadOnly Property PageName As String
        ''' <summary>Cell address or "**name" marker → value, in the order the code set them.</summary>
        Public ReadOnly Property Cells As New Dictionary(Of String, Object)
        ''' <summary>Cell range → image file placed over it.</summary>
        Public ReadOnly Property Images As New List(Of KeyValuePair(Of String, String))

        Public Sub New(sheetName As String, pageName As String)
            Me.SheetName = sheetName
            Me.PageName = pageName
        End Sub
    End Class

    ''' <summary>The finished report: the template it was made from and its pages.</summary>
    Public Class Document
        Public ReadOnly Property FileName As String
        Public ReadOnly Property Pages As New List(Of DocumentPage)

        Public Sub New(fileName As String)
            Me.FileName = fileName
        End Sub

        Public Overrides Function ToString() As String
            Dim sb As New System.Text.StringBuilder(Path.GetFileName(FileName) & vbCrLf)
            For Each p In Pages
                sb.AppendLine("[" & p.SheetName & " / " & p.PageName & "]")
                For Each kv In p.Cells
                    sb.AppendLine(kv.Key & " = " & Convert.ToString(kv.Value))
                Next
                For Each kv In p.Images
                    sb.AppendLine(kv.Key & " : " & Path.GetFileName(kv.Value))
                Next
            Next
            Return sb.ToString()
        End Function
    End Class

    ''' <summary>Preview pane: shows the document's pages and cells as text.</summary>
    Public Class ViewerControl
        Inherits Control

        Private _document As Document
        Public Property ForceCollate As Boolean
        Public Property ViewZoom As Integer = 100

        Public Property Document As Document
            Get
                Return _document
            End Get
            Set(value As Document)
                _document = value
                Invalidate()
            End Set
        End Property

        Public Sub Clear()
            Document = Nothing
        End Sub

        Public Sub New()
            BackColor = Color.White
            DoubleBuffered = True
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _document Is Nothing Then Return
            Using f As New Font(Font.FontFamily, Font.Size * ViewZoom / 100.0F)
                e.Graphics.DrawString(_document.ToString(), f, Brushes.Black, 4, 4)
            End Using
        End Sub
    End Class

    Namespace Xls

        ''' <summary>The image part of a cell range.</summary>
        Public Class Drawing
            Private ReadOnly _report As XlsReport
            Private ReadOnly _range As String

            Friend Sub New(report As XlsReport, range As String)
                _report = report
                _range = range
            End Sub

            ''' <summary>Places the image file over the range; a missing file throws.</summary>
            Public Sub AddImage(fileName As String, x As Integer, y As Integer, width As Integer, height As Integer)
                If Not File.Exists(fileName) Then Throw New FileNotFoundException("Image file not found.", fileName)
                _report.CurrentPage.Images.Add(New KeyValuePair(Of String, String)(_range, fileName))
            End Sub
        End Class

        ''' <summary>A cell, a range or a "**name" marker of the current page.</summary>
        Public Class Cell
            Private ReadOnly _report As XlsReport
            Private ReadOnly _address As String

            Friend Sub New(report As XlsReport, address As String)
                _report = report
                _address = address
            End Sub

            Public Property Value As Object
                Get
                    Dim v As Object = Nothing
                    _report.CurrentPage.Cells.TryGetValue(_address, v)
                    Return v
                End Get
                Set(value As Object)
                    _report.CurrentPage.Cells(_address) = value
                End Set
            End Property

            Public ReadOnly Property Drawing As Drawing
                Get
                    Return New Drawing(_report, _address)
                End Get
            End Property
        End Class

        Public Class ReportControl
            Private ReadOnly _report As XlsReport
            Friend Sub New(report As XlsReport)
                _report = report
            End Sub
            ''' <summary>Begins a new report; the previous document is dropped.</summary>
            Public Sub Start()
                _report.BeginReport()
            End Sub
            ''' <summary>Opens the template named by FileName.</summary>
            Public Sub File()
                _report.OpenTemplate()
            End Sub
            Public Sub [End]()
                _report.EndReport()
            End Sub
        End Class

        Public Class PageControl
            Private ReadOnly _report As XlsReport
            Friend Sub New(report As XlsReport)
                _report = report
            End Sub
            ''' <summary>Starts a page copied from the template sheet.</summary>
            Public Sub Start(sheetName As String, pageName As String)
                _report.StartPage(sheetName, pageName)
            End Sub
            Public Sub [End]()
                _report.EndPage()
            End Sub
        End Class

        ''' <summary>Fills an .xls template page by page and keeps the result in Document.</summary>
        Public Class XlsReport
            Inherits Component

            Private _building As Document
            Private _opened As Boolean
            Private _current As DocumentPage

            Public Property FileName As String
            Public Property ScaleMode As ScaleMode
            Public ReadOnly Property Report As ReportControl
            Public ReadOnly Property Page As PageControl
            ''' <summary>The finished report after Report.End; Nothing before.</summary>
            Public ReadOnly Property Document As Document

            Public Sub New()
                Report = New ReportControl(Me)
                Page = New PageControl(Me)
            End Sub

            Public Sub New(container As IContainer)
                Me.New()
                container?.Add(Me)
            End Sub

            Public Function Cell(address As String) As Cell
                Return New Cell(Me, address)
            End Function

            Friend ReadOnly Property CurrentPage As DocumentPage
                Get
                    If _current Is Nothing Then Throw New InvalidOperationException("No page has been started (Page.Start).")
                    Return _current
                End Get
            End Property

            Friend Sub BeginReport()
                _building = New Document(FileName)
                _opened = False
                _current = Nothing
            End Sub

            Friend Sub OpenTemplate()
                If _building Is Nothing Then Throw New InvalidOperationException("Report.Start has not been called.")
                If String.IsNullOrEmpty(FileName) Then Throw New InvalidOperationException("FileName is not set.")
                If Not IO.File.Exists(FileName) Then Throw New FileNotFoundException("Template file not found.", FileName)
                _building = New Document(FileName)
                _opened = True
            End Sub

            Friend Sub StartPage(sheetName As String, pageName As String)
                If Not _opened Then Throw New InvalidOperationException("Report.File has not been called.")
                _current = New DocumentPage(sheetName, pageName)
                _building.Pages.Add(_current)
            End Sub

            Friend Sub EndPage()
                _current = Nothing
            End Sub

            Friend Sub EndReport()
                If _building Is Nothing Then Throw New InvalidOperationException("Report.Start has not been called.")
                _Document = _building
                _building = Nothing
                _opened = False
                _current = Nothing
            End Sub
        End Class

    End Namespace

End Namespace
