''' <summary>
''' Shows one book's details and lending status, driven entirely by assigning txt_BookID. That
''' setter reads the mode and data directory from an XML file beside the executable, fills the
''' message table for that mode and builds the connection string. It then runs GetBookInfo1 for
''' title, author, publisher and description, and GetBookInfo2 for shelf data and the lending
''' verdict. The two share one connection, command and reader held in fields, opening and closing
''' them in turn. GetRentalCount uses its own objects because it runs while the shared reader is
''' still open.
''' </summary>
Public Class frm_Etc_BookID_Detail2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to the form on each Load, so other code can reach the most recently loaded instance.
    ''' </summary>
    Public Shared Property frm_Etc_BookID_Detail2_Instance As frm_Etc_BookID_Detail2

    ''' <summary>
    ''' Read from the Mode element; 0 selects the hiragana message wording and any other value the
    ''' kanji wording. Stays 0 when the config file is absent.
    ''' </summary>
    Dim School_Mode As Integer
    ''' <summary>
    ''' Directory read from UseMstDir and joined directly to the database file name, so it must end
    ''' with a path separator.
    ''' </summary>
    Dim Strubg As String
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"
    Dim oConn As New SqlClient.SqlConnection
    Dim oCommand As New SqlClient.SqlCommand
    Dim oDataReader As SqlClient.SqlDataReader
    Public OwnerFormName As String   ' 呼び出し元のフォーム名
    Dim IN_BOOK_ID As String
    Dim Connection As String
    ''' <summary>
    ''' Holds 14 slots, but Local_Msg_Set fills only 0 to 10; GetBookInfo2 uses 5 to 9 for the
    ''' lending status.
    ''' </summary>
    Dim LOCAL_MSG(13) As String

    Public Property txt_BookID() As String
        Get
            Return IN_BOOK_ID
        End Get
        Set(ByVal Value As String)
            IN_BOOK_ID = Value

            ' Without the file, the mode stays 0 and Strubg stays Nothing, so the data source
            ' becomes just the bare file name.
            If System.IO.File.Exists(School) = True Then
                Dim xml As New System.Xml.XmlTextReader(School)
                ' Every element is scanned, so if Mode or UseMstDir appears more than once, the
                ' last one wins. A non-numeric Mode makes CInt throw out of the setter.
                While xml.Read()
                    If xml.LocalName = "Mode" Then
                        School_Mode = CInt(xml.ReadString())
                    End If
                    If xml.LocalName = "UseMstDir" Then
                        Strubg = xml.ReadString()
                    End If
                End While
                xml.Close()
            End If
            ' Must follow the XML read because the wording depends on School_Mode. It must also
            ' come before GetBookInfo2, which copies messages into the form.
            Local_Msg_Set()

            Connection = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Strubg & "Sp_dbv50.mdb"

            ' Return values are ignored; on failure the text boxes simply keep whatever they held
            ' before.
            GetBookInfo1(Value)
            GetBookInfo2(Value)

        End Set
    End Property

    Private Sub frm_Etc_BookID_Detail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frm_Etc_BookID_Detail2_Instance = Me
        ' Lets the form see Enter before the focused control does, which the KeyPress handler
        ' relies on.
        Me.KeyPreview = True
        Me.Left = 0
        Me.Top = 0
    End Sub

    Private Sub frm_Etc_BookID_Detail_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            ' Moves to the next tab stop, descending into nested controls and wrapping from the
            ' last back to the first. Setting Handled stops the Enter from reaching the control.
            Call Me.SelectNextControl(Me.ActiveControl, True, True, False, True)
            e.Handled = True
        End If
    End Sub

    Private Sub Btn_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The parameter shadows the field of the same name, so the passed value is what gets queried.
    ''' An empty ID returns False without touching the database.
    ''' </summary>
    Private Function GetBookInfo1(ByVal IN_BOOK_ID As String) As Boolean
        Dim strSQL As String
        strSQL = ""

        GetBookInfo1 = True

        If IN_BOOK_ID = "" Then
            GetBookInfo1 = False
            Exit Function
        End If

        strSQL = strSQL & "SELECT "
        ' Each IIF swaps NULL for a full-width space, so CStr and the Text assignments never meet
        ' DBNull.
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.書名),'　',Ｔ＿図書詳細.書名) AS 書名, "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.書名かな),'　',Ｔ＿図書詳細.書名かな) AS 書名かな , "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.副書名),'　',Ｔ＿図書詳細.副書名) AS 副書名 , "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.副書名かな),'　',Ｔ＿図書詳細.副書名かな) AS 副書名かな , "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.叢書名等),'　',Ｔ＿図書詳細.叢書名等) AS 叢書名等 , "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.叢書名等かな),'　',Ｔ＿図書詳細.叢書名等かな) AS 叢書名等かな , "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.著者名),'　',Ｔ＿図書詳細.著者名) AS 著者名, "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.著者名かな),'　',Ｔ＿図書詳細.著者名かな) AS 著者名かな, "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.出版社),'　',Ｔ＿図書詳細.出版社) AS 出版社, "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.版年),'　',Ｔ＿図書詳細.版年) AS 出版年, "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.頁数),'　',Ｔ＿図書詳細.頁数) AS 頁数, "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.本体価格),'　',Ｔ＿図書詳細.本体価格) AS 本体価格, "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.ISBN),'　',Ｔ＿図書詳細.ISBN) AS ISBN, "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.内容紹介),'　',Ｔ＿図書詳細.内容紹介) AS 内容紹介, "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書詳細.件名),'　',Ｔ＿図書詳細.件名) AS 件名 "
        strSQL = strSQL & "FROM Ｔ＿図書詳細 "

        strSQL = strSQL & "WHERE Ｔ＿図書詳細.ID=@ID "

        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = strSQL
            ' The command object is shared with GetBookInfo2, so the previous @ID must be removed
            ' before this one is added.
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@ID", IN_BOOK_ID)
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()
            ' Only the first row is used. When the ID matches nothing, Read returns False, the
            ' Item access throws, and the function returns False.
            oDataReader.Read()

            ' Title and series go on separate lines of one box.
            txtBookName.Text = CStr(oDataReader.Item("書名")) & vbCrLf & CStr(oDataReader.Item("叢書名等"))
            txtBookWritterName.Text = oDataReader.Item("著者名")
            txtBookSyuppannsya.Text = oDataReader.Item("出版社")
            txtBookNaiyou.Text = oDataReader.Item("内容紹介")

        Catch ex As Exception
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
            Return False
        Finally
            If Not oDataReader Is Nothing Then oDataReader.Close()
            ' Closing here lets GetBookInfo2 reopen the same connection object.
            If Not oConn Is Nothing Then oConn.Close()
        End Try
    End Function

    Private Function GetBookInfo2(ByVal IN_BOOK_ID As String) As String
        Dim RentalCount As Long
        Dim strSQL As String
        strSQL = ""

        GetBookInfo2 = True
        If IN_BOOK_ID = "" Then
            GetBookInfo2 = False
            Exit Function
        End If

        strSQL = strSQL & "SELECT "
        strSQL = strSQL & "Ｔ＿図書.登録番号, "
        strSQL = strSQL & "Ｔ＿図書.受入日 , "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書.請求番号),'　',Ｔ＿図書.請求番号) AS 請求番号 , "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書.保管場所),'　',Ｔ＿図書.保管場所) AS 保管場所 , "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書.媒体種別),'　',Ｔ＿図書.媒体種別) AS 媒体種別, "
        strSQL = strSQL & "IIF(ISNULL(Ｔ＿図書.別置記号),'　',Ｔ＿図書.別置記号) AS 別置記号 , "
        strSQL = strSQL & "Ｔ＿図書.不明図書フラグ , "
        strSQL = strSQL & "Ｔ＿図書.除籍フラグ , "
        strSQL = strSQL & "Ｔ＿図書.帯出禁止フラグ  "
        strSQL = strSQL & ",Ｔ＿図書.媒体種別CD "
        ' The LEFT JOIN keeps the copy row even when it has no detail row.
        strSQL = strSQL & "FROM  Ｔ＿図書 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf


        strSQL = strSQL & "WHERE Ｔ＿図書.ID=@ID "

        ' DESC binds only to 帯出禁止フラグ; the first two flags sort ascending. Only the first row is
        ' read, so this order decides which row is shown when several match the ID.
        strSQL = strSQL & "ORDER BY Ｔ＿図書.不明図書フラグ , Ｔ＿図書.除籍フラグ ,Ｔ＿図書.帯出禁止フラグ DESC"

        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = strSQL
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@ID", IN_BOOK_ID)
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()
            oDataReader.Read()


            txtBookBunrui1.Text = oDataReader.Item("請求番号")
            txtBookHokanbasyo.Text = oDataReader.Item("保管場所")

            ' Passes the registration number as a Double; only 0 or 1 comes back.
            RentalCount = GetRentalCount(oDataReader.Item("登録番号"))

            ' The checks run in order and the last true one wins. A copy on loan that is also
            ' flagged 除籍 shows × with LOCAL_MSG(8). One flagged both 除籍 and 不明図書 ends on
            ' LOCAL_MSG(5).
            If RentalCount = 1 Then
                txtBookKasidasi1.Text = "×"
                txtBookKasidasi2.Text = LOCAL_MSG(9)
            Else
                txtBookKasidasi1.Text = "○"
                txtBookKasidasi2.Text = LOCAL_MSG(6)
            End If
            ' A copy flagged 帯出禁止 shows △ even when it is not on loan.
            If oDataReader.Item("帯出禁止フラグ") = True Then
                txtBookKasidasi1.Text = "△"
                txtBookKasidasi2.Text = LOCAL_MSG(7)
            End If
            If oDataReader.Item("除籍フラグ") = True Then
                txtBookKasidasi1.Text = "×"
                txtBookKasidasi2.Text = LOCAL_MSG(8)
            End If
            If oDataReader.Item("不明図書フラグ") = True Then
                txtBookKasidasi1.Text = "×"
                txtBookKasidasi2.Text = LOCAL_MSG(5)
            End If

        Catch ex As Exception
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
            GetBookInfo2 = False
        Finally
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
        End Try


    End Function

    ''' <summary>
    ''' Uses its own connection, command and reader because GetBookInfo2 still has the shared reader
    ''' open when it calls here.
    ''' </summary>
    Private Function GetRentalCount(ByVal IN_BOOK_NO As Double) As Long
        Dim oConn As New SqlClient.SqlConnection
        Dim oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader = Nothing
        Dim strSQL As String
        strSQL = "SELECT 登録番号 "
        strSQL += "FROM Ｔ＿貸出 "
        strSQL += "WHERE 登録番号=" & IN_BOOK_NO & " "
        strSQL += "AND 貸出中フラグ= 1 "
        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = strSQL
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()
            ' Answers only whether any active loan row exists, so two matching rows still give 1.
            ' Any error returns 0, which makes the book show as lendable.
            If Not oDataReader.HasRows Then
                Return 0
            Else
                Return 1
            End If
        Catch ex As Exception
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
            Return 0
        Finally
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Does the same as Btn_Exit.
    ''' </summary>
    Private Sub btmQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btmQuit.Click
        Me.Close()
    End Sub

    Private Sub Local_Msg_Set()
        ' Both branches fill the same indexes with matching meanings, so callers pick a message by
        ' index regardless of mode.
        If School_Mode = 0 Then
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

    Private Sub btmPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btmPrint.Click

    End Sub
End Class
