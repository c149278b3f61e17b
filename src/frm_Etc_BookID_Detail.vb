' Builds an HTML page describing one book and shows it in the form's embedded browser. Assigning
' txt_BookID drives everything: it resets the page buffer, reads the config file, sets the
' connection strings, and then appends a detail table and a holdings table. The holdings table
' takes one row per copy, with loan status from two loan lookups. The finished markup is written
' to a Shift_JIS file under the startup folder and opened in WebBrowser1. All methods share the
' HTML_WK buffer and the RENTAL_DATE field, so they must run in the order the setter calls them.
Imports System
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text

Public Class frm_Etc_BookID_Detail
    Inherits System.Windows.Forms.Form
    Dim Cn As New SqlConnection
    Dim SQL As SqlCommand
    Dim Cn2 As New SqlConnection
    Dim SQL2 As SqlCommand
    Dim School_Mode As Integer
    Dim Strubg As String
    ''' <summary>
    ''' Config file path; when it exists, the setter reads its Mode and UseMstDir elements into
    ''' School_Mode and Strubg.
    ''' </summary>
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"

    Public OwnerFormName As String
    Dim IN_BOOK_ID As String
    ''' <summary>
    ''' Page markup buffer: SetHTML_HEADER starts it, the GetBookInfo functions and SetHTML_FOOTER
    ''' append to it, and SaveHTML writes it out.
    ''' </summary>
    Dim HTML_WK As String = ""
    ''' <summary>
    ''' Fixed output path, so each lookup overwrites the page from the previous one.
    ''' </summary>
    Dim fileName As String = Application.StartupPath & "\Database\BookID_Detail.html"
    ''' <summary>
    ''' Return date handed from GetRentalCount or GetRentalCount2 to GetBookInfo2; it holds the
    ''' value from the latest lookup.
    ''' </summary>
    Dim RENTAL_DATE As String = ""

    ''' <summary>
    ''' Connection string used by GetBookInfo1, GetBookInfo2 and GetRentalCount.
    ''' </summary>
    Dim Connection As String


    ''' <summary>
    ''' Shared handle to the open form, filled in by the Load handler, so other code can reach it
    ''' and assign txt_BookID.
    ''' </summary>
    Public Shared Property frm_Etc_BookID_Detail_Instance() As frm_Etc_BookID_Detail
        Get
            Return m_frm_Etc_BookID_Detail_Instance
        End Get
        Set(ByVal value As frm_Etc_BookID_Detail)
            m_frm_Etc_BookID_Detail_Instance = value
        End Set
    End Property
    Private Shared m_frm_Etc_BookID_Detail_Instance As frm_Etc_BookID_Detail
    ''' <summary>
    ''' Setting this property rebuilds and displays the whole page for the given ID; the getter only
    ''' returns the last ID set.
    ''' </summary>
    Public Property txt_BookID() As String
        Get
            Return IN_BOOK_ID
        End Get
        Set(ByVal value As String)

            ''# 所蔵情報取得
            IN_BOOK_ID = value

            ''# HTMLのヘッダー部分セット
            SetHTML_HEADER()

            ''# 運用モードチェック
            If System.IO.File.Exists(School) Then
                ' Scans every node of the config file; when an element's local name matches,
                ' ReadString takes that element's text content.
                Dim r As New System.Xml.XmlTextReader(School)
                Do While r.Read
                    If r.LocalName = "Mode" Then

                        School_Mode = CInt(r.ReadString)
                    End If
                    If r.LocalName = "UseMstDir" Then
                        Strubg = r.ReadString
                    End If
                Loop
                r.Close()
            End If


            ''# 接続文字列取得
            Cn.ConnectionString = MC.Str.GetServerConnection()
            Cn2.ConnectionString = MC.Str.GetKanendoConnection()


            ' Must be set before the two GetBookInfo calls, because they read Me.Connection rather
            ' than Cn.
            Connection = Cn.ConnectionString


            ''# 図書詳細情報をＨＴＭＬファイルに出力
            GetBookInfo1(value)

            ''# 所蔵情報をＨＴＭＬファイルに出力
            GetBookInfo2(value)

            ''#  ＨＴＭＬファイルのフッダー部分セット()
            SetHTML_FOOTER()

            ''#  ＨＴＭＬファイルを保存する
            SaveHTML()

            ''# ブラウザで表示
            Me.WebBrowser1.Navigate(fileName)


        End Set
    End Property

    ''' <summary>
    ''' KeyPreview is set here so the form-level KeyPress handler sees Enter before the focused
    ''' control does.
    ''' </summary>
    Private Sub frm_Etc_BookID_Detail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ''# フォームインスタンス取得
        m_frm_Etc_BookID_Detail_Instance = Me

        ''# フォームのキープレビュープロパティをTrue
        Me.KeyPreview = True

        ''# ブラウザコントロールにフォーカス
        Me.WebBrowser1.Focus()

        ''# フォームの表示位置
        Me.Left = 0
        Me.Top = 0

        ' The window is placed at the top-left corner of the screen in its normal, non-maximized
        ' state.
        WindowState = FormWindowState.Normal
    End Sub

    ''# HTMLのヘッダー部分セット
    Private Sub SetHTML_HEADER()

        ' Plain assignment rather than &= clears whatever the previous lookup left in the buffer.
        HTML_WK = "<HTML>" & vbCrLf
        HTML_WK &= "<HEAD>" & vbCrLf
        ' The declared charset matches code page 932, which SaveHTML uses to write the file.
        HTML_WK &= "<META http-equiv='Content-Type' content='text/html; charset=Shift_JIS'>" & vbCrLf
        HTML_WK &= "<META http-equiv='Content-Style-Type' content='text/css'> " & vbCrLf
        HTML_WK &= "<TITLE></TITLE>" & vbCrLf
        HTML_WK &= "</HEAD>" & vbCrLf
        HTML_WK &= "<BODY>" & vbCrLf
        HTML_WK &= "<HR>" & vbCrLf
        HTML_WK &= "<H4>【蔵書詳細】</H4>" & vbCrLf
    End Sub

    ''#  HTMLのフッダー部分セット()
    Private Sub SetHTML_FOOTER()
        ' Closes the body and the document after both tables have been appended.
        HTML_WK &= "</BODY>" & vbCrLf
        HTML_WK &= "</HTML>" & vbCrLf
    End Sub

    ''# 図書詳細情報をＨＴＭＬファイルに出力
    Private Function GetBookInfo1(ByVal IN_BOOK_ID As String) As Boolean
        ' Appends the title, author, publisher and similar fields of the detail row for the ID to
        ' HTML_WK. It returns False for an empty ID, for no matching row or for a query error, and
        ' True otherwise.
        Dim SQL As String = ""
        Dim con As New SqlConnection
        Dim cmd As New SqlCommand
        Dim rd As SqlDataReader = Nothing

        GetBookInfo1 = True

        ' An empty ID skips the query and leaves the buffer with only the header.
        If IN_BOOK_ID = "" Then
            GetBookInfo1 = False
            Exit Function
        End If

        SQL &= "SELECT "
        ' ISNULL turns missing text into a full-width space, so CStr never meets DBNull and the
        ' cell still renders.
        SQL &= "ISNULL(Ｔ＿図書詳細.書名,'　') AS 書名, "
        SQL &= "ISNULL(Ｔ＿図書詳細.書名かな,'　') AS 書名かな , "
        SQL &= "ISNULL(Ｔ＿図書詳細.副書名,'　') AS 副書名 , "
        SQL &= "ISNULL(Ｔ＿図書詳細.副書名かな,'　') AS 副書名かな , "
        SQL &= "ISNULL(Ｔ＿図書詳細.叢書名等,'　') AS 叢書名等 , "
        SQL &= "ISNULL(Ｔ＿図書詳細.叢書名等かな,'　') AS 叢書名等かな , "
        SQL &= "ISNULL(Ｔ＿図書詳細.著者名,'　') AS 著者名, "
        SQL &= "ISNULL(Ｔ＿図書詳細.著者名かな,'　') AS 著者名かな, "
        SQL &= "ISNULL(Ｔ＿図書詳細.出版社,'　') AS 出版社, "
        SQL &= "ISNULL(Ｔ＿図書詳細.版年,0) AS 出版年, "
        SQL &= "ISNULL(Ｔ＿図書詳細.頁数,'　') AS 頁数, "
        SQL &= "ISNULL(Ｔ＿図書詳細.本体価格,'0') AS 本体価格, "
        SQL &= "ISNULL(Ｔ＿図書詳細.ISBN,'　') AS ISBN, "
        SQL &= "ISNULL(Ｔ＿図書詳細.内容紹介,'　') AS 内容紹介, "
        SQL &= "ISNULL(Ｔ＿図書詳細.件名,'　') AS 件名 "
        SQL &= "FROM Ｔ＿図書詳細 "
        ' The ID is passed as a parameter rather than joined into the SQL text.
        SQL &= "WHERE Ｔ＿図書詳細.ID=@ID "

        Try
            con.ConnectionString = Me.Connection
            cmd.Connection = con
            cmd.CommandText = SQL
            cmd.Parameters.AddWithValue("@ID", IN_BOOK_ID)
            con.Open()
            rd = cmd.ExecuteReader
            ' With no detail row, nothing is appended; Exit Function still passes through Finally,
            ' which closes the reader and connection.
            If rd.HasRows = False Then
                GetBookInfo1 = False
                Exit Function
            End If

            ' Each pair of rows shows a field and then its kana reading, with the label cell left
            ' blank on the reading row.
            HTML_WK &= "<TABLE border='0' width='100%'>" & vbCrLf
            HTML_WK &= "    <TBODY>" & vbCrLf
            Do While rd.Read

                HTML_WK &= "        <TR><TD width='100'>書名</TD><TD>：</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("書名"))) & "</TD></TR>" & vbCrLf
                HTML_WK &= "        <TR><TD width='100'></TD><TD>　</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("書名かな"))) & "</TD></TR>" & vbCrLf
                HTML_WK &= "        <TR><TD width='100'>副書名</TD><TD>：</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("副書名"))) & "</TD></TR>" & vbCrLf
                HTML_WK &= "        <TR><TD width='100'></TD><TD>　</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("副書名かな"))) & "</TD></TR>" & vbCrLf
                HTML_WK &= "        <TR><TD width='100'>叢書名等</TD><TD>：</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("叢書名等"))) & "</TD></TR>" & vbCrLf
                HTML_WK &= "        <TR><TD width='100'></TD><TD>　</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("叢書名等かな"))) & "</TD></TR>" & vbCrLf
                HTML_WK &= "        <TR><TD width='100'>著者名</TD><TD>：</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("著者名"))) & "</TD></TR>" & vbCrLf
                HTML_WK &= "        <TR><TD width='100'></TD><TD>　</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("著者名かな"))) & "</TD></TR>" & vbCrLf
                HTML_WK &= "        <TR><TD width='100'>出版社</TD><TD>：</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("出版社"))) & "</TD></TR>" & vbCrLf

                ' A missing year was mapped to 0 by ISNULL and gives an empty cell; for example,
                ' 1998 is shown as 1998.
                If CStr(rd("出版年")) = 0 Then
                    HTML_WK &= "        <TR><TD width='100'>出版年</TD><TD>：</TD><TD></TD></TR>" & vbCrLf
                Else
                    HTML_WK &= "        <TR><TD width='100'>出版年</TD><TD>：</TD><TD>" & CStr(rd("出版年")) & "</TD></TR>" & vbCrLf
                End If


                HTML_WK &= "        <TR><TD width='100'>頁数</TD><TD>：</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("頁数"))) & "</TD></TR>" & vbCrLf

                ' The price comes back as text (ISNULL default '0') and is converted with CInt;
                ' "1500" shows as 1500, and 0 shows a blank cell.
                If CInt(CStr(rd("本体価格"))) = 0 Then
                    HTML_WK &= "        <TR><TD width='100'>本体価格</TD><TD>：</TD><TD> </TD></TR>" & vbCrLf
                Else
                    HTML_WK &= "        <TR><TD width='100'>本体価格</TD><TD>：</TD><TD>" & CInt(CStr(rd("本体価格"))) & "</TD></TR>" & vbCrLf
                End If

                HTML_WK &= "        <TR><TD width='100'>ISBN</TD><TD>：</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("ISBN"))) & "</TD></TR>" & vbCrLf
                HTML_WK &= "        <TR><TD width='100'>内容紹介</TD><TD>：</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("内容紹介"))) & "</TD></TR>" & vbCrLf
                HTML_WK &= "        <TR><TD width='100'>件名</TD><TD>：</TD><TD>" & WebUtility.HtmlEncode(CStr(rd("件名"))) & "</TD></TR>" & vbCrLf

            Loop
            HTML_WK &= "    </TBODY>" & vbCrLf
            HTML_WK &= "</TABLE>" & vbCrLf
        Catch ex As Exception
            ' On an error the reader and connection are closed here and again in Finally; the user
            ' gets a message box and the function returns False.
            If rd Is Nothing = False Then
                rd.Close()
            End If
            If con Is Nothing = False Then
                con.Close()
            End If
            MessageBox.Show("図書詳細情報の取得中にエラーが発生しました。" & vbCrLf & ex.Message)
            GetBookInfo1 = False
        Finally
            If rd Is Nothing = False Then
                rd.Close()
            End If
            If con Is Nothing = False Then
                con.Close()
            End If
        End Try
    End Function

    ''# 所蔵情報をＨＴＭＬファイルに出力
    Private Function GetBookInfo2(ByVal IN_BOOK_ID As String)
        ' Appends a holdings table with one row per copy, ordered by registration number. Each row
        ' shows the copy's fields and a status worked out from its flags and the two loan lookups.
        Dim SQL As String = ""
        Dim con As New SqlConnection
        Dim cmd As New SqlCommand
        Dim rd As SqlDataReader = Nothing
        Dim rental_count As Long

        GetBookInfo2 = True

        If IN_BOOK_ID = "" Then
            GetBookInfo2 = False
            Exit Function
        End If

        SQL &= "SELECT "
        SQL &= "Ｔ＿図書.登録番号, "
        SQL &= "Ｔ＿図書.受入日 , "
        SQL &= "ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号 , "
        SQL &= "ISNULL(Ｔ＿図書.保管場所,'') AS 保管場所 , "
        SQL &= "ISNULL(Ｔ＿図書.媒体種別CD,'') AS 媒体種別CD, "
        SQL &= "ISNULL(Ｔ＿図書.媒体種別,'') AS 媒体種別, "
        SQL &= "ISNULL(Ｔ＿図書.別置記号,'') AS 別置記号 , "
        SQL &= "Ｔ＿図書.不明図書フラグ , "
        SQL &= "Ｔ＿図書.除籍フラグ , "
        SQL &= "Ｔ＿図書.帯出禁止フラグ  "
        ' The WHERE clause only filters on the copy table's ID.
        SQL &= "FROM  Ｔ＿図書 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf
        SQL &= "WHERE Ｔ＿図書.ID=@ID "
        SQL &= "ORDER BY Ｔ＿図書.登録番号 ASC"


        Try
            con.ConnectionString = Me.Connection
            cmd.Connection = con
            cmd.CommandText = SQL
            cmd.Parameters.AddWithValue("@ID", IN_BOOK_ID)
            con.Open()
            rd = cmd.ExecuteReader
            If rd.HasRows = False Then
                GetBookInfo2 = False
                Exit Function
            End If

            ' The section heading and column headers are written only once at least one copy
            ' exists.
            HTML_WK &= "<HR>" & vbCrLf
            HTML_WK &= "<H4>【所蔵情報】</H4>" & vbCrLf
            HTML_WK &= "<TABLE border='3'>" & vbCrLf
            HTML_WK &= "    <TBODY>" & vbCrLf
            HTML_WK &= "        <TR>" & vbCrLf
            HTML_WK &= "            <TD>登録番号</TD>" & vbCrLf
            HTML_WK &= "            <TD>受入日</TD>" & vbCrLf
            HTML_WK &= "            <TD>請求記号</TD>" & vbCrLf
            HTML_WK &= "            <TD>保管場所</TD>" & vbCrLf
            HTML_WK &= "            <TD>媒体種別</TD>" & vbCrLf
            HTML_WK &= "            <TD>別置記号</TD>" & vbCrLf
            HTML_WK &= "            <TD>状態</TD>" & vbCrLf
            HTML_WK &= "            <TD>返却予定日</TD>" & vbCrLf
            HTML_WK &= "        </TR>" & vbCrLf

            Do While rd.Read

                ' The current-loan table is checked first; only when it finds nothing is the
                ' loan-history table checked.
                rental_count = GetRentalCount(rd("登録番号"))
                If rental_count = 0 Then
                    rental_count = GetRentalCount2(rd("登録番号"))
                End If
                HTML_WK &= "        <TR>" & vbCrLf
                ' Registration numbers are zero-padded to ten digits; for example, 123 becomes
                ' 0000000123.
                HTML_WK &= "            <TD>" & Format(rd("登録番号"), "0000000000") & "</TD>"
                ' The receipt date is passed to MC.Str.GetWareki for display.
                HTML_WK &= "            <TD>" & MC.Str.GetWareki(rd("受入日")) & "</TD>"
                HTML_WK &= "            <TD>" & WebUtility.HtmlEncode(CStr(rd("請求番号"))) & "</TD>"
                HTML_WK &= "            <TD>" & WebUtility.HtmlEncode(CStr(rd("保管場所"))) & "</TD>"
                HTML_WK &= "            <TD>" & WebUtility.HtmlEncode(CStr(rd("媒体種別"))) & "</TD>"
                HTML_WK &= "            <TD>" & WebUtility.HtmlEncode(CStr(rd("別置記号"))) & "</TD>"

                ''# 蔵書の状態
                Dim bl As Boolean = True
                ' The flags are tested in a fixed order, and the first match sets the status: both
                ' lending-ban and withdrawn gives 除籍, then lending-ban alone, then withdrawn, then
                ' missing, then on loan, then available.
                If bl = (rd("帯出禁止フラグ") And rd("除籍フラグ")) Then        ''#  状態：除籍
                    HTML_WK &= "            <TD>除籍</TD>"
                ElseIf bl = rd("帯出禁止フラグ") Then                           ''#  状態：帯出禁止
                    HTML_WK &= "            <TD>帯出禁止</TD>"
                ElseIf bl = rd("除籍フラグ") Then                               ''#  状態：除籍
                    HTML_WK &= "            <TD>除籍</TD>"
                ElseIf bl = rd("不明図書フラグ") Then                           ''#  状態：不明
                    HTML_WK &= "            <TD>不明</TD>"
                ElseIf bl = (rental_count = 1) Then                  ''#  貸出中 貸出データの件数で判定
                    HTML_WK &= "            <TD>貸出中</TD>"
                    ' Only this branch writes the return-date cell, using RENTAL_DATE from the
                    ' lookup just made; in the other branches the row ends after the status cell.
                    HTML_WK &= "            <TD>" & RENTAL_DATE & "</TD>"
                ElseIf bl = Not rd("帯出禁止フラグ") Then                       ''#  貸出可能
                    HTML_WK &= "            <TD>貸出可能</TD>"
                End If

                HTML_WK &= "        </TR>" & vbCrLf
            Loop
            HTML_WK &= "    </TBODY>" & vbCrLf
            HTML_WK &= "</TABLE>" & vbCrLf
        Catch ex As Exception
            If rd Is Nothing = False Then
                rd.Close()
            End If
            If con Is Nothing = False Then
                con.Close()
            End If
            MessageBox.Show("所蔵情報の取得中にエラーが発生しました。" & vbCrLf & ex.Message)
            GetBookInfo2 = False
        Finally
            If rd Is Nothing = False Then
                rd.Close()
            End If
            If con Is Nothing = False Then
                con.Close()
            End If
        End Try
    End Function

    ''# 貸出中確認
    Private Function GetRentalCount(ByVal IN_BOOK_NO As Double) As Long
        ' Checks the loan table for rows with this registration number and the on-loan flag set.
        ' It returns 1 if any exist and 0 if none exist or the query fails.
        Dim con As New SqlConnection
        Dim rd As SqlDataReader = Nothing
        Dim cmd As New SqlCommand
        Dim SQL As String = "SELECT 登録番号, 返却予定日 "
        SQL &= "FROM Ｔ＿貸出 "
        ' The number is a Double and is formatted straight into the SQL text rather than passed as
        ' a parameter.
        SQL &= "WHERE 登録番号=" & IN_BOOK_NO & " "
        SQL &= "AND 貸出中フラグ= 1 "

        Try
            con.ConnectionString = Me.Connection
            cmd.Connection = con
            cmd.CommandText = SQL
            con.Open()
            rd = cmd.ExecuteReader
            Do While rd.Read
                ' If several rows match, the last one read sets the return date; when no rows
                ' match, RENTAL_DATE keeps its earlier value.
                RENTAL_DATE = MC.Str.GetWareki(rd("返却予定日"))
            Loop

            ' HasRows is still valid after reading to the end, so the result is 0 or 1 whatever
            ' the row count.
            If rd.HasRows = False Then
                Return 0
            Else
                Return 1
            End If
        Catch ex As Exception
            If rd Is Nothing = False Then
                rd.Close()
            End If

            If con Is Nothing = False Then
                con.Close()
            End If
            ' Query errors are swallowed and reported as "not on loan", so GetBookInfo2 falls back
            ' to the history lookup.
            Return 0
        Finally
            If rd Is Nothing = False Then
                rd.Close()
            End If

            If con Is Nothing = False Then
                con.Close()
            End If
        End Try
    End Function

    ''# 貸出中確認(図書館)
    Private Function GetRentalCount2(ByVal IN_BOOK_NO As Double) As Long
        ' Checks the loan-history table for any row with this registration number and sets
        ' RENTAL_DATE from its 返却年月日 column. It returns 1 if any row exists and 0 otherwise.
        Dim con As New SqlConnection
        Dim rd As SqlDataReader = Nothing
        Dim cmd As New SqlCommand

        ' Cleared first, so a copy with no history rows leaves no date from an earlier copy in
        ' RENTAL_DATE.
        RENTAL_DATE = ""

        Dim SQL As String = "SELECT 登録番号,返却年月日 "
        SQL &= "FROM Ｔ＿貸出履歴 "
        SQL &= "WHERE 登録番号=" & IN_BOOK_NO

        Try
            ' Takes its connection string from MC.Str.GetServerConnection directly instead of from
            ' the Connection field.
            con.ConnectionString = MC.Str.GetServerConnection

            cmd.Connection = con
            cmd.CommandText = SQL
            con.Open()
            rd = cmd.ExecuteReader
            Do While rd.Read
                RENTAL_DATE = MC.Str.GetWareki(rd("返却年月日"))
            Loop

            If rd.HasRows = False Then
                Return 0
            Else
                Return 1
            End If
        Catch ex As Exception
            If rd Is Nothing = False Then
                rd.Close()
            End If

            If con Is Nothing = False Then
                con.Close()
            End If
            Return 0
        Finally
            If rd Is Nothing = False Then
                rd.Close()
            End If

            If con Is Nothing = False Then
                con.Close()
            End If
        End Try
    End Function

    ''#  ＨＴＭＬファイルを保存する
    Private Sub SaveHTML()
        ' Removes any earlier page and then writes the whole buffer to fileName in one pass.
        If File.Exists(fileName) = True Then
            File.Delete(fileName)
        End If
        ' Code page 932 is Shift_JIS, matching the charset declared in the page header.
        Dim Wfile As New StreamWriter(fileName, False, System.Text.Encoding.GetEncoding(932))
        Wfile.Write(HTML_WK)
        Wfile.Close()
    End Sub


    ''' <summary>
    ''' Closes the form when the exit button is clicked.
    ''' </summary>
    Private Sub Btn_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control in tab order, and marking the key handled stops the
    ''' beep.
    ''' </summary>
    Private Sub frm_Etc_BookID_Detail_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        '*** エンターキーを押したときの処理 ***'
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then

            '### 次のコントロールへフォーカスを移す
            Me.SelectNextControl(Me.ActiveControl, True, True, False, True)

            '### ビープ音を消すためにHandledをTrueにする
            e.Handled = True
        End If
    End Sub
End Class
