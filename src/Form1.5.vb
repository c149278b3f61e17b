Imports System.Text.RegularExpressions
Imports main.MC.CountLimit
Imports M_Button

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the handakuten key on the on-screen keyboard. It picks the target box from forcurs
    ''' (1 書名, 2 著者名, 3 内容, 4 キーワード). If the box's last character is one of は, ひ, ふ, へ, ほ, that
    ''' character is swapped for its ぱ-row form, so "はは" becomes "はぱ". Any other last character, or
    ''' an empty box, leaves the text as is. A forcurs value outside 1 to 4, such as the 0 set by
    ''' the search handler, does nothing and moves no focus.
    ''' </summary>
    Private Sub M_B012_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B012.Click

        'フォーカス
        Select Case forcurs
            Case 1
                If txt_Syomei.Text.Length > 0 Then
                    ' Only the final character is examined, so the key applies to the kana typed
                    ' just before it. The Length > 0 guard keeps Substring from being called with
                    ' a start index of -1.
                    Select Case txt_Syomei.Text.Substring(txt_Syomei.Text.Length - 1, 1)
                        Case "は"
                            ' Mid(text, 1, Length - 1) keeps every character except the last one,
                            ' and the converted kana is then appended in its place.
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぱ"
                        Case "ひ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぴ"
                        Case "ふ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぷ"
                        Case "へ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぺ"
                        Case "ほ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぽ"
                    End Select
                End If
                ' Focus goes back to the edited box on every branch, even when no character
                ' changed. The caret is then moved to the end because assigning Text would
                ' otherwise leave it at the start.
                Me.ActiveControl = txt_Syomei
                txt_Syomei.SelectionStart = txt_Syomei.TextLength
            Case 2
                If txt_Tyosyameir.Text.Length > 0 Then
                    Select Case txt_Tyosyameir.Text.Substring(txt_Tyosyameir.Text.Length - 1, 1)
                        Case "は"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぱ"
                        Case "ひ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぴ"
                        Case "ふ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぷ"
                        Case "へ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぺ"
                        Case "ほ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぽ"
                    End Select
                End If
                Me.ActiveControl = txt_Tyosyameir
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength
            Case 3
                If txt_Naiyou.Text.Length > 0 Then
                    Select Case txt_Naiyou.Text.Substring(txt_Naiyou.Text.Length - 1, 1)
                        Case "は"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぱ"
                        Case "ひ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぴ"
                        Case "ふ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぷ"
                        Case "へ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぺ"
                        Case "ほ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぽ"
                    End Select
                End If
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength
            Case 4
                If txt_KeyWord.Text.Length > 0 Then
                    Select Case txt_KeyWord.Text.Substring(txt_KeyWord.Text.Length - 1, 1)
                        Case "は"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぱ"
                        Case "ひ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぴ"
                        Case "ふ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぷ"
                        Case "へ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぺ"
                        Case "ほ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぽ"
                    End Select
                End If
                Me.ActiveControl = txt_KeyWord
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select
    End Sub

    ''' <summary>
    ''' The digit and letter key handlers in this file all forward to the same parameterless
    ''' M_Btm_Click. The sender is not passed on, so which button was pressed cannot be learned from
    ''' these handlers.
    ''' </summary>
    Private Sub M_B013_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B013.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B0.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B1.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B2.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B3.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B4.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B5.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B6.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B7.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B8.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B9.Click
        M_Btm_Click()
    End Sub

    ''' <summary>
    ''' Removes the last character of the box chosen by forcurs, working like a backspace that
    ''' always acts at the end of the text. An empty box is left empty, and focus and the caret
    ''' still move to it.
    ''' </summary>
    Private Sub M_Bdel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bdel.Click
        'コード
        Select Case forcurs
            Case 1
                If txt_Syomei.Text.Length > 0 Then
                    ' Substring(0, Length - 1) drops exactly one UTF-16 unit. For example, "ほん"
                    ' becomes "ほ".
                    txt_Syomei.Text = txt_Syomei.Text.Substring(0, txt_Syomei.Text.Length - 1)
                End If
                Me.ActiveControl = txt_Syomei
                txt_Syomei.SelectionStart = txt_Syomei.TextLength

            Case 2
                If txt_Tyosyameir.Text.Length > 0 Then
                    txt_Tyosyameir.Text = txt_Tyosyameir.Text.Substring(0, txt_Tyosyameir.Text.Length - 1)
                End If
                Me.ActiveControl = txt_Tyosyameir
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength

            Case 3
                If txt_Naiyou.Text.Length > 0 Then
                    txt_Naiyou.Text = txt_Naiyou.Text.Substring(0, txt_Naiyou.Text.Length - 1)
                End If
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength

            Case 4
                If txt_KeyWord.Text.Length > 0 Then
                    txt_KeyWord.Text = txt_KeyWord.Text.Substring(0, txt_KeyWord.Text.Length - 1)
                End If
                Me.ActiveControl = txt_KeyWord
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select
    End Sub

    ''' <summary>
    ''' Appends a full-width space (U+3000) to the selected box, which is the separator used by the
    ''' keyboard.
    ''' </summary>
    Private Sub M_Bsp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bsp.Click
        'フォーカス
        Select Case forcurs
            Case 1
                ' The space is only added when the box already has text, so a box cannot start
                ' with a space typed from this key.
                If txt_Syomei.Text.Length > 0 Then
                    txt_Syomei.Text = txt_Syomei.Text & "　"
                End If
                Me.ActiveControl = txt_Syomei
                txt_Syomei.SelectionStart = txt_Syomei.TextLength
            Case 2
                If txt_Tyosyameir.Text.Length > 0 Then
                    txt_Tyosyameir.Text = txt_Tyosyameir.Text & "　"
                End If
                Me.ActiveControl = txt_Tyosyameir
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength
            Case 3
                If txt_Naiyou.Text.Length > 0 Then
                    txt_Naiyou.Text = txt_Naiyou.Text & "　"
                End If
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength
            Case 4
                If txt_KeyWord.Text.Length > 0 Then
                    txt_KeyWord.Text = txt_KeyWord.Text & "　"
                End If
                Me.ActiveControl = txt_KeyWord
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select
    End Sub

    ''' <summary>
    ''' Clears the whole selected box and returns focus to it with the caret at position 0.
    ''' </summary>
    Private Sub M_Bre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bre.Click
        'フォーカス
        Select Case forcurs
            Case 1
                ' The length test only skips assigning Text when the box is already empty. The
                ' result is the same either way.
                If txt_Syomei.Text.Length > 0 Then
                    txt_Syomei.Text = ""
                End If
                Me.ActiveControl = txt_Syomei
                txt_Syomei.SelectionStart = txt_Syomei.TextLength
            Case 2
                If txt_Tyosyameir.Text.Length > 0 Then
                    txt_Tyosyameir.Text = ""
                End If
                Me.ActiveControl = txt_Tyosyameir
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength
            Case 3
                If txt_Naiyou.Text.Length > 0 Then
                    txt_Naiyou.Text = ""
                End If
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength
            Case 4
                If txt_KeyWord.Text.Length > 0 Then
                    txt_KeyWord.Text = ""
                End If
                Me.ActiveControl = txt_KeyWord
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select

    End Sub

    ''' <summary>
    ''' The letter keys a through z follow the same forwarding pattern as the digit keys above.
    ''' </summary>
    Private Sub M_Ba_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Ba.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bb.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bc.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bd.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Be_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Be.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bf.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bg.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bh.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bi.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bj.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bk.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bl.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bm.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bn.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bo.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bp.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bq.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Br_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Br.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bs.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bt.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bu.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bv.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bw.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bx.Click
        M_Btm_Click()
    End Sub

    Private Sub M_By_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_By.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bz.Click
        M_Btm_Click()
    End Sub

    '中制御
    Private Sub M_Serach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_search.Click
        Dim SQLwhere As String
        Dim Rec_Count As Integer = 0
        '-------------------------
        Dim i As Integer
        '-------------------------
        tblStyle.MappingName = "検索"
        ' Setting forcurs to 0 makes the keypad handlers above fall through their Select Case
        ' without touching any box. The delete, space and clear keys are also hidden below.
        forcurs = 0 'フォーカス無し
        Panel5.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel6.Visible = False
        Panel4.Visible = False

        ' Switching to the result view shows only Panel5 and hides the editing keys together with
        ' the other panels.
        M_Bre.Visible = False
        M_Bdel.Visible = False
        M_Bsp.Visible = False
        Label4.Visible = True
        Label5.Visible = True
        Label8.Visible = True
        PictureBox4.Visible = True
        PictureBox3.Visible = True
        PictureBox1.Visible = True

        ' 検索項目の初期化
        tblSearch.Rows.Clear()
        ' All four SearchKey slots are reset before they are refilled, so no condition from an
        ' earlier search carries over. The order of the indices matters: 0 is the keyword, 1 is
        ' 書名, 2 is 著者名 and 3 is 内容.
        For i = 0 To 3
            SearchKey(i).SearchItemName = ""
            SearchKey(i).SearchItemFrom = ""
            SearchKey(i).SearchItemTo = ""
        Next
        ' S_serch is also emptied here, at indices 0 to 2.
        S_serch(0) = ""
        S_serch(1) = ""
        S_serch(2) = ""

        '-----------
        Dim v_Where As String = ""
        Dim v_work As String = ""
        Dim v_wk As String = ""
        '検索の文字列取得
        Dim SearchStr As String '検索文字
        ' Every character in Label17.Text is treated as a wildcard marker. Each occurrence in the
        ' user's input is replaced with the SQL LIKE wildcard "%" in the loops below.
        SearchStr = Label17.Text
        'キーワード0
        SearchKey(0).SearchItemName = "キーワード"
        ' The box's own text is trimmed in place, so the user sees the trimmed value after
        ' searching. The wildcard substitution is applied to a copy (v_wk), so the box keeps the
        ' characters the user typed.
        If Not (MC.Str.IsNull(txt_KeyWord.Text)) Then
            txt_KeyWord.Text = txt_KeyWord.Text.Trim
            v_wk = txt_KeyWord.Text
            ' The replacement runs once per character of SearchStr. An input containing several
            ' different marker characters therefore ends with "%" at each of those positions.
            For Each h1 As Char In SearchStr
                v_wk = v_wk.Replace(h1.ToString, "%")
            Next
            ' An empty result from MC.Str.IsNull leaves SearchItemFrom as "", and SqlWhere then
            ' skips that slot.
            SearchKey(0).SearchItemFrom = v_wk
        Else
            SearchKey(0).SearchItemFrom = ""
        End If
        'Ｔ＿図書->書名1
        SearchKey(1).SearchItemName = "書名"
        If Not (MC.Str.IsNull(txt_Syomei.Text)) Then
            '条件にワイルドカードを付与
            txt_Syomei.Text = txt_Syomei.Text.Trim
            v_wk = txt_Syomei.Text
            For Each h2 As Char In SearchStr
                v_wk = v_wk.Replace(h2.ToString, "%")
            Next
            SearchKey(1).SearchItemFrom = v_wk
        Else
            SearchKey(1).SearchItemFrom = ""
        End If

        'Ｔ＿図書->著者名
        SearchKey(2).SearchItemName = "著者名"
        If Not (MC.Str.IsNull(txt_Tyosyameir.Text)) Then
            '条件にワイルドカードを付与
            txt_Tyosyameir.Text = txt_Tyosyameir.Text.Trim
            v_wk = txt_Tyosyameir.Text
            For Each h3 As Char In SearchStr
                v_wk = v_wk.Replace(h3.ToString, "%")
            Next
            SearchKey(2).SearchItemFrom = v_wk
        Else
            SearchKey(2).SearchItemFrom = ""
        End If

        'Ｔ＿図書詳細->内容紹介
        SearchKey(3).SearchItemName = "内容"
        If Not (MC.Str.IsNull(txt_Naiyou.Text)) Then
            '条件にワイルドカードを付与
            txt_Naiyou.Text = txt_Naiyou.Text.Trim
            v_wk = txt_Naiyou.Text
            For Each h4 As Char In SearchStr
                v_wk = v_wk.Replace(h4.ToString, "%")
            Next
            SearchKey(3).SearchItemFrom = v_wk
        Else
            SearchKey(3).SearchItemFrom = ""
        End If

        'SQLの作成
        SQLwhere = Me.SqlWhere()
        'レコード数チェック
        Rec_Count = getDataCount(SQLwhere)
        ' The local Rec_Count has the same name as the form field, so Me. is required to store the
        ' count on the form for later use.
        Me.Rec_Count = Rec_Count  'レコード数

        ' Both branches build the grid from the same WHERE text. The zero-count branch declares
        ' frm_Ex_Msgbox and wmsg but shows nothing before building the grid.
        If Rec_Count = 0 Then
            Dim formMsgbox As New frm_Ex_Msgbox
            Dim wmsg As String = ""
            CreateGrid_editingList(SQLwhere)
        Else
            ' The wait cursor is only shown when the count is 1000 or more. The arrow cursor is
            ' restored after the grid is built in either case.
            If Me.Rec_Count < 1000 Then
            Else
                Me.Cursor = Cursors.WaitCursor
            End If
            CreateGrid_editingList(SQLwhere)
        End If
        Me.Cursor = Cursors.Arrow

    End Sub

    '文字列がひらがなか否かの判定処理
    Public Function Chk_Hiragana(ByVal PistrStr As String) As Boolean
        ' The pattern is anchored at both ends with *, so an empty string also returns True.
        ' Regex.IsMatch throws ArgumentNullException when given Nothing.
        Return Regex.IsMatch(PistrStr, "^\p{IsHiragana}*$")
    End Function

    '*****************************************************************
    '*　機能：SqL生成
    '*　引数：なし
    '*****************************************************************
    Private Function SqlWhere() As String

        ' Builds one WHERE expression from the SearchKey slots that the search handler filled.
        ' Each non-empty slot wraps its OR-joined conditions in parentheses and assigns the result
        ' to strWhere, which is returned at the end.
        Dim strWhere As String = ""
        Dim strWkWhere As String = ""     'WHERE句

        ' These prefixes are passed to the helper builders so that each column is qualified with
        ' its table name, for example "Ｔ＿図書.登録番号".
        Dim tosyoTBL As String = "Ｔ＿図書."
        Dim syosaiTBL As String = "Ｔ＿図書詳細."
        '-----------------------------------------------
        With SearchKey(0)   'キーワード
            If Not (MC.Str.IsNull(.SearchItemFrom)) Then

                strWkWhere = ""

                ' StrConv to narrow makes full-width digits count as numeric. For example, "１２３"
                ' narrows to "123", which passes IsNumeric, while the un-narrowed "１２３" is what
                ' gets quoted on the next line.
                If IsNumeric(StrConv(.SearchItemFrom, vbNarrow)) Then

                    ' In the numeric branch the value becomes a quoted LIKE literal such as
                    ' '%123%'. It is then reused for the number, date and bit column conditions.
                    .SearchItemFrom = "'%" + .SearchItemFrom + "%'"

                    strWkWhere += SuutiItem_Select(tosyoTBL, syosaiTBL, .SearchItemFrom)
                    If strWkWhere <> "" Then
                        strWkWhere += " OR "
                    End If
                    strWkWhere += HidukeItem_Select(tosyoTBL, .SearchItemFrom)
                    If strWkWhere <> "" Then
                        strWkWhere += " OR "
                    End If
                    strWkWhere += BitItem_Select(tosyoTBL, .SearchItemFrom)

                Else

                End If
                ' The numeric branch has already added "%", so this wrap only fires for
                ' non-numeric input that has no wildcard. For example, "ほん" becomes "%ほん%", while
                ' input that already holds a "%" from the marker substitution is left unwrapped.
                If (.SearchItemFrom).IndexOf("%") < 0 Then
                    .SearchItemFrom = "%" + .SearchItemFrom + "%"
                End If
                If Not (strWkWhere = "") Then
                    strWkWhere += " OR "
                End If
                strWkWhere += MojiIem_Select(tosyoTBL, syosaiTBL, .SearchItemFrom)

                ' The keyword conditions are grouped in one pair of parentheses so the OR chain
                ' stays together as a single term.
                strWhere = "(" + strWkWhere + ")"

            End If
        End With

        '-----------------------------------------------
        With SearchKey(1)

            If Not (MC.Str.IsNull(.SearchItemFrom)) Then
                ' The item name is rewritten before the value is processed. Neither the name nor
                ' the replacement is used later in this block.
                .SearchItemName = Replace(.SearchItemName, "書名", "書名")
                .SearchItemName = Replace(.SearchItemName, "ヨミ", "かな")
                ' wordReplace is applied before the "%" wrap, so the wrap is not passed through
                ' wordReplace.
                .SearchItemFrom = objSerach.wordReplace(SearchKey(1).SearchItemFrom)
                .SearchItemFrom = "%" + SearchKey(1).SearchItemFrom + "%"
                strWkWhere = "(" & objSerach.SqlReplace("書名") & MC.Str.ConvWhereCondition(.SearchItemFrom) & ") "
                ' The kana columns are matched against the input converted to katakana and then to
                ' half-width. For example, "%ほん%" becomes "%ﾎﾝ%", and "%" is unchanged by both
                ' conversions.
                strWkWhere = strWkWhere & "OR (" & objSerach.SqlReplace("書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(.SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                strWkWhere = strWkWhere & "OR (" & objSerach.SqlReplace("副書名") & MC.Str.ConvWhereCondition(.SearchItemFrom) & ") "
                strWkWhere = strWkWhere & "OR (" & objSerach.SqlReplace("副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(.SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                strWkWhere = strWkWhere & " OR (" & objSerach.SqlReplace("叢書名等") & MC.Str.ConvWhereCondition(.SearchItemFrom) & ") "
                strWkWhere = strWkWhere & " OR (" & objSerach.SqlReplace("叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(.SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                strWhere = "(" + strWkWhere + ")"
            End If
        End With
        '--------------------------------------------------
        With SearchKey(2)
            ' The author condition checks the name column with the value as typed and the kana
            ' column with its half-width katakana form, the same way as the title block.
            If Not (MC.Str.IsNull(.SearchItemFrom)) Then
                .SearchItemFrom = objSerach.wordReplace(SearchKey(2).SearchItemFrom)
                .SearchItemFrom = "%" + SearchKey(2).SearchItemFrom + "%"
                strWkWhere = " (" & objSerach.SqlReplace("著者名") & MC.Str.ConvWhereCondition(.SearchItemFrom) & ") "
                strWkWhere = strWkWhere & " OR (" & objSerach.SqlReplace("著者名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(.SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                strWhere = "(" + strWkWhere + ")"
            End If
        End With
        '----------------------------------------------------------
        With SearchKey(3)
            If Not (MC.Str.IsNull(.SearchItemFrom)) Then
                '名称の変更
                .SearchItemName = Replace(.SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介")
                .SearchItemFrom = objSerach.wordReplace(SearchKey(3).SearchItemFrom)      '条件
                .SearchItemFrom = "%" + SearchKey(3).SearchItemFrom + "%"       '条件
                ' Any "-" is removed from the column name before SqlReplace, and the value is used
                ' as typed with no kana conversion.
                strWkWhere = " (" & objSerach.SqlReplace(Replace(.SearchItemName, "-", "")) & MC.Str.ConvWhereCondition(.SearchItemFrom) & ") "
                strWhere = "(" + strWkWhere + ")"
            End If
        End With
        '-----------------------------------------------------------
        Return strWhere

    End Function

    ''' <summary>
    ''' Builds an OR chain that casts each numeric column to CHAR and LIKE-matches it. psSearchVal
    ''' must already be a complete quoted SQL literal such as '%12%', because it is concatenated
    ''' directly.
    ''' </summary>
    Private Function SuutiItem_Select(ByVal psTosyoTBL As String, ByVal psSyosaiTBL As String, ByVal psSearchVal As String) As String
        Dim ws As String

        ' Casting to text lets a partial number match. For example, '%12%' matches 登録番号 values 120
        ' and 312.
        ws = "CAST(" + psTosyoTBL + "登録番号 AS CHAR) LIKE " + psSearchVal
        ws += " OR " + "CAST(" + psTosyoTBL + "分類 AS CHAR) LIKE " + psSearchVal
        ws += " OR " + "CAST(" + psTosyoTBL + "価格 AS CHAR) LIKE " + psSearchVal
        ws += " OR " + "CAST(" + psTosyoTBL + "不明図書回数 AS CHAR) LIKE " + psSearchVal
        ws += " OR " + "CAST(" + psTosyoTBL + "除籍番号 AS CHAR) LIKE " + psSearchVal
        ws += " OR " + "CAST(" + psTosyoTBL + "ID AS CHAR) LIKE " + psSearchVal
        ws += " OR " + "CAST(" + psSyosaiTBL + "ID AS CHAR) LIKE " + psSearchVal
        ws += " OR " + "CAST(" + psSyosaiTBL + "版年 AS CHAR) LIKE " + psSearchVal
        ws += " OR " + "CAST(" + psSyosaiTBL + "本体価格 AS CHAR) LIKE " + psSearchVal

        Return ws

    End Function
    ''' <summary>
    ''' Builds an OR chain that compares the three date columns of Ｔ＿図書 with psSearchVal, using the
    ''' same quoted-literal rule as SuutiItem_Select.
    ''' </summary>
    Private Function HidukeItem_Select(ByVal psTosyoTBL As String, ByVal psSearchVal As String) As String
        Dim ws As String

        ' SQL Server CONVERT style 111 renders dates as yyyy/mm/dd. A numeric input such as
        ' '%2020%' therefore matches on the year part of the date, or on any digits in the month
        ' or day.
        ws = "CONVERT(VARCHAR, " + psTosyoTBL + "受入日 ,111) LIKE " + psSearchVal
        ws += " OR " + "CONVERT(VARCHAR, " + psTosyoTBL + "不明日 ,111) LIKE " + psSearchVal
        ws += " OR " + "CONVERT(VARCHAR, " + psTosyoTBL + "除籍年月日 ,111) LIKE " + psSearchVal

        Return ws

    End Function

End Class
