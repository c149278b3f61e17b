Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    '文字列に全角があればFalse/半角ならTrue
    Private Function IsHalf(ByVal Value As String) As Boolean
        Return New ClsIsHalf().IsHalf(Value)
    End Function

    '*****************************************************************
    '*　機能：検索条件（書名・著者名・内容）からWHERE句を作る
    '*　引数：なし
    '*****************************************************************
    ''' <summary>
    ''' Each filled key gives "%text%": 書名 and 著者名 match the column or its かな column (the text
    ''' as half-width katakana), 内容 matches 内容紹介. The keys are joined with AND; "" when all are empty.
    ''' </summary>
    Private Function SqlWhere() As String
        Dim objSerach As New ClsSerach
        Dim strWhere As String = ""
        Dim strVal As String
        Dim strKana As String

        ' Exactly three keys, SearchKey(0) to SearchKey(2), are read, so SearchKey must hold at
        ' least three entries.
        For i As Integer = 0 To 2
            With SearchKey(i)
                If Not MC.Str.IsNull(.SearchItemFrom) Then
                    ' The % wildcards are added after wordReplace, so that call never sees them.
                    strVal = "%" & objSerach.wordReplace(.SearchItemFrom) & "%"
                    ' The kana pattern is built from strVal before ConvWhereCondition is applied
                    ' to strVal, so each pattern goes through ConvWhereCondition once. For
                    ' example, "%ほん%" becomes full-width "%ホン%" and then half-width "%ﾎﾝ%".
                    strKana = MC.Str.ConvWhereCondition(StrConv(StrConv(strVal, VbStrConv.Katakana), VbStrConv.Narrow))
                    strVal = MC.Str.ConvWhereCondition(strVal)
                    ' " AND " is added only after a clause already exists, so one filled key has
                    ' no leading AND, and two give "(A) AND (B)".
                    If strWhere <> "" Then strWhere &= " AND "
                    Select Case .SearchItemName
                        Case "内容"
                            strWhere &= "(" & objSerach.SqlReplace("Ｔ＿図書詳細.内容紹介") & strVal & ")"
                        Case Else   '書名・著者名
                            ' Any item name other than 内容 is pasted in as a column of Ｔ＿図書詳細 with
                            ' a matching "かな" column, e.g. 著者名 gives 著者名 OR 著者名かな.
                            strWhere &= "(" & objSerach.SqlReplace("Ｔ＿図書詳細." & .SearchItemName) & strVal
                            strWhere &= " OR " & objSerach.SqlReplace("Ｔ＿図書詳細." & .SearchItemName & "かな") & strKana & ")"
                    End Select
                End If
            End With
        Next
        Return strWhere
    End Function

    '並び替え：NarabikaeKensaku.xml の順で一覧を作り直す（Set_SQLだけがこのファイルを読む）
    Private Sub Narabikae()
        ' Passing Button1 and EventArgs.Empty makes a sort rebuild the list and caption exactly as
        ' 全件表示 does.
        Button1_Click(Button1, EventArgs.Empty)
    End Sub

    '全件表示
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Set_SQL()
        ' The caption always shows row 1 of N. "#,###" groups thousands, so 1234 rows show "1 /
        ' 1,234".
        If tblSearch.Rows.Count > 0 Then
            Grid_Search.CaptionText = "本のかず　-　[ " & "1 / " & Format(tblSearch.Rows.Count(), "#,###") & " ]"
        Else
            Grid_Search.CaptionText = "本のかず　-　[なし]"
        End If
    End Sub

    'やりなおし
    Private Sub but_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Clear.Click
        txt_Syomei.Text = ""
        txt_Tyosyamei.Text = ""
        txt_Naiyou.Text = ""
        ' Only the rows are removed; the table's columns stay for the grid.
        tblSearch.Rows.Clear()
        Grid_Search.CaptionText = "本のかず　-　[なし]"
        txt_Syomei.Focus()
    End Sub

    'クリックした行全体を選択状態にする
    Private Sub Grid_Search_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid_Search.MouseUp
        ' With an empty table the method returns at once, so lastRow keeps its previous value.
        If tblSearch.Rows.Count = 0 Then Exit Sub
        Me.Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
        lastRow = Grid_Search.CurrentCell.RowNumber
    End Sub

    'リターンキーならタブキーと同じくフォーカスを次へ移す
    ' Combos are left to cob_KeyDown.
    Private Sub frm_13_Search_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Without the ComboBox test, Enter in a combo on Mono would move the focus twice: once
        ' here and once from the move that cob_KeyDown posts.
        If e.KeyChar = ControlChars.Cr AndAlso Not TypeOf Me.ActiveControl Is ComboBox Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in a combo moves on once. Windows drops the key press after SuppressKeyPress, but Mono
    ''' still raises the form's KeyPress: the move is posted, so that KeyPress still finds the combo
    ''' active and leaves it.
    ''' </summary>
    Private Sub cob_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_item1.KeyDown, cob_item2.KeyDown, cob_item3.KeyDown, cob_start1.KeyDown, cob_start2.KeyDown, cob_start3.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            ' The lambda keeps sender, so the posted move starts from the combo that got the key,
            ' even if the focus has changed before it runs.
            Me.BeginInvoke(New MethodInvoker(Sub() Me.SelectNextControl(CType(sender, Control), True, True, True, True)))
        End If
    End Sub

    ''' <summary>
    ''' The rules of txt_start1/2_Validated for the third row (cob_item3): narrowing, the numeric or
    ''' date check, and the Shift_JIS byte limit of the chosen item.
    ''' </summary>
    Private Sub txt_start3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_start3.Validated
        ' An item not listed below, including an empty cob_item3.Text, keeps iMax 0, no narrowing
        ' and no format check, so the text is left as typed.
        Dim iMax As Integer = 0             '規定バイト数
        Dim bNarrow As Boolean = False      '半角変換
        Dim sCheck As String = ""           '入力形式（数値・日付）
        Select Case cob_item3.Text
            Case "登録番号" : bNarrow = True : sCheck = "数値" : iMax = 10
            Case "受入日", "除籍日", "不明日" : bNarrow = True : sCheck = "日付" : iMax = 10
            Case "書名", "副書名", "叢書名", "著者名", "除籍理由", "不明理由", "任意項目", "キーワード" : iMax = 255
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                txt_start3.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
                If Not IsHalf(txt_start3.Text) Then txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Katakana)
                bNarrow = True : iMax = 255
            Case "出版年" : bNarrow = True : sCheck = "数値" : iMax = 4
            Case "頁数" : sCheck = "数値" : iMax = 50
            Case "大きさ", "備考", "付記" : iMax = 50
            Case "本体価格", "受入金額", "未点検回数" : bNarrow = True : sCheck = "数値" : iMax = 7
            Case "ISBN" : iMax = 15
            Case "MARC_NO" : bNarrow = True : iMax = 255
            Case "内容", "件名" : iMax = 499
            Case "除籍番号" : bNarrow = True : sCheck = "数値" : iMax = 8
        End Select
        If bNarrow AndAlso Not IsHalf(txt_start3.Text) Then txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
        ' Empty text passes the check. After the message the text is not cleared, and the byte
        ' limit below is still applied.
        If Len(txt_start3.Text) > 0 AndAlso ((sCheck = "数値" AndAlso Not IsNumeric(txt_start3.Text)) OrElse (sCheck = "日付" AndAlso Not IsDate(txt_start3.Text))) Then
            MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
            txt_start3.Focus()
        End If
        Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
        ' Shift_JIS counts a half-width character as 1 byte and a full-width one as 2, so under
        ' 内容/件名 (499) 250 full-width characters, which are 500 bytes, exceed the limit.
        If iMax > 0 AndAlso sjis.GetByteCount(txt_start3.Text) > iMax Then
            txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, sjis, iMax)
            ' After a cut, the caret is moved to the end of the shortened text.
            txt_start3.SelectionStart = Len(txt_start3.Text)
        End If
    End Sub

End Class
