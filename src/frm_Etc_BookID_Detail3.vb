' Builds a details page for one book and shows it in an embedded browser. Setting txt_BookID does
' all the work, in a fixed order. It reads the mode from the XML settings file and sets the
' connection strings. Then it fills HTML_WK with the header, the detail table from GetBookInfo1,
' the per-copy table from GetBookInfo2 and the footer. Finally it writes the page to a Shift_JIS
' file and points WebBrowser1 at it. HTML_WK and RENTAL_DATE are shared form state: the rental
' lookups set RENTAL_DATE, and GetBookInfo2 reads it while it appends rows.
Imports System.Data.SqlClient
Imports System.IO

Public Class frm_Etc_BookID_Detail3

    Private Cn As New SqlConnection
    Private SQL As SqlCommand
    Private Cn2 As New SqlConnection
    Private SQL2 As SqlCommand
    Private School_Mode As Integer
    Private Strubg As String
    ''' <summary>
    ''' Path of the XML settings file that supplies the Mode and UseMstDir values.
    ''' </summary>
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"
    Public OwnerFormName As String
    Private IN_BOOK_ID As String
    ''' <summary>
    ''' Page being built. SetHTML_HEADER resets it, and every later step appends to it.
    ''' </summary>
    Private HTML_WK As String = ""
    ''' <summary>
    ''' Output file the browser loads. SaveHTML needs the Database folder under the startup path to
    ''' exist, because StreamWriter throws when the directory is missing.
    ''' </summary>
    Private fileName As String = Application.StartupPath & "\Database\BookID_Detail.html"
    ''' <summary>
    ''' Return-date text for the copy being rendered. GetRentalCount or GetRentalCount2 sets it just
    ''' before GetBookInfo2 reads it.
    ''' </summary>
    Private RENTAL_DATE As String = ""
    ''' <summary>
    ''' Copy of Cn's connection string. Each query method builds its own SqlConnection from it, so
    ''' it must be set before any lookup runs.
    ''' </summary>
    Private Connection As String
    ''' <summary>
    ''' Fourteen slots (0 to 13). Local_Msg_Set fills slots 0 to 10.
    ''' </summary>
    Private LOCAL_MSG(13) As String
    ''' <summary>
    ''' Setting the book ID renders the whole page on the spot, so every assignment rebuilds and
    ''' reloads the browser for that ID.
    ''' </summary>
    Public Property txt_BookID() As String
        Get
            '取得処理
            Return IN_BOOK_ID
        End Get
        Set(ByVal value As String)
            '設定処理
            IN_BOOK_ID = value
            ' SetHTML_HEADER assigns rather than appends, which drops any page left over from an
            ' earlier book.
            SetHTML_HEADER()
            ' When the settings file is missing, School_Mode keeps its current value, which is 0
            ' on a new form.
            If System.IO.File.Exists(School) Then
                Dim i As Integer = 1
                Dim XR As New System.Xml.XmlTextReader(School)
                Dim StrWk As String
                While XR.Read 'XML ファイルの要素をすべてスキャン
                    StrWk = XR.LocalName
                    If StrWk = "Mode" Then
                        ' CInt throws on non-numeric Mode text, and nothing here catches it, so
                        ' the exception leaves the setter before any page is built.
                        School_Mode = CInt(XR.ReadString)
                    End If
                    If XR.LocalName = "UseMstDir" Then
                        Strubg = XR.ReadString  'MS
                    End If
                End While
                XR.Close()
            End If
            Cn.ConnectionString = MC.Str.GetServerConnection()
            Cn2.ConnectionString = MC.Str.GetKanendoConnection()
            ' Must run before the two lookups below, because they open connections from this
            ' string.
            Connection = Cn.ConnectionString

            ' The results are not checked. A section that finds no rows or fails adds nothing, and
            ' the page is still closed, saved and shown.
            GetBookInfo1(value)
            GetBookInfo2(value)

            SetHTML_FOOTER()
            ' Navigate loads the saved file from disk, so SaveHTML has to finish first.
            SaveHTML()
            WebBrowser1.Navigate(fileName)
        End Set
    End Property
    ''' <summary>
    ''' Holds the open form. The Load handler stores Me here so other code can reach it.
    ''' </summary>
    Private Shared _frm_Etc_BookID_Detail3_Instance As frm_Etc_BookID_Detail3
    Public Shared Property frm_Etc_BookID_Detail3_Instance() As frm_Etc_BookID_Detail3
        Get
            Return _frm_Etc_BookID_Detail3_Instance
        End Get
        Set(value As frm_Etc_BookID_Detail3)
            _frm_Etc_BookID_Detail3_Instance = value
        End Set
    End Property

    Private Sub frm_Etc_BookID_Detail_Load(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles MyBase.Load

        _frm_Etc_BookID_Detail3_Instance = Me
        ' KeyPreview lets the form's KeyPress handler see keys typed into child controls; without
        ' it, the Enter-to-next-control behaviour only works when the form itself has focus.
        Me.KeyPreview = True
        Me.WebBrowser1.Focus()
        Me.Left = 0
        Me.Top = 0
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub frm_Etc_BookID_Detail3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        'キーが押されたとき、リターンキーならば押されたキーを打ち消す（タブキーに変更）
        If e.KeyChar = Chr(13) Then
            'コントロールのタブオーダーの順番を変更してフォーカスを移動する
            Me.SelectNextControl(Me.ActiveControl, True, True, False, True)
            e.Handled = True 'イベントをキャンセル
        End If
    End Sub

    Private Sub Btn_Exit_Click(sender As Object, e As EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the document and declares Shift_JIS, which matches code page 932 used by SaveHTML, so
    ''' the Japanese text decodes correctly.
    ''' </summary>
    Private Sub SetHTML_HEADER()
        HTML_WK = "<HTML>" & vbNewLine
        HTML_WK = HTML_WK & "<HEAD>" & vbNewLine
        HTML_WK = HTML_WK & "<META http-equiv='Content-Type' content='text/html; charset=Shift_JIS'>" & vbNewLine
        HTML_WK = HTML_WK & "<META http-equiv='Content-Style-Type' content='text/css'> " & vbNewLine
        HTML_WK = HTML_WK & "<TITLE></TITLE>" & vbNewLine
        HTML_WK = HTML_WK & "</HEAD>" & vbNewLine
        HTML_WK = HTML_WK & "<BODY>" & vbNewLine
        HTML_WK = HTML_WK & "<HR>" & vbNewLine
        HTML_WK = HTML_WK & "<H4>【本のしょうさい】</H4>" & vbNewLine

    End Sub
    ''' <summary>
    ''' Must come after both info sections, since everything appended later would land outside
    ''' &lt;/HTML&gt;.
    ''' </summary>
    Private Sub SetHTML_FOOTER()
        HTML_WK = HTML_WK & "</BODY>" & vbNewLine
        HTML_WK = HTML_WK & "</HTML>" & vbNewLine
    End Sub

    ''' <summary>
    ''' Looks up the detail record for the ID and appends a borderless label/value table. Returns
    ''' False for an empty ID, no matching row, or any exception.
    ''' </summary>
    Private Function GetBookInfo1(ByVal IN_BOOK_ID As String) As Boolean

        GetBookInfo1 = True

        Dim SQLtxt As String = ""
        Dim Cn As New SqlConnection
        Dim CM As New SqlCommand
        Dim Dr As SqlDataReader = Nothing


        ' An empty ID skips the query, and the page gets no detail table.
        If IN_BOOK_ID = "" Then
            GetBookInfo1 = False
            Exit Function
        Else
            SQLtxt += "SELECT "
            ' Nulls become a full-width space so every cell has text. Publication year and price
            ' default to 0 instead, which the zero checks below turn into blank cells.
            SQLtxt += "ISNULL(Ｔ＿図書詳細.書名,'　') AS 書名, "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.書名かな,'　') AS 書名かな , "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.副書名,'　') AS 副書名 , "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.副書名かな,'　') AS 副書名かな , "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.叢書名等,'　') AS 叢書名等 , "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.叢書名等かな,'　') AS 叢書名等かな , "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.著者名,'　') AS 著者名, "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.著者名かな,'　') AS 著者名かな, "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.出版社,'　') AS 出版社, "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.版年,0) AS 出版年, "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.頁数,'　') AS 頁数, "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.本体価格,'0') AS 本体価格, "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.ISBN,'　') AS ISBN, "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.内容紹介,'　') AS 内容紹介, "
            SQLtxt += "ISNULL(Ｔ＿図書詳細.件名,'　') AS 件名 "
            SQLtxt += "FROM Ｔ＿図書詳細 "
            SQLtxt += "WHERE Ｔ＿図書詳細.ID=@ID "
            ' Snapshot of the page so far; the Catch restores it to discard a half-written table.
            Dim HTML_START As String = HTML_WK
            Try
                Cn.ConnectionString = Connection
                CM.Connection = Cn
                CM.CommandText = SQLtxt
                CM.Parameters.AddWithValue("@ID", IN_BOOK_ID)
                Cn.Open()
                Dr = CM.ExecuteReader

                ' Exit Function inside Try still runs Finally, so the reader and connection close.
                ' HTML_WK is untouched because nothing has been appended yet.
                If Not Dr.HasRows Then
                    GetBookInfo1 = False
                    Exit Function
                End If
                HTML_WK += "<TABLE border='0' width='100%'>" & vbNewLine
                HTML_WK += "    <TBODY>" & vbNewLine

                While Dr.Read
                    HTML_WK += "        <TR><TD width='100'>本のなまえ</TD><TD>：</TD><TD>" & Dr.Item("書名") & "</TD></TR>" & vbNewLine
                    HTML_WK += "        <TR><TD width='100'></TD><TD></TD><TD>" & Dr.Item("副書名") & "</TD></TR>" & vbNewLine
                    HTML_WK += "        <TR><TD width='100'></TD><TD>　</TD><TD>" & Dr.Item("書名かな") & "</TD></TR>" & vbNewLine
                    HTML_WK += "        <TR><TD width='100'></TD><TD>　</TD><TD>" & Dr.Item("副書名かな") & "</TD></TR>" & vbNewLine
                    HTML_WK += "        <TR><TD width='100'>シリーズ</TD><TD>：</TD><TD>" & Dr.Item("叢書名等") & "</TD></TR>" & vbNewLine
                    HTML_WK += "        <TR><TD width='100'></TD><TD>　</TD><TD>" & Dr.Item("叢書名等かな") & "</TD></TR>" & vbNewLine
                    HTML_WK += "        <TR><TD width='100'>かいたひと</TD><TD>：</TD><TD>" & Dr.Item("著者名") & "</TD></TR>" & vbNewLine
                    HTML_WK += "        <TR><TD width='100'></TD><TD>　</TD><TD>" & Dr.Item("著者名かな") & "</TD></TR>" & vbNewLine
                    HTML_WK += "        <TR><TD width='100'>しゅっぱんしゃ</TD><TD>：</TD><TD>" & Dr.Item("出版社") & "</TD></TR>" & vbNewLine
                    ' Year 0, whether stored as 0 or null, shows as an empty cell. Text that CDbl
                    ' cannot parse throws, and the Catch rolls back the whole section.
                    If CDbl(CStr(Dr.Item("出版年"))) = 0 Then
                        HTML_WK += "        <TR><TD width='100'>しゅっぱん年</TD><TD>：</TD><TD></TD></TR>" & vbNewLine

                    Else
                        HTML_WK += "        <TR><TD width='100'>しゅっぱん年</TD><TD>：</TD><TD>" & Dr.Item("出版年") & "</TD></TR>" & vbNewLine
                    End If
                    HTML_WK += "        <TR><TD width='100'>ページすう</TD><TD>：</TD><TD>" & Dr.Item("頁数") & "</TD></TR>" & vbNewLine
                    ' The price is compared as an integer, so "0" or a null value gives a blank
                    ' cell. Text that CInt cannot convert throws and rolls back the section, as
                    ' above.
                    If CInt(CStr(Dr.Item("本体価格"))) = 0 Then
                        HTML_WK += "        <TR><TD width='100'>本のかかく</TD><TD>：</TD><TD> </TD></TR>" & vbNewLine
                    Else
                        HTML_WK += "        <TR><TD width='100'>本のかかく</TD><TD>：</TD><TD>" & CInt(CStr(Dr.Item("本体価格"))) & "</TD></TR>" & vbNewLine
                    End If
                    HTML_WK += "        <TR><TD width='100'>ISBN</TD><TD>：</TD><TD>" & Dr.Item("ISBN") & "</TD></TR>" & vbNewLine
                    HTML_WK += "        <TR><TD width='100'>ないよう</TD><TD>：</TD><TD>" & Dr.Item("内容紹介") & "</TD></TR>" & vbNewLine
                    HTML_WK += "        <TR><TD width='100'>けんめい</TD><TD>：</TD><TD>" & Dr.Item("件名") & "</TD></TR>" & vbNewLine

                End While

                HTML_WK += "    </TBODY>" & vbNewLine
                HTML_WK += "</TABLE>" & vbNewLine

            Catch ex As Exception
                If Not Dr Is Nothing Then
                    Dr.Close()
                End If
                If Not Cn Is Nothing Then
                    Cn.Close()
                End If
                ' Restoring the snapshot means the page never holds an unterminated table.
                HTML_WK = HTML_START
                GetBookInfo1 = False
            Finally
                ' This also runs after the Catch has closed them. Calling Close again on a closed
                ' reader or connection has no further effect.
                If Not Dr Is Nothing Then
                    Dr.Close()
                End If
                If Not Cn Is Nothing Then
                    Cn.Close()
                End If
            End Try


        End If

    End Function
    ''' <summary>
    ''' Lists every copy recorded under the ID in 登録番号 order, one row each. Each row shows the
    ''' registration number, call number, location and a status cell, plus a return date when the
    ''' copy counts as on loan.
    ''' </summary>
    Private Function GetBookInfo2(ByVal IN_BOOK_ID As String) As String

        GetBookInfo2 = True

        Dim SQLtxt As String = ""
        Dim Cn As New SqlConnection
        Dim CM As New SqlCommand
        Dim Dr As SqlDataReader = Nothing


        If IN_BOOK_ID = "" Then
            GetBookInfo2 = False
            Exit Function
        Else
            SQLtxt += "SELECT "
            SQLtxt += "Ｔ＿図書.登録番号, "
            SQLtxt += "Ｔ＿図書.受入日 , "
            SQLtxt += "ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号 , "
            SQLtxt += "ISNULL(Ｔ＿図書.保管場所,'') AS 保管場所 , "
            SQLtxt += "ISNULL(Ｔ＿図書.媒体種別CD,'') AS 媒体種別CD, "
            SQLtxt += "ISNULL(Ｔ＿図書.媒体種別,'') AS 媒体種別, "
            SQLtxt += "ISNULL(Ｔ＿図書.別置記号,'') AS 別置記号 , "
            SQLtxt += "Ｔ＿図書.不明図書フラグ , "
            SQLtxt += "Ｔ＿図書.除籍フラグ , "
            SQLtxt += "Ｔ＿図書.帯出禁止フラグ  "
            ' Only Ｔ＿図書 columns are selected, so the rows come from Ｔ＿図書 for this ID.
            SQLtxt += "FROM  Ｔ＿図書 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbNewLine
            SQLtxt += "WHERE Ｔ＿図書.ID=@ID "
            SQLtxt += "ORDER BY Ｔ＿図書.登録番号 ASC"
            ' Same rollback snapshot as in GetBookInfo1.
            Dim HTML_START As String = HTML_WK
            Try
                Cn.ConnectionString = Connection
                CM.Connection = Cn
                CM.CommandText = SQLtxt
                CM.Parameters.AddWithValue("@ID", IN_BOOK_ID)
                Cn.Open()
                Dr = CM.ExecuteReader

                If Not Dr.HasRows Then
                    GetBookInfo2 = False
                    Exit Function
                End If

                ' The heading row has five columns, and only the on-loan branch below fills the
                ' fifth.
                HTML_WK += "<HR>" & vbNewLine
                HTML_WK += "<H4>【本のじょうほう】</H4>" & vbNewLine
                HTML_WK += "<TABLE border='3'>" & vbNewLine
                HTML_WK += "    <TBODY>" & vbNewLine
                HTML_WK += "        <TR>" & vbNewLine
                HTML_WK += "            <TD>本のばんごう</TD>" & vbNewLine
                HTML_WK += "            <TD>ぶんるい</TD>" & vbNewLine
                HTML_WK += "            <TD>本のばしょ</TD>" & vbNewLine
                HTML_WK += "            <TD>本のようす</TD>" & vbNewLine
                HTML_WK += "            <TD>へんきゃくよていび</TD>" & vbNewLine
                HTML_WK += "        </TR>" & vbNewLine

                Dim CheckRentalCode As Long

                While Dr.Read

                    ' GetRentalCount returns 1 and sets RENTAL_DATE when an active loan exists.
                    ' Otherwise GetRentalCount2 clears RENTAL_DATE and returns 1 if the copy has
                    ' any history row. In that case the status shows as on loan, with the last
                    ' history row's 返却年月日.
                    CheckRentalCode = GetRentalCount(Dr.Item("登録番号"))

                    If CheckRentalCode = 0 Then
                        CheckRentalCode = GetRentalCount2(Dr.Item("登録番号"))
                    End If

                    HTML_WK += "        <TR>" & vbNewLine
                    ' Pads the registration number to ten digits, e.g. 123 becomes 0000000123.
                    HTML_WK += "            <TD>" & Format(Dr.Item("登録番号"), "0000000000") & "</TD>"
                    HTML_WK += "            <TD>" & Dr.Item("請求番号") & "</TD>"
                    HTML_WK += "            <TD>" & Dr.Item("保管場所") & "</TD>"

                    ' The flags are checked in priority order: both loan-ban and withdrawn, then
                    ' loan-ban only, then withdrawn, then missing. The loan status is consulted
                    ' only when none of these flags is set.
                    If Dr.Item("帯出禁止フラグ") = True And Dr.Item("除籍フラグ") = True Then
                        HTML_WK += "            <TD>×　かりれない本です。</TD>"
                    ElseIf Dr.Item("帯出禁止フラグ") = True Then
                        HTML_WK += "            <TD>△　としょかんでりようしてください。</TD>"
                    ElseIf Dr.Item("除籍フラグ") = True Then
                        HTML_WK += "            <TD>×　かりれない本です。</TD>"
                    ElseIf Dr.Item("不明図書フラグ") = True Then
                        HTML_WK += "            <TD>×　この本は、ふめいになっています。</TD>"
                    Else
                        If CheckRentalCode = 1 Then
                            HTML_WK += "            <TD>×　かしだしちゅうのため、かしだしできません。</TD>"
                            HTML_WK += "            <TD>" & RENTAL_DATE & "</TD>"
                        ElseIf Dr.Item("帯出禁止フラグ") = False Then
                            HTML_WK += "            <TD>○　かしだしできます。</TD>"
                        End If
                    End If
                    HTML_WK += "        </TR>" & vbNewLine

                End While

                HTML_WK += "    </TBODY>" & vbNewLine
                HTML_WK += "</TABLE>" & vbNewLine


            Catch ex As Exception
                If Not Dr Is Nothing Then
                    Dr.Close()
                End If
                If Not Cn Is Nothing Then
                    Cn.Close()
                End If
                HTML_WK = HTML_START
                GetBookInfo2 = False
            Finally
                If Not Dr Is Nothing Then
                    Dr.Close()
                End If
                If Not Cn Is Nothing Then
                    Cn.Close()
                End If
            End Try


        End If

    End Function
    ''' <summary>
    ''' Checks Ｔ＿貸出 for active loans on one registration number. Returns 1 if any row exists, and 0
    ''' when none exists or the query fails.
    ''' </summary>
    Private Function GetRentalCount(ByVal IN_BOOK_NO As Double) As Long
        Dim Cn As New SqlConnection
        Dim SQL As New SqlCommand
        Dim DR As SqlDataReader = Nothing
        Dim SQLtxt As String = "SELECT 登録番号, 返却予定日 "

        SQLtxt += "FROM Ｔ＿貸出 "
        SQLtxt += "WHERE 登録番号=@NO "
        SQLtxt += "AND 貸出中フラグ= 1 "
        Try
            Cn.ConnectionString = Connection
            SQL.Connection = Cn
            SQL.CommandText = SQLtxt
            SQL.Parameters.AddWithValue("@NO", IN_BOOK_NO)
            Cn.Open()
            DR = SQL.ExecuteReader
            While DR.Read
                ' With several active rows, the last one read wins. Mid keeps nine characters
                ' starting at the third character of the converted date.
                RENTAL_DATE = Mid(MC.Str.GetWareki(DR.Item("返却予定日")), 3, 9)
            End While

            ' HasRows still reports whether the result had rows after the loop has read them all.
            If Not DR.HasRows Then
                Return 0
            End If

            Return 1
        Catch ex As Exception
            If Not DR Is Nothing Then
                DR.Close()
            End If
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
            Return 0
        Finally
            If Not DR Is Nothing Then
                DR.Close()
            End If
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Checks Ｔ＿貸出履歴 for any history row on the registration number and reports it as 1. It uses
    ''' the server connection string directly, the same source as Connection.
    ''' </summary>
    Private Function GetRentalCount2(ByVal IN_BOOK_NO As Double) As Long
        Dim Cn As New SqlConnection
        Dim SQL As New SqlCommand
        Dim DR As SqlDataReader = Nothing
        ' Cleared first so a date from a previous copy cannot carry into this row.
        RENTAL_DATE = ""
        Dim SQLtxt As String = "SELECT 登録番号,返却年月日 "

        SQLtxt += "FROM Ｔ＿貸出履歴 "
        SQLtxt += "WHERE 登録番号=@NO"
        Try
            Cn.ConnectionString = MC.Str.GetServerConnection
            SQL.Connection = Cn
            SQL.CommandText = SQLtxt
            SQL.Parameters.AddWithValue("@NO", IN_BOOK_NO)
            Cn.Open()
            DR = SQL.ExecuteReader
            While DR.Read
                ' Unlike GetRentalCount, the full converted date is kept, and the last history row
                ' read wins.
                RENTAL_DATE = MC.Str.GetWareki(DR.Item("返却年月日"))
            End While

            If Not DR.HasRows Then
                Return 0
            End If

            Return 1
        Catch ex As Exception
            If Not DR Is Nothing Then
                DR.Close()
            End If
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
            Return 0
        Finally
            If Not DR Is Nothing Then
                DR.Close()
            End If
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Writes HTML_WK to fileName in code page 932 (Shift_JIS), matching the charset declared in
    ''' the header.
    ''' </summary>
    Private Sub SaveHTML()

        If System.IO.File.Exists(fileName) Then System.IO.File.Delete(fileName)

        Dim sw As New _
           System.IO.StreamWriter(fileName, False, _
           System.Text.Encoding.GetEncoding(932))
        'ファイルに書き込む

        sw.Write(HTML_WK)
        'ファイルを閉じる
        sw.Close()
    End Sub

    ''' <summary>
    ''' Fills the message table by School_Mode: 0 selects hiragana wording, and any other value
    ''' selects kanji wording. Slots 5 to 9 hold the same status texts that GetBookInfo2 writes
    ''' directly.
    ''' </summary>
    Private Sub Local_Msg_Set()
        If School_Mode = 0 Then
            '小図書
            LOCAL_MSG(0) = "どくしょかんそうぶん"
            LOCAL_MSG(1) = "ほかの、パソコンでにゅうりょくちゅうです。"
            LOCAL_MSG(2) = "とうろくばんごうエラー"
            LOCAL_MSG(3) = "この本は、とうろくされてません。"
            LOCAL_MSG(4) = "とうろくばんごうエラー"
            LOCAL_MSG(5) = "この本は、ふめいになっています。"
            LOCAL_MSG(6) = "かしだしできます。"
            LOCAL_MSG(7) = "としょかんでりようしてください。"
            LOCAL_MSG(8) = "かりれない本です。"
            LOCAL_MSG(9) = "かしだしちゅうのため、かしだしできません。"
            LOCAL_MSG(10) = ""
        Else
            '一般回線の文字（県図）
            LOCAL_MSG(0) = "読書感想文"
            LOCAL_MSG(1) = "現在、他のパソコンで入力中です。"
            LOCAL_MSG(2) = "登録番号入力時エラー"
            LOCAL_MSG(3) = "該当する図書情報が存在しません。"
            LOCAL_MSG(4) = "登録番号入力時エラー"
            LOCAL_MSG(5) = "指定した図書は不明図書になっています。"
            LOCAL_MSG(6) = "貸出できます。"
            LOCAL_MSG(7) = "館内で利用してください。"
            LOCAL_MSG(8) = "除籍図書となっています。"
            LOCAL_MSG(9) = "貸出中のため、貸出できません。"
            LOCAL_MSG(10) = ""
        End If
    End Sub
End Class
