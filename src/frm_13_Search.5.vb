' Runs a book search from the title, author and content boxes: it fills the SearchKey slots,
' builds one condition with SqlWhere, counts matches with getDataCount and then rebuilds the list
' with CreateGrid_editingList.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class frm_13_Search
	Inherits System.Windows.Forms.Form
#Region " Windows フォーム デザイナーで生成されたコード "
    '[SearchKeyコントロール配列の例]
    '    Controlｎ名.Text     項目名
    '    SearchKey(n).SearchItemName = Controlｎ名.Text
    '        （SearchItemName:項目名）
    '    SearchKey(n).SearchItemFrom = Controlｎ+名.Text
    '    SearchKey(n).SearchItemTo = Controlｎ+名.Text
    '        （SearchItemFrom:内容（From）、SearchItemTo:内容（To）
#End Region

    Private Sub but_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_search.Click
        Dim i As Integer
        Dim lngCount As Integer = 0
        tblStyle.MappingName = "検索"
        Dim strWhere As String
        Dim frmMsg As frm_Ex_Msgbox
        Dim strMsg As String

        ' All four slots are cleared so that slot 3, which this handler never fills, and values
        ' from an earlier search don't reach SqlWhere.
        For i = 0 To 3
            SearchKey(i).SearchItemName = ""
            SearchKey(i).SearchItemFrom = ""
            SearchKey(i).SearchItemTo = ""
        Next

        ' Only the From value is set for each key; To stays empty.
        SearchKey(0).SearchItemName = "書名"
        SearchKey(0).SearchItemFrom = txt_Syomei.Text
        SearchKey(1).SearchItemName = "著者名"
        SearchKey(1).SearchItemFrom = txt_Tyosyamei.Text
        SearchKey(2).SearchItemName = "内容"
        SearchKey(2).SearchItemFrom = txt_Naiyou.Text

        ' The same condition string drives the count, getData and the grid, so all three use one
        ' filter.
        strWhere = SqlWhere()
        lngCount = getDataCount(strWhere)
        Rec_Count = lngCount
        If lngCount = 0 Then
            frmMsg = New frm_Ex_Msgbox()
            strMsg = ""
            CreateGrid_editingList(strWhere)
        Else
            ' For example, 999 matches call getData first, while 1000 or more skip it and show the
            ' wait cursor instead.
            If Rec_Count < 1000 Then
                getData(strWhere)
            Else
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            End If
            CreateGrid_editingList(strWhere)
        End If
        ' The cursor is reset on every path, including zero matches.
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

End Class
