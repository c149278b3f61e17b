' Stand-in for SQL Server (the service): creates the catalogs in PostgreSQL, answers SQL Server Browser and accepts TDS clients.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports Npgsql

Module Program

    Sub Main(args As String())
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        Settings.Load(args)
        PrepareCatalogs()
        Dim answering As New Thread(AddressOf Browser.Run) With {.IsBackground = True}
        answering.Start()
        Dim listener As New TcpListener(IPAddress.Parse(Settings.Address), Settings.Port)
        listener.Start()
        Log("Instance " & Settings.Instance & " listening on " & Settings.Address & ":" & Settings.Port)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim worker As New Thread(Sub() Session.Serve(client)) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

    Public Sub Log(text As String)
        Console.Error.WriteLine(Date.Now.ToString("HH:mm:ss ") & text)
    End Sub

    ''' <summary>The PostgreSQL connection string for a catalog's database.</summary>
    Public Function PgConnectionString(database As String) As String
        Return New NpgsqlConnectionStringBuilder(Settings.Postgres) With {.Database = database}.ConnectionString
    End Function

    ''' <summary>Creates each catalog's database where missing, running its schema script then. Every script is
    ''' translated at each start, so that TSql learns the schema's names; a database made from another
    ''' translation of its script (the database's comment keeps a hash of it) is made anew.</summary>
    Private Sub PrepareCatalogs()
        Using admin As New NpgsqlConnection(PgConnectionString("postgres"))
            admin.Open()
            For Each catalog In Settings.Catalogs
                Dim db = catalog.Value
                Dim quoted = """" & db.Replace("""", """""") & """"
                Dim script = Path.Combine(Settings.Scripts, catalog.Key & ".sql")
                Dim statements = If(File.Exists(script), TSql.TranslateScript(File.ReadAllText(script)), New List(Of String))
                If statements.Count = 0 Then Log("No schema script " & script)
                Dim hash = Convert.ToHexString(SHA256.HashData(Encoding.UTF8.GetBytes(String.Join(";" & vbLf, statements))))
                Dim made As Object
                Using check As New NpgsqlCommand("SELECT coalesce(shobj_description(oid, 'pg_database'), '') FROM pg_database WHERE datname = @name", admin)
                    check.Parameters.AddWithValue("name", db)
                    made = check.ExecuteScalar()
                End Using
                If made IsNot Nothing AndAlso CStr(made) = hash AndAlso Not Settings.Fresh Then Continue For
                If made IsNot Nothing Then
                    Log("Dropping database " & db & If(Settings.Fresh, " (Fresh=1)", " (its schema script or translation changed)"))
                    Run(admin, "DROP DATABASE " & quoted & " WITH (FORCE)")
                End If
                Run(admin, "CREATE DATABASE " & quoted & " ENCODING 'UTF8' TEMPLATE template0")
                Run(admin, "COMMENT ON DATABASE " & quoted & " IS '" & hash & "'")
                Log("Created database " & db & " for catalog " & catalog.Key)
                Dim failed = 0
                Using cn As New NpgsqlConnection(PgConnectionString(db))
                    cn.Open()
                    For Each statement In statements
                        Try
                            Run(cn, statement)
                        Catch ex As PostgresException
                            failed += 1
                            Log("Schema statement failed: " & ex.MessageText & vbLf & statement)
                        End Try
                    Next
                End Using
                Log("Ran " & script & ": " & statements.Count & " statements, " & failed & " failed")
            Next
        End Using
    End Sub

    Private Sub Run(cn As NpgsqlConnection, sql As String)
        Using cmd As New NpgsqlCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Module

''' <summary>SQL Server Browser: tells a client which TCP port the named instance listens on.</summary>
Module Browser

    Public Sub Run()
        Try
            Using udp As New UdpClient(New IPEndPoint(IPAddress.Parse(Settings.Address), Settings.BrowserPort))
                Do
                    Dim from As IPEndPoint = Nothing
                    Dim request = udp.Receive(from)
                    If request.Length = 0 Then Continue Do
                    ' 2 and 3: list every instance; 4: one instance, named after the first byte.
                    Dim asked = Encoding.ASCII.GetString(request, 1, request.Length - 1).TrimEnd(ChrW(0))
                    If request(0) = 2 OrElse request(0) = 3 OrElse
                       (request(0) = 4 AndAlso String.Equals(asked, Settings.Instance, StringComparison.OrdinalIgnoreCase)) Then
                        ' The stub answers only for its own single instance, with a fixed version
                        ' string and IsClustered;No, even for the list-every-instance requests;
                        ' SQL Server Browser lists each instance installed on the machine with
                        ' that instance's own version and details.
                        Dim text = Encoding.ASCII.GetBytes("ServerName;" & Environment.MachineName & ";InstanceName;" & Settings.Instance &
                                                           ";IsClustered;No;Version;16.0.1000.6;tcp;" & Settings.Port & ";;")
                        Dim answer(text.Length + 2) As Byte
                        answer(0) = 5
                        answer(1) = CByte(text.Length And &HFF)
                        answer(2) = CByte(text.Length >> 8)
                        text.CopyTo(answer, 3)
                        udp.Send(answer, answer.Length, from)
                    End If
                Loop
            End Using
        Catch ex As Exception
            Program.Log("Browser stopped: " & ex.Message)
        End Try
    End Sub

End Module
