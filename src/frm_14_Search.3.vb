' Switches the entry controls of a three-row search form to suit the field chosen in each row's
' item combo box, and fills choice lists for fields that take a fixed set of values. Each
' cob_itemN handler clears its text box, then, by field group, shows a short or wide text box, a
' date box, or a value combo box, and sets the IME mode for keyboard input. For choice fields the
' handler calls CreateComboItem, which either queries a master table through the shared oConn,
' oCommand and oDataReader or, when no query matches the name, loads a blank/はい/いいえ list. The
' lbl_start label is shared by all three rows, so whichever handler ran last decides whether it is
' shown.
Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    '変数宣言

    Private Sub cob_item1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_item1.SelectedIndexChanged
        '検索項目1のコンボボックスのイベント
        txt_start1.Clear()
        ' The field name shown in the combo drives the layout; txt_start1 is cleared first, so a
        ' value typed for the previous field never carries over, while cob_start1 keeps its old
        ' items until CreateComboItem refills it.
        Select Case cob_item1.Text
            ' A blank selection marks row 1 as unused: its panel, boxes and boundary line are
            ' hidden, and lbl_start is hidden too, even if rows 2 or 3 still hold a field.
            Case ""
                '非表示
                txt_Date1.Visible = False   '日付テキストボックス
                cob_start1.Visible = False  'コンボボックス1
                Panel1.Visible = False      'パネル1
                cob_start1.Visible = False  'コンボボックス1
                lbl_3.Visible = False       '項目を定義する境界線
                txt_start1.Visible = False  'テキストボックス1
                lbl_start.Visible = False   '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Off  '検索開始１

            ' Number-style fields get the short 144-wide text box with IME off, and the boundary
            ' line lbl_3 is shown, as it is for the date group.
            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                '非表示
                txt_Date1.Visible = False   '日付テキストボックス
                txt_start1.Visible = True   'テキストボックス1
                lbl_3.Visible = True        '項目を定義する境界線
                Panel1.Visible = True       'パネル1
                cob_start1.Visible = False  'コンボボックス1
                txt_start1.Width = 144      'テキストボックス1のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Off  '検索開始１

            ' Date fields hide txt_start1 and show txt_Date1 instead, so for these three names the
            ' row's value is entered in txt_Date1; the width set on the hidden txt_start1 only
            ' takes effect when it is shown again.
            Case "受入日", "除籍日", "不明日"
                '非表示
                txt_Date1.Visible = True    '日付テキストボックス
                lbl_3.Visible = True        '項目を定義する境界線
                Panel1.Visible = True       'パネル1
                cob_start1.Visible = False  'コンボボックス1
                txt_start1.Width = 144      'テキストボックス1のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                txt_start1.Visible = False      'テキストボックス1
                'キーボード入力のモードを遷移先入力に設定
                txt_Date1.ImeMode = System.Windows.Forms.ImeMode.Off  '検索開始１・２

            ' Fixed-value fields swap the text box for cob_start1 and fill it through
            ' CreateComboItem; for example 媒体種別 loads rows from Ｔ＿媒体種別マスタ, while 不明本 matches no
            ' query there and gets the blank/はい/いいえ list. lbl_3 is not set here, so it keeps the
            ' visibility left by the previous selection.
            Case "媒体種別", "財源", "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ", "不明理由", "除籍理由"
                '非表示
                txt_Date1.Visible = False   '日付テキストボックス
                txt_start1.Visible = False  'テキストボックス1
                Panel1.Visible = True       'パネル1
                cob_start1.Visible = True   'コンボボックス1
                cob_start1.Width = 200      'コンボボックス1 のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                '複数の場合分け処理
                CreateComboItem(cob_item1.Text, cob_start1) 'コンボボックスのデータ生成

            ' Reading and mark fields use the wide 234 box with half-width katakana IME, and the
            ' boundary line is hidden.
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                '非表示
                txt_Date1.Visible = False   '日付テキストボックス
                txt_start1.Width = 234      'テキストボックス1のサイズ設定
                txt_start1.Visible = True   'テキストボックス1
                Panel1.Visible = True       'パネル1
                lbl_3.Visible = False       '項目を定義する境界線
                cob_start1.Visible = False  'コンボボックス1
                cob_start1.Width = 200      'コンボボックス1 のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf '検索開始１

            ' ISBN uses the same wide box as the reading fields, but with IME off.
            Case "ISBN"
                '非表示
                txt_Date1.Visible = False   '日付テキストボックス
                txt_start1.Width = 234      'テキストボックス1のサイズ設定
                txt_start1.Visible = True   'テキストボックス1
                Panel1.Visible = True       'パネル1
                lbl_3.Visible = False       '項目を定義する境界線
                cob_start1.Visible = False  'コンボボックス1
                cob_start1.Width = 200      'コンボボックス1 のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Off  '検索開始１

            ' Any name not listed above lands here, including 書名 and 件名, and gets the wide box
            ' with Hiragana IME.
            Case Else           '書名・件名
                txt_Date1.Visible = False   '日付テキストボックス
                txt_start1.Width = 234      'テキストボックス1のサイズ設定
                txt_start1.Visible = True   'テキストボックス1
                Panel1.Visible = True       'パネル1
                lbl_3.Visible = False       '項目を定義する境界線
                cob_start1.Visible = False  'コンボボックス1
                cob_start1.Width = 200      'コンボボックス1 のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Hiragana  '検索開始１

        End Select
    End Sub

    ''' <summary>
    ''' Row 2 follows the same layout rules as row 1, using txt_start2, txt_Date3, cob_start2,
    ''' Panel2 and lbl_4; its blank case leaves the IME mode unchanged.
    ''' </summary>
    Private Sub cob_item2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_item2.SelectedIndexChanged
        '検索項目2のコンボボックスのイベント
        txt_start2.Clear()
        Select Case cob_item2.Text
            Case ""
                '非表示
                txt_Date3.Visible = False   '日付テキストボックス
                cob_start2.Visible = False  'コンボボックス２
                Panel2.Visible = False      'パネル2
                cob_start2.Visible = False  'コンボボックス2
                lbl_4.Visible = False       '項目を定義する境界線
                txt_start2.Visible = False  'テキストボックス2
                lbl_start.Visible = False   '検索開始１・検索開始２ラベル

            ' Same as row 1: short 144 box, IME off, boundary line lbl_4 shown.
            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                '非表示
                txt_Date3.Visible = False   '日付テキストボックス
                txt_start2.Visible = True    'テキストボックス2
                lbl_4.Visible = True        '項目を定義する境界線
                Panel2.Visible = True       'パネル2
                cob_start2.Visible = False  'コンボボックス2
                txt_start2.Width = 144      'テキストボックス2のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.Off  '検索開始２

            ' The row-2 date value is entered in txt_Date3, not txt_start2, for these three names.
            Case "受入日", "除籍日", "不明日"
                '非表示
                txt_Date3.Visible = True    '日付テキストボックス
                txt_start2.Visible = False  'テキストボックス2
                lbl_4.Visible = True        '項目を定義する境界線
                Panel2.Visible = True
                cob_start2.Visible = False  'コンボボックス2
                txt_start2.Width = 144      'テキストボックス2のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_Date3.ImeMode = System.Windows.Forms.ImeMode.Off  '検索開始２

            ' The item name is passed as is, so 不明理由 and 除籍理由 get list values from the master
            ' table, while the flag-like names fall through to the yes/no list.
            Case "媒体種別", "財源", "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ", "不明理由", "除籍理由"
                '非表示
                txt_Date3.Visible = False       '日付テキストボックス
                txt_start2.Visible = False  'テキストボックス2
                Panel2.Visible = True           'パネル2
                cob_start2.Visible = True   'コンボボックス2
                cob_start2.Width = 200      'コンボボックス2 のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                '複数の場合分け処理
                CreateComboItem(cob_item2.Text, cob_start2) 'コンボボックスのデータ生成

            ' Half-width katakana IME and the wide 234 box, as in row 1.
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                '非表示
                txt_Date3.Visible = False   '日付テキストボックス
                txt_start2.Width = 234      'テキストボックス2のサイズ設定
                txt_start2.Visible = True   'テキストボックス2
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf '検索開始２
                Panel2.Visible = True       'パネル2
                lbl_4.Visible = False       '項目を定義する境界線
                cob_start2.Visible = False  'コンボボックス2
                cob_start2.Width = 200      'コンボボックス2 のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf  '検索開始２

            Case "ISBN"
                '非表示
                txt_Date3.Visible = False       '日付テキストボックス
                txt_start2.Width = 234      'テキストボックス2のサイズ設定
                txt_start2.Visible = True  'テキストボックス2
                Panel2.Visible = True           'パネル2
                lbl_4.Visible = False           '項目を定義する境界線
                cob_start2.Visible = False      'コンボボックス2
                cob_start2.Width = 200          'コンボボックス2 のサイズ設定
                lbl_start.Visible = True        '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.Off  '検索開始２
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.Off  '検索開始２

            ' The default branch for unlisted names, such as 書名 and 件名, uses the wide box with
            ' Hiragana IME.
            Case Else           '書名・件名
                '非表示
                txt_Date3.Visible = False       '日付テキストボックス
                txt_start2.Width = 234          'テキストボックス2のサイズ設定
                txt_start2.Visible = True      'テキストボックス2
                Panel2.Visible = True       'パネル2
                lbl_4.Visible = False       '項目を定義する境界線
                cob_start2.Visible = False  'コンボボックス2
                cob_start2.Width = 200      'コンボボックス2 のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.Hiragana  '検索開始２

        End Select
    End Sub

    ''' <summary>
    ''' Row 3 uses txt_start3, txt_Date5, cob_start3 and lbl_6 and has no panel to show or hide; it
    ''' also has no separate ISBN case, so ISBN falls into the final branch and gets Hiragana IME
    ''' here, while rows 1 and 2 set it off.
    ''' </summary>
    Private Sub cob_item3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_item3.SelectedIndexChanged
        '検索項目3のコンボボックスのイベント
        txt_start3.Clear()
        Select Case cob_item3.Text
            Case ""
                '非表示
                txt_Date5.Visible = False   '日付テキストボックス
                txt_start3.Visible = False      'テキストボックス3
                cob_start3.Visible = False  'コンボボックス3
                lbl_6.Visible = False       '項目を定義する境界線
                lbl_start.Visible = False   '検索開始１・検索開始２ラベル

            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                '非表示
                txt_Date5.Visible = False   '日付テキストボックス
                txt_start3.Visible = True    'テキストボックス3
                lbl_6.Visible = True        '項目を定義する境界線
                cob_start3.Visible = False  'コンボボックス3
                txt_start3.Width = 144      'テキストボックス3のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Off  '検索開始３

            ' Dates for row 3 are entered in txt_Date5.
            Case "受入日", "除籍日", "不明日"
                '非表示
                txt_Date5.Visible = True    '日付テキストボックス
                txt_start3.Visible = False  'テキストボックス3
                lbl_6.Visible = True        '項目を定義する境界線
                cob_start3.Visible = False  'コンボボックス3
                txt_start3.Width = 144      'テキストボックス3のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                'キーボード入力のモードを遷移先入力に設定
                txt_Date5.ImeMode = System.Windows.Forms.ImeMode.Off

            ' Row 3 gets the same fixed-value lists as the other rows, through CreateComboItem
            ' with cob_start3.
            Case "媒体種別", "財源", "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ", "不明理由", "除籍理由"
                '非表示
                txt_Date5.Visible = False       '日付テキストボックス
                txt_start3.Visible = False      'テキストボックス3
                cob_start3.Visible = True   'コンボボックス3
                cob_start3.Width = 200      'コンボボックス3 のサイズ設定
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                '複数の場合分け処理
                CreateComboItem(cob_item3.Text, cob_start3) 'コンボボックスのデータ生成

            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                '非表示
                txt_Date5.Visible = False   '日付テキストボックス
                txt_start3.Width = 234   'テキストボックス3のサイズ設定
                txt_start3.Visible = True 'テキストボックス3
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf '検索開始３
                lbl_6.Visible = False       '項目を定義する境界線
                cob_start3.Visible = False  'コンボボックス3
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                cob_start3.Width = 200      'コンボボックス3 のサイズ設定
                'キーボード入力のモードを遷移先入力に設定
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf  '検索開始３

            ' ISBN, 書名, 件名 and any unlisted name all share this wide-box branch with Hiragana IME.
            Case Else           'ISBN・書名・件名
                '非表示
                txt_Date5.Visible = False       '日付テキストボックス
                txt_start3.Width = 234          'テキストボックス3のサイズ設定
                txt_start3.Visible = True      'テキストボックス3
                lbl_6.Visible = False       '項目を定義する境界線
                cob_start3.Visible = False  'コンボボックス3
                lbl_start.Visible = True    '検索開始１・検索開始２ラベル
                cob_start3.Width = 200      'コンボボックス3 のサイズ設定
                'キーボード入力のモードを遷移先入力に設定
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana  '検索開始３

        End Select
    End Sub

    ''' <summary>
    ''' Builds a SELECT that names the chosen master column コンボ内容, so one reading loop serves every
    ''' table, then fills Obj with a blank first entry followed by the trimmed values; when ItemName
    ''' has no query, oSQL stays empty and the yes/no list is loaded instead.
    ''' </summary>
    Private Sub CreateComboItem(ByVal ItemName As String, ByVal Obj As System.Windows.Forms.ComboBox)
        '検索条件のコンボボックスに使うデータを生成する関数
        Dim oSQL As String = ""

        '資料の媒体種別 / 出版社 / 財源 / 受入先 / 保管場所 / 除籍理由
        Select Case ItemName
            ' Lists from master tables keep the table's ID order unless a GROUP BY is used to
            ' merge repeated values.
            Case "媒体種別"
                oSQL = "SELECT "
                oSQL &= "媒体種別 AS コンボ内容 "
                oSQL &= "FROM Ｔ＿媒体種別マスタ "
                oSQL &= "WHERE 媒体種別<>'' AND 媒体種別 IS NOT NULL  "
                oSQL &= "ORDER BY ID ASC "

            ' GROUP BY 出版社 merges repeated publisher names into one entry, and the list is then
            ' sorted by name rather than by ID.
            Case "出版社"
                oSQL = "SELECT "
                oSQL &= "出版社 AS コンボ内容 "
                oSQL &= "FROM Ｔ＿出版社マスタ "
                oSQL &= "WHERE 出版社<>'' AND 出版社 IS NOT NULL "
                oSQL &= "GROUP BY 出版社 "
                oSQL &= "ORDER BY 出版社 ASC "

            Case "財源"
                oSQL = "SELECT "
                oSQL &= "受入財源 AS コンボ内容 "
                oSQL &= "FROM Ｔ＿受入財源マスタ "
                oSQL &= "WHERE 受入財源<>'' AND 受入財源 IS NOT NULL "
                oSQL &= "ORDER BY ID ASC "

            Case "受入先"
                oSQL = "SELECT "
                oSQL &= "受入先 AS コンボ内容 "
                oSQL &= "FROM Ｔ＿受入先マスタ "
                oSQL &= "WHERE 受入先<>'' AND 受入先 IS NOT NULL "
                oSQL &= "ORDER BY ID ASC "

            Case "保管場所"
                oSQL = "SELECT "
                oSQL &= "保管場所 AS コンボ内容 "
                oSQL &= "FROM Ｔ＿保管場所マスタ "
                oSQL &= "WHERE 保管場所<>'' AND 保管場所 IS NOT NULL "
                oSQL &= "ORDER BY ID ASC "

            ' 不明理由 and 除籍理由 both read the 除籍理由 column of the same table, so the two choice lists
            ' are identical.
            Case "不明理由", "除籍理由"
                oSQL = "SELECT "
                oSQL &= "除籍理由 AS コンボ内容 "
                oSQL &= "FROM Ｔ＿除籍理由マスタ "
                oSQL &= "WHERE 除籍理由<>'' AND 除籍理由 IS NOT NULL "
                oSQL &= "GROUP BY 除籍理由 "
                oSQL &= "ORDER BY 除籍理由 ASC "

        End Select

        'SQL文の有無
        If Not (oSQL.Trim = "") Then
            ' The shared connection and command are set up again on every call from the Connection
            ' string, so the result depends only on oSQL, not on any earlier query.
            Try
                oConn.ConnectionString = Connection
                oCommand.Connection = oConn
                oCommand.CommandText = oSQL
                oConn.Open()
                'データを取得（最新）
                oDataReader = oCommand.ExecuteReader
                '最初にコンボボックスをクリア
                Obj.Items.Clear()
                '１行目に空行を追加
                Obj.Items.Add("")
                ' The WHERE clause drops NULL and empty values, so CStr always receives a value;
                ' each value is trimmed before it is added after the blank entry at index 0.
                Do While oDataReader.Read = True
                    Obj.Items.Add(CStr(oDataReader("コンボ内容")).Trim)
                Loop
                'コンボボックスの初期値を設定
                Obj.SelectedIndex = 0

            Catch ex As Exception
                ' On failure the list is reset to the blank item and the user is told.
                Obj.Items.Clear()
                ' The blank item is added back so that SelectedIndex 0 stays valid even after a
                ' failed load.
                Obj.Items.Add("")
                Obj.SelectedIndex = 0
                ' The error text joins the fixed message with ex.Message and uses the form caption
                ' as the dialog title.
                System.Windows.Forms.MessageBox.Show("コンボボックスのデータを取得できませんでした。" & ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                If Not (oDataReader Is Nothing) Then
                    oDataReader.Close()
                End If
                If Not (oConn Is Nothing) Then
                    oConn.Close()
                End If
                ' Return exits the method, but the Finally block below still runs before control
                ' leaves.
                Return

            Finally
                ' Runs on both success and failure, closing the reader and connection that the
                ' next CreateComboItem call will use again.
                If Not (oDataReader Is Nothing) Then
                    oDataReader.Close()
                End If
                If Not (oConn Is Nothing) Then
                    oConn.Close()
                End If
            End Try

        Else
            'はい・いいえを入れる検索コンボボックス
            Obj.Items.Clear()   'まずクリア
            ' Index 0 is blank so the combo starts on the blank entry, then はい at 1 and いいえ at 2;
            ' for example, 持ち出し禁止 or バーコード印刷済フラグ reach this list because no query matches them.
            Obj.Items.Add("")         '１行目に空行を追加
            Obj.Items.Add("はい")     '２行目に追加
            Obj.Items.Add("いいえ")   '３行目に追加
            Obj.SelectedIndex = 0   'コンボボックスの初期値を設定

        End If
    End Sub

End Class
