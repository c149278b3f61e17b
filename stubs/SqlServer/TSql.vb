' Stand-in for SQL Server (part 2 of 2): turns the T-SQL the program sends into PostgreSQL.
' The TDS server (Server.vb) calls only the three members below.
'
' How SQL Server's behaviour is kept:
' - Names: SQL Server's default Japanese collation ignores case and width in object names
'   (Ｔ＿貸出, T＿貸出 and T_貸出 are one table). Every name, bare or [bracketed], is written
'   NFKC-normalised, lower-cased and double-quoted, in the DDL and in every query alike.
'   ClientName maps a result column back to the schema's (or the query alias's) own spelling.
' - Functions and operators that PostgreSQL lacks are created in each database by the first
'   statements of TranslateScript's output (see Prelude): ms_isnull (ISNULL, with '' giving
'   1900-01-01 for a datetime and 0 for a number), ms_str (CAST(x AS CHAR)), ms_conv111
'   (CONVERT(VARCHAR, d, 111)), the operators ~~~ / !~~~ (LIKE / NOT LIKE ignoring case, width
'   and hiragana/katakana as Japanese_CI_AS does), = and <> between bit (boolean) and integer,
'   and ms_error (raises SQL Server's message for a statement SQL Server rejects but PostgreSQL
'   would accept).
' - Rewrites: IIF -> CASE, COUNT -> CAST(COUNT(..) AS integer) (SQL Server's COUNT is an int),
'   + next to a string literal -> ||, SET LOCK_TIMEOUT n dropped, UPDATE's "SET t.col =" -> "SET col =",
'   a bare number written to a column (INSERT VALUES / UPDATE SET) quoted so that it also fits a
'   bit (boolean) column, FROM(table) -> FROM table, a constant in GROUP BY -> Msg 164.
' Parameters keep their @names.
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions

Public Module TSql

    ' PostgreSQL's name for a result column -> the spelling the client sees.
    Private ReadOnly Spellings As New ConcurrentDictionary(Of String, String)

    ' Names PostgreSQL gives to unnamed expressions; SQL Server leaves such a column unnamed.
    Private ReadOnly AutoNames As New HashSet(Of String) From {
        "?column?", "case", "count", "int4", "max", "min", "sum", "avg", "ms_isnull", "ms_str",
        "ms_conv111", "replace", "coalesce", "lower", "upper", "length", "bool", "text"}

    Private ReadOnly Keywords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "AS", "ON", "JOIN", "INNER", "LEFT", "RIGHT",
        "OUTER", "FULL", "CROSS", "GROUP", "BY", "ORDER", "HAVING", "ASC", "DESC", "IS", "NULL",
        "LIKE", "BETWEEN", "IN", "EXISTS", "CASE", "WHEN", "THEN", "ELSE", "END", "INSERT", "INTO",
        "VALUES", "UPDATE", "SET", "DELETE", "DISTINCT", "ALL", "UNION", "ANY", "SOME", "ESCAPE",
        "CREATE", "TABLE", "VIEW", "DROP", "PRIMARY", "KEY", "DEFAULT", "TRUE", "FALSE"}

    ''' <summary>
    ''' Only these functions are translated. A call to one missing here, such as DATEADD or
    ''' CHARINDEX, is written as a quoted lower-case name that PostgreSQL has no function for. LEN
    ''' becomes length, which counts a varchar or text value's trailing spaces, where SQL Server's
    ''' LEN leaves them out.
    ''' </summary>
    Private ReadOnly Functions As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"ISNULL", "ms_isnull"}, {"COUNT", "COUNT"}, {"MAX", "MAX"}, {"MIN", "MIN"}, {"SUM", "SUM"},
        {"AVG", "AVG"}, {"REPLACE", "replace"}, {"UPPER", "upper"}, {"LOWER", "lower"},
        {"LTRIM", "ltrim"}, {"RTRIM", "rtrim"}, {"LEN", "length"}, {"SUBSTRING", "substr"},
        {"COALESCE", "COALESCE"}, {"NULLIF", "NULLIF"}, {"ABS", "abs"}, {"ROUND", "round"},
        {"GETDATE", "LOCALTIMESTAMP"}, {"IIF", ""}, {"CAST", ""}, {"CONVERT", ""}}

    Private Enum K
        Space
        Word
        Ident   ' [bracketed] or "quoted" name; Text holds the bare name
        Str
        Num
        Param
        Sym
    End Enum

    Private Class Tok
        Public Kind As K
        Public Text As String
        Public Sub New(kind As K, text As String)
            Me.Kind = kind
            Me.Text = text
        End Sub
        Public Function Is_(word As String) As Boolean
            Return (Kind = K.Word OrElse Kind = K.Sym) AndAlso String.Equals(Text, word, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    ''' <summary>Turns a catalog's SQL Server DDL script (src/Database/*.sql) into PostgreSQL statements,
    ''' and learns the schema's own names so that result columns come back spelled as the schema spells them.</summary>
    Public Function TranslateScript(script As String) As List(Of String)
        Dim result As New List(Of String)(Prelude())
        For Each batch In Regex.Split(script, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            For Each stmt In SplitStatements(Tokenize(batch))
                Dim sig = stmt.Where(Function(t) t.Kind <> K.Space).ToList()
                If sig.Count > 2 AndAlso sig(0).Is_("CREATE") AndAlso sig(1).Is_("TABLE") Then
                    result.Add(CreateTable(stmt))
                ElseIf sig.Count > 3 AndAlso sig(0).Is_("CREATE") AndAlso sig(1).Is_("VIEW") Then
                    Learn(sig(2))
                    Dim body = stmt.Skip(stmt.IndexOf(sig(3)) + 1).ToList()
                    result.Add("CREATE VIEW " & Name(sig(2)) & " AS " & Emit(Rewrite(body)))
                Else
                    result.Add(Emit(Rewrite(stmt)))
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>Turns one T-SQL batch (a SQL batch, or the statement of sp_executesql) into PostgreSQL SQL
    ''' (several statements separated by ';' where the batch has several). Parameters keep their @names.</summary>
    Public Function Translate(sql As String) As String
        Dim parts As New List(Of String)
        For Each stmt In SplitStatements(Tokenize(sql))
            If stmt.Count > 0 Then parts.Add(Emit(Rewrite(stmt)))
        Next
        Return String.Join("; ", parts)
    End Function

    ''' <summary>The name the client sees for a result column PostgreSQL returned.</summary>
    Public Function ClientName(pgName As String) As String
        Dim spelled As String = Nothing
        If Spellings.TryGetValue(pgName, spelled) Then Return spelled
        If AutoNames.Contains(pgName) Then Return ""
        Return pgName
    End Function

    ' ---------------------------------------------------------------- names

    Private Function Norm(name As String) As String
        Return name.Normalize(NormalizationForm.FormKC).ToLowerInvariant()
    End Function

    Private Function Name(t As Tok) As String
        Return """" & Norm(t.Text).Replace("""", """""") & """"
    End Function

    Private Sub Learn(t As Tok, Optional fromSchema As Boolean = True)
        If fromSchema Then
            Spellings(Norm(t.Text)) = t.Text
        Else
            Spellings.TryAdd(Norm(t.Text), t.Text)
        End If
    End Sub

    ' ---------------------------------------------------------------- tokens

    Private Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "$"c OrElse
            Char.GetUnicodeCategory(c) = UnicodeCategory.ConnectorPunctuation OrElse
            Char.GetUnicodeCategory(c) = UnicodeCategory.NonSpacingMark
    End Function

    Private Function Tokenize(s As String) As List(Of Tok)
        Dim toks As New List(Of Tok)
        Dim i = 0
        While i < s.Length
            Dim c = s(i)
            Dim j = i + 1
            If Char.IsWhiteSpace(c) Then
                While j < s.Length AndAlso Char.IsWhiteSpace(s(j)) : j += 1 : End While
                toks.Add(New Tok(K.Space, " "))
            ElseIf c = "-"c AndAlso j < s.Length AndAlso s(j) = "-"c Then
                While j < s.Length AndAlso s(j) <> vbLf(0) : j += 1 : End While
                toks.Add(New Tok(K.Space, " "))
            ElseIf c = "/"c AndAlso j < s.Length AndAlso s(j) = "*"c Then
                Dim e = s.IndexOf("*/", j + 1, StringComparison.Ordinal)
                j = If(e < 0, s.Length, e + 2)
                toks.Add(New Tok(K.Space, " "))
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso j < s.Length AndAlso s(j) = "'"c) Then
                If c <> "'"c Then j += 1
                Dim start = j - 1
                While j < s.Length
                    If s(j) = "'"c Then
                        If j + 1 < s.Length AndAlso s(j + 1) = "'"c Then j += 2 Else Exit While
                    Else
                        j += 1
                    End If
                End While
                j = Math.Min(j + 1, s.Length)
                toks.Add(New Tok(K.Str, s.Substring(start, j - start)))
            ElseIf c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, """"c)
                Dim sb As New StringBuilder
                While j < s.Length
                    If s(j) = close Then
                        If j + 1 < s.Length AndAlso s(j + 1) = close Then sb.Append(close) : j += 2 Else Exit While
                    Else
                        sb.Append(s(j)) : j += 1
                    End If
                End While
                j = Math.Min(j + 1, s.Length)
                toks.Add(New Tok(K.Ident, sb.ToString()))
            ElseIf c = "@"c Then
                While j < s.Length AndAlso IsWordChar(s(j)) : j += 1 : End While
                toks.Add(New Tok(K.Param, s.Substring(i, j - i)))
            ElseIf c >= "0"c AndAlso c <= "9"c OrElse (c = "."c AndAlso j < s.Length AndAlso Char.IsDigit(s(j))) Then
                While j < s.Length AndAlso (Char.IsDigit(s(j)) OrElse s(j) = "."c) : j += 1 : End While
                If j + 1 < s.Length AndAlso (s(j) = "e"c OrElse s(j) = "E"c) AndAlso
                   (Char.IsDigit(s(j + 1)) OrElse ((s(j + 1) = "-"c OrElse s(j + 1) = "+"c) AndAlso j + 2 < s.Length AndAlso Char.IsDigit(s(j + 2)))) Then
                    j += 2
                    While j < s.Length AndAlso Char.IsDigit(s(j)) : j += 1 : End While
                End If
                toks.Add(New Tok(K.Num, s.Substring(i, j - i)))
            ElseIf IsWordChar(c) AndAlso c <> "#"c AndAlso c <> "$"c Then
                While j < s.Length AndAlso IsWordChar(s(j)) : j += 1 : End While
                toks.Add(New Tok(K.Word, s.Substring(i, j - i)))
            Else
                Dim two = If(j < s.Length, s.Substring(i, 2), "")
                If two = "<>" OrElse two = "<=" OrElse two = ">=" OrElse two = "!=" Then j += 1
                toks.Add(New Tok(K.Sym, s.Substring(i, j - i)))
            End If
            i = j
        End While
        Return toks
    End Function

    ' Splits at top-level ';', dropping "SET LOCK_TIMEOUT n" (PostgreSQL's lock waits need no setting here).
    Private Function SplitStatements(toks As List(Of Tok)) As List(Of List(Of Tok))
        Dim list As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim i = 0
        While i < toks.Count
            Dim t = toks(i)
            If t.Is_(";") Then
                list.Add(Trimmed(cur)) : cur = New List(Of Tok)
            ElseIf t.Is_("SET") AndAlso NextSig(toks, i) >= 0 AndAlso toks(NextSig(toks, i)).Is_("LOCK_TIMEOUT") Then
                Dim n = NextSig(toks, NextSig(toks, i))
                If n >= 0 AndAlso toks(n).Is_("-") Then n = NextSig(toks, n)
                list.Add(Trimmed(cur)) : cur = New List(Of Tok)
                i = n
            Else
                cur.Add(t)
            End If
            i += 1
        End While
        list.Add(Trimmed(cur))
        Return list.Where(Function(l) l.Count > 0).ToList()
    End Function

    Private Function Trimmed(l As List(Of Tok)) As List(Of Tok)
        Return l.SkipWhile(Function(t) t.Kind = K.Space).Reverse().SkipWhile(Function(t) t.Kind = K.Space).Reverse().ToList()
    End Function

    Private Function NextSig(toks As List(Of Tok), i As Integer) As Integer
        For j = i + 1 To toks.Count - 1
            If toks(j).Kind <> K.Space Then Return j
        Next
        Return -1
    End Function

    Private Function PrevSig(toks As List(Of Tok), i As Integer) As Integer
        For j = i - 1 To 0 Step -1
            If toks(j).Kind <> K.Space Then Return j
        Next
        Return -1
    End Function

    ' Index of the ')' that closes the '(' at i.
    Private Function Closing(toks As List(Of Tok), i As Integer) As Integer
        Dim depth = 0
        For j = i To toks.Count - 1
            If toks(j).Is_("(") Then depth += 1
            If toks(j).Is_(")") Then
                depth -= 1
                If depth = 0 Then Return j
            End If
        Next
        Return toks.Count - 1
    End Function

    ' The top-level comma-separated pieces of toks(from..upto-1).
    Private Function SplitArgs(toks As List(Of Tok), from As Integer, upto As Integer) As List(Of List(Of Tok))
        Dim args As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        For j = from To upto - 1
            Dim t = toks(j)
            If t.Is_("(") Then depth += 1
            If t.Is_(")") Then depth -= 1
            If depth = 0 AndAlso t.Is_(",") Then
                args.Add(cur) : cur = New List(Of Tok)
            Else
                cur.Add(t)
            End If
        Next
        args.Add(cur)
        Return args
    End Function

    Private Function Emit(toks As List(Of Tok)) As String
        Const opChars = "+-*/<>=~!@#%^&|`?"
        Dim sb As New StringBuilder
        For Each t In toks
            If t.Text.Length = 0 Then Continue For
            If sb.Length > 0 AndAlso t.Kind <> K.Space Then
                Dim a = sb(sb.Length - 1), b = t.Text(0)
                Dim wordA = Char.IsLetterOrDigit(a) OrElse "_""'$#".Contains(a)
                Dim wordB = Char.IsLetterOrDigit(b) OrElse "_""'$#@".Contains(b)
                If (wordA AndAlso wordB) OrElse (opChars.Contains(a) AndAlso opChars.Contains(b)) Then sb.Append(" "c)
            End If
            sb.Append(t.Text)
        Next
        Return sb.ToString().Trim()
    End Function

    ' ---------------------------------------------------------------- rewriting

    Private Function Out(text As String) As Tok
        Return New Tok(K.Sym, text)
    End Function

    ' Rewrites a T-SQL token list into PostgreSQL tokens (emitted text).
    Private Function Rewrite(toks As List(Of Tok)) As List(Of Tok)
        Dim res As New List(Of Tok)
        Dim i = 0
        While i < toks.Count
            Dim t = toks(i)
            Dim nx = NextSig(toks, i)
            Dim nextTok = If(nx >= 0, toks(nx), Nothing)
            Dim pv = PrevSig(toks, i)
            Dim prevTok = If(pv >= 0, toks(pv), Nothing)
            Select Case t.Kind
                Case K.Word
                    Dim up = t.Text.ToUpperInvariant()
                    If nextTok IsNot Nothing AndAlso nextTok.Is_("(") AndAlso Functions.ContainsKey(up) Then
                        Dim close = Closing(toks, nx)
                        res.AddRange(RewriteCall(up, toks, nx, close))
                        i = close + 1
                        Continue While
                    ElseIf up = "LIKE" Then
                        Dim notAt = res.FindLastIndex(Function(x) x.Kind <> K.Space)
                        If notAt >= 0 AndAlso res(notAt).Is_("NOT") Then
                            res.RemoveRange(notAt, res.Count - notAt)
                            res.Add(Out("!~~~"))
                        Else
                            res.Add(Out("~~~"))
                        End If
                    ElseIf up = "GROUP" AndAlso nextTok IsNot Nothing AndAlso nextTok.Is_("BY") Then
                        Dim err = CheckGroupBy(toks, nx + 1)
                        If err IsNot Nothing Then Return err
                        res.Add(Out("GROUP"))
                    ElseIf (up = "FROM" OrElse up = "JOIN") AndAlso nextTok IsNot Nothing AndAlso nextTok.Is_("(") AndAlso IsLoneTable(toks, nx) Then
                        res.Add(Out(up))
                        Dim close = Closing(toks, nx)
                        res.AddRange(Rewrite(toks.GetRange(nx + 1, close - nx - 1)))
                        i = close + 1
                        Continue While
                    ElseIf up = "SET" AndAlso res.Count > 0 Then
                        res.Add(Out("SET"))
                        res.AddRange(RewriteAssignments(toks, nx, i))
                        Continue While
                    ElseIf up = "VALUES" Then
                        res.Add(Out("VALUES"))
                        If nextTok IsNot Nothing AndAlso nextTok.Is_("(") Then
                            Dim close = Closing(toks, nx)
                            res.Add(Out("("))
                            Dim first = True
                            For Each a In SplitArgs(toks, nx + 1, close)
                                If Not first Then res.Add(Out(","))
                                res.AddRange(WrittenValue(a))
                                first = False
                            Next
                            res.Add(Out(")"))
                            i = close + 1
                            Continue While
                        End If
                    ElseIf Keywords.Contains(up) Then
                        res.Add(Out(up))
                    Else
                        If prevTok IsNot Nothing AndAlso prevTok.Is_("AS") Then Learn(t, False)
                        res.Add(Out(Name(t)))
                    End If
                Case K.Ident
                    If prevTok IsNot Nothing AndAlso prevTok.Is_("AS") Then Learn(t, False)
                    res.Add(Out(Name(t)))
                Case K.Str
                    res.Add(New Tok(K.Str, If(t.Text.StartsWith("'"), t.Text, t.Text.Substring(1))))
                Case K.Sym
                    ' Only a + touching a string literal becomes ||. A + between two string
                    ' columns or parameters stays +, which PostgreSQL does not define for text,
                    ' where SQL Server concatenates.
                    If t.Text = "+" AndAlso ((prevTok IsNot Nothing AndAlso prevTok.Kind = K.Str) OrElse (nextTok IsNot Nothing AndAlso nextTok.Kind = K.Str)) Then
                        res.Add(Out("||"))
                    ElseIf t.Text = "!=" Then
                        res.Add(Out("<>"))
                    Else
                        res.Add(t)
                    End If
                Case Else
                    res.Add(t)
            End Select
            i += 1
        End While
        Return res
    End Function

    ' FROM ( name [alias] ) around a single table, which PostgreSQL does not take.
    Private Function IsLoneTable(toks As List(Of Tok), open As Integer) As Boolean
        Dim close = Closing(toks, open)
        For j = open + 1 To close - 1
            Dim t = toks(j)
            If Not (t.Kind = K.Space OrElse t.Kind = K.Ident OrElse t.Is_(".") OrElse
                    (t.Kind = K.Word AndAlso Not Keywords.Contains(t.Text)) OrElse t.Is_("AS")) Then Return False
        Next
        Return True
    End Function

    ' GROUP BY items up to HAVING/ORDER/end of this level: a constant item is SQL Server's Msg 164.
    Private Function CheckGroupBy(toks As List(Of Tok), from As Integer) As List(Of Tok)
        Dim upto = from
        Dim depth = 0
        While upto < toks.Count
            Dim t = toks(upto)
            If t.Is_("(") Then depth += 1
            If t.Is_(")") Then
                depth -= 1
                If depth < 0 Then Exit While
            End If
            If depth = 0 AndAlso (t.Is_("HAVING") OrElse t.Is_("ORDER") OrElse t.Is_("UNION")) Then Exit While
            upto += 1
        End While
        For Each item In SplitArgs(toks, from, upto)
            Dim sig = item.Where(Function(x) x.Kind <> K.Space AndAlso Not x.Is_("(") AndAlso Not x.Is_(")")).ToList()
            If sig.Count = 1 AndAlso (sig(0).Kind = K.Str OrElse sig(0).Kind = K.Num OrElse sig(0).Kind = K.Param) Then
                ' The message is raised through ms_error as an ordinary PostgreSQL exception. The
                ' client therefore sees SQL Server's text but error number 50000 from Session's
                ' ErrorNumber, not 164.
                Return New List(Of Tok) From {Out("SELECT ms_error('Each GROUP BY expression must contain at least one column that is not an outer reference.')")}
            End If
        Next
        Return Nothing
    End Function

    ' UPDATE … SET a = x, t.b = y: target names lose their table prefix; values are written values.
    ' Returns the rewritten assignments and leaves i at the first token after them.
    Private Function RewriteAssignments(toks As List(Of Tok), from As Integer, ByRef i As Integer) As List(Of Tok)
        Dim upto = Math.Max(from, 0)
        Dim depth = 0
        While upto < toks.Count AndAlso from >= 0
            Dim t = toks(upto)
            If t.Is_("(") Then depth += 1
            If t.Is_(")") Then depth -= 1
            If depth = 0 AndAlso (t.Is_("WHERE") OrElse t.Is_("FROM")) Then Exit While
            upto += 1
        End While
        Dim res As New List(Of Tok)
        Dim first = True
        For Each a In If(from < 0, New List(Of List(Of Tok)), SplitArgs(toks, from, upto))
            Dim eq = a.FindIndex(Function(x) x.Is_("="))
            If Not first Then res.Add(Out(","))
            first = False
            If eq < 0 Then
                res.AddRange(Rewrite(a))
                Continue For
            End If
            Dim target = a.Take(eq).Where(Function(x) x.Kind = K.Word OrElse x.Kind = K.Ident).LastOrDefault()
            If target IsNot Nothing Then res.Add(Out(Name(target)))
            res.Add(Out("="))
            res.AddRange(WrittenValue(a.Skip(eq + 1).ToList()))
        Next
        i = upto
        Return res
    End Function

    ' A value written to a column: a bare number is quoted so that it also fits a bit (boolean) column.
    Private Function WrittenValue(a As List(Of Tok)) As List(Of Tok)
        Dim sig = a.Where(Function(x) x.Kind <> K.Space).ToList()
        If sig.Count = 1 AndAlso sig(0).Kind = K.Num Then Return New List(Of Tok) From {New Tok(K.Str, "'" & sig(0).Text & "'")}
        If sig.Count = 2 AndAlso sig(0).Is_("-") AndAlso sig(1).Kind = K.Num Then Return New List(Of Tok) From {New Tok(K.Str, "'-" & sig(1).Text & "'")}
        Return Rewrite(a)
    End Function

    ' fn ( … ) with toks(open) = "(" and toks(close) = ")".
    Private Function RewriteCall(fn As String, toks As List(Of Tok), open As Integer, close As Integer) As List(Of Tok)
        Dim res As New List(Of Tok)
        Dim args = SplitArgs(toks, open + 1, close)
        Select Case fn
            Case "IIF"
                If args.Count <> 3 Then Return New List(Of Tok) From {Out("iif(")}.Concat(Rewrite(toks.GetRange(open + 1, close - open))).ToList()
                res.Add(Out("(CASE WHEN")) : res.AddRange(Rewrite(args(0)))
                res.Add(Out("THEN")) : res.AddRange(Rewrite(args(1)))
                res.Add(Out("ELSE")) : res.AddRange(Rewrite(args(2)))
                res.Add(Out("END)"))
            Case "CAST"
                Dim inner = toks.GetRange(open + 1, close - open - 1)
                Dim asAt = inner.FindLastIndex(Function(x) x.Is_("AS"))
                If asAt < 0 Then Return New List(Of Tok) From {Out("CAST(")}.Concat(Rewrite(inner)).Concat({Out(")")}).ToList()
                Dim pgType = MapType(inner.Skip(asAt + 1).ToList())
                If pgType Is Nothing Then
                    res.Add(Out("ms_str(")) : res.AddRange(Rewrite(inner.Take(asAt).ToList())) : res.Add(Out(")"))
                Else
                    res.Add(Out("CAST(")) : res.AddRange(Rewrite(inner.Take(asAt).ToList()))
                    res.Add(Out("AS " & pgType & ")"))
                End If
            Case "CONVERT"
                Dim pgType = MapType(args(0))
                Dim style = If(args.Count > 2, String.Concat(args(2).Select(Function(x) x.Text)).Trim(), "")
                ' Only style 111 is honoured, and only for a character target; any other style
                ' number is ignored. CONVERT(VARCHAR, d, 120) thus comes out in the ms_str form,
                ' where SQL Server would give yyyy-mm-dd hh:mi:ss.
                If pgType Is Nothing AndAlso style = "111" Then
                    res.Add(Out("ms_conv111(")) : res.AddRange(Rewrite(args(1))) : res.Add(Out(")"))
                ElseIf pgType Is Nothing Then
                    res.Add(Out("ms_str(")) : res.AddRange(Rewrite(args(1))) : res.Add(Out(")"))
                Else
                    res.Add(Out("CAST(")) : res.AddRange(Rewrite(args(1))) : res.Add(Out("AS " & pgType & ")"))
                End If
            Case "GETDATE"
                res.Add(Out("LOCALTIMESTAMP(3)"))
            Case Else
                Dim isCount = fn = "COUNT"
                If isCount Then res.Add(Out("CAST("))
                res.Add(Out(Functions(fn) & "("))
                res.AddRange(Rewrite(toks.GetRange(open + 1, close - open - 1)))
                res.Add(Out(")"))
                If isCount Then res.Add(Out("AS integer)"))
        End Select
        Return res
    End Function

    ' A SQL Server type (tokens) as a PostgreSQL type; Nothing for the character types (CAST to
    ' text follows SQL Server's conversion rules through ms_str).
    Private Function MapType(typeToks As List(Of Tok)) As String
        Dim sig = typeToks.Where(Function(x) x.Kind <> K.Space).ToList()
        If sig.Count = 0 Then Return "text"
        Dim size = String.Concat(sig.Skip(1).Select(Function(x) x.Text))
        Select Case sig(0).Text.ToLowerInvariant()
            ' Character types map to Nothing, and ms_str returns text without cutting it. A length
            ' such as VARCHAR(3), or the default of 30 for a bare VARCHAR in CAST and CONVERT, is
            ' therefore not applied as SQL Server applies it.
            Case "char", "varchar", "nchar", "nvarchar", "text", "ntext" : Return Nothing
            Case "bit" : Return "boolean"
            Case "float" : Return "double precision"
            Case "real" : Return "real"
            Case "int", "integer" : Return "integer"
            Case "smallint", "tinyint" : Return "smallint"
            Case "bigint" : Return "bigint"
            ' date also becomes timestamp(3), so CAST(x AS date) keeps the time of day that SQL
            ' Server's date drops.
            Case "datetime", "smalldatetime", "datetime2", "date" : Return "timestamp(3)"
            Case "money" : Return "numeric(19,4)"
            Case "decimal", "numeric" : Return "numeric" & size
            Case Else : Return sig(0).Text & size
        End Select
    End Function

    ' ---------------------------------------------------------------- DDL

    Private Function CreateTable(stmt As List(Of Tok)) As String
        Dim nameTok = stmt.First(Function(t) t.Kind = K.Word AndAlso Not t.Is_("CREATE") AndAlso Not t.Is_("TABLE") OrElse t.Kind = K.Ident)
        Learn(nameTok)
        Dim open = stmt.FindIndex(Function(t) t.Is_("("))
        Dim close = Closing(stmt, open)
        Dim defs As New List(Of String)
        For Each d In SplitArgs(stmt, open + 1, close)
            Dim sig = d.Where(Function(x) x.Kind <> K.Space).ToList()
            If sig.Count = 0 Then Continue For
            If sig(0).Is_("PRIMARY") OrElse sig(0).Is_("CONSTRAINT") OrElse sig(0).Is_("UNIQUE") Then
                defs.Add(Emit(Rewrite(d)))
                Continue For
            End If
            Learn(sig(0))
            Dim typeEnd = 2
            If sig.Count > 2 AndAlso sig(1 + 1).Is_("(") Then typeEnd = sig.FindIndex(Function(x) x.Is_(")")) + 1
            Dim typeToks = sig.Skip(1).Take(typeEnd - 1).ToList()
            Dim isMax = typeToks.Any(Function(x) x.Is_("max"))
            Dim pgType = MapType(typeToks)
            If pgType Is Nothing Then
                Dim tn = typeToks(0).Text.ToLowerInvariant()
                pgType = If(isMax OrElse tn.EndsWith("text"), "text", If(tn.EndsWith("varchar"), "varchar", "char") & String.Concat(typeToks.Skip(1).Select(Function(x) x.Text)))
            End If
            Dim rest = sig.Skip(typeEnd).ToList()
            Dim restText As New StringBuilder
            For r = 0 To rest.Count - 1
                If rest(r).Is_("DEFAULT") AndAlso r + 1 < rest.Count Then
                    Dim v = rest(r + 1).Text
                    If pgType = "boolean" AndAlso rest(r + 1).Kind = K.Num Then v = If(Val(v) <> 0, "true", "false")
                    restText.Append(" DEFAULT " & v)
                    r += 1
                ElseIf rest(r).Kind = K.Word Then
                    restText.Append(" " & rest(r).Text.ToUpperInvariant())
                End If
            Next
            defs.Add(Name(sig(0)) & " " & pgType & restText.ToString())
        Next
        Return "CREATE TABLE " & Name(nameTok) & " (" & String.Join(", ", defs) & ")"
    End Function

    ' Functions and operators the translated SQL uses, created first in each database.
    Private Function Prelude() As List(Of String)
        Dim hira As New StringBuilder, kata As New StringBuilder
        For c = &H3041 To &H3096
            hira.Append(ChrW(c)) : kata.Append(ChrW(c + &H60))
        Next
        Dim f = "CREATE OR REPLACE FUNCTION "
        Dim imm = " LANGUAGE sql IMMUTABLE AS "
        Dim list As New List(Of String) From {
            f & "ms_isnull(anycompatible, anycompatible) RETURNS anycompatible" & imm & "'SELECT COALESCE($1, $2)'",
            f & "ms_isnull(timestamp, text) RETURNS timestamp" & imm & "$$SELECT COALESCE($1, CASE WHEN btrim($2) = '' THEN timestamp '1900-01-01' ELSE CAST($2 AS timestamp) END)$$",
            f & "ms_isnull(integer, text) RETURNS integer" & imm & "$$SELECT COALESCE($1, CASE WHEN btrim($2) = '' THEN 0 ELSE CAST(btrim($2) AS integer) END)$$",
            f & "ms_isnull(double precision, text) RETURNS double precision" & imm & "$$SELECT COALESCE($1, CASE WHEN btrim($2) = '' THEN 0 ELSE CAST(btrim($2) AS double precision) END)$$",
            f & "ms_str(text) RETURNS text" & imm & "'SELECT $1'",
            f & "ms_str(integer) RETURNS text" & imm & "'SELECT CAST($1 AS text)'",
            f & "ms_isnull(boolean, integer) RETURNS boolean" & imm & "'SELECT COALESCE($1, $2 <> 0)'",
            f & "ms_trimz(text) RETURNS text" & imm & "$$SELECT CASE WHEN strpos($1, '.') > 0 THEN rtrim(rtrim($1, '0'), '.') ELSE $1 END$$",
            f & "ms_sci(double precision) RETURNS text" & imm & "$$SELECT ms_trimz(to_char(m, 'FM990.00000')) || 'e' || CASE WHEN e < 0 THEN '-' ELSE '+' END || lpad(CAST(abs(e) AS text), 3, '0') " &
                "FROM (SELECT CASE WHEN abs(r) >= 10 THEN r / 10 ELSE r END AS m, CASE WHEN abs(r) >= 10 THEN e0 + 1 ELSE e0 END AS e " &
                "FROM (SELECT round(CAST($1 AS numeric) / power(10::numeric, e0), 5) AS r, e0 FROM (SELECT CAST(floor(log(abs(CAST($1 AS numeric)))) AS integer) AS e0) a) b) c$$",
            f & "ms_str(double precision) RETURNS text" & imm & "$$SELECT CASE WHEN $1 = 0 THEN '0' WHEN abs($1) >= 1e6 THEN ms_sci($1) " &
                "ELSE ms_trimz(CAST(round(CAST($1 AS numeric), 5 - CAST(floor(log(abs(CAST($1 AS numeric)))) AS integer)) AS text)) END$$",
            f & "ms_str(boolean) RETURNS text" & imm & "$$SELECT CASE WHEN $1 THEN '1' ELSE '0' END$$",
            f & "ms_str(timestamp) RETURNS text" & imm & "$$SELECT to_char($1, 'Mon ') || lpad(to_char($1, 'FMDD'), 2) || to_char($1, ' YYYY ') || lpad(to_char($1, 'FMHH12'), 2) || to_char($1, ':MIAM')$$",
            f & "ms_conv111(timestamp) RETURNS text" & imm & "$$SELECT to_char($1, 'YYYY/MM/DD')$$",
            f & "ms_fold(text) RETURNS text" & imm & "$$SELECT translate(lower(normalize($1, NFKC)), '" & hira.ToString() & "', '" & kata.ToString() & "')$$",
            f & "ms_booleq(boolean, integer) RETURNS boolean" & imm & "'SELECT $1 = ($2 <> 0)'",
            f & "ms_boolne(boolean, integer) RETURNS boolean" & imm & "'SELECT $1 <> ($2 <> 0)'",
            f & "ms_intbooleq(integer, boolean) RETURNS boolean" & imm & "'SELECT $2 = ($1 <> 0)'",
            f & "ms_intboolne(integer, boolean) RETURNS boolean" & imm & "'SELECT $2 <> ($1 <> 0)'",
            f & "ms_error(text) RETURNS integer LANGUAGE plpgsql AS $$BEGIN RAISE EXCEPTION '%', $1; END$$"}
        Dim ops As New StringBuilder("DO $$BEGIN ")
        For Each op In {"=,boolean,integer,ms_booleq", "<>,boolean,integer,ms_boolne", "=,integer,boolean,ms_intbooleq", "<>,integer,boolean,ms_intboolne"}
            Dim p = op.Split(","c)
            ops.Append($"CREATE OPERATOR {p(0)} (LEFTARG = {p(1)}, RIGHTARG = {p(2)}, FUNCTION = {p(3)}); ")
        Next
        For Each lt In {"text", "integer", "double precision", "boolean", "timestamp"}
            Dim fname = "ms_like_" & lt.Split(" "c)(0)
            Dim arg = If(lt = "text", "$1", "ms_str($1)")
            ' Patterns go through PostgreSQL LIKE with no escape character. SQL Server's [ ]
            ' character ranges, such as [0-9], are therefore matched as literal brackets here.
            list.Add(f & fname & "(" & lt & ", text) RETURNS boolean" & imm & "$$SELECT ms_fold(" & arg & ") LIKE ms_fold($2) ESCAPE ''$$")
            list.Add(f & fname & "_not(" & lt & ", text) RETURNS boolean" & imm & "$$SELECT NOT (ms_fold(" & arg & ") LIKE ms_fold($2) ESCAPE '')$$")
            ops.Append($"CREATE OPERATOR ~~~ (LEFTARG = {lt}, RIGHTARG = text, FUNCTION = {fname}); ")
            ops.Append($"CREATE OPERATOR !~~~ (LEFTARG = {lt}, RIGHTARG = text, FUNCTION = {fname}_not); ")
        Next
        ops.Append("EXCEPTION WHEN duplicate_function OR duplicate_object THEN NULL; END$$")
        list.Add(ops.ToString())
        Return list
    End Function

End Module
