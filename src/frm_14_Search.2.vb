' Drives a book search screen. On load it reads the processing mode, the master-DB path and the
' reservation flag from the XML file named by School, then builds an empty result table and the
' grid style that depends on that flag. Set_SQL runs the catalogue query, fills the dataset table
' 検索 and rebinds Grid_Search to it. The first, previous, next and last buttons then move the
' CurrencyManager for (dtSet, 検索) and rewrite the caption. Clicking a row's reservation or detail
' column opens a modal dialog for that book's ID; the reservation column refuses rows whose status
' image marks them unavailable.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

#Region "宣言の故意"

    'このフォームのインスタンス
    ''' <summary>
    ''' Load sets this to the form being opened, so the most recently loaded search screen is the
    ''' one other forms reach.
    ''' </summary>
    Public Shared Property frm_14_Search_Instance() As frm_14_Search
        Get
            Return _frm_14_Search_Instance
        End Get
        Set(ByVal value As frm_14_Search)
            _frm_14_Search_Instance = value
        End Set
    End Property
#End Region

#Region "並び替え"
    ''' <summary>
    ''' Exposes Id as text. The setter converts with CInt before calling Narabikae, so "3" stores 3,
    ''' while a non-numeric string such as "abc" throws InvalidCastException and Narabikae never
    ''' runs.
    ''' </summary>
    Public Property txt_Narabi() As String
        Get
            Return CStr(Id)
        End Get
        Set(ByVal value As String)
            Id = CInt(value)
            Narabikae()
        End Set
    End Property
#End Region

#Region "Form_Load処理"
    ''' <summary>
    ''' The XML read must come before CreateStyle, because CreateStyle reads Flg_Yoyaku to decide
    ''' whether the reservation column exists. Local_Msg_Set must also come first, because the
    ''' column headers come from LOCAL_MSG.
    ''' </summary>
    Private Sub frm_14_Search_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'このフォームのインスタンスを保持
        frm_14_Search_Instance = Me
        '************************************************************
        '処理モード取得
        '************************************************************
        If System.IO.File.Exists(School) = True Then
            Dim i As Integer = 1
            Dim XmlReader As System.Xml.XmlTextReader
            XmlReader = New System.Xml.XmlTextReader(School)
            ' With no resolver, external DTDs and entities named in the settings file are not
            ' fetched.
            XmlReader.XmlResolver = Nothing
            ' Every matching element overwrites the previous value, so a repeated element leaves
            ' the last one in force. If the file is missing, all three values keep whatever they
            ' held before.
            While XmlReader.Read()
                '処理モード
                If XmlReader.LocalName = "Mode" Then
                    School_Mode = XmlReader.ReadString()
                End If
                '導入地区マスタDB
                If XmlReader.LocalName = "UseMstDir" Then
                    Strubg = XmlReader.ReadString
                End If
                '予約チェック
                If XmlReader.LocalName = "Flg_Yoyaku" Then
                    Flg_Yoyaku = XmlReader.ReadString
                End If
            End While
            XmlReader.Close()
        End If

        Dim Str As Object
        ' Keeps the third backslash-separated segment. For example, "C:\Lib\Master\db" splits into
        ' C:, Lib, Master, db, so Strubg becomes "Master" and the sort file becomes
        ' "MasterNarabikaeKensaku.xml". A path with fewer than three segments makes Str(2) throw
        ' IndexOutOfRangeException.
        Str = VB.Split(Strubg, "\")
        Strubg = Str(2)
        '★ｺﾈｸｼｮﾝ
        Cn.ConnectionString = Connection
        Connection = Cn.ConnectionString
        '★ﾌｧｲﾙパス設定（ｶｽﾀﾑ検索）
        KensakuFILENAME = Strubg & "NarabikaeKensaku.xml"

        ' The trailing backslash matters because Set_SQL appends bare file names such as Zoom.bmp
        ' to this path.
        ImagePath = Application.StartupPath & "\Images\"
        ImagePath2 = Application.StartupPath & "\Images\"

        '言語設定
        Call Local_Msg_Set()

        'ﾃｰﾌﾞﾙ作成
        CreateTable()
        CreateStyle()

        '検索一覧にﾃﾞｰﾀがあればﾌｫｰｶｽ移動
        If tblSearch.Rows.Count = 0 Then
            '※※何もしない※※
        Else
            '行の選択
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            '一番上の行を選択状態にする
            Dim thisRow As Integer
            ' This mirrors the cell-change handler: the current row is selected and remembered in
            ' lastRow, which the caption code indexes.
            thisRow = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(thisRow)
            lastRow = thisRow
        End If

        '非表示
        txt_start1.Visible = False
        txt_start2.Visible = False
        txt_start3.Visible = False
        cob_start1.Visible = False
        cob_start2.Visible = False
        cob_start3.Visible = False
        lbl_3.Visible = False
        lbl_4.Visible = False
        lbl_6.Visible = False
        lbl_start.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False

        ' Lets the form see key presses before the focused control does.
        KeyPreview = True
        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth
    End Sub
#End Region

#Region "検索一覧ｾﾙの変更"
    ''' <summary>
    ''' Refreshes the caption for the new current cell, then acts on the column that was clicked.
    ''' Column numbers are display positions from tblStyle, while the Item indexes refer to the
    ''' table filled by Set_SQL.
    ''' </summary>
    Private Sub Grid_Search_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Search.CurrentCellChanged

        Me.Cursor = Cursors.WaitCursor

        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "蔵書数　-　"
        Else

            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Dim thisRow As Integer
            thisRow = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(thisRow)
            lastRow = thisRow

            ' Shows the one-based position, the total and the title in column 0. For example, row
            ' index 1233 of 5000 rows gives "[ 1,234 / 5,000 ]" followed by the title. The +1
            ' keeps the "#,###" format from producing an empty string at row 0.
            Grid_Search.CaptionText = "蔵書数　-　[ " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(lastRow).Item(0)

            ' The query table has eight columns (書名, 著者名, 出版社, 請求番号, 詳細, 予約, ID, 帯出禁止カウント), so
            ' Count-4 is 4 and Count-3 is 5. When Flg_Yoyaku is 1, these match the styled 予約 and
            ' 詳細 columns, which follow the four text columns.
            Select Case Grid_Search.CurrentCell.ColumnNumber
                Case tblSearch.Columns.Count - 4
                    If Flg_Yoyaku = 1 Then

                        ' Item(4) is the 詳細 image path built by the IIF chain in Set_SQL.
                        ' Availability is read by matching the file name inside that path.
                        If InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_3.bmp") > 0 Then                                       '在庫の場合
                            MessageBox.Show("予約できません。", "予約エラー", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error)
                            ' Assigning CurrentCell moves the focus off the reservation column.
                            ' The move re-raises this handler for column 1, which falls into Case
                            ' Else.
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub
                        ElseIf InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_2.bmp") > 0 Then                                    '持ち出し
                            MessageBox.Show("予約できません。", "予約エラー", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub
                        ElseIf InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_1.bmp") > 0 Then                                    '持ち出し不可
                            MessageBox.Show("予約できません。", "予約エラー", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub
                        ElseIf InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_4.bmp") > 0 Then                                    '複数ある場合
                            ' The dialog opens only when Item(4) compares greater than Item(5).
                            ' Otherwise nothing happens for this row.
                            If tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4) > tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5) Then        '貸出冊数が複数の場合
                                ' The dialog gets this form's Name as its owner, and Item(6), the
                                ' ID column, both as its key and as the displayed book code.
                                Dim form7_2 As New frm_Etc_Yoyaku
                                form7_2.OwnerFormName = Me.Name
                                form7_2.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6)
                                form7_2.lbl_BookCode.Text = "蔵書番号"
                                form7_2.lbl_BookCode1.Text = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6)
                                form7_2.ShowDialog()
                            Else                                                                                            '貸出冊数が1の場合
                            End If
                        Else '(予約)
                            ' Any status path matching none of the four names, such as plain
                            ' Zoom.bmp, goes straight to the reservation dialog.
                            Dim form7_2 As New frm_Etc_Yoyaku
                            form7_2.OwnerFormName = Me.Name
                            form7_2.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6)
                            form7_2.lbl_BookCode.Text = "蔵書番号"
                            form7_2.lbl_BookCode1.Text = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6)
                            form7_2.ShowDialog()
                        End If
                    End If
                ' The detail dialog takes the ID from Item(6) when reservations are on and from
                ' Item(5) otherwise.
                Case tblSearch.Columns.Count - 3
                    '詳細
                    Dim Form As New frm_Etc_BookID_Detail
                    Form.OwnerFormName = Me.Name
                    '予約ありの場合
                    If Flg_Yoyaku = 1 Then
                        Form.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6)
                    Else
                        'プレミアムの場合
                        Form.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                    End If
                    Form.ShowDialog()
                Case Else
                    ' Other columns only reselect the row. Every path that does not exit then
                    ' moves the current cell back to column 0, so a later click on the reservation
                    ' or detail column is a real cell change and raises this handler again.
                    Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            End Select
            '列を先頭の列に戻す
            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 0)
        End If

        Me.Cursor = Cursors.Arrow

    End Sub
#End Region

#Region "×ボタン"
    Private Sub but_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Close.Click
        Me.Close()
    End Sub
#End Region

#Region "戻るボタン"
    ''' <summary>
    ''' Jumps to the first row. The old position is saved so that its highlight can be cleared after
    ''' the move.
    ''' </summary>
    Private Sub but_first_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_first.Click

        'カーソルを砂時計にする
        Me.Cursor = Cursors.WaitCursor

        Dim i As Integer
        If tblSearch.Rows.Count = 0 Then
            '※
        Else
            Dim position As Integer
            position = BindingContext.Item(dtSet, "検索").Position
            BindingContext.Item(dtSet, "検索").Position = 0
            Grid_Search.Select(BindingContext.Item(dtSet, "検索").Position)
            Grid_Search.UnSelect(position)
            i = 0
            ' The caption is built with a fixed index of 0, since the position was just set to the
            ' first row.
            Grid_Search.CaptionText = "蔵書数　-　[ " & Format(i + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(i).Item(0)
            DisPosition()
        End If
        'カーソルを元に戻す
        Me.Cursor = Cursors.Arrow

    End Sub
#End Region

#Region "前ボタン"
    ''' <summary>
    ''' Moves back one row. CurrencyManager keeps Position within 0 to Count-1, so on row 0 the
    ''' position stays 0 and the UnSelect call clears row 1.
    ''' </summary>
    Private Sub but_proceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_proceed.Click

        If tblSearch.Rows.Count = 0 Then
        Else
            BindingContext.Item(dtSet, "検索").Position = BindingContext.Item(dtSet, "検索").Position - 1
            Grid_Search.Select(BindingContext.Item(dtSet, "検索").Position)
            Grid_Search.UnSelect(BindingContext.Item(dtSet, "検索").Position + 1)
            Dim i As Integer
            i = BindingContext.Item(dtSet, "検索").Position
            Grid_Search.CaptionText = "蔵書数　-　[ " & Format(i + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(i).Item(0)
            DisPosition()
        End If

    End Sub
#End Region

#Region "次ボタン"
    ''' <summary>
    ''' Moves forward one row. On the last row the position stays put, and UnSelect clears the row
    ''' above it.
    ''' </summary>
    Private Sub but_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Next.Click

        If tblSearch.Rows.Count = 0 Then
        Else
            BindingContext.Item(dtSet, "検索").Position = BindingContext.Item(dtSet, "検索").Position + 1
            Grid_Search.Select(BindingContext.Item(dtSet, "検索").Position)
            Grid_Search.UnSelect(BindingContext.Item(dtSet, "検索").Position - 1)
            Dim i As Integer
            i = BindingContext.Item(dtSet, "検索").Position
            Grid_Search.CaptionText = "蔵書数　-　[ " & Format(i + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(i).Item(0)
            DisPosition()
        End If

    End Sub
#End Region

#Region "最後へボタン"
    Private Sub but_last_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_last.Click

        If tblSearch.Rows.Count = 0 Then
        Else
            '位置を保存
            Dim position As Integer
            position = BindingContext.Item(dtSet, "検索").Position
            '移動
            BindingContext.Item(dtSet, "検索").Position = tblSearch.Rows.Count
            Grid_Search.Select(BindingContext.Item(dtSet, "検索").Position)
            Grid_Search.UnSelect(position)
            Dim i As Integer
            i = BindingContext.Item(dtSet, "検索").Position
            Grid_Search.CaptionText = "蔵書数　-　[ " & Format(i + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(i).Item(0)
            DisPosition()
        End If

    End Sub
#End Region

#Region "表示位子確認"
    '########################################################
    '### 
    '表示位子確認ブロック
    '### 
    '########################################################
    Private Sub DisPosition()
        Dim i As Integer
        i = Grid_Search.CurrentCell.RowNumber + 1
        Dim J As Integer
        J = Grid_Search.CurrentCell.RowNumber
    End Sub
#End Region

#Region "ﾃｰﾌﾞﾙの作成"
    '########################################################
    '### Subﾌﾟﾛｼｰｼﾞｬ：ﾃｰﾌﾞﾙの作成 
    '########################################################
    Private Sub CreateTable()

        '--------------------------------------------------
        '検索ﾃｰﾌﾞﾙ作成
        '１）ﾃｰﾌﾞﾙのｸﾘア
        '２）列のｸﾘア
        '３）列の定義
        '--------------------------------------------------
        tblSearch.Clear()
        ' Rows are cleared before columns. The ten columns give the grid its shape only until
        ' Set_SQL points tblSearch at the query's table, whose column order differs from this one.
        tblSearch.Columns.Clear()
        tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("請求番号", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Int64)))
        tblSearch.Columns.Add(New DataColumn("貸出可能冊数", GetType(Int64)))
        tblSearch.Columns.Add(New DataColumn("予約", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("ID", GetType(Int64)))
        tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Int64)))

    End Sub
#End Region

#Region "スタイル作成"
    '########################################################
    '###スタイル作成
    '########################################################
    Private Sub CreateStyle()
        ' The style is added to the grid first and configured afterwards. Later settings still
        ' apply because the grid holds this same object.
        tblStyle = New DataGridTableStyle
        With tblStyle
            Grid_Search.TableStyles.Add(tblStyle)
            .PreferredRowHeight = 30
            '行選択
            .RowHeadersVisible = True
            '並べ替え不可
            .AllowSorting = False
            '**********************************************
            '列スタイル作成
            Dim styCol1 As New DataGridTextAlignColumn
            With styCol1
                ' Headers for title, author and publisher come from LOCAL_MSG(2) to (4), which
                ' Local_Msg_Set fills. The call-number header is fixed.
                .HeaderText = LOCAL_MSG(2)
                .MappingName = "書名"
                .Width = 280
                .NullText = ""
                .Alignment = HorizontalAlignment.Center
                .TextAlign = HorizontalAlignment.Left
                '選択時色設定
                .TextBox.BackColor = Grid_Search.SelectionBackColor
                .TextBox.ImeMode = ImeMode.Hiragana
                .TextBox.Font = Grid_Search.Font
            End With
            .GridColumnStyles.Add(styCol1)

            Dim styCol2 As New DataGridTextAlignColumn
            With styCol2
                .HeaderText = LOCAL_MSG(3)
                .MappingName = "著者名"
                .Width = 220
                .NullText = ""
                .Alignment = HorizontalAlignment.Center
                .TextAlign = HorizontalAlignment.Left
                '選択時色設定
                .TextBox.BackColor = Grid_Search.SelectionBackColor
                .TextBox.ImeMode = ImeMode.Hiragana
                .TextBox.Font = Grid_Search.Font
            End With
            .GridColumnStyles.Add(styCol2)

            Dim styCol3 As New DataGridTextAlignColumn
            With styCol3
                .HeaderText = LOCAL_MSG(4)
                .MappingName = "出版社"
                .Width = 160
                .NullText = ""
                .Alignment = HorizontalAlignment.Center
                .TextAlign = HorizontalAlignment.Left
                '選択時色設定
                .TextBox.BackColor = Grid_Search.SelectionBackColor
                .TextBox.ImeMode = ImeMode.Hiragana
                .TextBox.Font = Grid_Search.Font
            End With
            .GridColumnStyles.Add(styCol3)

            Dim styCol4 As New DataGridTextAlignColumn
            With styCol4
                .HeaderText = "請求番号"
                .MappingName = "請求番号"
                .Width = 100
                .NullText = ""
                .Alignment = HorizontalAlignment.Center
                .TextAlign = HorizontalAlignment.Left
                '選択時色設定
                .TextBox.BackColor = Grid_Search.SelectionBackColor
                .TextBox.ImeMode = ImeMode.Hiragana
                .TextBox.Font = Grid_Search.Font
            End With
            .GridColumnStyles.Add(styCol4)


        End With
        ' The reservation column exists only when Flg_Yoyaku is 1. Without it, 詳細 moves from
        ' display column 5 to 4, which shifts the positions the cell-change handler compares
        ' against.
        If Flg_Yoyaku = 1 Then
            Dim styCol7 As New DataGridImageTextBoxColumn
            With styCol7
                .HeaderText = LOCAL_MSG(5)
                .MappingName = "予約"
                .Alignment = HorizontalAlignment.Center
                .Width = 90
            End With
            tblStyle.GridColumnStyles.Add(styCol7)
        End If

        Dim styCol8 As New DataGridImageTextBoxColumn
        With styCol8
            .HeaderText = LOCAL_MSG(6)
            .MappingName = "詳細"
            .Alignment = HorizontalAlignment.Center
            .Width = 90
        End With
        tblStyle.GridColumnStyles.Add(styCol8)

        tblStyle.AlternatingBackColor = Color.Lavender
        tblStyle.GridLineColor = Color.SlateGray

        '**********************************************
        '検索一覧ｸﾞﾘｯﾄﾞ表示
        With Grid_Search
            ' The grid starts bound to the empty tblSearch and is read-only, with sorting and
            ' drag-drop turned off.
            .DataSource = tblSearch
            'キャプション表示
            .CaptionVisible = True
            '枠色設定
            .GridLineColor = Color.SlateGray
            '行スタイルセット
            .TableStyles(0).RowHeaderWidth = 25
            .TableStyles(0).AllowSorting = False
            'ドロップは不許可
            .AllowDrop = False
            '更新を不許可
            .ReadOnly = True
        End With
        '新規行は不許可
        Dim cm As CurrencyManager
        ' For a DataTable source the CurrencyManager's list is a DataView. Turning off AllowNew
        ' removes the blank append row at the bottom of the grid.
        cm = Me.BindingContext(Grid_Search.DataSource)
        Dim dv As DataView = cm.List
        dv.AllowNew = False

    End Sub
#End Region

#Region "SQL文の設定"
    Private Sub Set_SQL()
        oConn.ConnectionString = Connection
        'テーブル存在チェック
        If tblSearch.Rows.Count > 0 Then
            ' After the first run, tblSearch is the 検索 table itself. Fill appends rows to an
            ' existing table, so the old rows must be cleared first or each search would stack on
            ' the last one.
            tblSearch.Rows.Clear()
        End If
        'SQL文字列用の画像パス
        Dim ImgPath As String = Replace(ImagePath, "'", "''")
        strSQL = "SELECT Ｔ＿図書詳細.書名, " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｔ＿図書詳細.著者名, " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｔ＿図書詳細.出版社, " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｑ＿貸出可能冊数2.請求番号, " & Chr(13) & Chr(10)
        ' The first true test picks the status image. Any copy available gives Zoom.bmp. None
        ' available with a hold-out count gives Zoom_2. More than one copy with loans gives
        ' Zoom_4. A withdrawn-only or missing-only flag gives Zoom_2. If nothing matches, the
        ' result is Zoom_4; for example, 0 available, 0 hold-outs, 1 copy and both flags 0 yields
        ' Zoom_4.
        strSQL = strSQL & "(IIF(Ｑ＿貸出可能冊数2.貸出可能冊数>0,'" & ImgPath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数2.貸出可能冊数=0 AND Ｑ＿貸出可能冊数2.帯出禁止カウント>0,'" & ImgPath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数2.蔵書数>1 AND Ｑ＿貸出可能冊数2.貸出冊数>0,'" & ImgPath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0,'" & ImgPath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1,'" & ImgPath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数2.貸出可能冊数>0,'" & ImgPath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数2.帯出禁止カウント>0 ,'" & ImgPath & "Zoom.bmp','" & ImgPath & "Zoom_4.bmp')))))))) AS 詳細, " & Chr(13) & Chr(10)
        ' Every row gets the same reservation image path, Zoom.jpg.
        strSQL = strSQL & "('" & ImgPath & "Zoom.jpg') AS 予約, " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｔ＿図書詳細.ID, " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｑ＿貸出可能冊数2.帯出禁止カウント "
        strSQL = strSQL & "FROM (Ｔ＿図書 " & Chr(13) & Chr(10)
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & Chr(13) & Chr(10)
        strSQL = strSQL & "INNER JOIN Ｑ＿貸出可能冊数2 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数2.ID " & Chr(13) & Chr(10)
        strSQL = strSQL & "GROUP BY "
        strSQL = strSQL & "Ｔ＿図書詳細.書名, " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｔ＿図書詳細.著者名, " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｔ＿図書詳細.出版社, " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｑ＿貸出可能冊数2.請求番号, " & Chr(13) & Chr(10)
        ' SQL Server cannot group by a SELECT alias, so the whole IIF expression and the constant
        ' path are repeated here.
        strSQL = strSQL & "(IIF(Ｑ＿貸出可能冊数2.貸出可能冊数>0,'" & ImgPath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数2.貸出可能冊数=0 AND Ｑ＿貸出可能冊数2.帯出禁止カウント>0,'" & ImgPath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数2.蔵書数>1 AND Ｑ＿貸出可能冊数2.貸出冊数>0,'" & ImgPath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0,'" & ImgPath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1,'" & ImgPath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数2.貸出可能冊数>0,'" & ImgPath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数2.帯出禁止カウント>0 ,'" & ImgPath & "Zoom.bmp','" & ImgPath & "Zoom_4.bmp')))))))), " & Chr(13) & Chr(10)
        strSQL = strSQL & "('" & ImgPath & "Zoom.jpg'), " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｔ＿図書詳細.ID, " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｑ＿貸出可能冊数2.帯出禁止カウント, "
        ' The kana columns are grouped but not selected, so the ORDER BY built below can sort on
        ' them without an aggregate.
        strSQL = strSQL & "Ｔ＿図書詳細.書名かな, " & Chr(13) & Chr(10)
        strSQL = strSQL & "Ｔ＿図書詳細.著者名かな " & Chr(13) & Chr(10)
        ' Without the sort file the query has no ORDER BY, and row order is left to the server.
        If System.IO.File.Exists(KensakuFILENAME) = True Then
            Dim ELEMENT_NM As String    'XMLの要素名
            Dim i As Integer = 1
            Dim XmlReader As System.Xml.XmlTextReader
            XmlReader = New System.Xml.XmlTextReader(KensakuFILENAME)
            XmlReader.XmlResolver = Nothing
            While XmlReader.Read()
                '優先順位１のフィールドに昇順
                If XmlReader.LocalName = "Personal1" Then
                    ELEMENT_NM = XmlReader.ReadString
                    If i = 1 Then
                        ' Each Personal1 element names one column of Ｔ＿図書詳細, with any ] doubled
                        ' for bracket quoting. For example, 書名かな then 著者名かな gives "ORDER BY
                        ' Ｔ＿図書詳細.[書名かな],Ｔ＿図書詳細.[著者名かな]".
                        strSQL = strSQL & "ORDER BY Ｔ＿図書詳細.[" & Replace(ELEMENT_NM, "]", "]]") & "]"
                        i = i + 1
                    Else
                        strSQL = strSQL & ",Ｔ＿図書詳細.[" & Replace(ELEMENT_NM, "]", "]]") & "]"
                        i = i + 1
                    End If
                End If
            End While
            XmlReader.Close()
        End If
        ' The grid applies tblStyle only to a list named 検索, so this must match the table name
        ' used by Fill and SetDataBinding.
        tblStyle.MappingName = "検索"
        oDa = New SqlDataAdapter(strSQL, oConn)
        oDa.Fill(dtSet, "検索")
        ' tblSearch now refers to the filled dataset table instead of the one CreateTable built.
        tblSearch = dtSet.Tables("検索")
        ' Binding through (dtSet, 検索) is what makes BindingContext.Item(dtSet, "検索") in the
        ' navigation buttons the same CurrencyManager that drives the grid.
        Grid_Search.SetDataBinding(dtSet, "検索")
    End Sub
#End Region

End Class
