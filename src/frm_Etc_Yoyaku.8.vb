' Handles the user lookup and screen wording for the reservation form. Typing a name and pressing
' Enter opens Panel_User with a user list, and Enter in that list copies the chosen row into the
' user text boxes, while Escape just closes the panel. Editing the name after a user was picked
' clears the code and class fields, so an old code never stays with a new name. Local_Msg_Set
' fills the labels and the shared LOCAL_MSG table according to School_Mode.
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient


Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

    '***** グローバル変数 *****
    ' 1=表示・検索後にグリッドを選択する


    Private Sub LV_User_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LV_User.KeyDown
        '***** キー判定 *****
        If e.KeyCode = Keys.Escape Then
            '***** パネルクローズ *****
            txt_Name.Focus()
            ' Focus goes back to the name box before the panel is hidden, so focus does not stay
            ' on a hidden list.
            Panel_User.Visible = False
        End If

        If e.KeyCode = Keys.Enter Then
            '***** 利用者を選択 *****
            If LV_User.SelectedItems.Count = 0 Then
                txt_Code.Focus()
            Else
                Dim objItem As New ListViewItem
                objItem = LV_User.SelectedItems.Item(0)

                ' A code already present means a user is filled in, and it is overwritten only
                ' after OK in the confirmation.
                If txt_Code.Text.Length > 0 Then
                    If MsgBox("既に利用者コード入力されています。" & vbCrLf & "上書きしますか？" _
                    , CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Question, MsgBoxStyle) _
                    , Me.Text) = MsgBoxResult.Ok Then
                        ' The name must be set before the code: setting txt_Name fires
                        ' txt_Name_TextChanged, which clears the code and class fields whenever a
                        ' code exists, so setting the code first would wipe it. Columns used: 5
                        ' name, 6 code, item text gakka, 1 gakunen, 2 class, 3 bangou.
                        txt_Name.Text = objItem.SubItems(5).Text
                        txt_Code.Text = objItem.SubItems(6).Text
                        txt_Gakka.Text = objItem.Text
                        txt_Gakunen.Text = objItem.SubItems(1).Text
                        txt_Class.Text = objItem.SubItems(2).Text
                        txt_Bangou.Text = objItem.SubItems(3).Text
                    End If
                Else
                    txt_Name.Text = objItem.SubItems(5).Text
                    txt_Code.Text = objItem.SubItems(6).Text
                    txt_Gakka.Text = objItem.Text
                    txt_Gakunen.Text = objItem.SubItems(1).Text
                    txt_Class.Text = objItem.SubItems(2).Text
                    txt_Bangou.Text = objItem.SubItems(3).Text
                End If

                '***** パネルクローズ *****
                Panel_User.Visible = False

                ' When a book is already shown in lbl_BookCode1, an Enter keystroke is queued to
                ' the focused code box so its own Enter handling runs for the picked user;
                ' otherwise focus moves on to the book search button.
                If lbl_BookCode1.Text.Trim <> "" Then
                    txt_Code.Focus()
                    System.Windows.Forms.SendKeys.Send("{ENTER}")
                Else
                    but_BookSearch.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub txt_Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Name.TextChanged
        ' With code 1234 shown, any edit of the name empties the code, gakka, class, gakunen and
        ' bangou boxes; with no code, nothing is cleared.
        If txt_Code.Text.Length > 0 Then
            txt_Code.Text = ""
            txt_Gakka.Text = ""
            txt_Class.Text = ""
            txt_Gakunen.Text = ""
            txt_Bangou.Text = ""
        End If
    End Sub

    Private Sub txt_Name_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Name.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The lookup opens only when a name is typed and no code is set yet.
            If txt_Name.Text.Length > 0 And txt_Code.Text.Length = 0 Then
                e.Handled = False
                Panel_User.Visible = True
                DataSet_LV_User()
                LV_User.Focus()
                ' Preselecting the first row lets one more Enter in the list pick it at once.
                If LV_User.Items.Count > 0 Then
                    LV_User.Items(0).Selected = True
                    LV_User.Refresh()
                End If
            End If
        End If
    End Sub

    Private Sub Grid_Yoyaku_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Yoyaku.GotFocus
        '***** グリッドフォーカス時の時のカーソル制御 *****
        If Ukeire_Syousai = 1 And tblYoyaku.Rows.Count > 0 Then
            ' Moves to column 0 of the current row and selects the whole row, so focus lands on a
            ' full-row selection.
            Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 0)
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
        End If
    End Sub

    Private Sub Local_Msg_Set()
        ' School_Mode 0 gets hiragana wording and hides the gakka and kigen fields, and any other
        ' value gets kanji wording. Entries 1 to 13 of LOCAL_MSG are set, and 8 to 11 hold the
        ' same relative bitmap paths in both branches.
        If School_Mode = 0 Then
            '***** 小学校用の文字を設定 *****
            Me.Text = "よやく"
            GroupBox1.Text = "よやくする人のばんごうをにゅうりょくしてください。"
            lbl_Code.Text = "ばんごう"
            lbl_Name.Text = "なまえ"
            lbl_Gakka.Visible = False
            txt_Gakka.Visible = False
            lbl_Gakunen.Text = "がくねん"
            lbl_Class.Text = "くみ"
            lbl_Bangou.Text = "ばんごう"
            GroupBox2.Text = "本のじょうほう"
            lbl_BookName.Text = "なまえ"
            lbl_Series.Text = "ｼﾘｰｽﾞめい"
            lbl_Author.Text = "かいたひと"
            but_Close.Text = "もどる"
            lbl_Kigen.Visible = False
            txt_Kigen.Visible = False
            LOCAL_MSG(1) = "よやくび"
            LOCAL_MSG(2) = "本のなまえ"
            LOCAL_MSG(3) = "ねん"
            LOCAL_MSG(4) = "くみ"
            LOCAL_MSG(5) = "ばんごう"
            LOCAL_MSG(6) = "なまえ"
            LOCAL_MSG(7) = ""
            LOCAL_MSG(8) = "BITMAP\YES.BMP"
            LOCAL_MSG(9) = "BITMAP\NO1.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3.BMP"
            LOCAL_MSG(12) = "本をしらべています"
            LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
        Else
            '***** 中学校用/高校用の文字を設定 *****
            Me.Text = "予約"
            GroupBox1.Text = "利用する人の番号を入力して下さい。"
            lbl_Code.Text = "番号"
            lbl_Name.Text = "名前"
            lbl_Gakunen.Text = "学年"
            lbl_Class.Text = "組"
            lbl_Bangou.Text = "番号"
            GroupBox2.Text = "蔵書情報"
            lbl_BookName.Text = "書名"
            lbl_Series.Text = "シリーズ名"
            lbl_Author.Text = "著者"
            but_Close.Text = "戻る"
            LOCAL_MSG(1) = "予約日"
            LOCAL_MSG(2) = "書名"
            LOCAL_MSG(3) = "学年"
            LOCAL_MSG(4) = "組"
            LOCAL_MSG(5) = "番号"
            LOCAL_MSG(6) = "氏名"
            LOCAL_MSG(7) = "利用者区分"
            LOCAL_MSG(8) = "BITMAP\YES.BMP"
            LOCAL_MSG(9) = "BITMAP\NO1.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3.BMP"
            LOCAL_MSG(12) = "本をしらべています"
            LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
        End If
    End Sub

    ''' <summary>
    ''' Exits at once, so the result is the default False for any book code; Joseki and Fumei below
    ''' do the same.
    ''' </summary>
    Private Function Kintai(ByVal IN_B_CODE As Double) As Boolean
        '★ 禁帯ワーニングは使用しない
        '***** 禁帯チェック *****
        Exit Function
    End Function

    Private Function Joseki(ByVal IN_B_CODE As Double) As Boolean
        '★ 除籍ワーニングは使用しない
        '***** 除籍チェック *****
        Exit Function
    End Function

    Private Function Fumei(ByVal IN_B_CODE As Double) As Boolean
        '★ 歯抜けワーニングは使用しない
        '***** 蔵書不明 *****
        Exit Function
    End Function
End Class
