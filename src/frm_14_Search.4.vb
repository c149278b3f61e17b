Imports System.Data.SqlClient
Imports C_Common.Common
Imports C_Common.ErrorCommon
Imports C_Common.dbOpeClass
Imports VBReport7.Xls.Report


Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the search when the button is clicked, turning up to three item/value pairs on the form
    ''' into the SearchKey and S_serch arrays and then building a WHERE string with SqlWhere and
    ''' passing it to CreateGrid_editingList. Each slot takes its value from whichever input is
    ''' visible: a combo box, a date box or a free-text box. In the text box, wildcard conversion is
    ''' optional. SqlWhere is called only after all three slots are filled, so their order matters.
    ''' The wait cursor is restored only if the handler reaches its end.
    ''' </summary>
    Private Sub but_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_search.Click

        Me.Cursor = Cursors.WaitCursor
        tblStyle.MappingName = "検索"
        ' Clears four slots although only three are filled below, so slot 3 and any unused slot
        ' carry no criteria from an earlier click; SearchItemJoin is not cleared here.
        For i_cnt As Integer = 0 To 3
            SearchKey(i_cnt).SearchItemName = ""
            SearchKey(i_cnt).SearchItemFrom = ""
            SearchKey(i_cnt).SearchItemTo = ""
        Next
        S_serch(0) = "" : S_serch(1) = "" : S_serch(2) = ""
        If cob_item1.Text.Trim <> "" Then
            SearchKey(0).SearchItemName = cob_item1.Text.Trim
            ' Select Case True takes the first true case, so a visible combo wins over a visible
            ' date box, which wins over the text box.
            Select Case True
                Case cob_start1.Visible = True
                    SearchKey(0).SearchItemFrom = cob_start1.Text.Trim
                    SearchKey(0).SearchItemTo = ""
                Case txt_Date1.Visible = True
                    ' A date that IsDate rejects gives an empty From.
                    If IsDate(txt_Date1.Text) = True Then
                        SearchKey(0).SearchItemFrom = txt_Date1.Text.Trim
                    Else
                        SearchKey(0).SearchItemFrom = ""
                    End If
                ' For this item name, when neither the combo nor the date box is visible, nothing
                ' is assigned and From stays empty from the reset above.
                Case SearchKey(0).SearchItemName = "登録番号"
                Case Else
                    ' The trimmed text is written back so the later comparison and the box show
                    ' the same value.
                    txt_start1.Text = txt_start1.Text.Trim
                    Dim st_cnt1 As String = txt_start1.Text
                    If CheckBox1.Checked = True Then
                        ' Each character listed in Label17.Text becomes "%"; for example, if the
                        ' label holds "*" and the input is "a*b", the result is "a%b" before
                        ' Data_Check.
                        For Each c As Char In Label17.Text
                            st_cnt1 = st_cnt1.Replace(c.ToString, "%")
                        Next
                        st_cnt1 = Data_Check(st_cnt1)
                        ' S_serch(0) is set only when the conversion changed the input; without
                        ' the checkbox, the raw trimmed text is used as From and S_serch(0) stays
                        ' empty.
                        If txt_start1.Text.Trim = st_cnt1 Then
                            S_serch(0) = ""
                        Else
                            S_serch(0) = st_cnt1
                        End If
                    End If
                    SearchKey(0).SearchItemFrom = st_cnt1
                    SearchKey(0).SearchItemTo = ""

            End Select

            ' Slots 0 and 1 get a join chosen by their own checkbox; slot 2 is given none in this
            ' method.
            If lbl_and.Checked = True Then
                SearchKey(0).SearchItemJoin = " AND "
            Else
                SearchKey(0).SearchItemJoin = " OR "
            End If
        End If
        ' Same steps as slot 0, but with no special case for an item name.
        If cob_item2.Text.Trim <> "" Then
            SearchKey(1).SearchItemName = cob_item2.Text.Trim
            Select Case True
                Case cob_start2.Visible = True
                    SearchKey(1).SearchItemFrom = cob_start2.Text.Trim
                    SearchKey(1).SearchItemTo = ""
                Case txt_Date3.Visible = True
                    If IsDate(txt_Date3.Text) = True Then
                        SearchKey(1).SearchItemFrom = txt_Date3.Text.Trim
                    Else
                        SearchKey(1).SearchItemFrom = ""
                    End If
                Case Else
                    txt_start2.Text = txt_start2.Text.Trim
                    Dim st_cnt2 As String = txt_start2.Text
                    If CheckBox2.Checked = True Then
                        For Each c As Char In Label17.Text
                            st_cnt2 = st_cnt2.Replace(c.ToString, "%")
                        Next
                        st_cnt2 = Data_Check(st_cnt2)
                        If txt_start2.Text.Trim = st_cnt2 Then
                            S_serch(1) = ""
                        Else
                            S_serch(1) = st_cnt2
                        End If
                    End If
                    SearchKey(1).SearchItemFrom = st_cnt2
                    SearchKey(1).SearchItemTo = ""
            End Select
            If lbl_and2.Checked = True Then
                SearchKey(1).SearchItemJoin = " AND "
            Else
                SearchKey(1).SearchItemJoin = " OR "
            End If
        End If

        ' Third slot, same steps again, with no join assignment.
        If cob_item3.Text.Trim <> "" Then
            SearchKey(2).SearchItemName = cob_item3.Text.Trim
            Select Case True
                Case cob_start3.Visible = True
                    SearchKey(2).SearchItemFrom = cob_start3.Text.Trim
                    SearchKey(2).SearchItemTo = ""
                Case txt_Date5.Visible = True
                    If IsDate(txt_Date5.Text) = True Then
                        SearchKey(2).SearchItemFrom = txt_Date5.Text.Trim
                    Else
                        SearchKey(2).SearchItemFrom = ""
                    End If
                Case Else
                    txt_start3.Text = txt_start3.Text.Trim
                    Dim st_cnt3 As String = txt_start3.Text
                    If CheckBox3.Checked = True Then
                        For Each c As Char In Label17.Text
                            st_cnt3 = st_cnt3.Replace(c.ToString, "%")
                        Next
                        st_cnt3 = Data_Check(st_cnt3)
                        If txt_start3.Text.Trim = st_cnt3 Then
                            S_serch(2) = ""
                        Else
                            S_serch(2) = st_cnt3
                        End If
                    End If
                    SearchKey(2).SearchItemFrom = st_cnt3
                    SearchKey(2).SearchItemTo = ""
            End Select
        End If

        ' Called only after every slot has been filled; the returned string goes straight to the
        ' grid loader.
        Dim sql As String = SqlWhere()
        CreateGrid_editingList(sql)

        Me.Cursor = Cursors.Arrow
    End Sub
End Class
