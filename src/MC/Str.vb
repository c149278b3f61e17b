' Holds shared string, connection and input helpers. GetServerConnection and GetKanendoConnection
' build SQL Server connection strings from the main form's Strubg path and a password that Getpass
' reads from Database\pass.xml. GetJrConnection and GetKanendo_Connection return Jet OLEDB strings
' for .mdb files beside the executable and under the master folder. ConvWhereCondition turns user
' input with * and ? wildcards into a quoted SQL comparison, and ConvWhereAddOfAnd and
' ConvWhereAddOfOr join such fragments. The rest are blank checks, era and slash date conversions,
' Shift_JIS byte helpers and KeyPress handlers that force ComboBox letters to one case.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Xml
Imports System.IO
Imports System.Data.SqlClient
Namespace MC

Friend Module Str

#Region "Mdbファイルを開くためのコネクション関連"

#Region "SQLコマンドオブジェクト"

    Private SQL As SqlCommand
    Private SQL2 As SqlCommand

#End Region

#Region "ＤＢ接続パスワード"
    ''' <summary>
    ''' Built once, when the module is first used, from the executable's folder. Getpass reads the
    ''' file on every call.
    ''' </summary>
    Private passFILENAME As String = Application.StartupPath & "\Database\pass.xml"

#End Region

#Region "SQLオープン"

#Region "ＳＱＬのオープン、ＣＬＯＳＥ処理用変数-----------------#2009/10/27"

    Dim oDataReader As SqlClient.SqlDataReader '#2009/10/27

#End Region


    Private Cn As New SqlClient.SqlConnection '#2009/10/27

    Private Cn2 As New SqlClient.SqlConnection
    Private oConn As New SqlClient.SqlConnection '#2009/10/27
    Private oCommand As New SqlClient.SqlCommand  '#2009/10/27

#End Region

    Dim SeverPath As String = Application.StartupPath '#2009/10/27
    Private SvrConnection As String = _
                                "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" _
                                    & SeverPath & "\Database\Sp_dbv50.mdb" '#2009/10/27

    ''' <summary>
    ''' Jet OLEDB string for Database\DB_CHILD.mdb beside the executable, returned unchanged by
    ''' GetJrConnection.
    ''' </summary>
    Private JrConnection As String = _
        "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" _
            & Application.StartupPath & "\Database\DB_CHILD.mdb" '#2009/10/27

#End Region

#Region "SqlServerに対する処理の請求先Connection文字列を返す"

    ''' <summary>
    ''' Builds a fresh connection string for the Sp_dbv60sql database on each call, using the sa
    ''' login and the Getpass password inserted as they are. GetCD_FLG and GetCute_CD_FLG depend on
    ''' it.
    ''' </summary>
    Public Function GetServerConnection() As String

        '--SqlServerﾃﾞｰﾀベースに対する処理をする場合--#2009/10/27

        Dim SQLNAME As String = ""
        Dim USERNAME As String = ""
        Dim Pass As String = ""
        Dim SERVERNAME As String

        ' A UNC path names the server host, for example \\PC01\SPVer6\Database\. Appending gives
        ' \\PC01\SPVer6\Database\SCHOOLPRO, the removals give \\PC01\SCHOOLPRO, and Mid from
        ' position 3 leaves PC01\SCHOOLPRO. Replace is case-sensitive, which is why both SPVer6
        ' spellings are listed. Any other path uses the local SCHOOLPRO instance.
        If Mid(frm_01_Main.Instance.Strubg, 1, 2) = "\\" Then
            SERVERNAME = frm_01_Main.Instance.Strubg & "SCHOOLPRO"
            SERVERNAME = SERVERNAME.Replace("\SPVer6", "")
            SERVERNAME = SERVERNAME.Replace("\SPVER6", "")
            SERVERNAME = SERVERNAME.Replace("\Database", "")
            SERVERNAME = Trim(Mid(SERVERNAME, 3, 100))
        Else
            SERVERNAME = "(local)\SCHOOLPRO"
        End If

        SQLNAME = "Sp_dbv60sql" '正式

        USERNAME = "sa"

        Pass = Getpass() 'パスワード検索
        Cn = New SqlClient.SqlConnection
        GetServerConnection = "Data Source = " + SERVERNAME + ";Initial Catalog = " + SQLNAME + ";User ID = " + USERNAME + ";Password = " + Pass + ";"


    End Function
#End Region

#Region "未返却図書データベースに対する処理の請求先Connection文字列を返す"

    ''' <summary>
    ''' Uses the same server rule as GetServerConnection but targets the 未返却図書60sql database. Keep
    ''' the two path rules in step when changing either one.
    ''' </summary>
    Public Function GetKanendoConnection() As String

        '--SqlServerﾃﾞｰﾀベースに対する処理をする場合--#2009/10/27

        Dim SQLNAME As String = ""
        Dim USERNAME As String = ""
        Dim Pass As String = ""
        Dim SERVERNAME As String

        If Mid(frm_01_Main.Instance.Strubg, 1, 2) = "\\" Then
            SERVERNAME = frm_01_Main.Instance.Strubg & "SCHOOLPRO"
            SERVERNAME = SERVERNAME.Replace("\SPVer6", "")
            SERVERNAME = SERVERNAME.Replace("\SPVER6", "")
            SERVERNAME = SERVERNAME.Replace("\Database", "")
            SERVERNAME = Trim(Mid(SERVERNAME, 3, 100))
        Else
            SERVERNAME = "(local)\SCHOOLPRO"
        End If

        SQLNAME = "未返却図書60sql" '正式

        USERNAME = "sa"

        Pass = Getpass() 'パスワード検索
        Cn2 = New SqlClient.SqlConnection
        GetKanendoConnection = "Data Source = " + SERVERNAME + ";Initial Catalog = " + SQLNAME + ";User ID = " + USERNAME + ";Password = " + Pass + ";"


    End Function
#End Region

#Region "DBパスワード検索処理"
    ''' <summary>
    ''' Returns the text of the Password element in pass.xml. If the element appears more than once,
    ''' the last one read wins, and a file without it gives an empty string. When the file does not
    ''' exist, a fixed built-in value is returned instead.
    ''' </summary>
    Public Function Getpass() As String

        '-------------------------------------------------------
        '   Title 　　　　   ： ＤＢパスワード検索処理
        '   ModuleID    　　 ： Getpass
        '   Create 　　　　   ： 2013/10/16
        '   Modify    　　    ： 
        '
        '   Parameter   　　 ： なし
        '
        '   Return　　　　   ： ＤＢパスワード
        '
        '-------------------------------------------------------
        Dim ret As String = ""

        If System.IO.File.Exists(passFILENAME) = True Then
            Dim xtr As New XmlTextReader(passFILENAME) '取得したバスのXMLを読込ます
            Try
            ' With no resolver set, external DTDs or entities named in the file are not fetched.
            xtr.XmlResolver = Nothing
            '--ＸＭＬファイルの読込---------
            While xtr.Read()
                Select Case xtr.LocalName
                    Case "Password"
                        ret = xtr.ReadString()
                End Select
            End While
            Finally
                ' Closed in Finally so the file handle is released even when malformed XML makes
                ' Read throw. That exception still reaches the caller.
                xtr.Close()
            End Try
        Else
            ret = "YOUR_DB_PASSWORD"
        End If
        Return ret
    End Function
#End Region

#Region "請求先コネクションを取得する"

    Function GetJrConnection() As String

        Return JrConnection

    End Function

#End Region

#Region "フォルダパス指定して該当のMdbファイルのパスをすべて取得する"

    ''' <summary>
    ''' Adds the matches in folder first and then recurses into each subfolder, so a parent's files
    ''' come before its children's. A missing or unreadable folder throws out of the whole search.
    ''' </summary>
    Private Sub GetAllFiles( _
        ByVal folder As String, _
        ByVal searchPattern As String, _
        ByRef files As ArrayList _
    )
        ' 指定されたディレクトリとそのサブディレクトリにあるすべてのファイルを検索.
        files.AddRange(System.IO.Directory.GetFiles( _
            folder, searchPattern))
        ' サブディレクトリにあるファイルを検索する.
        Dim subfolder As String
        For Each subfolder In System.IO.Directory.GetDirectories( _
            folder)
            GetAllFiles(subfolder, searchPattern, files)
        Next subfolder
    End Sub

#Region "未返却資料の貸出情報が存在する可能性があるMdbコネクションをすべて返す関数"
    ''' <summary>
    ''' Searches GetSverePath and all its subfolders for Sp_dbv50_Old_*.mdb files. Each path found
    ''' is rewritten in place into a Jet OLEDB connection string. The list is empty, not Nothing,
    ''' when no file matches.
    ''' </summary>
    Function GetKanendo_Connection() As ArrayList
        Dim ind As Long
        Dim Connectionlist As New ArrayList
        Dim fold As String = GetSverePath() '2013/12/13 250対応 文字列の挿入位置変更
        GetAllFiles(fold, "Sp_dbv50_Old_*.mdb", Connectionlist)
        If Connectionlist.Count > 0 Then
            For ind = 0 To Connectionlist.Count - 1
                Connectionlist(ind) = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Connectionlist(ind)
            Next
        End If
        Return Connectionlist
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Gives the root folder for GetKanendo_Connection, read from the main form's UseMstDir on
    ''' every call.
    ''' </summary>
    Function GetSverePath() As String
        Return frm_01_Main.Instance.UseMstDir
    End Function

#Region "複数のWHERE句をAND区切りで接続する関数"
    ''' <summary>
    ''' Joins the items with " and " and skips empty strings, so {"", "a=1", "", "b=2"} gives "a=1
    ''' and b=2". Items go through CStr, and a string of spaces counts as non-empty and is joined.
    ''' An empty list returns an empty string.
    ''' </summary>
    Function ConvWhereAddOfAnd(ByVal AL As ArrayList) As String
        '-------------------------------------------------------
        '   Title       : 複数のWHERE句をAND区切りで接続する関数
        '   ModuleID    : ConvWhereAddOfAnd
        '   Create      : 2010/05/12
        '   Modify      : 
        '                   
        '   Parameter   : 
        '                 1.ArrayList   : 処理対象のWHERE句を保持するArrayList
        ''
        '   Return      : String      : WHERE句の連結後の文字列
        '
        '-------------------------------------------------------
        Dim Ret As String = ""
        Dim i As Integer
        For i = 0 To AL.Count - 1
            Dim Str As String = CStr(AL(i))
            ' Until something non-empty has been added, each item simply replaces the empty
            ' result, so leading empty items leave no stray connector.
            If Ret = "" Then
                Ret = Ret & Str
            Else
                If Not Ret = "" And Not Str = "" Then
                    Ret = Ret & " and " & Str
                End If
            End If
        Next
        Return Ret
    End Function
    ''' <summary>
    ''' Same joining rule as ConvWhereAddOfAnd, with " or " between the non-empty items.
    ''' </summary>
    Function ConvWhereAddOfOr(ByVal AL As ArrayList) As String
        '-------------------------------------------------------
        '   Title       : 複数のWHERE句をOR区切りで接続する関数
        '   ModuleID    : ConvWhereAddOfOr
        '   Create      : 2010/05/12
        '   Modify      : 
        '                   
        '   Parameter   : 
        '                 1.ArrayList   : 処理対象のWHERE句を保持するArrayList
        ''
        '   Return      : String      : WHERE句の連結後の文字列
        '
        '-------------------------------------------------------
        Dim Ret As String = ""
        Dim i As Integer
        For i = 0 To AL.Count - 1
            Dim Str As String = CStr(AL(i))
            If Ret = "" Then
                Ret = Ret & Str
            Else
                If Not Ret = "" And Not Str = "" Then
                    Ret = Ret & " or " & Str
                End If
            End If
        Next
        Return Ret
    End Function
#End Region

#Region "対象の文字列をWHERE句用の文字列に変換する"
    ''' <summary>
    ''' Returns the right-hand side of a condition, and the caller prepends the column. With strB
    ''' the result is " between 'A' and 'B' ". Otherwise, a value holding % or _ after translation
    ''' gives " like '...' ", and a plain value gives " = '...' ". If strC is an operator such as
    ''' "&lt;", a plain value gives " &lt;= '...' ". A blank strA is replaced by strB, and if both
    ''' are blank the result is an empty string.
    ''' </summary>
    Function ConvWhereCondition(ByVal strA As String _
                                , Optional ByVal strB As String = Nothing _
                                , Optional ByVal strC As String = Nothing) As String
        '-------------------------------------------------------
        '   Title       : 対象の文字列をWHERE句用の文字列に変換する
        '   ModuleID    : ConvWhereCondition
        '   Create      : 2010/05/12
        '   Modify      : 
        '                   
        '   Parameter   : str1   : 置換する対象の文字列
        '                 
        '   Return      : String : 置換後の文字列
        '
        '-------------------------------------------------------

        'First文字列用
        Dim ret As String = ""
        Dim Second As String = ""

        If IsNull(strA) = True Then
            If IsNull(strB) = True Then
                Return ""
            Else '★追加
                strA = strB
                strB = Nothing
            End If
        End If

        'Second文字列
        strA = strA.Replace("*", "%")
        strA = strA.Replace("＊", "%")
        strA = strA.Replace("％", "%")
        strA = strA.Replace("?", "_")
        strA = strA.Replace("？", "_")
        strA = strA.Replace("＿", "_")
        strA = strA.Replace("'", "''")

        ' A strB made only of spaces counts as absent, so the result falls back to like or = on
        ' strA.
        If IsNull(strB) = False Then
            strB = strB.Replace("*", "%")
            strB = strB.Replace("＊", "%")
            strB = strB.Replace("％", "%")
            strB = strB.Replace("?", "_")
            strB = strB.Replace("？", "_")
            strB = strB.Replace("＿", "_")
            strB = strB.Replace("'", "''")
            ret = " between " & "'" & strA & "'" & " and " & "'" & strB & "'" & " "
        Else
            If IsNull(strA) = False Then
                If strA.IndexOf("%") >= 0 Or strA.IndexOf("_") >= 0 Then
                    ret = " like " & "'" & strA & "'" & " "
                Else
                    If IsNull(strC) = False Then
                        ret = " " & strC & "= " & "'" & strA & "'" & " "
                    Else
                        ret = " = " & "'" & strA & "'" & " "
                    End If
                End If
            End If
        End If

        Return ret
    End Function
#End Region

#Region "空白チェック１"
    Function IsNull(ByVal str As String) As Boolean
        '-------------------------------------------------------
        '   Title       : 空白チェック
        '   ModuleID    : IsNull
        '   Create      : 2010/05/13
        '   Modify      : 
        '                   
        '   Parameter   : str   : 空白チェック対象の文字列
        '                 
        '   Return      : Boolean   :空白有り：True  空白無し：False
        '
        '-------------------------------------------------------

        If IsNothing(str) Then Return True
        If str Is String.Empty Then Return True
        If str.Trim = "" Then Return True
        Return False
    End Function
#End Region

#Region "空白チェック２"
    ''' <summary>
    ''' For reader column values: strings follow the string rule above and DBNull.Value is blank.
    ''' Every other value, including 0 or an Object variable holding Nothing, is not blank.
    ''' </summary>
    Function IsNull(ByVal DataReader As Object) As Boolean
        '-------------------------------------------------------
        '   Title       : 空白チェック
        '   ModuleID    : IsNull
        '   Create      : 2010/07/07
        '   Modify      : 
        '                   
        '   Parameter   : str   : 空白チェック対象の文字列
        '                 
        '   Return      : Boolean   :空白有り：True  空白無し：False
        '
        '-------------------------------------------------------
        If TypeOf DataReader Is String Then
            Return IsNull(DataReader.ToString())
        ElseIf DataReader Is DBNull.Value Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

    'ADD 2010/09/02
    Public Function convertEra(ByVal strDate As String) As String
        ' Chooses the direction by length. Seven characters are read as era digit, era year, month
        ' and day at positions 0, 1-2, 3-4 and 5-6, and are returned as Gregorian yyyyMMdd. Eight
        ' characters are read as yyyyMMdd and returned in the seven-character era form. Any other
        ' length, non-digits or a day not valid within that era give an empty string.
        Dim Era As Integer = 0
        Dim Year As Integer = 0
        Dim Month As Integer = 0
        Dim Day As Integer = 0
        Dim ret As String = ""

        If IsNull(strDate) = False Then
            Try
                Dim str As String = strDate
                Dim Cal As New System.Globalization.JapaneseCalendar

                Select Case str.Length
                    Case 7  '和暦→西暦 　　 明治：1 大正：2 昭和：3 平成：4
                        Era = Integer.Parse(str.Substring(0, 1))
                        Year = Integer.Parse(str.Substring(1, 2))
                        Month = Integer.Parse(str.Substring(3, 2))
                        Day = Integer.Parse(str.Substring(5, 2))
                        Dim dt7 As Date = Cal.ToDateTime(Year, Month, Day, 0, 0, 0, 0, Era)
                        ret = dt7.ToString("yyyyMMdd")
                    Case 8 '西暦→和暦
                        Year = Integer.Parse(str.Substring(0, 4))
                        Month = Integer.Parse(str.Substring(4, 2))
                        Day = Integer.Parse(str.Substring(6, 2))
                        Dim dt8 As New Date
                        dt8 = New Date(Year, Month, Day)
                        Era = Cal.GetEra(dt8)
                        Year = Cal.GetYear(dt8)
                        Month = Cal.GetMonth(dt8)
                        ' Era year and month are padded to two digits. The day is taken from the
                        ' Gregorian date, since it is the same in both calendars.
                        Dim Wareki As String = Era.ToString & Year.ToString("00") & Month.ToString("00") & dt8.ToString("dd")
                        ret = Wareki
                    Case Else
                End Select
            Catch
                ret = ""
            End Try
        Else
            ret = ""
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Switches between two forms. A value without / is read from its first eight characters as
    ''' yyyyMMdd and returned as yyyy/MM/dd, and fewer than eight characters makes Substring throw
    ''' to the caller. A value containing / is parsed and returned as yyyyMMdd. Blank input, or text
    ''' IsDate rejects, returns an empty string.
    ''' </summary>
    Public Function convertSlash(ByVal strDate As String) As String
        Dim i As System.Int32
        Dim d As Date
        Dim s As String = strDate
        If IsNull(s) = True Then
            Return ""
        End If
        i = s.IndexOf("/", 0)
        If i = -1 Then
            s = s.Substring(0, 4) & "/" & s.Substring(4, 2) & "/" & s.Substring(6, 2)
            If IsDate(s) = True Then
                d = Date.Parse(s)
                Return d.ToString("yyyy/MM/dd")
            Else
                Return ""
            End If
        Else
            If IsDate(s) = True Then
                d = Date.Parse(s)
                Return d.ToString("yyyyMMdd")
            Else
                Return ""
            End If

        End If
    End Function


    'ADD 2010/08/26
    Public Function GetWareki(ByVal IN_SEIREKI As Date) As String
        'Ci(cultureinfo)オブジェクトのインスタンスを生成
        Dim Ci As New Globalization.CultureInfo("ja-JP", True)

        'Calendarプロパティを設定
        Ci.DateTimeFormat.Calendar = New Globalization.JapaneseCalendar
        ' Formats with the ja-JP culture switched to JapaneseCalendar: era name (gg), two-digit
        ' era year, month and day. Where an era's first year is written as 元, it becomes 01 so the
        ' year is always two characters.
        Dim tmpWareki As String
        tmpWareki = IN_SEIREKI.ToString("ggyy年MM月dd日", Ci)
        '"元"を"01"に変換
        GetWareki = Replace(tmpWareki, "元", "01")

    End Function

    ' Returns the longest leading part of value whose byte count fits in maxBytes,
    ' without splitting a double-byte character.
    Public Function CutByBytes(ByVal value As String, ByVal enc As System.Text.Encoding, ByVal maxBytes As Integer) As String
        ' Drops one character at a time from the end until the byte count fits. In Shift_JIS "あいう"
        ' is six bytes, so maxBytes 5 stops at n = 2 and returns "あい". A maxBytes of 0 or less
        ' returns an empty string.
        Dim n As Integer = value.Length
        Do While n > 0 AndAlso enc.GetByteCount(value.Substring(0, n)) > maxBytes
            n -= 1
        Loop
        Return value.Substring(0, n)
    End Function

#Region "入力された文字列を大文字に変換する処理"
    ''' <summary>
    ''' For editable combo boxes, a typed letter is swallowed and its uppercase form is written at
    ''' the caret, replacing any selection, with the caret left just after it. Single and double
    ''' quotes are swallowed without inserting anything. A MaxLength of 0 means no limit, so the
    ''' length check only stops input when a limit is set.
    ''' </summary>
    Public Sub To_Upper(ByVal obj As ComboBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        '-------------------------------------------------------
        '   Title    　   ： 入力文字大文字変換処理
        '   ModuleID     ： To_Upper
        '   Create        ： 2010/06/01
        '   Modify        ：
        '   Parameter    ： obj     ：イベント発生source
        '                  e       ：イベントハンドラ   
        '
        '   Return        ：
        '
        '-------------------------------------------------------

        Dim str As String
        Dim pos As Integer
        Dim znkstr As String

        If obj.DropDownStyle = ComboBoxStyle.DropDownList Then Exit Sub
        If obj.Text.Length >= obj.MaxLength Then
            If obj.MaxLength <> 0 Then
                Exit Sub
            End If
        End If

        str = e.KeyChar.ToString.ToUpper
        ' The key is uppercased before the range test, so both a and A pass it.
        If str >= "A" And str <= "Z" Then
            e.Handled = True

            pos = obj.SelectionStart
            znkstr = obj.Text.Remove(pos, obj.SelectionLength)
            znkstr = znkstr.Insert(pos, str.ToUpper)
            obj.Text = znkstr
            obj.SelectionStart = pos + 1
        ElseIf str = "'" Or str = ControlChars.Quote Then
            e.Handled = True
        End If
    End Sub


#End Region

#Region "入力された文字列を小文字に変換する処理"
    ''' <summary>
    ''' Lowercase counterpart of To_Upper with the same quote handling. It exits early only for
    ''' DropDownList, because it has no MaxLength check.
    ''' </summary>
    Public Sub To_Lower(ByVal obj As ComboBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        '-------------------------------------------------------
        '   Title    　   ： 入力文字小文字変換処理
        '   ModuleID     ： To_Lower
        '   Create        ： 2010/06/01
        '   Modify        ：
        '   Parameter    ： obj     ：イベント発生source
        '                  e       ：イベントハンドラ   
        '
        '   Return        ：
        '
        '-------------------------------------------------------

        Dim str As String
        Dim pos As Integer
        Dim znkstr As String
        If obj.DropDownStyle = ComboBoxStyle.DropDownList Then Exit Sub
        str = e.KeyChar.ToString.ToLower
        If str >= "a" And str <= "z" Then
            e.Handled = True

            pos = obj.SelectionStart
            znkstr = obj.Text.Remove(pos, obj.SelectionLength)
            znkstr = znkstr.Insert(pos, str)
            obj.Text = znkstr
            obj.SelectionStart = pos + 1
        ElseIf str = "'" Or str = ControlChars.Quote Then
            e.Handled = True
        End If
    End Sub
#End Region

#Region "バイト数を返却する処理"
    ''' <summary>
    ''' Counts bytes in Shift_JIS, where ASCII and half-width katakana take one byte and full-width
    ''' characters two, so "Aあ" gives 3.
    ''' </summary>
    Public Function LenByte(ByVal text As String) As Integer
        '-------------------------------------------------------
        '   Title    　   ： バイト数返却
        '   ModuleID     ： LenByte
        '   Create        ： 2010/08/06 ADD バーハードコーディングの為、この関数で対応（他のタスクでも使用する事を考慮）
        '   Modify        ：
        '   Parameter    ： 
        '                   text:バイト数を調べる文字列
        '
        '   Return        : バイト数
        ''
        '-------------------------------------------------------
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(text)
    End Function

#End Region


End Module
End Namespace
