' Stand-in for SQL Server (one client connection): login, SQL batches and sp_executesql, each run on its own PostgreSQL session.
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Linq
Imports System.Net.Sockets
Imports System.Text
Imports Npgsql

Public Class Session
    Private Const TokenError = &HAA, TokenInfo = &HAB
    Private Const TokenDone = &HFD, TokenDoneProc = &HFE, TokenDoneInProc = &HFF
    Private Const DoneMore = 1, DoneError = 2, DoneCount = &H10, DoneAttention = &H20
    Private Const CmdSelect = &HC1, CmdInsert = &HC3, CmdDelete = &HC4, CmdUpdate = &HC5

    Private ReadOnly net As Stream
    Private ReadOnly reply As New TdsOut()
    Private packetSize As Integer = 4096
    Private tdsVersion As Integer = &H74000004
    Private pg As NpgsqlConnection
    Private ReadOnly inbox As New BlockingCollection(Of TdsIn)
    Private running As NpgsqlCommand

    Private Sub New(net As Stream)
        Me.net = net
    End Sub

    Public Shared Sub Serve(client As TcpClient)
        Dim s As New Session(client.GetStream())
        Try
            If s.Login() Then s.Answer()
        Catch ex As IOException
        Catch ex As Exception
            Program.Log("Connection ended: " & ex.ToString())
        Finally
            If s.pg IsNot Nothing Then s.pg.Dispose()
            client.Close()
        End Try
    End Sub

    ''' <summary>PRELOGIN (no encryption) then LOGIN7: checks the login and opens the catalog's PostgreSQL database.</summary>
    Private Function Login() As Boolean
        Dim m = TdsIn.Receive(net)
        If m IsNot Nothing AndAlso m.Type = &H12 Then
            ' Options VERSION, ENCRYPTION (2 = not supported), INSTOPT, MARS: offsets and lengths big-endian.
            reply.Raw({0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 16, 0, 3, &HE8, 0, 0, 2, 0, 0})
            reply.Send(net, packetSize)
            m = TdsIn.Receive(net)
        End If
        If m Is Nothing OrElse m.Type <> &H10 Then Return False
        Dim d = m.Data
        Dim version = BitConverter.ToInt32(d, 4)
        If version >= &H72090002 AndAlso version < &H74000004 Then tdsVersion = version
        Dim size = BitConverter.ToInt32(d, 8)
        If size >= 512 AndAlso size <= 32767 Then packetSize = size
        Dim user = LoginField(d, 1, False)
        Dim password = LoginField(d, 2, True)
        Dim catalog = LoginField(d, 8, False)
        If catalog = "" Then catalog = Settings.Catalogs.Keys.First()
        ' A single login from the settings is accepted, where SQL Server checks the name and
        ' password against its own logins.
        If Not (String.Equals(user, Settings.User, StringComparison.OrdinalIgnoreCase) AndAlso password = Settings.Password) Then
            Return Refuse(18456, "Login failed for user '" & user & "'.")
        End If
        Dim name = Settings.Catalogs.Keys.FirstOrDefault(Function(k) String.Equals(k, catalog, StringComparison.OrdinalIgnoreCase))
        Dim cantOpen = "Cannot open database """ & catalog & """ requested by the login. The login failed."
        If name Is Nothing Then Return Refuse(4060, cantOpen)
        Try
            pg = New NpgsqlConnection(Program.PgConnectionString(Settings.Catalogs(name)))
            pg.Open()
        Catch ex As Exception
            Program.Log("PostgreSQL: " & ex.Message)
            Return Refuse(4060, cantOpen & " " & ex.Message)
        End Try
        reply.EnvChange(1, name, "master")
        ' Collation Japanese_CI_AS: LCID 0x411 with its comparison flags, sort id 0.
        reply.Raw({&HE3, 8, 0, 7, 5, &H11, 4, &HD0, 0, 0, 0})
        reply.EnvChange(2, "us_english", "")
        reply.Message(TokenInfo, 5701, 0, "Changed database context to '" & name & "'.")
        Dim product = "Microsoft SQL Server"
        reply.U8(&HAD)
        reply.U16(1 + 4 + 1 + product.Length * 2 + 4)
        reply.U8(1)
        reply.Raw({CByte(tdsVersion >> 24), CByte((tdsVersion >> 16) And &HFF), CByte((tdsVersion >> 8) And &HFF), CByte(tdsVersion And &HFF)})
        reply.BVarChar(product)
        reply.Raw({16, 0, 3, &HE8})
        reply.EnvChange(4, packetSize.ToString(), "4096")
        reply.Done(TokenDone, 0, 0, 0)
        reply.Send(net, 4096)
        Return True
    End Function

    ''' <summary>The LOGIN7 field at place index of its offset/length table (1 user, 2 password, 8 database).</summary>
    Private Shared Function LoginField(d As Byte(), index As Integer, scrambled As Boolean) As String
        Dim offset = BitConverter.ToUInt16(d, 36 + 4 * index)
        Dim b(BitConverter.ToUInt16(d, 38 + 4 * index) * 2 - 1) As Byte
        Array.Copy(d, offset, b, 0, b.Length)
        If scrambled Then
            For i = 0 To b.Length - 1
                Dim x = b(i) Xor &HA5
                b(i) = CByte(((x << 4) Or (x >> 4)) And &HFF)
            Next
        End If
        Return Encoding.Unicode.GetString(b)
    End Function

    Private Function Refuse(number As Integer, text As String) As Boolean
        Program.Log("Login refused: " & text)
        reply.Message(TokenError, number, 14, text)
        reply.Done(TokenDone, DoneError, 0, 0)
        reply.Send(net, 4096)
        Return False
    End Function

    ''' <summary>Answers the client's requests until it goes away.</summary>
    Private Sub Answer()
        Dim listening As New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
        listening.Start()
        For Each m In inbox.GetConsumingEnumerable()
            ' The reset is only acknowledged here. Nothing on the PostgreSQL session is cleared,
            ' unlike SQL Server, which drops the connection's temporary tables and restores its
            ' SET options before running the request.
            If (m.Status And 8) <> 0 Then reply.Raw({&HE3, 3, 0, 18, 0, 0}) ' a pooled connection's reset: acknowledged
            Select Case m.Type
                Case 1
                    SkipHeaders(m)
                    Execute(m.Chars((m.Data.Length - m.Pos) \ 2), Nothing, TokenDone)
                    reply.Done(TokenDone, 0, 0, 0)
                Case 3
                    Rpc(m)
                Case 6
                    reply.Done(TokenDone, DoneAttention, 0, 0)
                Case Else
                    ' Request types other than SQL batch (1), RPC (3) and attention (6), such as
                    ' bulk load or transaction manager requests, get error 40000 here, where SQL
                    ' Server would carry them out.
                    reply.Message(TokenError, 40000, 16, "Unsupported TDS request type " & m.Type & ".")
                    reply.Done(TokenDone, DoneError, 0, 0)
            End Select
            reply.Send(net, packetSize)
            If pg.State <> ConnectionState.Open Then Return
        Next
    End Sub

    ''' <summary>Reads requests as they come, so that an attention (cancel) stops the statement being run.</summary>
    Private Sub Listen()
        Try
            Do
                Dim m = TdsIn.Receive(net)
                If m Is Nothing Then Exit Do
                If m.Type = 6 Then
                    SyncLock inbox
                        If running IsNot Nothing Then running.Cancel()
                    End SyncLock
                End If
                inbox.Add(m)
            Loop
        Catch ex As Exception
        End Try
        inbox.CompleteAdding()
    End Sub

    Private Shared Sub SkipHeaders(m As TdsIn)
        Dim total = If(m.Data.Length >= 4, BitConverter.ToInt32(m.Data, 0), 0)
        If total >= 4 AndAlso total <= m.Data.Length Then m.Pos = total
    End Sub

    ''' <summary>An RPC request: sp_executesql (statement, declarations, then the parameters) and sp_reset_connection.</summary>
    Private Sub Rpc(m As TdsIn)
        Try
            SkipHeaders(m)
            Dim nameLength = m.U16()
            ' A procedure sent by number is recognised only as sp_executesql (10). Other numbers,
            ' such as sp_prepare's 11 or sp_execute's 12, become "?" and end in the not-found
            ' error below, where SQL Server runs them.
            Dim name = If(nameLength = &HFFFF, If(m.U16() = 10, "sp_executesql", "?"), m.Chars(nameLength))
            m.U16()
            Dim args As New List(Of KeyValuePair(Of String, Object))
            While Not m.AtEnd AndAlso m.Data(m.Pos) < &H80
                Dim paramName = m.Chars(m.U8())
                m.U8()
                args.Add(New KeyValuePair(Of String, Object)(paramName, Values.Read(m)))
            End While
            Select Case name.Substring(name.LastIndexOf("."c) + 1).ToLowerInvariant()
                Case "sp_executesql"
                    Execute(CStr(args(0).Value), args.Skip(2).ToList(), TokenDoneInProc)
                Case "sp_reset_connection"
                Case Else
                    ' Every procedure other than sp_executesql (which runs) and
                    ' sp_reset_connection (which does nothing) gets Msg 2812 here, even one SQL
                    ' Server has built in.
                    reply.Message(TokenError, 2812, 16, "Could not find stored procedure '" & name & "'.")
            End Select
        Catch ex As Exception
            reply.Message(TokenError, 40000, 16, ex.Message)
        End Try
        reply.U8(&H79)
        reply.I32(0)
        reply.Done(TokenDoneProc, 0, 0, 0)
    End Sub

    ''' <summary>Runs one T-SQL batch on PostgreSQL, writing its result sets and row counts, or its error.</summary>
    Private Sub Execute(sql As String, params As List(Of KeyValuePair(Of String, Object)), doneToken As Integer)
        Dim mark = reply.Buf.Length
        Try
            Dim text = TSql.Translate(sql)
            If String.IsNullOrWhiteSpace(text) Then Return
            Try
                Run(text, params, False, doneToken)
            Catch ex As PostgresException When ex.SqlState = "42P18"
                ' A text parameter whose type the context does not give: send text typed as text. The batch was rolled back.
                reply.Buf.SetLength(mark)
                Run(text, params, True, doneToken)
            End Try
        Catch ex As Exception
            Dim pgError = TryCast(ex, PostgresException)
            Dim message = If(pgError Is Nothing, ex.Message, pgError.MessageText)
            Program.Log("Statement failed: " & message & vbLf & sql)
            reply.Message(TokenError, ErrorNumber(pgError), 16, message)
            reply.Done(doneToken, DoneMore Or DoneError, 0, 0)
        End Try
    End Sub

    Private Sub Run(text As String, params As List(Of KeyValuePair(Of String, Object)), typedText As Boolean, doneToken As Integer)
        Using cmd As New NpgsqlCommand(text, pg)
            If params IsNot Nothing Then
                For Each p In params
                    cmd.Parameters.Add(Values.ToPg(p.Key, p.Value, typedText))
                Next
            End If
            SyncLock inbox
                running = cmd
            End SyncLock
            Try
                Using rd = cmd.ExecuteReader()
                    Do
                        If rd.FieldCount > 0 Then reply.Done(doneToken, DoneMore Or DoneCount, CmdSelect, Values.WriteResult(rd, reply))
                    Loop While rd.NextResult()
                    ' Per-statement counts: the obsolete Statements is the one place Npgsql gives them for a multi-statement command.
#Disable Warning BC40000
                    For Each statement In rd.Statements
#Enable Warning BC40000
                        Dim command = 0
                        Select Case statement.StatementType
                            Case Npgsql.StatementType.Insert : command = CmdInsert
                            Case Npgsql.StatementType.Update : command = CmdUpdate
                            Case Npgsql.StatementType.Delete : command = CmdDelete
                        End Select
                        If command <> 0 Then reply.Done(doneToken, DoneMore Or DoneCount, command, statement.RecordsAffected)
                    Next
                End Using
            Finally
                SyncLock inbox
                    running = Nothing
                End SyncLock
            End Try
        End Using
    End Sub

    ''' <summary>SQL Server's number for the commoner PostgreSQL errors.</summary>
    Private Shared Function ErrorNumber(e As PostgresException) As Integer
        Select Case If(e Is Nothing, "", e.SqlState)
            Case "42P01" : Return 208
            Case "42703" : Return 207
            Case "42601" : Return 102
            Case "23505" : Return 2627
            Case "23502" : Return 515
            Case "22P02", "22007", "22008" : Return 245
            Case "22012" : Return 8134
            ' Any other failure reports 50000 with PostgreSQL's message, not the number SQL Server
            ' would give for that failure.
            Case Else : Return 50000
        End Select
    End Function

End Class
