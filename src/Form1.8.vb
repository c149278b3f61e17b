' Responds when the current cell of the search-result grid changes. It refreshes the grid caption
' with the row position, the row count and the selected row's first column. Two columns near the
' end of the table act as buttons: one opens a reservation dialog after checking the row, and the
' other opens a book-detail dialog. The selected row is kept in lastRow, a field shared with the
' rest of the form. The current cell is then moved to column 0, so clicking the same button column
' again changes the cell and raises the event anew.
Option Strict Off
Option Explicit On
Imports System
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports VBReport7
Imports VBReport7.Xls
Imports VBReport7.Viewer

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One search condition: an item name, a From/To range and a join value, plus text for several
    ''' book fields.
    ''' </summary>
    Friend Structure Rec_Search
        Dim SearchItemName As String
        Dim SearchItemFrom As String
        Dim SearchItemTo As String
        Dim SearchItemJoin As String
        Dim Syomei As String
        Dim Tyosyamei As String
        Dim Sousyomei As String
        Dim Bunrui As String
        Dim Naiyou As String
        Dim Hokan As String
    End Structure

    ''' <summary>
    ''' One result row: a registration number and ID, with titles, author and series names each
    ''' paired with a kana field, plus location, classification and a lending flag.
    ''' </summary>
    Public Structure Rec_SearchData
        Dim TourokuNO As Double
        Dim ID As Integer
        Dim Syomei As String
        Dim SyomeiKana As String
        Dim Tyosyamei As String
        Dim TyosyameiKana As String
        Dim Sousyomei As String
        Dim SousyomeiKana As String
        Dim Syuppan As String
        Dim Hokan As String
        Dim Naiyou As String
        Dim Seikyu As String
        Dim Bunrui As String
        Dim Bunrui_S As String
        Dim Kasidasi_F As String
    End Structure

    '予約処理用

    Private Sub Grid_Search_CurrentCellChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Search.CurrentCellChanged

        Dim Row As Integer

        Dim f As frm_Etc_Yoyaku
        Dim v As frm_Etc_BookID_Detail3

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' With no rows there is no valid current cell, so only the caption is set.
        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "本のかず　-　[なし]"
        Else

            'キャプションを設定
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Row = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(Row)

            lastRow = Row

            ' Row index 1233 in a 5000-row table gives "[ 1,234 / 5,000 ]", followed by column 0
            ' of that row.
            Grid_Search.CaptionText = "本のかず　-　[ " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(lastRow).Item(0))

            '予約画像列クリックイベント発生
            Select Case Grid_Search.CurrentCell.ColumnNumber
                ' The button columns are counted from the end, so with 10 columns, column 5
                ' reserves and column 6 shows detail.
                Case tblSearch.Columns.Count - 5
                    ' Outside reservation mode (Flg_Yoyaku other than 1), clicking this column
                    ' does nothing.
                    If Flg_Yoyaku = 1 Then
                        ' Column 4 holds an image file name, and any of the three names checked
                        ' here blocks a reservation.
                        If InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_3.bmp", CompareMethod.Binary) > 0 Then
                            MessageBox.Show("よやくできません。", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ' Moving the cell to column 1 raises this handler again, and that pass
                            ' falls into Case Else.
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub
                        End If
                        If InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_2.bmp", CompareMethod.Binary) > 0 Then
                            MessageBox.Show("よやくできません。", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub
                        End If
                        If InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_1.bmp", CompareMethod.Binary) > 0 Then
                            MessageBox.Show("よやくできません。", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub
                        End If
                        ' A value above zero in column 6 marks the book as not to be lent, so it
                        ' cannot be reserved.
                        If tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6) > 0 Then
                            MessageBox.Show("この本は、帯出禁止のため予約できません。", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub
                        End If
                        ' Both branches open the same dialog, passing the book number from column
                        ' 5.
                        If InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_4.bmp", CompareMethod.Binary) > 0 Then
                            f = New frm_Etc_Yoyaku
                            f.OwnerFormName = Me.Name '親(呼会元)フォームの名前をセットする。
                            f.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                            f.lbl_BookCode.Text = "蔵書番号"
                            f.lbl_BookCode1.Text = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                            f.ShowDialog()
                        Else
                            f = New frm_Etc_Yoyaku
                            f.OwnerFormName = Me.Name '親(呼会元)フォームの名前をセットする。
                            f.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                            f.lbl_BookCode.Text = "蔵書番号"
                            f.lbl_BookCode1.Text = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                            f.ShowDialog()
                        End If

                    End If
                Case tblSearch.Columns.Count - 4
                    v = New frm_Etc_BookID_Detail3
                    v.OwnerFormName = Me.Name '親(呼会元)フォームの名前をセットする。
                    ' Where the book number sits depends on the mode: column 5 when reserving,
                    ' column 4 otherwise.
                    If Flg_Yoyaku = 1 Then
                        v.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                    Else
                        v.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4)
                    End If
                    v.ShowDialog()
                Case Else
                    Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            End Select

            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 0)

        End If
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

End Class
