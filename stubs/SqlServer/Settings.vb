' Stand-in for SQL Server (configuration): the instance's address, port, login and PostgreSQL connection.
Imports System.Collections.Generic
Imports System.IO

''' <summary>Settings come from SqlServer.ini (lines Name=Value) and from Name=Value arguments, in that order.
''' Any other argument names another settings file. Relative paths in a file are taken from that file's folder.</summary>
Public Module Settings
    Public Address As String = "127.0.0.1"
    Public Port As Integer = 14330
    Public BrowserPort As Integer = 1434
    Public Instance As String = "SCHOOLPRO"
    Public User As String = "sa"
    Public Password As String = "SchoolPro60"
    Public Postgres As String = "Host=127.0.0.1;Port=5433;Username=postgres"
    Public Scripts As String = "src/Database"
    ''' <summary>Catalog name (as the client names it) → PostgreSQL database.</summary>
    Public ReadOnly Catalogs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>Drop and create the catalogs afresh at start.</summary>
    Public Fresh As Boolean = False

    Public Sub Load(args As String())
        For Each a In args
            If a.Contains("=") Then
                SetOne(a, Environment.CurrentDirectory)
            Else
                LoadFile(a)
            End If
        Next
        If Catalogs.Count = 0 Then SetOne("Catalogs=Sp_dbv60sql:sp_dbv60sql,未返却図書60sql:mihenkyaku60sql", "")
    End Sub

    Private Sub LoadFile(file As String)
        Dim folder = Path.GetDirectoryName(Path.GetFullPath(file))
        For Each line In IO.File.ReadAllLines(file)
            If line.Trim() <> "" AndAlso Not line.TrimStart().StartsWith("#") Then SetOne(line, folder)
        Next
    End Sub

    Private Sub SetOne(line As String, folder As String)
        Dim eq = line.IndexOf("="c)
        Dim value = line.Substring(eq + 1).Trim()
        Select Case line.Substring(0, eq).Trim().ToLowerInvariant()
            Case "address" : Address = value
            Case "port" : Port = CInt(value)
            Case "browserport" : BrowserPort = CInt(value)
            Case "instance" : Instance = value
            Case "user" : User = value
            Case "password" : Password = value
            Case "postgres" : Postgres = value
            Case "scripts" : Scripts = Path.GetFullPath(Path.Combine(folder, value))
            Case "fresh" : Fresh = (value = "1" OrElse value.ToLowerInvariant() = "true")
            Case "catalogs"
                Catalogs.Clear()
                For Each pair In value.Split(","c)
                    Dim parts = pair.Split(":"c)
                    Catalogs(parts(0).Trim()) = parts(1).Trim()
                Next
            Case Else : Throw New ArgumentException("Unknown setting: " & line)
        End Select
    End Sub
End Module
