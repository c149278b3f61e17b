' Configures up to three search-condition rows on a book search form: picking a field name in an
' item combo box swaps which value control that row shows (plain text box, date box or value combo
' box), sets its width and sets the IME input mode the field expects. For fields backed by a
' master table, CreateComboItem loads the value combo box from SQL Server through Me.Connection.
' Flag fields instead get a fixed blank/はい/いいえ list. All three handlers write the same lbl_start
' label, so its visibility follows whichever row changed last.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VBReport7
Imports VBReport7.Document
Imports VBReport7.Viewer
Imports VBReport7.Xls.Report

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    '変数

    Private Sub cob_item1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cob_item1.SelectedIndexChanged

        ' The typed value is cleared on every change of field, so text entered for the old field
        ' is never carried over. Only the text box is cleared here; the value combo box is
        ' refilled by CreateComboItem in the master/flag branch.
        txt_start1.Clear()

        ' The branch is chosen by the displayed field name. Numeric fields get a 144-wide text box
        ' with lbl_3 shown, and reading fields get half-width katakana. ISBN and all other fields
        ' get a 234-wide box with lbl_3 hidden. An empty selection hides the whole row, including
        ' Panel1.
        Select Case cob_item1.Text
            Case Is = ""
                txt_Date1.Visible = False
                cob_start1.Visible = False
                Panel1.Visible = False
                cob_start1.Visible = False
                lbl_3.Visible = False
                txt_start1.Visible = False
                lbl_start.Visible = False
                txt_start1.ImeMode = Windows.Forms.ImeMode.Off

            Case Is = "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                txt_Date1.Visible = False
                txt_start1.Visible = True
                lbl_3.Visible = True
                Panel1.Visible = True
                cob_start1.Visible = False
                txt_start1.Width = 144
                lbl_start.Visible = True
                txt_start1.ImeMode = Windows.Forms.ImeMode.Off

            ' Date fields show txt_Date1 instead of txt_start1. Entry switches to the date box,
            ' whose IME is turned off.
            Case Is = "受入日", "除籍日", "不明日"
                txt_Date1.Visible = True
                lbl_3.Visible = True
                Panel1.Visible = True
                cob_start1.Visible = False
                txt_start1.Width = 144
                lbl_start.Visible = True
                txt_start1.Visible = False
                txt_Date1.ImeMode = Windows.Forms.ImeMode.Off


            ' Master-table and flag fields hide both text inputs and show a 200-wide value combo
            ' box. It is filled by passing the chosen field name, so the name must match a case in
            ' CreateComboItem to get a database list.
            Case Is = "媒体種別", "出版社", "財源", "受入先", "保管場所", "不明本", "除籍本", "持ち出し禁止", _
                       "バーコード印刷済フラグ", "背ラベル印刷済フラグ", "不明理由", "除籍理由"
                txt_Date1.Visible = False
                txt_start1.Visible = False
                Panel1.Visible = True
                cob_start1.Visible = True
                cob_start1.Width = 200
                lbl_start.Visible = True
                CreateComboItem(cob_item1.Text, cob_start1)     'コンボボックスの内容作成
            Case Is = "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                txt_Date1.Visible = False
                txt_start1.Width = 234
                txt_start1.Visible = True
                Panel1.Visible = True
                lbl_3.Visible = False
                cob_start1.Visible = False
                cob_start1.Width = 200
                lbl_start.Visible = True
                txt_start1.ImeMode = Windows.Forms.ImeMode.KatakanaHalf

            Case Is = "ISBN"
                'txt_start1,2 空白ならば半角英数にする（ひらがなを入れても反応させない）
                txt_Date1.Visible = False
                txt_start1.Width = 234
                txt_start1.Visible = True
                Panel1.Visible = True
                lbl_3.Visible = False
                cob_start1.Visible = False
                cob_start1.Width = 200
                lbl_start.Visible = True
                txt_start1.ImeMode = Windows.Forms.ImeMode.Off

            ' Any field name not listed above, for example a free-text title, is entered in
            ' Hiragana mode.
            Case Else
                txt_Date1.Visible = False
                txt_start1.Width = 234
                txt_start1.Visible = True
                Panel1.Visible = True
                lbl_3.Visible = False
                cob_start1.Visible = False
                cob_start1.Width = 200
                lbl_start.Visible = True
                txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana

        End Select

    End Sub

    ''' <summary>
    ''' Mirrors the row-one handler for row two, using txt_start2, txt_Date3, cob_start2, lbl_4 and
    ''' Panel2. The field-name lists and widths are the same.
    ''' </summary>
    Private Sub cob_item2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cob_item2.SelectedIndexChanged

        txt_start2.Clear()

        Select Case cob_item2.Text
            ' An empty selection hides row two and also hides the shared lbl_start, even if row
            ' one still shows a field.
            Case Is = ""
                txt_Date3.Visible = False
                cob_start2.Visible = False
                Panel2.Visible = False
                cob_start2.Visible = False
                lbl_4.Visible = False
                txt_start2.Visible = False
                lbl_start.Visible = False

            Case Is = "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                txt_Date3.Visible = False
                txt_start2.Visible = True
                lbl_4.Visible = True
                Panel2.Visible = True
                cob_start2.Visible = False
                txt_start2.Width = 144
                lbl_start.Visible = True
                txt_start2.ImeMode = Windows.Forms.ImeMode.Off

            Case Is = "受入日", "除籍日", "不明日"
                txt_Date3.Visible = True
                txt_start2.Visible = False
                lbl_4.Visible = True
                Panel2.Visible = True
                cob_start2.Visible = False
                txt_start2.Width = 144
                lbl_start.Visible = True
                txt_Date3.ImeMode = Windows.Forms.ImeMode.Off


            Case Is = "媒体種別", "出版社", "財源", "受入先", "保管場所", "不明本", "除籍本", "持ち出し禁止", _
                       "バーコード印刷済フラグ", "背ラベル印刷済フラグ", "不明理由", "除籍理由"
                txt_Date3.Visible = False
                txt_start2.Visible = False
                Panel2.Visible = True
                cob_start2.Visible = True
                cob_start2.Width = 200
                lbl_start.Visible = True
                CreateComboItem(cob_item2.Text, cob_start2)     'コンボボックスの内容作成
            Case Is = "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                txt_Date3.Visible = False
                txt_start2.Width = 234
                txt_start2.Visible = True
                txt_start2.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
                Panel2.Visible = True
                lbl_4.Visible = False
                cob_start2.Visible = False
                cob_start2.Width = 200
                lbl_start.Visible = True
                txt_start2.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
            Case Is = "ISBN"
                'txt_start1,2 空白ならば半角英数にする（ひらがなを入れても反応させない）
                txt_Date3.Visible = False
                txt_start2.Width = 234
                txt_start2.Visible = True
                Panel2.Visible = True
                lbl_4.Visible = False
                cob_start2.Visible = False
                cob_start2.Width = 200
                lbl_start.Visible = True
                txt_start2.ImeMode = Windows.Forms.ImeMode.Off
                txt_start2.ImeMode = Windows.Forms.ImeMode.Off

            Case Else
                txt_Date3.Visible = False
                txt_start2.Width = 234
                txt_start2.Visible = True
                Panel2.Visible = True
                lbl_4.Visible = False
                cob_start2.Visible = False
                cob_start2.Width = 200
                lbl_start.Visible = True
                txt_start2.ImeMode = Windows.Forms.ImeMode.Hiragana

        End Select

    End Sub

    ''' <summary>
    ''' Row-three handler with the same field lists, using txt_start3, txt_Date5, cob_start3 and
    ''' lbl_6. It touches no panel. It has no separate ISBN branch, so ISBN falls through to Case
    ''' Else and gets a 234-wide box in Hiragana mode.
    ''' </summary>
    Private Sub cob_item3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cob_item3.SelectedIndexChanged

        txt_start3.Clear()

        Select Case cob_item3.Text
            Case Is = ""
                txt_Date5.Visible = False
                txt_start3.Visible = False
                cob_start3.Visible = False
                lbl_6.Visible = False
                lbl_start.Visible = False

            Case Is = "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                txt_Date5.Visible = False
                txt_start3.Visible = True
                lbl_6.Visible = True
                cob_start3.Visible = False
                txt_start3.Width = 144
                lbl_start.Visible = True
                txt_start3.ImeMode = Windows.Forms.ImeMode.Off

            Case Is = "受入日", "除籍日", "不明日"
                txt_Date5.Visible = True
                txt_start3.Visible = False
                lbl_6.Visible = True
                cob_start3.Visible = False
                txt_start3.Width = 144
                lbl_start.Visible = True
                txt_Date5.ImeMode = Windows.Forms.ImeMode.Off


            Case Is = "媒体種別", "出版社", "財源", "受入先", "保管場所", "不明本", "除籍本", "持ち出し禁止", _
                       "バーコード印刷済フラグ", "背ラベル印刷済フラグ", "不明理由", "除籍理由"
                txt_Date5.Visible = False
                txt_start3.Visible = False
                cob_start3.Visible = True
                cob_start3.Width = 200
                lbl_start.Visible = True
                CreateComboItem(cob_item3.Text, cob_start3)     'コンボボックスの内容作成
            Case Is = "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                txt_Date5.Visible = False
                txt_start3.Width = 234
                txt_start3.Visible = True
                txt_start3.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
                lbl_6.Visible = False
                cob_start3.Visible = False
                lbl_start.Visible = True
                cob_start3.Width = 200
                txt_start3.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
            Case Else
                txt_Date5.Visible = False
                txt_start3.Width = 234
                txt_start3.Visible = True
                lbl_6.Visible = False
                cob_start3.Visible = False
                lbl_start.Visible = True
                cob_start3.Width = 200
                txt_start3.ImeMode = Windows.Forms.ImeMode.Hiragana
        End Select

    End Sub

#Region " コンボボックスの内容入れ "


    ' *********************************************
    ' 機能     : コンボボックスの内容入れ
    ' 返り値   : なし
    ' 機能説明 : コンボボックスの内容入れ
    '
    ' 備考     :
    ' *********************************************
    Private Sub CreateComboItem(ByVal ItemName As String, Obj As ComboBox)

        ' The connection and command are created up front but only configured and opened if the
        ' field maps to a query.
        Dim cn As SqlConnection = New SqlConnection       'コネクション作成
        Dim cm As SqlCommand = New SqlCommand              'コマンド作成
        Dim dr As SqlDataReader = Nothing
        Dim Sql As String


        ' Each query aliases its column as コンボ内容 so the read loop below can use a single column
        ' name for every table. Rows with empty or NULL values are filtered out in SQL, so CStr in
        ' the loop never sees DBNull.
        Select Case ItemName
            Case Is = "媒体種別"    'Ｔ＿媒体種別マスタ
                Sql = "SELECT "
                Sql &= "媒体種別 AS コンボ内容 "
                Sql &= "FROM Ｔ＿媒体種別マスタ "
                Sql &= "WHERE 媒体種別<>'' AND 媒体種別 IS NOT NULL  "
                ' Media types, funding sources, suppliers and storage places keep the master
                ' table's ID order rather than alphabetical order.
                Sql &= "ORDER BY ID ASC "

            Case Is = "出版社"     'Ｔ＿出版社マスタ
                Sql = "SELECT "
                Sql &= "出版社 AS コンボ内容 "
                Sql &= "FROM Ｔ＿出版社マスタ "
                Sql &= "WHERE 出版社<>'' AND 出版社 IS NOT NULL "
                ' GROUP BY removes duplicate names, so each value appears once, in ascending name
                ' order.
                Sql &= "GROUP BY 出版社 "
                Sql &= "ORDER BY 出版社 ASC "

            Case Is = "財源"       'Ｔ＿受入財源マスタ
                Sql = "SELECT "
                Sql &= "受入財源 AS コンボ内容 "
                Sql &= "FROM Ｔ＿受入財源マスタ "
                Sql &= "WHERE 受入財源<>'' AND 受入財源 IS NOT NULL "
                Sql &= "ORDER BY ID ASC "

            Case Is = "受入先"      'Ｔ＿受入先マスタ
                Sql = "SELECT "
                Sql &= "受入先 AS コンボ内容 "
                Sql &= "FROM Ｔ＿受入先マスタ "
                Sql &= "WHERE 受入先<>'' AND 受入先 IS NOT NULL "
                Sql &= "ORDER BY ID ASC "

            Case Is = "保管場所"      'Ｔ＿保管場所マスタ
                Sql = "SELECT "
                Sql &= "保管場所 AS コンボ内容 "
                Sql &= "FROM Ｔ＿保管場所マスタ "
                Sql &= "WHERE 保管場所<>'' AND 保管場所 IS NOT NULL "
                Sql &= "ORDER BY ID ASC "

            ' Both the unknown-reason and removal-reason fields draw from the same removal-reason
            ' master, deduplicated and sorted by name.
            Case Is = "不明理由", "除籍理由"      'Ｔ＿除籍理由マスタ
                Sql = "SELECT "
                Sql &= "除籍理由 AS コンボ内容 "
                Sql &= "FROM Ｔ＿除籍理由マスタ "
                Sql &= "WHERE 除籍理由<>'' AND 除籍理由 IS NOT NULL "
                Sql &= "GROUP BY 除籍理由 "
                Sql &= "ORDER BY 除籍理由 ASC "


            ' Flag fields, and any name not matched above, get an empty SQL string. That routes
            ' them to the fixed yes/no list in the Else branch below.
            Case Else   '……Default
                Sql = ""
        End Select

        ' Example: ItemName "出版社" builds the GROUP BY query, so the list becomes a blank item
        ' followed by each distinct trimmed publisher name in ascending order. ItemName "不明本"
        ' leaves Sql empty, so the list becomes blank, はい, いいえ.
        If Sql.Trim <> "" Then
            Try
                ' Me.Connection supplies the connection string, so this method depends on the form
                ' having it set before any field is chosen.
                cn.ConnectionString = Me.Connection
                cm.Connection = cn                          'コマンド作成
                cm.CommandText = Sql                        'コマンド内容入れ
                cn.Open()
                ' If Open or ExecuteReader throws, control jumps to the Catch block before the
                ' list is touched.
                dr = cm.ExecuteReader()

                ' The list is cleared only after the query has run. On an error the Catch block
                ' resets the list to the blank item only and shows the message. Clearing here
                ' keeps repeated selections from stacking duplicates.
                Obj.Items.Clear()
                Obj.Items.Add("")   '最初に空白を入れておく

                ' Each value is trimmed before adding, so padded database values show without
                ' trailing spaces.
                Do While dr.Read
                    Obj.Items.Add(CStr(dr.Item("コンボ内容")).Trim)   'コンボボックスに内容入れ
                Loop
                ' Index 0 is the blank item, so a freshly loaded list starts with no condition
                ' selected.
                Obj.SelectedIndex = 0       ' 項目の選択したところが空白なるよう

            Catch ex As Exception

                ' On failure the list still ends with exactly one selectable blank item, so later
                ' reads of SelectedIndex or Text stay valid.
                Obj.Items.Clear()
                Obj.Items.Add("")
                Obj.SelectedIndex = 0
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

                If dr Is Nothing = False Then
                    dr.Close()
                End If
                If cn Is Nothing = False Then
                    cn.Close()
                End If

            Finally

                ' Finally also runs after Catch, so the reader and connection are closed on every
                ' path. They are closed first in Catch and again here.
                If dr Is Nothing = False Then
                    dr.Close()
                End If
                If cn Is Nothing = False Then
                    cn.Close()
                End If

            End Try
        Else

            ' Yes/no list for flag fields. The blank item is added first and selected, as in the
            ' database path, so no flag filter is set until the user picks one.
            Obj.Items.Clear()
            Obj.Items.Add("")   '最初に空白を入れておく
            Obj.Items.Add("はい")
            Obj.Items.Add("いいえ")
            Obj.SelectedIndex = 0       ' 項目の選択したところが空白なるよう

        End If


    End Sub

#End Region

End Class
