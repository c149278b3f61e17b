' Shows the search results in a maximized grid. On load it reads the operating settings XML,
' builds the result table and grid style, and hides the start-range controls. Set_SQL queries
' title, author, publisher, an image path for the availability state, a fixed reservation image
' path and the ID. It orders them by keys from the sort-settings XML and rebinds the grid to the
' "検索" table of dtSet. The navigation buttons move the binding position of that same table. A
' change of current cell updates the caption and, on the reservation or detail image column, opens
' the matching dialog. tblSearch, dtSet, lastRow and the flags read on load are state shared by
' all these methods.
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO
Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    '共通変数の定義

    '接続文字列、接続オブジェクト、SQL文、DataSetオブジェクト変数の宣言

    'DataGridTableStyle宣言

    Public Shared Property frm_13_Search_Instance() As frm_13_Search
        Get
            ' Shared slot for the open search form; Load stores the current instance here, so it
            ' holds the last form loaded.
            Return _frm_13_Search_Instance
        End Get
        Set(ByVal Value As frm_13_Search)
            _frm_13_Search_Instance = Value
        End Set
    End Property

    Private Sub frm_13_Search_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frm_13_Search_Instance = Me

        '共通変数の定義
        If System.IO.File.Exists(School) = True Then
            ' Each node's local name is checked and ReadString consumes that element's text; a
            ' non-numeric Mode or Flg_Yoyaku makes CInt throw. If the file is absent, School_Mode,
            ' Strubg and Flg_Yoyaku keep their earlier values, and KensakuFILENAME below is built
            ' from whatever Strubg already holds.
            Dim ReadXml As XmlTextReader = New XmlTextReader(School) 'データ読込
            Do While ReadXml.Read
                If ReadXml.LocalName = "Mode" Then                  '運用モード
                    School_Mode = CInt(ReadXml.ReadString)
                End If
                If ReadXml.LocalName = "UseMstDir" Then             '共通Dirのパス文字列を取得
                    Strubg = ReadXml.ReadString
                End If
                If ReadXml.LocalName = "Flg_Yoyaku" Then            '予約サービスの有無チェック
                    Flg_Yoyaku = CInt(ReadXml.ReadString)
                End If
            Loop
            ReadXml.Close()
        End If


        '接続文字列の定義
        Connection = main.MC.Str.GetServerConnection()

        '並び替え検索設定ファイルのパス
        KensakuFILENAME = Strubg + "NarabikaeKensaku.xml"

        ' The path ends in a backslash so Set_SQL can append the image file names directly inside
        ' its SQL literals.
        ImagePath = Application.StartupPath & "\Images\"
        'データグリット拡大鏡のパス(格納場所)
        ImagePath2 = Application.StartupPath & "\Images\"

        Call Local_Msg_Set()

        CreateTable()   '検索表作成

        ' Order matters: CreateTable must run before CreateStyle, which binds the grid to
        ' tblSearch and disables its add-row. Flg_Yoyaku must already be read, because CreateStyle
        ' adds the reservation column only when it is 1.
        CreateStyle()   'テキスト内容、サイズ設定

        'データグリットが空でない場合
        If tblSearch.Rows.Count = 0 Then
        Else
            ' Highlights the current row and remembers it in lastRow, the same field the
            ' cell-changed handler uses to pick the title for the caption.
            Grid_Search.Select(Me.Grid_Search.CurrentCell.RowNumber)

            Dim currentRow As Integer = Me.Grid_Search.CurrentCell.RowNumber    'データグリット上の現在行

            Grid_Search.Select(currentRow)                                      '上記の行の背景色を青くする

            lastRow = currentRow
        End If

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

        ' With KeyPreview on, the form's key events fire before those of the focused control.
        Me.KeyPreview = True

        '最大化表示
        Me.WindowState = FormWindowState.Maximized

    End Sub

    Public Property txt_Narabi() As String
        Get
            txt_Narabi = CStr(Id)
        End Get
        Set(ByVal Value As String)
            ' The setter needs numeric text ("3" becomes 3, anything non-numeric makes CInt
            ' throw), then calls Narabikae, so assigning this property both stores Id and runs
            ' that routine.
            Id = CInt(Value)
            Narabikae()
        End Set
    End Property


    ''' <summary>
    ''' Runs on every current-cell change, including the changes this handler makes itself, so each
    ''' assignment to CurrentCell below re-enters it.
    ''' </summary>
    Private Sub Grid_Search_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Search.CurrentCellChanged

        Cursor = Cursors.WaitCursor

        If tblSearch.Rows.Count = 0 Then
            'データが無ければ、キャプションへ該当件数「なし」
            Me.Grid_Search.CaptionText = "本のかず" + "　-　" + "[なし]"
        Else
            'データがあれば、現在の行を選択させる
            Grid_Search.Select(Me.Grid_Search.CurrentCell.RowNumber)

            '現在の行No.を取得し
            Dim currentRow As Integer = Me.Grid_Search.CurrentCell.RowNumber

            Me.Grid_Search.Select(currentRow)     '現在行選択

            lastRow = currentRow

            'キャプションに該当件数と現在行の書名を表示
            Me.Grid_Search.CaptionText = "本のかず" + "　-　" + "[ " + Format(Me.Grid_Search.CurrentCell.RowNumber + 1, "#,###") + " / " + Format(tblSearch.Rows.Count, "#,###") + " ] " + CStr(tblSearch.Rows(lastRow).Item(0))
            ' Image columns are found by counting back from the end of tblSearch's columns. After
            ' the branches, the current cell goes back to column 0, which re-enters this handler
            ' on a plain column and lets a later click on the same image cell count as a change
            ' again.
            Dim column As Integer = Me.Grid_Search.CurrentCell.ColumnNumber

            '予約列の場合
            If Flg_Yoyaku = 1 AndAlso column = tblSearch.Columns.Count - 4 Then
                ' The Zoom_3, Zoom_2 and Zoom_1 markers in Item(3) refuse a reservation. Each
                ' moves the current cell to column 1 of the same row and returns at once, skipping
                ' the move to column 0 and the cursor reset.
                If InStr(CStr(tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(3)), "Zoom_3.bmp") > 0 Then
                    MessageBox.Show("よやくできません。", "よやくエラー", _
                                  MessageBoxButtons.OK, _
                                  MessageBoxIcon.Error)
                    Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                    Exit Sub
                End If

                If InStr(CStr(tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(3)), "Zoom_2.bmp") > 0 Then
                    MessageBox.Show("よやくできません。", "よやくエラー", _
                                  MessageBoxButtons.OK, _
                                  MessageBoxIcon.Error)
                    Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                    Exit Sub
                End If

                If InStr(CStr(tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(3)), "Zoom_1.bmp") > 0 Then
                    MessageBox.Show("よやくできません。", "よやくエラー", _
                                  MessageBoxButtons.OK, _
                                  MessageBoxIcon.Error)
                    Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                    Exit Sub
                End If

                ' With the Zoom_4 marker, the dialog opens only when Item(3) compares greater than
                ' Item(4); otherwise nothing opens. Any Item(3) without one of the four markers
                ' opens the dialog unconditionally in the Else branch.
                If InStr(CStr(tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(3)), "Zoom_4.bmp") > 0 Then
                    If tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(3) > tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(4) Then

                        ' The reservation dialog receives this form's name and the row's Item(5)
                        ' as both its book ID and label text; ShowDialog blocks until it closes.
                        Dim frm As New frm_Etc_Yoyaku
                        frm.OwnerFormName = Name
                        frm.txt_BookID = CStr(tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(5))
                        frm.lbl_BookCode.Text = "蔵書番号"
                        frm.lbl_BookCode1.Text = CStr(tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(5))
                        frm.ShowDialog()

                    End If
                Else
                    Dim frm As New frm_Etc_Yoyaku
                    frm.OwnerFormName = Name
                    frm.txt_BookID = CStr(tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(5))
                    frm.lbl_BookCode.Text = "蔵書番号"
                    frm.lbl_BookCode1.Text = CStr(tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(5))
                    frm.ShowDialog()

                End If
                '詳細列の場合
            ElseIf column = tblSearch.Columns.Count - 3 Then


                ' 詳細へ Start 
                Dim frm As New frm_Etc_BookID_Detail3

                frm.StartPosition = FormStartPosition.CenterScreen
                frm.OwnerFormName = Name
                '蔵書ＩＤをパラメータでセット
                If Flg_Yoyaku = 1 Then
                    ' Which field holds the ID depends on the flag: Item(5) when reservations are
                    ' enabled, Item(4) otherwise.
                    frm.txt_BookID = CStr(tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(5))
                Else
                    frm.txt_BookID = CStr(tblSearch.Rows(Me.Grid_Search.CurrentRowIndex).Item(4))
                End If
                frm.ShowDialog()
                ' 詳細へ End 

            Else
                ' Any other column only re-highlights the current row.
                Me.Grid_Search.Select(Me.Grid_Search.CurrentCell.RowNumber)
            End If

            '大見出し領域を見える形 
            Me.Grid_Search.CurrentCell = New DataGridCell(Me.Grid_Search.CurrentCell.RowNumber, 0)
        End If

        Cursor = Cursors.Arrow

    End Sub

    Private Sub but_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Close.Click
        Me.Close()
    End Sub

    Private Sub but_first_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_first.Click

        ' Needs the grid bound to dtSet's "検索" table, which Set_SQL does, so that the binding
        ' position and tblSearch's row count describe the same rows.
        If tblSearch.Rows.Count = 0 Then Exit Sub

        Cursor = Cursors.WaitCursor

        Dim oldRow As Integer       '上の行 int型

        ' The old position is saved before the jump so its highlight can be cleared afterwards;
        ' Select and UnSelect only change highlighting, not the position.
        oldRow = Me.BindingContext(dtSet, "検索").Position

        '開始行へ変更
        Me.BindingContext(dtSet, "検索").Position = 0

        'じやつぐりDataGridで「開始行変更」を反映
        Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)

        '上の行を解除
        Grid_Search.UnSelect(oldRow)

        '開始行
        Dim inew As Integer = 0

        Me.Grid_Search.CaptionText = "本のかず" + "　-　" + "[ " + Format(inew + 1, "#,###") + " / " + Format(tblSearch.Rows.Count, "#,###") + " ] " + CStr(tblSearch.Rows(inew).Item(0))

        DisPosition()

        Cursor = Cursors.Arrow
    End Sub

    Private Sub but_proceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_proceed.Click
        ' The CurrencyManager clamps the position to the valid range. On row 0, stepping back
        ' leaves it at 0, UnSelect targets row 1, and the caption shows "[ 1 / n ]".
        If tblSearch.Rows.Count = 0 Then Exit Sub
        '１行上へ
        Me.BindingContext(dtSet, "検索").Position = Me.BindingContext(dtSet, "検索").Position - 1

        'じやつぐりDataGridで「前の行」を反映
        Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)

        '上の行を解除
        Grid_Search.UnSelect(Me.BindingContext(dtSet, "検索").Position + 1)

        '現在行
        Dim inew As Integer = Me.BindingContext(dtSet, "検索").Position

        Me.Grid_Search.CaptionText = "本のかず" + "　-　" + "[ " + Format(inew + 1, "#,###") + " / " + Format(tblSearch.Rows.Count, "#,###") + " ] " + CStr(tblSearch.Rows(inew).Item(0))

        DisPosition()
    End Sub

    Private Sub but_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Next.Click
        ' Stepping past the end is clamped too: with 50 rows on index 49, the position stays 49,
        ' row 48 is unselected and the caption reads "[ 50 / 50 ]".
        If tblSearch.Rows.Count = 0 Then Exit Sub

        '１行下へ
        Me.BindingContext(dtSet, "検索").Position = Me.BindingContext(dtSet, "検索").Position + 1

        'じやつぐりDataGridで「次の行」を反映
        Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)

        '上の行を解除
        Grid_Search.UnSelect(Me.BindingContext(dtSet, "検索").Position - 1)

        '現在行
        Dim inext As Integer = Me.BindingContext(dtSet, "検索").Position

        Me.Grid_Search.CaptionText = "本のかず" + "　-　" + "[ " + Format(inext + 1, "#,###") + " / " + Format(tblSearch.Rows.Count, "#,###") + " ] " + CStr(tblSearch.Rows(inext).Item(0))

        DisPosition()
    End Sub

    Private Sub but_last_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_last.Click
        If tblSearch.Rows.Count = 0 Then Exit Sub

        Dim oldRow As Integer       '上の行 int型
        ' Setting Position to Rows.Count, one past the end, is clamped to the last index: 50 rows
        ' give 49 and the caption "[ 50 / 50 ]".
        oldRow = Me.BindingContext(dtSet, "検索").Position

        '最終行へ
        Me.BindingContext(dtSet, "検索").Position = tblSearch.Rows.Count
        'じやつぐりDataGridで「最終行」を反映
        Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)
        '上の行を解除
        Grid_Search.UnSelect(oldRow)

        Dim inew As Integer = Me.BindingContext(dtSet, "検索").Position
        Me.Grid_Search.CaptionText = "本のかず" + "　-　" + "[ " + Format(inew + 1, "#,###") + " / " + Format(tblSearch.Rows.Count, "#,###") + " ] " + CStr(tblSearch.Rows(inew).Item(0))

        DisPosition()

    End Sub
    Private Sub DisPosition()
        Dim iy As Integer = Me.Grid_Search.CurrentCell.RowNumber + 1    '次の行
        Dim ix As Integer = Me.Grid_Search.CurrentCell.RowNumber        '現在行
    End Sub

    Private Sub CreateTable()

        '他の用途で利用している可能性があるため、既に作成され
        '中身があると想定されるtblSearchを初期化する
        tblSearch.Clear()       '内容クリア
        ' Columns are cleared after the rows so the table gets a fresh schema. This column order
        ' defines the Item(n) positions only until Set_SQL replaces tblSearch with the filled
        ' table, whose columns follow its SELECT list.
        tblSearch.Columns.Clear()   '型設定クリア

        '列の追加
        tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("貸出可能冊数", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("予約", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))
    End Sub

    Private Sub CreateStyle()

        '初期化
        tblStyle = New DataGridTableStyle

        'DataGrid1にセット
        Grid_Search.TableStyles.Add(tblStyle)

        'grid上の行とセルの設定
        tblStyle.PreferredRowHeight = 30
        tblStyle.RowHeadersVisible = True
        tblStyle.AllowSorting = False


        ' Used at the end to reach the DataView behind the grid's binding.
        Dim _currencyManager As CurrencyManager

        '文字位置・サイズの設定
        Dim colText As New DataGridTextAlignColumn
        colText.HeaderText = LOCAL_MSG(2) '書名
        colText.MappingName = "書名"
        colText.Width = 280
        colText.NullText = ""
        colText.Alignment = HorizontalAlignment.Center
        colText.TextAlign = HorizontalAlignment.Left
        colText.TextBox.BackColor = Me.Grid_Search.SelectionBackColor
        colText.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        colText.TextBox.Font = Grid_Search.Font
        ' The three text columns are 280, 280 and 180 wide, with centered headers, left-aligned
        ' text and Hiragana IME in their edit boxes.
        tblStyle.GridColumnStyles.Add(colText)

        Dim colText2 As New DataGridTextAlignColumn
        colText2.HeaderText = LOCAL_MSG(3) '著者名
        colText2.MappingName = "著者名"
        colText2.Width = 280
        colText2.NullText = ""
        colText2.Alignment = HorizontalAlignment.Center
        colText2.TextAlign = HorizontalAlignment.Left
        colText2.TextBox.BackColor = Me.Grid_Search.SelectionBackColor
        colText2.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        colText2.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(colText2)

        Dim colText3 As New DataGridTextAlignColumn
        colText3.HeaderText = LOCAL_MSG(4) '出版社
        colText3.MappingName = "出版社"
        colText3.Width = 180
        colText3.NullText = ""
        colText3.Alignment = HorizontalAlignment.Center
        colText3.TextAlign = HorizontalAlignment.Left
        colText3.TextBox.BackColor = Me.Grid_Search.SelectionBackColor
        colText3.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        colText3.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(colText3)

        ' The reservation column exists only when Flg_Yoyaku is 1, so the detail column is grid
        ' column 4 with it and column 3 without it.
        If (Flg_Yoyaku = 1) Then
            Dim ImageColumn_5 As DataGridImageTextBoxColumn
            ImageColumn_5 = New DataGridImageTextBoxColumn
            ImageColumn_5.HeaderText = LOCAL_MSG(5)
            ImageColumn_5.MappingName = ("予約")
            ImageColumn_5.Alignment = HorizontalAlignment.Center
            ImageColumn_5.Width = 90
            tblStyle.GridColumnStyles.Add(ImageColumn_5)
        End If

        Dim ImageColumn_6 As DataGridImageTextBoxColumn
        ImageColumn_6 = New DataGridImageTextBoxColumn
        ImageColumn_6.HeaderText = LOCAL_MSG(6)
        ImageColumn_6.MappingName = ("詳細")
        ImageColumn_6.Alignment = HorizontalAlignment.Center
        ImageColumn_6.Width = 110
        tblStyle.GridColumnStyles.Add(ImageColumn_6)

        tblStyle.AlternatingBackColor = Color.Lavender
        tblStyle.GridLineColor = Color.SlateGray

        ' The grid is first bound to tblSearch itself; Set_SQL rebinds it to dtSet's "検索" table.
        Grid_Search.DataSource = tblSearch

        Grid_Search.CaptionVisible = True

        Grid_Search.GridLineColor = Color.SlateGray

        Grid_Search.TableStyles(0).RowHeaderWidth = 25
        Grid_Search.TableStyles(0).AllowSorting = False

        Grid_Search.AllowDrop = False
        Grid_Search.ReadOnly = True

        _currencyManager = CType(BindingContext(Grid_Search.DataSource), CurrencyManager)
        ' A DataTable is bound through a DataView, so AllowNew False removes the blank add-row at
        ' the bottom of the grid.
        CType(_currencyManager.List, DataView).AllowNew = False

    End Sub

    Private Sub Set_SQL()

        'SQLオブジェクトのCommandTextプロパティにCommand文字列を設定
        oConn.ConnectionString = Connection

        Dim keyName As String
        Dim Index As Integer


        ' Fill appends to an existing table, so the rows are cleared first; once tblSearch is
        ' dtSet's "検索" table, this prevents duplicates on repeated calls.
        If tblSearch.Rows.Count > 0 Then
            tblSearch.Rows.Clear()
        End If

        strSQL = "SELECT Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL = strSQL & "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL = strSQL & "Ｔ＿図書詳細.出版社, " & vbCrLf
        ' The nested IIF picks one image file per row. For example, 0 lendable copies with a
        ' restricted count of 1 gives Zoom_2.bmp, and 0 lendable, restricted 0, 2 holdings and 2
        ' on loan gives Zoom_4.bmp. Withdrawn or missing copies give Zoom_2.bmp.
        strSQL = strSQL & "(IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & ImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0,'" & ImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0,'" & ImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ= 1 AND Ｔ＿図書.不明図書フラグ= 0,'" & ImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ= 0 AND Ｔ＿図書.不明図書フラグ= 1,'" & ImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & ImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.帯出禁止カウント>0 ,'" & ImagePath & "Zoom.bmp','" & ImagePath & "Zoom_4.bmp')))))))) AS 詳細, " & vbCrLf
        ' Every row gets the same Zoom.jpg path for the reservation column.
        strSQL = strSQL & "('" & ImagePath & "Zoom.jpg') AS 予約, " & vbCrLf
        strSQL = strSQL & "Ｔ＿図書詳細.ID, " & vbCrLf
        strSQL = strSQL & "Ｑ＿貸出可能冊数.帯出禁止カウント "
        strSQL = strSQL & "FROM (Ｔ＿図書 " & vbCrLf
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
        strSQL = strSQL & "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf
        ' GROUP BY repeats every selected expression and adds the two kana columns, so an ORDER BY
        ' key from the settings file that names one of them is valid under the grouping.
        strSQL = strSQL & "GROUP BY "
        strSQL = strSQL & "Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL = strSQL & "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL = strSQL & "Ｔ＿図書詳細.出版社, " & vbCrLf
        strSQL = strSQL & "(IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & ImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0,'" & ImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0,'" & ImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ= 1 AND Ｔ＿図書.不明図書フラグ= 0,'" & ImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ= 0 AND Ｔ＿図書.不明図書フラグ= 1,'" & ImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & ImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.帯出禁止カウント>0 ,'" & ImagePath & "Zoom.bmp','" & ImagePath & "Zoom_4.bmp')))))))), " & vbCrLf
        strSQL = strSQL & "('" & ImagePath & "Zoom.jpg'), " & vbCrLf
        strSQL = strSQL & "Ｔ＿図書詳細.ID, " & vbCrLf
        strSQL = strSQL & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
        strSQL = strSQL & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        strSQL = strSQL & "Ｔ＿図書詳細.著者名かな " & vbCrLf

        ' The first Personal1 value starts the ORDER BY and later ones are appended after commas.
        ' For example, 書名かな then 著者名かな gives "ORDER BY Ｔ＿図書詳細.書名かな,Ｔ＿図書詳細.著者名かな". With no file or
        ' no Personal1 entries there is no ORDER BY.
        If File.Exists(KensakuFILENAME) Then
            Index = 1
            Dim ReadXml As XmlTextReader = New XmlTextReader(KensakuFILENAME)
            While ReadXml.Read
                Select Case ReadXml.LocalName
                    Case "Personal1"
                        keyName = ReadXml.ReadString
                        If Index = 1 Then
                            strSQL = strSQL & "ORDER BY Ｔ＿図書詳細." & keyName
                            Index = Index + 1
                        Else
                            strSQL = strSQL & ",Ｔ＿図書詳細." & keyName
                            Index = Index + 1
                        End If
                End Select
            End While
            ReadXml.Close()
        End If

        ' A DataGridTableStyle applies only to a list whose name matches its MappingName, so it is
        ' set to "検索" before the grid is bound to that table.
        tblStyle.MappingName = "検索"

        ' oConn got its connection string at the top of this method; the adapter opens and closes
        ' it itself during Fill.
        oDa = New SqlDataAdapter(strSQL, oConn)

        'DataSetへ追加
        oDa.Fill(dtSet, "検索")

        'DataTableの設定
        tblSearch = dtSet.Tables("検索")

        'DataGridに接続
        Grid_Search.SetDataBinding(dtSet, "検索")

    End Sub
End Class
