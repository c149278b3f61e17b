' Stand-in for SQL Server (wire format): reads and writes the packets and tokens of the TDS 7.x protocol.
Imports System.IO
Imports System.Text

''' <summary>One message received from the client: its packet type, header status and joined payload.</summary>
Public Class TdsIn
    Public Type As Byte
    Public Status As Byte
    Public Data As Byte()
    Public Pos As Integer

    ''' <summary>Reads packets up to the one marked end-of-message; Nothing when the client has gone.</summary>
    Public Shared Function Receive(net As Stream) As TdsIn
        Dim m As New TdsIn
        Dim body As New MemoryStream()
        Do
            Dim head = ReadExact(net, 8)
            If head Is Nothing Then Return Nothing
            Dim part = ReadExact(net, head(2) * 256 + head(3) - 8)
            If part Is Nothing Then Return Nothing
            m.Type = head(0)
            m.Status = m.Status Or head(1)
            body.Write(part, 0, part.Length)
            If (head(1) And 1) = 1 Then Exit Do
        Loop
        m.Data = body.ToArray()
        Return m
    End Function

    Private Shared Function ReadExact(net As Stream, count As Integer) As Byte()
        Dim b(count - 1) As Byte
        Dim got = 0
        While got < count
            Dim n = net.Read(b, got, count - got)
            If n <= 0 Then Return Nothing
            got += n
        End While
        Return b
    End Function

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= Data.Length
        End Get
    End Property

    Public Function U8() As Byte
        Pos += 1
        Return Data(Pos - 1)
    End Function

    Public Function U16() As Integer
        Pos += 2
        Return BitConverter.ToUInt16(Data, Pos - 2)
    End Function

    Public Function I32() As Integer
        Pos += 4
        Return BitConverter.ToInt32(Data, Pos - 4)
    End Function

    Public Function I64() As Long
        Pos += 8
        Return BitConverter.ToInt64(Data, Pos - 8)
    End Function

    Public Function Bytes(count As Integer) As Byte()
        Dim b(count - 1) As Byte
        Array.Copy(Data, Pos, b, 0, count)
        Pos += count
        Return b
    End Function

    ''' <summary>count UTF-16 characters.</summary>
    Public Function Chars(count As Integer) As String
        Pos += count * 2
        Return Encoding.Unicode.GetString(Data, Pos - count * 2, count * 2)
    End Function

    ''' <summary>A value in PLP form (the MAX types): Nothing for NULL.</summary>
    Public Function Plp() As Byte()
        If I64() = -1 Then Return Nothing
        Dim all As New MemoryStream()
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            all.Write(Bytes(n), 0, n)
        Loop
        Return all.ToArray()
    End Function
End Class

''' <summary>A reply being built; Send cuts it into packets of type 4 (tabular result).</summary>
Public Class TdsOut
    Public ReadOnly Buf As New MemoryStream()

    Public Sub U8(v As Integer)
        Buf.WriteByte(CByte(v And &HFF))
    End Sub

    Public Sub U16(v As Integer)
        U8(v)
        U8(v >> 8)
    End Sub

    Public Sub I32(v As Integer)
        Raw(BitConverter.GetBytes(v))
    End Sub

    Public Sub I64(v As Long)
        Raw(BitConverter.GetBytes(v))
    End Sub

    Public Sub Raw(b As Byte())
        Buf.Write(b, 0, b.Length)
    End Sub

    Public Sub BVarChar(s As String)
        U8(s.Length)
        Raw(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub UsVarChar(s As String)
        U16(s.Length)
        Raw(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>ENVCHANGE with a new and an old value given as strings.</summary>
    Public Sub EnvChange(kind As Integer, newValue As String, oldValue As String)
        U8(&HE3)
        U16(3 + 2 * (newValue.Length + oldValue.Length))
        U8(kind)
        BVarChar(newValue)
        BVarChar(oldValue)
    End Sub

    ''' <summary>An ERROR (&amp;HAA) or INFO (&amp;HAB) token.</summary>
    Public Sub Message(token As Integer, number As Integer, level As Integer, text As String)
        If text.Length > 4000 Then text = text.Substring(0, 4000)
        Dim server = Settings.Instance
        U8(token)
        U16(4 + 1 + 1 + 2 + text.Length * 2 + 1 + server.Length * 2 + 1 + 4)
        I32(number)
        U8(1)
        U8(level)
        UsVarChar(text)
        BVarChar(server)
        BVarChar("")
        I32(1)
    End Sub

    ''' <summary>DONE (&amp;HFD), DONEPROC (&amp;HFE) or DONEINPROC (&amp;HFF).</summary>
    Public Sub Done(token As Integer, status As Integer, command As Integer, count As Long)
        U8(token)
        U16(status)
        U16(command)
        I64(count)
    End Sub

    Public Sub Send(net As Stream, packetSize As Integer)
        Dim all = Buf.ToArray()
        Dim room = packetSize - 8
        Dim at = 0
        Dim packetId = 1
        Do
            Dim n = Math.Min(room, all.Length - at)
            Dim head As Byte() = {4, CByte(If(at + n >= all.Length, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), 0, 0, CByte(packetId And &HFF), 0}
            net.Write(head, 0, 8)
            net.Write(all, at, n)
            at += n
            packetId += 1
        Loop While at < all.Length
        net.Flush()
        Buf.SetLength(0)
    End Sub
End Class
