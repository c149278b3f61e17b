' Lists a student's book reservations as an HTML table in an embedded browser. Assigning
' txt_BookID drives the whole flow: GetBookInfo1 appends table rows to HTML_WK, SetHTML_FOOTER
' closes the markup, SaveHTML writes HTML_WK to Yoyaku.html, and WebBrowser1 then loads that file.
' GetBookInfo1 also sets m_Connection and calls ReadXml, so the other database methods depend on
' it having run first. CheckYoyakuFirstData decides whether a student is first in line for a
' reserved book. School_Mode, read from the XML config, selects hiragana or kanji labels.
Imports VBReport7
Imports VBReport7.Xls
Imports System.Drawing.Printing

Public Class Form2
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the value last assigned through txt_BookID. GetBookInfo1 refuses to run when it is
    ''' empty and queries with the same value as a student number.
    ''' </summary>
    Private IN_BOOK_ID As String            '図書ID
    ''' <summary>
    ''' Collects the markup from GetBookInfo1, GetBookInfo2 and SetHTML_FOOTER. Code here only
    ''' appends to it; SaveHTML writes its whole content.
    ''' </summary>
    Private HTML_WK As String = ""          'HTMLワーク用
    ''' <summary>
    ''' SaveHTML replaces this one file on every write, and the property setter then loads it into
    ''' WebBrowser1.
    ''' </summary>
    Private fileName As String = Application.StartupPath & "\Database\Yoyaku.html"
    ''' <summary>
    ''' GetRentalCount and GetRentalCount2 set this as a side effect, and GetBookInfo2 reads it when
    ''' rendering a row for a book on loan.
    ''' </summary>
    Private RENTAL_DATE As String = ""
    ''' <summary>
    ''' GetBookInfo1 fills this from MC.Str.GetServerConnection. Every other method that connects
    ''' reads it without setting it.
    ''' </summary>
    Private m_Connection As String
    ''' <summary>
    ''' Only GetBookInfo1 uses this shared connection and the command below. Several other methods
    ''' declare locals with the same names, which hide these fields.
    ''' </summary>
    Private m_oConn As New SqlClient.SqlConnection
    Private m_oCommand As New SqlClient.SqlCommand
    Private m_gBaseInfo As BaseInfo
    ''' <summary>
    ''' GetFirstYoyakuData sets this to 取り置きあり when it finds a qualifying reservation.
    ''' </summary>
    Private WK_Torioki As String = ""
    ''' <summary>
    ''' ReadXml sets this from the config's Mode element. Zero, which is also the Integer default
    ''' when the config file is absent, selects the hiragana labels; any other value selects the
    ''' kanji labels.
    ''' </summary>
    Private School_Mode As Integer
    Private Strubg As String
    Private P_Flg As Integer
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"

    Public Property OwnerFormName As String

    ''' <summary>
    ''' The setter runs the steps in a fixed order: collect rows, close the tags, write the file,
    ''' then navigate. Navigating before SaveHTML would show the previous file's contents.
    ''' </summary>
    Public Property txt_BookID() As String
        Get
            Return IN_BOOK_ID

        End Get
        Set(ByVal Value As String)
            IN_BOOK_ID = Value

            '予約情報メッセージ更新


            Call GetBookInfo1(Value)
            ' The footer is appended even when GetBookInfo1 returns False, so the saved page still
            ' gets its closing tags.
            Call SetHTML_FOOTER()

            '一覧表示(HTMLファイル生成）
            Call SaveHTML()

            WebBrowser1.Navigate(fileName)

        End Set
    End Property
    ''' <summary>
    ''' Places the form at the bottom-right corner of the working area of the screen it is on. For
    ''' example, a working area with right edge 1920 and bottom 1040 and a form of 400×300 gives the
    ''' location (1520, 740).
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ScreenH As Integer
        Dim ScreenW As Integer
        Dim Here As Integer
        Dim Wide As Integer

        Dim x As Integer
        Dim y As Integer


        Here = Screen.GetWorkingArea(Me).Bottom
        Wide = Screen.GetWorkingArea(Me).Right


        ScreenH = Me.Size.Height
        ScreenW = Me.Size.Width

        Me.Location = New Point(Wide - ScreenW, Here - ScreenH)


    End Sub

    Private Sub SetHTML_FOOTER()
        HTML_WK &= "</BODY>" & vbCrLf
        HTML_WK &= "</HTML>" & vbCrLf
    End Sub

    '図書情報（貸出中、もしくはDisable／除籍を含む）をHTMLに設定
    Private Function GetBookInfo1(ByVal SeitoNo As String) As Boolean
        Dim oDataReader As SqlClient.SqlDataReader = Nothing
        Dim SelectSQL As String

        ' ReadXml must run before the School_Mode branch below. It runs outside the Try block, so
        ' an exception from it reaches the caller.
        m_Connection = MC.Str.GetServerConnection()
        ReadXml()

        GetBookInfo1 = True
        If IN_BOOK_ID = "" Then
            GetBookInfo1 = False
            Exit Function
        End If
        ' The RIGHT OUTER JOIN keeps the reservation side. The WHERE clause drops withdrawn
        ' copies, and HAVING drops reservations that have no matching copy. Rows are grouped per
        ' reservation ID and registration number, so a title with several copies yields several
        ' rows. Expr1, the latest loan date, is selected but not rendered.
        SelectSQL = "SELECT"
        SelectSQL &= " [Ｔ＿予約].ID,"
        SelectSQL &= " [Ｔ＿予約].予約日,"
        SelectSQL &= " [Ｔ＿図書].登録番号,"
        SelectSQL &= " MAX([Ｔ＿貸出].貸出年月日) AS Expr1,"
        SelectSQL &= " [Ｔ＿図書詳細].書名 "
        SelectSQL &= " FROM [Ｔ＿図書] LEFT OUTER JOIN "
        SelectSQL &= " [Ｔ＿図書詳細] ON [Ｔ＿図書].ID = [Ｔ＿図書詳細].ID RIGHT OUTER JOIN "
        SelectSQL &= " [Ｔ＿予約] ON [Ｔ＿図書].ID = [Ｔ＿予約].ID LEFT OUTER JOIN "
        SelectSQL &= " [Ｔ＿貸出] ON [Ｔ＿図書].登録番号 = [Ｔ＿貸出].登録番号 "
        SelectSQL &= " WHERE ([Ｔ＿予約].生徒番号 = @SeitoNo) And Ｔ＿図書.除籍フラグ=0  "
        SelectSQL &= " GROUP BY [Ｔ＿予約].ID, [Ｔ＿予約].予約日, [Ｔ＿図書].登録番号, [Ｔ＿図書詳細].書名 "
        SelectSQL &= " HAVING ([Ｔ＿図書].登録番号 IS NOT NULL) "
        SelectSQL &= " ORDER BY [Ｔ＿図書].登録番号 "

        Try
            'DB接続オープン
            m_oConn.ConnectionString = m_Connection
            m_oCommand.Connection = m_oConn
            m_oCommand.CommandText = SelectSQL
            ' m_oCommand is a field reused across calls. Without clearing, a second call would add
            ' @SeitoNo again to the same collection.
            m_oCommand.Parameters.Clear()
            m_oCommand.Parameters.AddWithValue("@SeitoNo", SeitoNo)
            m_oConn.Open()
            oDataReader = m_oCommand.ExecuteReader

            '該当データが無い場合
            If oDataReader.HasRows = False Then
                GetBookInfo1 = False
                Exit Function
            End If

            'heading
            If School_Mode = 0 Then
                Me.Text = "よやく"
                HTML_WK &= "<HR>" & vbCrLf
                HTML_WK &= "<H4>【じょうほう】</H4>" & vbCrLf


                HTML_WK &= "<TABLE border='3'>" & vbCrLf
                HTML_WK &= "    <TBODY>" & vbCrLf
                HTML_WK &= "        <TR>" & vbCrLf
                HTML_WK &= "            <TD>本のばんごう</TD>" & vbCrLf
                HTML_WK &= "            <TD>よやくの日</TD>" & vbCrLf
                HTML_WK &= "            <TD>本のなまえ</TD>" & vbCrLf
                HTML_WK &= "            <TD>本のようす</TD>" & vbCrLf
                HTML_WK &= "        </TR>" & vbCrLf

                While oDataReader.Read()
                    HTML_WK &= "        <TR>" & vbCrLf
                    ' The ten-zero format pads the registration number, so 123 becomes 0000000123.
                    HTML_WK &= "            <TD>" & Format(oDataReader("登録番号"), "0000000000") & "</TD>"
                    ' Mid takes characters 6 to 10 of the date's string form. For a value
                    ' formatted as YYYY/MM/DD hh:mm:ss this yields MM/DD, so the result depends on
                    ' the current culture's date format.
                    HTML_WK &= "            <TD>" & Mid(oDataReader("予約日"), 6, 5) & "</TD>"
                    HTML_WK &= "            <TD>" & oDataReader("書名") & "</TD>"
                    ' CheckYoyakuFirstData opens its own connection for each row, because this
                    ' reader still holds the shared connection open.
                    If CheckYoyakuFirstData(SeitoNo, oDataReader("ID")) = True Then

                        HTML_WK &= "            <TD>とりおきあり</TD>"

                    Else
                        HTML_WK &= "            <TD></TD>"
                    End If
                End While
                HTML_WK &= "    </TBODY>" & vbCrLf
                HTML_WK &= "</TABLE>" & vbCrLf
            Else

                Me.Text = "予約"
                HTML_WK &= "<HR>" & vbCrLf
                HTML_WK &= "<H4>【予約情報】</H4>" & vbCrLf


                HTML_WK &= "<TABLE border='3'>" & vbCrLf
                HTML_WK &= "    <TBODY>" & vbCrLf
                HTML_WK &= "        <TR>" & vbCrLf
                HTML_WK &= "            <TD>登録番号</TD>" & vbCrLf
                HTML_WK &= "            <TD>予約日</TD>" & vbCrLf
                HTML_WK &= "            <TD>書名</TD>" & vbCrLf
                HTML_WK &= "            <TD>状態</TD>" & vbCrLf
                HTML_WK &= "        </TR>" & vbCrLf

                While oDataReader.Read()
                    HTML_WK &= "        <TR>" & vbCrLf
                    HTML_WK &= "            <TD>" & Format(oDataReader("登録番号"), "0000000000") & "</TD>"
                    HTML_WK &= "            <TD>" & Mid(oDataReader("予約日"), 6, 5) & "</TD>"
                    HTML_WK &= "            <TD>" & oDataReader("書名") & "</TD>"
                    If CheckYoyakuFirstData(SeitoNo, oDataReader("ID")) = True Then

                        HTML_WK &= "            <TD>取り置きあり</TD>"

                    Else
                        HTML_WK &= "            <TD></TD>"
                    End If

                End While

                HTML_WK &= "    </TBODY>" & vbCrLf
                HTML_WK &= "</TABLE>" & vbCrLf
            End If

        Catch ex As Exception
            If oDataReader Is Nothing = False Then oDataReader.Close()
            If m_oConn Is Nothing = False Then m_oConn.Close()
            MessageBox.Show(ex.Message & " :GetBookInfo1")
            GetBookInfo1 = False
        Finally
            If oDataReader Is Nothing = False Then oDataReader.Close()
            If m_oConn Is Nothing = False Then m_oConn.Close()
        End Try

    End Function

    '図書情報（貸出中、もしくはDisable／除籍を含む）をHTMLに設定

    Private Function GetBookInfo2(ByVal IN_BOOK_ID As String)

        Dim strSQL As String = ""
        Dim rentalcnt As Long
        Dim m_oConn As New SqlClient.SqlConnection
        Dim m_oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader = Nothing

        GetBookInfo2 = True
        If IN_BOOK_ID = "" Then
            GetBookInfo2 = False
            Exit Function
        End If

        strSQL &= "SELECT "
        strSQL &= "Ｔ＿図書.登録番号, "
        strSQL &= "Ｔ＿図書.受入日 , "
        ' ISNULL substitutes a full-width space so that each null column still renders a visible
        ' cell.
        strSQL &= "ISNULL(Ｔ＿図書.請求番号,'　') AS 請求番号 , "
        strSQL &= "ISNULL(Ｔ＿図書.保管場所,'　') AS 保管場所 , "
        strSQL &= "ISNULL(Ｔ＿図書.媒体種別,'　') AS 媒体種別, "
        strSQL &= "ISNULL(Ｔ＿図書.別置記号,'　') AS 別置記号 , "
        strSQL &= "Ｔ＿図書.不明図書フラグ , "
        strSQL &= "Ｔ＿図書.除籍フラグ , "
        strSQL &= "Ｔ＿図書.帯出禁止フラグ  "
        strSQL &= "FROM  Ｔ＿図書 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf
        strSQL &= "WHERE Ｔ＿図書.ID=@BookID "
        strSQL &= "ORDER BY Ｔ＿図書.登録番号 ASC"

        Try
            'DB接続オープン
            m_oConn.ConnectionString = m_Connection
            m_oCommand.Connection = m_oConn
            m_oCommand.CommandText = strSQL
            m_oCommand.Parameters.AddWithValue("@BookID", IN_BOOK_ID)
            m_oConn.Open()
            oDataReader = m_oCommand.ExecuteReader

            '該当データが無い場合
            If oDataReader.HasRows = False Then
                GetBookInfo2 = False
                Exit Function
            End If

            'heading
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

            'データ設定
            While oDataReader.Read()

                ' GetRentalCount checks current loans first. If it returns 0, GetRentalCount2
                ' checks the loan history. Whichever runs last sets RENTAL_DATE.
                rentalcnt = GetRentalCount(oDataReader("登録番号"))
                If rentalcnt = 0 Then
                    rentalcnt = GetRentalCount2(oDataReader("登録番号"))
                End If

                HTML_WK &= "        <TR>" & vbCrLf

                HTML_WK &= "            <TD>" & Format(oDataReader("登録番号"), "0000000000") & "</TD>"
                HTML_WK &= "            <TD>" & MC.Str.GetWareki(oDataReader("受入日")) & "</TD>"
                HTML_WK &= "            <TD>" & oDataReader("請求番号") & "</TD>"
                HTML_WK &= "            <TD>" & oDataReader("保管場所") & "</TD>"
                HTML_WK &= "            <TD>" & oDataReader("媒体種別") & "</TD>"
                HTML_WK &= "            <TD>" & oDataReader("別置記号") & "</TD>"

                ' Select Case True takes the first case that is true, in order. Both the
                ' restriction and withdrawal flags give 除籍; the restriction flag alone gives 帯出禁止;
                ' then withdrawn, then missing, then rentalcnt 1 (on loan), otherwise 貸出可能. Only
                ' the on-loan case adds the due-date cell.
                Select Case True
                    Case oDataReader("帯出禁止フラグ") And oDataReader("除籍フラグ")
                        HTML_WK &= "            <TD>除籍</TD>"
                    Case oDataReader("帯出禁止フラグ")
                        HTML_WK &= "            <TD>帯出禁止</TD>"
                    Case oDataReader("除籍フラグ")
                        HTML_WK &= "            <TD>除籍</TD>"
                    Case oDataReader("不明図書フラグ")
                        HTML_WK &= "            <TD>不明</TD>"
                    Case rentalcnt = 1
                        HTML_WK &= "            <TD>貸出中</TD>"
                        HTML_WK &= "            <TD>" & RENTAL_DATE & "</TD>"
                    Case Not oDataReader("帯出禁止フラグ")
                        HTML_WK &= "            <TD>貸出可能</TD>"
                End Select
                HTML_WK &= "        </TR>" & vbCrLf
            End While

            HTML_WK &= "    </TBODY>" & vbCrLf
            HTML_WK &= "</TABLE>" & vbCrLf

        Catch ex As Exception
            Call MsgBox(ex.Message)
        Finally
            If oDataReader Is Nothing = False Then oDataReader.Close()
            If m_oConn Is Nothing = False Then m_oConn.Close()
        End Try

    End Function

    '貸出中冊数を返す
    Private Function GetRentalCount(ByVal IN_BOOK_NO As Double) As Long

        Dim strSQL As String
        Dim m_oConn As New SqlClient.SqlConnection
        Dim m_oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader = Nothing

        strSQL = "SELECT 登録番号, 返却予定日 "
        strSQL &= "FROM Ｔ＿貸出 "
        strSQL &= "WHERE 登録番号=" & IN_BOOK_NO & " "
        strSQL &= "AND 貸出中フラグ= 1 "

        Try
            'DB接続オープン
            m_oConn.ConnectionString = m_Connection
            m_oCommand.Connection = m_oConn
            m_oCommand.CommandText = strSQL
            m_oConn.Open()
            oDataReader = m_oCommand.ExecuteReader

            ' All rows are read before HasRows is checked, so RENTAL_DATE ends up holding the due
            ' date of the last row returned. HasRows still reports whether the result had any
            ' rows.
            While oDataReader.Read()
                RENTAL_DATE = MC.Str.GetWareki(oDataReader("返却予定日"))
            End While

            '該当データが無い場合
            If oDataReader.HasRows = False Then
                GetRentalCount = 0
                Exit Function
            End If

            GetRentalCount = 1

        Catch ex As Exception
            If oDataReader Is Nothing = False Then oDataReader.Close()
            If m_oConn Is Nothing = False Then m_oConn.Close()
            GetRentalCount = 0
        Finally
            If oDataReader Is Nothing = False Then oDataReader.Close()
            If m_oConn Is Nothing = False Then m_oConn.Close()
        End Try
    End Function


    ''' <summary>
    ''' Clears RENTAL_DATE first, then returns 1 when Ｔ＿貸出履歴 has any row for the registration
    ''' number. In that case RENTAL_DATE holds the return date of the last row read.
    ''' </summary>
    Private Function GetRentalCount2(ByVal IN_BOOK_NO As Double) As Long
        Dim strSQL As String
        Dim m_oConn As New SqlClient.SqlConnection
        Dim m_oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader = Nothing

        RENTAL_DATE = ""
        strSQL = "SELECT 登録番号,返却年月日 "
        strSQL &= "FROM Ｔ＿貸出履歴 "
        strSQL &= "WHERE 登録番号=" & IN_BOOK_NO

        Try
            'DB接続オープン
            m_oConn.ConnectionString = m_Connection
            m_oCommand.Connection = m_oConn
            m_oCommand.CommandText = strSQL
            m_oConn.Open()
            oDataReader = m_oCommand.ExecuteReader

            While oDataReader.Read()
                RENTAL_DATE = MC.Str.GetWareki(oDataReader("返却年月日"))
            End While

            '該当データが無い場合
            If oDataReader.HasRows = False Then
                GetRentalCount2 = 0
                Exit Function
            End If


            GetRentalCount2 = 1

        Catch ex As Exception
            If oDataReader Is Nothing = False Then oDataReader.Close()
            If m_oConn Is Nothing = False Then m_oConn.Close()
            GetRentalCount2 = 0
        Finally
            If oDataReader Is Nothing = False Then oDataReader.Close()
            If m_oConn Is Nothing = False Then m_oConn.Close()
        End Try
    End Function

    '一覧表示(HTMLファイル生成）
    Private Sub SaveHTML()
        If System.IO.File.Exists(fileName) = True Then System.IO.File.Delete(fileName)

        Dim oWriter As New System.IO.StreamWriter(fileName, False, System.Text.Encoding.GetEncoding(932))
        oWriter.Write(HTML_WK)
        oWriter.Close()
    End Sub

    ''' <summary>
    ''' Lists the student's reservations in reservation-date order and stops at the first one where
    ''' the student is first in line while m_gBaseInfo.ReserveIndication is 1. Exceptions are
    ''' appended to SP_ERR.txt with a timestamp instead of being shown.
    ''' </summary>
    Private Sub GetFirstYoyakuData(ByVal IN_USER_NO As Double, ByVal oConn As SqlClient.SqlConnection, ByVal oCommand As SqlClient.SqlCommand)
        Dim oDataReader As SqlClient.SqlDataReader = Nothing
        Dim SelectSQL As String = "SELECT Ｔ＿予約.予約日, "
        SelectSQL &= "Ｔ＿予約.生徒番号, "
        SelectSQL &= "Ｔ＿予約.ID, "
        SelectSQL &= "Ｔ＿図書詳細.書名, "
        SelectSQL &= "Ｔ＿図書.登録番号 "
        SelectSQL &= "FROM ((Ｔ＿予約 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        SelectSQL &= "LEFT JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        SelectSQL &= "LEFT JOIN Ｑ＿蔵書_貸出中 ON Ｔ＿予約.ID = Ｑ＿蔵書_貸出中.ID "
        ' The LEFT JOIN with IS NULL keeps only reservations whose book has no row with a non-null
        ' flag in Ｑ＿蔵書_貸出中. In this query that means books not currently on loan.
        SelectSQL &= "WHERE (((Ｑ＿蔵書_貸出中.貸出中フラグ) Is Null)) "
        SelectSQL &= "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.生徒番号, Ｔ＿予約.ID, Ｔ＿図書詳細.書名, Ｔ＿図書.登録番号, Ｔ＿図書.除籍フラグ, Ｔ＿図書.不明図書フラグ, Ｔ＿図書.帯出禁止フラグ "
        ' The HAVING clause also excludes withdrawn, missing and loan-restricted copies. The user
        ' number is concatenated into the SQL as text.
        SelectSQL &= "HAVING (((Ｔ＿予約.生徒番号)=" & IN_USER_NO & ") AND ((Ｔ＿図書.除籍フラグ)=0) AND ((Ｔ＿図書.不明図書フラグ)=0) AND ((Ｔ＿図書.帯出禁止フラグ)=0))"
        SelectSQL &= "ORDER BY Ｔ＿予約.予約日"

        Try
            oCommand.CommandText = SelectSQL
            If m_oConn.State = ConnectionState.Closed Then
                m_oConn.ConnectionString = m_Connection
                m_oCommand.Connection = m_oConn
                m_oConn.Open()
            End If
            oDataReader = oCommand.ExecuteReader

            While oDataReader.Read()
                If CheckYoyakuFirstData(oDataReader("生徒番号"), oDataReader("ID")) = True Then
                    ' Exit While ends the scan at the first qualifying reservation, so WK_Torioki
                    ' is set at most once per call.
                    If m_gBaseInfo.ReserveIndication = 1 Then WK_Torioki = "取り置きあり" : Exit While
                End If
            End While
        Catch ex As Exception
            Dim StrWk As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :"
            Dim oWriter As New System.IO.StreamWriter(Application.StartupPath & "\SP_ERR.txt", True, System.Text.Encoding.Default)
            oWriter.Write(StrWk)
            oWriter.Close()
            If oDataReader Is Nothing = False Then oDataReader.Close()
        Finally
            If oDataReader Is Nothing = False Then oDataReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Checks only the earliest reservation for the book among available copies. The result is True
    ''' if that reservation belongs to IN_USER_NO, and False if it belongs to someone else, if there
    ''' are no rows, or if an exception occurs. It uses a new local connection each time.
    ''' </summary>
    Private Function CheckYoyakuFirstData(ByVal IN_USER_NO As String, ByVal IN_BOOK_ID As String) As Boolean
        Dim m_oConn As New SqlClient.SqlConnection
        Dim m_oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader = Nothing
        Dim SelectSQL As String = ""


        SelectSQL = "SELECT Ｔ＿予約.予約日, "
        SelectSQL &= "Ｔ＿予約.生徒番号, "
        SelectSQL &= "Ｔ＿予約.ID, "
        SelectSQL &= "Ｔ＿図書詳細.書名, "
        SelectSQL &= "Ｔ＿図書.登録番号 "
        SelectSQL &= "FROM ((Ｔ＿予約 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        SelectSQL &= "LEFT JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        SelectSQL &= "LEFT JOIN Ｑ＿蔵書_貸出中 ON Ｔ＿予約.ID = Ｑ＿蔵書_貸出中.ID "
        SelectSQL &= "WHERE (((Ｑ＿蔵書_貸出中.貸出中フラグ) Is Null)) "
        SelectSQL &= "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.生徒番号, Ｔ＿予約.ID, Ｔ＿図書詳細.書名, Ｔ＿図書.登録番号, Ｔ＿図書.除籍フラグ, Ｔ＿図書.不明図書フラグ, Ｔ＿図書.帯出禁止フラグ "
        SelectSQL &= "HAVING (((Ｔ＿予約.ID)=@BookID) AND ((Ｔ＿図書.除籍フラグ)=0) AND ((Ｔ＿図書.不明図書フラグ)=0) AND ((Ｔ＿図書.帯出禁止フラグ)=0))"
        SelectSQL &= "ORDER BY Ｔ＿予約.予約日"

        Try
            m_oCommand.CommandText = SelectSQL
            m_oCommand.Parameters.AddWithValue("@BookID", IN_BOOK_ID)
            If m_oConn.State = ConnectionState.Closed Then
                m_oConn.ConnectionString = m_Connection
                m_oCommand.Connection = m_oConn
                m_oConn.Open()
            End If
            oDataReader = m_oCommand.ExecuteReader

            While oDataReader.Read()

                ' CDbl makes the comparison numeric, so "0012" matches 12. Non-numeric text throws
                ' and is handled by the Catch block.
                If CDbl(IN_USER_NO) = CDbl(oDataReader("生徒番号")) Then
                    CheckYoyakuFirstData = True
                    Exit Function
                Else
                    CheckYoyakuFirstData = False
                    Exit Function
                End If
            End While

            '該当データが無い場合
            If oDataReader.HasRows = False Then
                CheckYoyakuFirstData = False
                Exit Function
            Else
                CheckYoyakuFirstData = True
            End If


        Catch ex As Exception
            If oDataReader Is Nothing = False Then oDataReader.Close()

            If m_oConn.State = ConnectionState.Open Then
                m_oConn.Close()
            End If
            MessageBox.Show(ex.ToString & " :CheckYoyakuFirstData")

            CheckYoyakuFirstData = False
        Finally

            If oDataReader Is Nothing = False Then oDataReader.Close()
            If m_oConn.State = ConnectionState.Open Then
                m_oConn.Close()
            End If

        End Try
    End Function

    ' データベースにあるビューの削除をする関数
    Private Sub Delete_View()

        Dim oConn As New SqlClient.SqlConnection
        Dim oCmd As New SqlClient.SqlCommand
        Dim oReader As SqlClient.SqlDataReader = Nothing
        Dim DeleteViewList As New ArrayList
        Dim TABLE_TYPE As String = "VIEW"

        '削除するビューの名前を入れておく変数
        DeleteViewList.Clear()
        DeleteViewList.Add("View_1")

        Try
            oConn.ConnectionString = m_Connection
            oConn.Open()

            Try

                'ビュー削除
                With oCmd
                    .Connection = oConn
                    .CommandType = CommandType.Text
                End With

                Dim SQL As String

                For i As Integer = 0 To DeleteViewList.Count - 1

                    'SQL文の作成
                    SQL = "SELECT * FROM INFORMATION_SCHEMA.TABLES"
                    SQL &= " WHERE"
                    SQL &= " TABLE_TYPE = '" & TABLE_TYPE & "'"
                    SQL &= " AND"
                    SQL &= " TABLE_NAME = '" & DeleteViewList(i) & "'"

                    'SQL実行
                    oCmd.CommandText = SQL
                    oReader = oCmd.ExecuteReader

                    'もしあればビューを削除する
                    If oReader.HasRows = True Then
                        ' The reader must be closed before ExecuteNonQuery runs on the same
                        ' connection, because a connection allows one open reader at a time unless
                        ' multiple active result sets are enabled.
                        With oReader
                            .Read()
                            ' Only the first matching row is read. If several schemas hold a view
                            ' with this name, only the one returned first is dropped.
                            SQL = "DROP VIEW " & oReader("TABLE_SCHEMA") & "." & DeleteViewList(i)
                            .Close()
                        End With
                        With oCmd
                            .CommandText = SQL
                            .ExecuteNonQuery()
                        End With
                    Else
                        'データなしでも接続を閉じる
                        oReader.Close()
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message & Me.Name & ":Delete_View")
                If oReader Is Nothing = False Then oReader.Close()
                oCmd.Dispose()
                If oConn.State <> ConnectionState.Closed Then
                    oConn.Close()
                End If
                oConn.Dispose()
            Finally
                If oReader Is Nothing = False Then
                    oReader.Close()
                End If
                oCmd.Dispose()
            End Try

        Catch ex As Exception
            MessageBox.Show(ex.Message & Me.Name & ":Delete_View")
            If oConn.State <> ConnectionState.Closed Then
                oConn.Close()
            End If
            oConn.Dispose()
        Finally
            If oConn.State <> ConnectionState.Closed Then
                oConn.Close()
            End If
            oConn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Scans every node of the config file and assigns School_Mode for each Mode element, so the
    ''' last one wins. When the file is absent, School_Mode keeps its current value.
    ''' </summary>
    Private Sub ReadXml()

        Dim xmlr As System.Xml.XmlTextReader
        Dim Readstg As String
        Dim flg As Integer = 0
        Dim Book_FLG As Boolean = False

        If IO.File.Exists(School) Then
            flg = 1
            xmlr = New System.Xml.XmlTextReader(School)

            Do While xmlr.Read

                Readstg = xmlr.LocalName
                If Readstg = "Mode" Then
                    ' ReadString returns the element's text, which is converted to Integer
                    ' implicitly. Non-numeric text raises a conversion exception.
                    School_Mode = xmlr.ReadString
                End If
            Loop
            xmlr.Close()


        End If
    End Sub

End Class
