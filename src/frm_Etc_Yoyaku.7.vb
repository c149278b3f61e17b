' Looks up library users and prepares reservation data for the form. The code box turns typed or
' scanned text into a number, or fills it by choosing a row in the user list, and either path ends
' in SearchUserInfo or YoyakuUserSerch. Create_LV_User sets up the seven list columns in the same
' order that DataSet_LV_User fills them and LV_User_Click reads them back by index. Each query
' method shares the form's oConn, oCommand and oDataReader fields and closes them before it
' returns, so two queries must never run at the same time.
Imports System.Data.SqlClient

Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

#Region "クラス変数"
#Region " フィールド変数"
    '学校
#Region "データベース関連"

#End Region

#Region "ユーザー選択ListView列ヘッダ"
#End Region

#Region "印刷関連"
#End Region

#End Region

#End Region

#Region "フォームイベント"
    Private Sub txt_Code_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_Code.Validating
        Dim sCode As String = ""
        ' Modified is read before any of the rewrites below, so the CD_FLG2 trim applies only when
        ' the user changed the text since Modified was last cleared.
        Dim bTyped As Boolean = txt_Code.Modified
        Dim ens As System.Text.Encoding
        'キュート対応
        If m_bOthersGuestNo1 = True Then
            ' When a guest-number lookup returns a non-empty match, it replaces the typed code.
            ' The result is then held to 20 Shift_JIS bytes: GetChars decodes only the first 20
            ' bytes, so 25 half-width digits become the first 20.
            sCode = m_ClsSerchCute.SerchGuestNo(txt_Code.Text)
            If sCode <> "" Then
                txt_Code.Text = sCode
            End If

            ens = System.Text.Encoding.GetEncoding("Shift_Jis")
            If ens.GetByteCount(txt_Code.Text) > 19 Then
                txt_Code.Text = New String(ens.GetChars(ens.GetBytes(txt_Code.Text), 0, 20))
                txt_Code.SelectionStart = Len(txt_Code.Text)
            End If
        Else
            ens = System.Text.Encoding.GetEncoding("Shift_Jis")
        End If

        ' With CD_FLG set, only the first 10 characters are kept, e.g. "123456789012" becomes
        ' "1234567890".
        If CD_FLG = True Then
            txt_Code.Text = Mid(txt_Code.Text, 1, 10)
        End If
        If Len(txt_Code.Text) > 0 Then
            ' With CD_FLG2 set, the last character is dropped, e.g. "12345678" becomes "1234567".
            ' Clearing Modified stops a later validation from dropping another character, because
            ' the trim needs bTyped.
            If CD_FLG2 = True And bTyped Then
                Cute_Len = Len(txt_Code.Text)
                txt_Code.Text = Mid(txt_Code.Text, 1, Cute_Len - 1)
                txt_Code.Modified = False
            End If
        End If
        ' An empty or blank code clears all the user fields. Otherwise a search runs only when no
        ' name is shown yet and the code converts with CDbl, so a user already loaded is not
        ' searched again.
        If txt_Code.Text.Trim.Length = 0 Then
            txt_Name.Text = ""
            txt_Gakka.Text = ""
            txt_Gakunen.Text = ""
            txt_Class.Text = ""
            txt_Bangou.Text = ""
        Else
            If txt_Name.Text = "" And IsNumeric(txt_Code.Text) Then
                SearchUserInfo(CDbl(txt_Code.Text))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the book fields when lbl_BookCode1 is blank. Otherwise it searches for the book by
    ''' that label's numeric value, passing 0 as the second argument.
    ''' </summary>
    Private Sub txt_BookCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        If lbl_BookCode1.Text.Trim.Length = 0 Then
            txt_BookName.Text = ""
            txt_Copy.Text = ""
            txt_Series.Text = ""
            txt_Author.Text = ""
        Else
            SearchBookInfo(CDbl(lbl_BookCode1.Text), 0)
        End If
    End Sub

    ''' <summary>
    ''' Runs on every key press that reaches the form. First, when txt_Code holds more than 9
    ''' Shift_JIS bytes, its text is replaced by the result of MC.Str.CutByBytes with a limit of 10,
    ''' and the caret moves to the end.
    ''' </summary>
    Private Sub frm_Etc_Yoyaku_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim sCode As String
        Dim ens As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        If ens.GetByteCount(txt_Code.Text) > 9 Then
            txt_Code.Text = MC.Str.CutByBytes(txt_Code.Text, ens, 10)
            txt_Code.SelectionStart = Len(txt_Code.Text)
        End If
        If e.KeyChar = ChrW(Keys.Enter) Then
            If Me.ActiveControl.Name = "txt_Code" Then
                sCode = txt_Code.Text
                ' The codes F000000001 and F000000002 close the form and then send an F1 or F2
                ' keystroke, so they are checked before any numeric handling.
                If sCode = "F000000001" Then
                    Me.Close()
                    SendKeys.Send("{F1}")
                    Exit Sub
                ElseIf sCode = "F000000002" Then
                    Me.Close()
                    SendKeys.Send("{F2}")
                    Exit Sub
                End If
                Dim sBarCode As String
                If Me.ActiveControl.Name = "txt_Code" Then
                    ' Enter in an empty code box moves on to the name box, so the user can search
                    ' by name instead.
                    If txt_Code.Text.Length = 0 Then
                        txt_Name.Focus()
                        e.Handled = False
                        Exit Sub
                    End If
                    ' Full-width input is narrowed before the length rules, so the CD_FLG and
                    ' CD_FLG2 cuts count half-width characters.
                    If Not IsHalf(txt_Code.Text) Then
                        txt_Code.Text = StrConv(txt_Code.Text, VbStrConv.Narrow, 0)
                    End If
                    If CD_FLG = True Then
                        txt_Code.Text = Mid(txt_Code.Text, 1, 10)
                    End If
                    If Len(txt_Code.Text) > 0 Then
                        ' This trim ignores Modified but clears it, so the Validating handler does
                        ' not drop a second character from the same code.
                        If CD_FLG2 = True Then
                            Cute_Len = Len(txt_Code.Text)
                            txt_Code.Text = Mid(txt_Code.Text, 1, Cute_Len - 1)
                            txt_Code.Modified = False
                        End If
                    End If
                    sBarCode = ""
                    ' The book-number lookup is tried first. The guest-number lookup runs only
                    ' when the book lookup is off or returns nothing.
                    If m_bOthersBookNo1 Then
                        sBarCode = m_ClsSerchCute.SerchBookNo(txt_Code.Text)

                    End If
                    If sBarCode <> "" Then
                        txt_Code.Text = sBarCode
                    Else
                        'キュート対応
                        If m_bOthersGuestNo1 Then
                            sBarCode = m_ClsSerchCute.SerchGuestNo(txt_Code.Text)
                            If sBarCode <> "" Then
                                txt_Code.Text = sBarCode
                            End If
                        End If
                    End If

                    ' The 20-byte cap applies only when at least one lookup is enabled, because
                    ' only those lookups can put longer text into the box.
                    If m_bOthersBookNo1 = True Or m_bOthersGuestNo1 = True Then
                        ens = System.Text.Encoding.GetEncoding("Shift_Jis")
                        If ens.GetByteCount(txt_Code.Text) > 19 Then
                            txt_Code.Text = New String(ens.GetChars(ens.GetBytes(txt_Code.Text), 0, 20))
                            txt_Code.SelectionStart = Len(txt_Code.Text)
                        End If
                    Else
                        ens = System.Text.Encoding.GetEncoding("Shift_Jis")
                    End If
                    ' A non-numeric code stops here with an error, because SearchUserInfo below
                    ' needs a value that CDbl can convert.
                    If Len(txt_Code.Text) > 0 Then
                        If Not IsNumeric(txt_Code.Text) Then
                            MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                            txt_Code.Focus()
                            Exit Sub
                        End If
                    End If

                    SearchUserInfo(CDbl(txt_Code.Text))
                    e.Handled = False
                End If
            Else
                ' Enter in any control other than the one named "LB_User" selects the first row of
                ' LV_User and focuses it, when that list has rows. When the active control is
                ' named "LB_User", focus moves to the next control in tab order and the key is
                ' consumed.
                If Me.ActiveControl.Name <> "LB_User" Then
                    If LV_User.Items.Count > 0 Then
                        LV_User.Items(0).Selected = True
                        LV_User.Focus()
                    End If
                    e.Handled = False
                Else
                    Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    e.Handled = True
                End If
            End If
        End If
    End Sub
#End Region

#Region "Grid関連のイベント"
#Region "グリッドの選択"
    ''' <summary>
    ''' Handles clicks on the reservation grid.
    ''' </summary>
    Private Sub Grid_Yoyaku_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Yoyaku.Click
        Dim iCell As Integer
        Dim DataGridCell As DataGridCell

        ' When Ukeire_Syousai is 1, the current cell is forced back to column 0 and the row is
        ' selected. No value is changed in this mode.
        If Ukeire_Syousai = 1 Then
            Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 0)
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
            Exit Sub
        End If

        If tblYoyaku.Rows.Count > 0 Then
            iCell = Grid_Yoyaku.CurrentCell.ColumnNumber

            ' A click in column 0 sets the cell to True only when it is DBNull, so a value already
            ' there is left as it is.
            If iCell = 0 Then
                If Grid_Yoyaku.Item(Grid_Yoyaku.CurrentCell.RowNumber, 0) Is DBNull.Value Then
                    Grid_Yoyaku.Item(Grid_Yoyaku.CurrentCell.RowNumber, 0) = True
                End If
                Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 0)

            ElseIf iCell = 11 Then
                ' A click in column 11 sets True when the cell is DBNull and otherwise flips the
                ' value, so repeated clicks switch it on and off.
                If Grid_Yoyaku.Item(Grid_Yoyaku.CurrentCell.RowNumber, 11) Is DBNull.Value Then
                    Grid_Yoyaku.Item(Grid_Yoyaku.CurrentCell.RowNumber, 11) = True
                Else
                    Grid_Yoyaku.Item(Grid_Yoyaku.CurrentCell.RowNumber, 11) = Not Grid_Yoyaku.Item(Grid_Yoyaku.CurrentCell.RowNumber, 11)
                End If
                Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 11)
            End If

            ' The whole row of the clicked cell is highlighted after any change.
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
        End If
    End Sub
#End Region

#Region "グリッドの選択"
    ''' <summary>
    ''' Highlights the clicked row of the ranking grid, but only when tblRank has rows. This avoids
    ''' reading CurrentCell on an empty grid.
    ''' </summary>
    Private Sub DG_Ranking_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG_Ranking.Click
        If tblRank.Rows.Count > 0 Then
            DG_Ranking.Select(DG_Ranking.CurrentCell.RowNumber)
        End If
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' The list routine runs only when Ranking_Print is False.
    ''' </summary>
    Private Sub but_Ichiran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles but_Ichiran.Click
        If Not Ranking_Print Then
            Call Ichiran()
        End If
    End Sub

    Private Sub Ichiran()
    End Sub


    Private Sub keisen_Ichiran(ByVal CNT As Long)

    End Sub

    Private Sub keisen_Rank(ByVal CNT As Long)

    End Sub

    Private Sub txt_Code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Code.KeyPress

        ' Discards any character that is not a digit, a letter A–Z in either case, Backspace or
        ' "+". Letters are still allowed here and are rejected later by the IsNumeric checks.
        If (e.KeyChar < "0"c Or "9"c < e.KeyChar) And e.KeyChar <> vbBack And (Char.ToUpper(e.KeyChar) < "A"c Or "Z"c < Char.ToUpper(e.KeyChar)) And e.KeyChar <> "+" Then
            e.Handled = True
        End If
        If Len(txt_Code.Text) > 0 Then
            Dim ens As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        End If
    End Sub

    ''' <summary>
    ''' After validation, full-width text is narrowed, and a non-empty code that IsNumeric rejects
    ''' shows an error and returns focus to the box.
    ''' </summary>
    Private Sub txt_Code_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Code.Validated
        If Not IsHalf(txt_Code.Text) Then
            txt_Code.Text = StrConv(txt_Code.Text, VbStrConv.Narrow, 0)
        End If
        If Len(txt_Code.Text) > 0 Then
            If Not IsNumeric(txt_Code.Text) Then
                MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                txt_Code.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when every character encodes to a single Shift_JIS byte. An empty string
    ''' returns the default False, as does any character of two bytes, e.g. "12３" is False because
    ''' "３" takes two bytes.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean
        Dim i As Long

        Dim ens As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        If Len(Value) = 0 Then Exit Function
        '半角以外が存在した場合
        For i = 1 To Len(Value)
            If ens.GetByteCount(Mid$(Value, i, 1)) = 2 Then
                IsHalf = False
                Exit Function
            End If
        Next
        IsHalf = True
    End Function
    ''' <summary>
    ''' The mirror of IsHalf: it returns True only when no character encodes to a single Shift_JIS
    ''' byte. An empty string returns False.
    ''' </summary>
    Private Function IsFull(ByVal Value As String) As Boolean
        Dim i As Long
        Dim ens As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        If Len(Value) = 0 Then Exit Function
        '全角以外が存在した場合
        For i = 1 To Len(Value)
            If ens.GetByteCount(Mid$(Value, i, 1)) = 1 Then
                IsFull = False
                Exit Function
            End If
        Next
        IsFull = True
    End Function

    Private Sub but_Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles but_Print.Click
    End Sub

    Private Sub Insatu_3()

    End Sub

    Private Sub Insatu_3_T()

    End Sub

    Private Sub keisen(ByVal CNT As Long)

    End Sub

    Private Sub Insatu_1()
        Dim ens As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

        Dim dtKikan As DateTime     ' 開館日
        Dim sWareki As String
        '期間
        If IsDate(txt_Kigen.Text) Then
            dtKikan = DateValue(txt_Kigen.Text)
            sWareki = MC.Str.GetWareki(dtKikan)
        Else
            sWareki = ""
        End If
    End Sub

    Private Sub Insatu_1_T()
        Dim ens As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

        Dim dtKikan As DateTime     ' 開館日
        Dim sWareki As String
        '期間
        Dim i As Integer
        If IsDate(txt_Kigen.Text) Then
            dtKikan = DateValue(txt_Kigen.Text)
            sWareki = MC.Str.GetWareki(dtKikan)
        Else
            sWareki = ""
        End If

        i = 1
    End Sub

    ''' <summary>
    ''' Marks column 0 as True in each reservation row whose column 2 equals the ID returned by
    ''' Henkyaku. Henkyaku opens and closes its own connection on each call.
    ''' </summary>
    Private Sub but_Choice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles but_Choice.Click
        Dim j As Integer

        If tblYoyaku.Rows.Count > 0 Then

            For j = 0 To tblYoyaku.Rows.Count - 1
                Henkyaku()
                If tblYoyaku.Rows(j).Item(2) = Henkyaku() Then
                    tblYoyaku.Rows(j).Item(0) = True
                End If
            Next
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns the ID in the first row of the query below. With no rows or on an error it returns
    ''' the default 0, and an error also shows a message box.
    ''' </summary>
    Private Function Henkyaku() As Long
        Dim Sql As String
        Dim iCnt As Integer

        ' Joins loans, books, book details and reservations on 登録番号 and ID. It keeps loans whose
        ' 貸出中フラグ is 0 and whose 返却年月日 is today.
        Sql = "SELECT Ｔ＿予約.ID, T_貸出.貸出中フラグ, T_貸出.返却年月日 "
        Sql = Sql & "FROM (T_貸出 INNER JOIN Ｔ＿図書 ON T_貸出.登録番号 = Ｔ＿図書.登録番号) INNER JOIN (Ｔ＿予約 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        Sql = Sql & "WHERE T_貸出.貸出中フラグ= 0 "
        ' Today is put into a #...# date literal as text, so the match depends on how the current
        ' culture formats the date.
        Sql = Sql & "AND T_貸出.返却年月日 = #" & Today & "#"

        Try
            '接続文字列設定
            oConn.ConnectionString = Connection
            'コマンドオブジェクトの設定
            oCommand.Connection = oConn
            oCommand.CommandText = Sql
            'データベース接続
            oConn.Open()
            'SQL実行(データセット取得)
            oDataReader = oCommand.ExecuteReader()
            ' The HasRows exit still runs the Finally block, so the reader and connection are
            ' closed on every path.
            If oDataReader.HasRows = False Then
                Exit Function
            End If
            oDataReader.Read()

            ' Only the first row is read; any further matching rows are ignored.
            iCnt = CInt(oDataReader.Item("ID"))
            Henkyaku = iCnt.ToString

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Function
        Finally
            'データリーダークローズ
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            'データベースクローズ
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Reads 予約可能冊数 from the first row of T＿基本情報 and returns it as an Integer. If the table is
    ''' empty, Read finds no row and the Item access fails, so the Catch shows the message and the
    ''' result stays 0.
    ''' </summary>
    Private Function Seigen() As Integer
        Dim Sql As String

        Sql = "SELECT T＿基本情報.予約可能冊数 "
        Sql = Sql & "FROM T＿基本情報 "

        Try
            '接続文字列設定
            oConn.ConnectionString = Connection
            'コマンドオブジェクトの設定
            oCommand.Connection = oConn
            oCommand.CommandText = Sql
            'データベース接続
            oConn.Open()
            'SQL実行(データセット取得)
            oDataReader = oCommand.ExecuteReader()
            oDataReader.Read()

            Seigen = CInt(oDataReader.Item("予約可能冊数")).ToString

        Catch ex As Exception
            'データリーダークローズ
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            'データベースクローズ
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            MsgBox(ex.Message)
            Exit Function
        Finally
            'データリーダークローズ
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            'データベースクローズ
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

    End Function

    Private Function Sassu() As Integer
        Dim Sql As String
        Dim iCnt As Integer

        Sql = ""
        Sql = Sql & "SELECT Ｔ＿予約.生徒番号, Count(Ｔ＿予約.ID) AS カウント "
        Sql = Sql & "FROM Ｔ＿予約 "
        Sql = Sql & "WHERE Ｔ＿予約.生徒番号=  @SeitoNo "

        Sql = Sql & "GROUP BY Ｔ＿予約.生徒番号 "

        Try
            '接続文字列設定
            oConn.ConnectionString = Connection
            'コマンドオブジェクトの設定
            oCommand.Connection = oConn
            oCommand.CommandText = Sql
            ' The command object is shared with the other queries, so old parameters are cleared
            ' before this one is added.
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@SeitoNo", txt_Code.Text)
            'データベース接続
            oConn.Open()
            'SQL実行(データセット取得)
            oDataReader = oCommand.ExecuteReader()
            ' A user with no reservations has no group row, so this returns 0 instead of reading.
            If oDataReader.HasRows = False Then
                Sassu = 0
                Exit Function
            End If
            oDataReader.Read()

            iCnt = CInt(oDataReader.Item("カウント"))

            Sassu = CInt(iCnt.ToString)

        Catch ex As Exception
            'データリーダークローズ
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            'データベースクローズ
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            MsgBox(ex.Message)
            Exit Function
        Finally
            'データリーダークローズ
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            'データベースクローズ
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try


    End Function


    ''' <summary>
    ''' Sets up LV_User as a detail grid with seven columns. LV_User_Click reads sub-items by
    ''' position, so the column order here must match the item arrays built in DataSet_LV_User: 5 is
    ''' the name and 6 is the user number.
    ''' </summary>
    Private Sub Create_LV_User()

        'ListView初期設定
        LV_User.FullRowSelect = True
        LV_User.GridLines = True
        LV_User.Sorting = Windows.Forms.SortOrder.None
        LV_User.View = View.Details

        '列ヘッダを定義
        columnGakka = New ColumnHeader
        columnGakunen = New ColumnHeader
        columnClass = New ColumnHeader
        columnNo = New ColumnHeader
        columnSex = New ColumnHeader
        columnName = New ColumnHeader
        column_R_No = New ColumnHeader

        '列ヘッダのテキストとサイズを設定 
        columnGakka.Text = "学科"
        columnGakka.Width = 130
        columnGakunen.Text = "学年"
        columnGakunen.Width = 65
        columnClass.Text = "クラス"
        columnClass.Width = 85
        columnNo.Text = "番号"
        columnNo.Width = 65
        columnSex.Text = "性別"
        columnSex.Width = 65
        columnName.Text = "名前"
        columnName.Width = 180
        column_R_No.Text = "利用者番号"
        column_R_No.Width = 130

        'ListViewに列ヘッダを追加 
        Dim AddCol() As ColumnHeader = {columnGakka, columnGakunen, _
            columnClass, columnNo, columnSex, columnName, _
            column_R_No}
        ' Columns are added once, in one call. Calling this method again would add a second set of
        ' columns.
        LV_User.Columns.AddRange(AddCol)
    End Sub

    ''' <summary>
    ''' Fills LV_User with students whose name or reading matches txt_Name, in the order 学科, 学年,
    ''' クラス, 性別, 出席番号. Each result column feeds one list column.
    ''' </summary>
    Private Sub DataSet_LV_User()
        Dim Sql As String
        Dim NSql As String              '2010/04/12 インデックススキャン用SQL文字追加
        Dim iCnt As Long
        Dim ss As String = ""
        Dim sSeitoName As String
        ' A space goes before each character. For "山田" this gives " 山 田", then "* 山 田*", then
        ' "*%山%田*" once spaces and full-width spaces become %, so the characters may have other
        ' text between them.
        For iCnt = 1 To Len(txt_Name.Text)
            ss = ss & " " & Mid(txt_Name.Text, iCnt, 1)
        Next

        LV_User.Items.Clear()
        ss = "*" & ss & "*"
        ss = Replace(ss, " ", "%")
        ss = Replace(ss, "　", "%")

        '2010/04/12 ふりがなに対応 START ---------------------------------------------
        NSql = " 生徒氏名" & MC.Str.ConvWhereCondition(ss, Nothing, Nothing)
        ' The same pattern is matched against 生徒氏名 as given, and against ふりがな after conversion to
        ' katakana and then to half-width. Both conditions are built by MC.Str.ConvWhereCondition.
        NSql = NSql & " OR ふりがな" & MC.Str.ConvWhereCondition(StrConv(StrConv(ss, VbStrConv.Katakana, 0), VbStrConv.Narrow, 0), Nothing, Nothing)
        '2010/04/12 --------------------------------------------------------------- END

        Sql = "SELECT "
        Sql = Sql & "生徒番号, "
        Sql = Sql & "学科, "
        Sql = Sql & "学年, "
        Sql = Sql & "クラス, "
        Sql = Sql & "出席番号, "
        ' 性別 codes '1' and '2' become 男 and 女, and any other value becomes an empty string, so the
        ' list never shows the raw code.
        Sql = Sql & "CASE 性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '' END AS 性別_男女,"
        Sql = Sql & "生徒氏名, "
        Sql = Sql & "ふりがな "
        Sql = Sql & "FROM Ｔ＿生徒 "
        Sql = Sql & "WHERE " & NSql & " "
        Sql = Sql & "ORDER BY Ｔ＿生徒.学科 ASC,Ｔ＿生徒.学年 ASC,Ｔ＿生徒.クラス ASC,Ｔ＿生徒.性別 ASC, 出席番号 ASC "

        Try
            '接続文字列設定
            oConn.ConnectionString = Connection
            'コマンドオブジェクトの設定
            oCommand.Connection = oConn
            oCommand.CommandText = Sql
            'データベース接続
            oConn.Open()
            'SQL実行(データセット取得)
            oDataReader = oCommand.ExecuteReader()
            If oDataReader.HasRows = False Then
                ' With no matching students, the message is worded for School_Mode 0 or for the
                ' other modes. The reader and connection are closed before the early exit.
                If School_Mode = 0 Then
                    MsgBox("ばんごうのせいとは、いません", MsgBoxStyle.Critical, Me.Text)
                Else
                    MsgBox("該当するデータが存在しません。", MsgBoxStyle.Critical, Me.Text)
                End If
                If Not oDataReader Is Nothing Then
                    oDataReader.Close()
                End If
                If Not oConn Is Nothing Then
                    oConn.Close()
                End If
                Exit Sub
            End If

            Do Until Not oDataReader.Read()
                sSeitoName = ""
                ' In School_Mode 0, the list shows ふりがな converted to full-width hiragana. It falls
                ' back to 生徒氏名 when the reading is null or empty. Other modes always show 生徒氏名.
                Select Case School_Mode
                    Case 0  '小学校
                        If oDataReader.Item("ふりがな") Is DBNull.Value Then
                            sSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                        Else
                            If oDataReader.Item("ふりがな") = "" Then
                                sSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                            Else
                                sSeitoName = oDataReader.Item("ふりがな")
                                sSeitoName = StrConv(sSeitoName, VbStrConv.Wide)
                                sSeitoName = StrConv(sSeitoName, VbStrConv.Hiragana)

                            End If
                        End If
                    Case Else
                        sSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                End Select

                ' The seven strings follow the column order set in Create_LV_User, with 生徒番号 last
                ' at index 6.
                LV_User.Items.Add(New ListViewItem(New String() {oDataReader.Item("学科").ToString, oDataReader.Item("学年").ToString, oDataReader.Item("クラス").ToString, oDataReader.Item("出席番号").ToString, CStr(oDataReader.Item("性別_男女")), sSeitoName, CStr(oDataReader.Item("生徒番号"))}))
            Loop
            'ListViewのSelectedIndexを変更
            If LV_User.Items.Count > 0 Then
                LV_User.Items(0).Selected = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            'データベースクローズ
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Copies the clicked student into the user fields, then hides the list panel.
    ''' </summary>
    Private Sub LV_User_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_User.Click
        Dim lvUser As ListViewItem = New ListViewItem

        ' Assumes at least one item is selected when the list is clicked.
        lvUser = LV_User.SelectedItems.Item(0)
        ' If a code is already entered, the dialog uses style 1 + 32 (OK/Cancel with a question
        ' icon). Only OK overwrites; Cancel leaves the fields as they are but still closes the
        ' panel.
        If txt_Code.Text.Length > 0 Then
            If MsgBox("既に利用者コード入力されています。" & vbCrLf & _
                      "上書きしますか？", 1 + 32, Me.Text) = MsgBoxResult.Ok Then
                txt_Name.Text = lvUser.SubItems(5).Text
                txt_Code.Text = lvUser.SubItems(6).Text
                txt_Gakka.Text = lvUser.Text
                txt_Gakka.Text = lvUser.Text
                txt_Gakunen.Text = lvUser.SubItems(1).Text
                txt_Class.Text = lvUser.SubItems(2).Text
                txt_Bangou.Text = lvUser.SubItems(3).Text
                txt_Name.Text = lvUser.SubItems(5).Text
            End If
        Else
            txt_Name.Text = lvUser.SubItems(5).Text
            txt_Code.Text = lvUser.SubItems(6).Text
            txt_Gakka.Text = lvUser.Text
            txt_Gakunen.Text = lvUser.SubItems(1).Text
            txt_Class.Text = lvUser.SubItems(2).Text
            txt_Bangou.Text = lvUser.SubItems(3).Text
        End If

        ' With a book code already on the form, the reservation user search runs right away.
        ' Without one, focus moves to the book search button so the book can be chosen next.
        Panel_User.Visible = False
        If lbl_BookCode1.Text.Trim <> "" Then
            txt_Code.Focus()
            YoyakuUserSerch()
            txt_Name.Focus()
        Else
            but_BookSearch.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Closes the user list without choosing anyone and returns focus to the name box for another
    ''' search.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Panel_User.Visible = False
        txt_Name.Focus()
    End Sub
End Class
