' Stand-in for SQL Server (data types): TDS parameter values to PostgreSQL parameters, PostgreSQL results to TDS rows.
Imports System.Collections.Generic
Imports System.Data.SqlTypes
Imports System.Globalization
Imports System.Linq
Imports System.Text
Imports Npgsql
Imports NpgsqlTypes

''' <summary>
''' Converts between TDS values and Npgsql. Read decodes one RPC parameter's TYPE_INFO and value,
''' and ToPg wraps the result for PostgreSQL. WriteResult buffers every row of a reader before
''' emitting COLMETADATA and ROW tokens through WriteValue, so a column's kind can depend on the
''' rows' values.
''' </summary>
Public Module Values
    Private ReadOnly Base1900 As New Date(1900, 1, 1)

    ''' <summary>Reads one RPC parameter (TYPE_INFO then value) as a .NET value, DBNull for NULL.</summary>
    Public Function Read(m As TdsIn) As Object
        Dim type = m.U8()
        Select Case type
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN, BITN, FLTN, MONEYN, DATETIMN, GUID
                m.U8()
                Dim n = m.U8()
                If n = 0 Then Return DBNull.Value
                Dim b = m.Bytes(n)
                Select Case type
                    Case &H26
                        If n = 1 Then Return CShort(b(0))
                        If n = 2 Then Return BitConverter.ToInt16(b, 0)
                        If n = 4 Then Return BitConverter.ToInt32(b, 0)
                        Return BitConverter.ToInt64(b, 0)
                    Case &H68 : Return b(0) <> 0
                    Case &H6D : Return If(n = 4, CObj(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6E
                        If n = 4 Then Return BitConverter.ToInt32(b, 0) / 10000D
                        Return ((CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
                    Case &H6F
                        If n = 4 Then Return Base1900.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        Return Base1900.AddDays(BitConverter.ToInt32(b, 0)).AddTicks(CLng(Math.Round(BitConverter.ToUInt32(b, 4) * 100000.0 / 3)))
                    Case Else : Return New Guid(b)
                End Select
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                m.U8()
                Dim precision = m.U8()
                Dim scale = m.U8()
                Dim n = m.U8()
                If n = 0 Then Return DBNull.Value
                Dim positive = m.U8() = 1
                Dim b(15) As Byte
                Array.Copy(m.Bytes(n - 1), b, n - 1)
                Dim data = {BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), BitConverter.ToInt32(b, 12)}
                Return New SqlDecimal(precision, scale, positive, data).Value
            Case &H28 ' DATEN
                If m.U8() = 0 Then Return DBNull.Value
                Return DateOf(m.Bytes(3), 0)
            Case &H29, &H2A, &H2B ' TIMEN, DATETIME2N, DATETIMEOFFSETN
                Dim scale = m.U8()
                Dim n = m.U8()
                If n = 0 Then Return DBNull.Value
                Dim b = m.Bytes(n)
                Dim timeLength = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim units As Long = 0
                For i = timeLength - 1 To 0 Step -1
                    units = units * 256 + b(i)
                Next
                Dim time = TimeSpan.FromTicks(units * CLng(Math.Pow(10, 7 - scale)))
                If type = &H29 Then Return time
                Dim stamp = DateOf(b, timeLength) + time
                If type = &H2A Then Return stamp
                Dim offset = TimeSpan.FromMinutes(BitConverter.ToInt16(b, timeLength + 3))
                Return New DateTimeOffset(stamp + offset, offset)
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD ' NVARCHAR, VARCHAR, NCHAR, CHAR, VARBINARY, BINARY
                Dim max = m.U16()
                Dim enc = If(type = &HA5 OrElse type = &HAD, Nothing, TextEncoding(type, m.Bytes(5)))
                Dim b As Byte()
                If max = &HFFFF Then
                    b = m.Plp()
                Else
                    Dim n = m.U16()
                    b = If(n = &HFFFF, Nothing, m.Bytes(n))
                End If
                If b Is Nothing Then Return DBNull.Value
                Return If(enc Is Nothing, CObj(b), enc.GetString(b))
            Case &H63, &H23, &H22 ' NTEXT, TEXT, IMAGE
                m.I32()
                Dim enc = If(type = &H22, Nothing, TextEncoding(type, m.Bytes(5)))
                Dim n = m.I32()
                If n = -1 Then Return DBNull.Value
                Dim b = m.Bytes(n)
                Return If(enc Is Nothing, CObj(b), enc.GetString(b))
            Case Else
                ' SQL Server itself accepts further parameter types, such as xml and sql_variant,
                ' but this stub rejects every type not listed above.
                Throw New NotSupportedException("Parameter type 0x" & type.ToString("X2") & " is not supported.")
        End Select
    End Function

    Private Function DateOf(b As Byte(), at As Integer) As Date
        Return New Date(0).AddDays(b(at) Or (CInt(b(at + 1)) << 8) Or (CInt(b(at + 2)) << 16))
    End Function

    ''' <summary>Unicode for the N types; for the others the collation's code page (932 for Japanese, else 1252).</summary>
    Private Function TextEncoding(type As Byte, collation As Byte()) As Encoding
        If type = &HE7 OrElse type = &HEF OrElse type = &H63 Then Return Encoding.Unicode
        Dim lcid = collation(0) Or (CInt(collation(1)) << 8) Or ((collation(2) And &HF) << 16)
        ' Only LCID 0x411 maps to code page 932 here, and every other collation is read as 1252,
        ' whereas SQL Server uses each collation's own code page.
        Return Encoding.GetEncoding(If(lcid = &H411, 932, 1252))
    End Function

    ''' <summary>A PostgreSQL parameter. Text and NULL go untyped, so that PostgreSQL takes the type from the context
    ''' (a TextBox's text compared with a float or datetime column); typedText sends them as text instead.</summary>
    Public Function ToPg(name As String, value As Object, typedText As Boolean) As NpgsqlParameter
        Dim p As New NpgsqlParameter(name, value)
        If TypeOf value Is String OrElse value Is DBNull.Value Then
            p.NpgsqlDbType = If(typedText, NpgsqlDbType.Text, NpgsqlDbType.Unknown)
        ElseIf TypeOf value Is Date Then
            p.NpgsqlDbType = NpgsqlDbType.Timestamp
        ElseIf TypeOf value Is TimeSpan Then
            p.NpgsqlDbType = NpgsqlDbType.Time
        ElseIf TypeOf value Is DateTimeOffset Then
            p.Value = CType(value, DateTimeOffset).UtcDateTime
            p.NpgsqlDbType = NpgsqlDbType.TimestampTz
        End If
        Return p
    End Function

    Private Enum Kind
        Bit
        Small
        Int
        Big
        Real
        Float
        Numeric
        Stamp
        Text
        Binary
    End Enum

    Private Function KindOf(t As Type) As Kind
        If t Is GetType(Boolean) Then Return Kind.Bit
        If t Is GetType(Short) Then Return Kind.Small
        If t Is GetType(Integer) OrElse t Is GetType(Long) OrElse t Is GetType(Byte) Then Return Kind.Int
        If t Is GetType(Single) Then Return Kind.Real
        If t Is GetType(Double) Then Return Kind.Float
        If t Is GetType(Decimal) Then Return Kind.Numeric
        If t Is GetType(Date) OrElse t Is GetType(DateOnly) OrElse t Is GetType(DateTimeOffset) Then Return Kind.Stamp
        If t Is GetType(Byte()) Then Return Kind.Binary
        Return Kind.Text
    End Function

    ''' <summary>Writes the current result set as COLMETADATA and ROW tokens; returns the row count.
    ''' bigint (COUNT) goes as int unless a value needs more, strings as nvarchar(max), dates as datetime, numeric with the rows' largest scale.</summary>
    Public Function WriteResult(rd As NpgsqlDataReader, o As TdsOut) As Long
        Dim n = rd.FieldCount
        Dim rows As New List(Of Object())
        While rd.Read()
            Dim row(n - 1) As Object
            rd.GetValues(row)
            rows.Add(row)
        End While
        Dim kinds(n - 1) As Kind
        Dim scales(n - 1) As Integer
        Dim start = o.Buf.Length
        Try
            o.U8(&H81)
            o.U16(n)
            For i = 0 To n - 1
                kinds(i) = KindOf(rd.GetFieldType(i))
                Dim col = i
                ' SQL Server describes a bigint column as bigint whatever its values, but this
                ' stub sends it as int unless some row is out of int range.
                If rows.Any(Function(r) TypeOf r(col) Is Long AndAlso (CLng(r(col)) > Integer.MaxValue OrElse CLng(r(col)) < Integer.MinValue)) Then kinds(i) = Kind.Big
                ' Every column is flagged nullable with user type 0, whereas SQL Server reports
                ' each column's real nullability.
                o.I32(0)
                o.U16(1)
                Select Case kinds(i)
                    Case Kind.Bit : o.Raw({&H68, 1})
                    Case Kind.Small : o.Raw({&H26, 2})
                    Case Kind.Int : o.Raw({&H26, 4})
                    Case Kind.Big : o.Raw({&H26, 8})
                    Case Kind.Real : o.Raw({&H6D, 4})
                    Case Kind.Float : o.Raw({&H6D, 8})
                    ' Date, datetime2 and datetimeoffset columns all go out as 8-byte datetime
                    ' here, unlike SQL Server, which keeps their own types and precision.
                    Case Kind.Stamp : o.Raw({&H6F, 8})
                    Case Kind.Text : o.Raw({&HE7, &HFF, &HFF, &H11, 4, &HD0, 0, 0})
                    Case Kind.Binary : o.Raw({&HA5, &HFF, &HFF})
                    Case Kind.Numeric
                        For Each row In rows
                            If TypeOf row(i) Is Decimal Then scales(i) = Math.Max(scales(i), (Decimal.GetBits(CDec(row(i)))(3) >> 16) And &HFF)
                        Next
                        ' Precision is fixed at 38, where SQL Server sends the column's declared
                        ' precision and scale.
                        o.Raw({&H6C, 17, 38, CByte(scales(i))})
                End Select
                o.BVarChar(TSql.ClientName(rd.GetName(i)))
            Next
            For Each row In rows
                o.U8(&HD1)
                For i = 0 To n - 1
                    WriteValue(o, kinds(i), scales(i), row(i))
                Next
            Next
        Catch
            o.Buf.SetLength(start) ' no half-written result set before the error
            Throw
        End Try
        Return rows.Count
    End Function

    Private Sub WriteValue(o As TdsOut, k As Kind, scale As Integer, v As Object)
        If v Is Nothing OrElse v Is DBNull.Value Then
            If k = Kind.Text OrElse k = Kind.Binary Then o.I64(-1) Else o.U8(0)
            Return
        End If
        Select Case k
            Case Kind.Bit : o.Raw({1, CByte(If(CBool(v), 1, 0))})
            Case Kind.Small
                o.U8(2)
                o.U16(CShort(v))
            Case Kind.Int
                o.U8(4)
                o.I32(CInt(v))
            Case Kind.Big
                o.U8(8)
                o.I64(CLng(v))
            Case Kind.Real
                o.U8(4)
                o.Raw(BitConverter.GetBytes(CSng(v)))
            Case Kind.Float
                o.U8(8)
                o.Raw(BitConverter.GetBytes(CDbl(v)))
            Case Kind.Numeric
                Dim d = SqlDecimal.ConvertToPrecScale(New SqlDecimal(CDec(v)), 38, scale)
                o.Raw({17, CByte(If(d.IsPositive, 1, 0))})
                For Each part In d.Data
                    o.I32(part)
                Next
            Case Kind.Stamp
                Dim t As Date
                If TypeOf v Is DateOnly Then
                    t = CType(v, DateOnly).ToDateTime(TimeOnly.MinValue)
                ElseIf TypeOf v Is DateTimeOffset Then
                    t = CType(v, DateTimeOffset).LocalDateTime
                Else
                    t = CDate(v)
                    If t.Kind = DateTimeKind.Utc Then t = t.ToLocalTime()
                End If
                Dim days = (t.Date - Base1900).Days
                Dim ticks = CLng(Math.Round(t.TimeOfDay.Ticks * 3 / 100000.0))
                If ticks >= 300L * 86400 Then
                    days += 1
                    ticks = 0
                End If
                o.U8(8)
                o.I32(days)
                o.I32(CInt(ticks))
            Case Else
                Dim b = If(k = Kind.Binary, CType(v, Byte()), Encoding.Unicode.GetBytes(If(TypeOf v Is IFormattable,
                        CType(v, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture), v.ToString())))
                o.I64(b.Length)
                If b.Length > 0 Then
                    o.I32(b.Length)
                    o.Raw(b)
                End If
                o.I32(0)
        End Select
    End Sub

End Module
