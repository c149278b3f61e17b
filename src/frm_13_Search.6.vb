Option Strict Off
Option Explicit On
Imports System
Imports System.Data.SqlClient

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    '予約ボタン制御フラグ

    '接続文字列を保持する

    '画面表示された時点及び、戻ってきた時点での最新のデータテーブルを保持する

    '画面表示された時点及び、戻ってきた時点での最新のDataTableを保持する

    'ビットマップのフルパスを保持する(215ステータス用)

    Private Function CreateGrid_editingList(ByVal sWhere As String) As Long
        Dim SelectSQL As String
        Dim SQLConnect As New SqlConnection
        Dim ad As SqlDataAdapter

        ' Clearing the rows first matters because from the second search on tblSearch points at
        ' the dataset's "検索" table, and Fill adds rows to an existing table, so old results would
        ' otherwise stay in the grid with the new ones.
        tblSearch.Rows.Clear()
        '項目名の設定
        If tblSearch.Columns.Count = 0 Then        '２度目以降の検索時にカラムのSCHEMAが再設定されないように制御する。
            tblSearch.Clear()
            tblSearch.Columns.Clear()
            ' The column order and types here follow the SELECT list below (書名, 著者名, 出版社, then 蔵書数
            ' where the query puts 詳細), and Fill matches columns by name when it loads into this
            ' table.
            tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
            tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
            tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
            tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))
            tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
            tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))
            tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))
        End If

        SelectSQL = "SELECT Ｔ＿図書詳細.書名, " & vbCrLf       '書名
        SelectSQL = SelectSQL & "Ｔ＿図書詳細.著者名, " & vbCrLf     '著者名
        SelectSQL = SelectSQL & "Ｔ＿図書詳細.出版社, " & vbCrLf     '出版社
        ' The nested IIF picks an icon path per book, and the first true test wins; for example
        ' 貸出可能冊数=0 with 帯出禁止カウント=2 gives Zoom_2.bmp, and 貸出可能冊数=0, 帯出禁止カウント=0, 蔵書数=3, 貸出冊数=3 gives
        ' Zoom_4.bmp.
        SelectSQL = SelectSQL & "(IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & ImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0,'" & ImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0,'" & ImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ= 1 AND Ｔ＿図書.不明図書フラグ= 0,'" & ImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ= 0 AND Ｔ＿図書.不明図書フラグ= 1,'" & ImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & ImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.帯出禁止カウント>0 ,'" & ImagePath & "Zoom.bmp','" & ImagePath & "Zoom_4.bmp')))))))) AS 詳細, " & vbCrLf
        ' Only when Flg_Yoyaku is exactly 1 does the result get an extra 予約 column holding a fixed
        ' image path for every row; any other value leaves the column out.
        If Flg_Yoyaku = 1 Then
            SelectSQL = SelectSQL & "('" & ImagePath & "Zoom.jpg') AS 予約, " & vbCrLf
        End If
        SelectSQL = SelectSQL & "Ｔ＿図書詳細.ID, " & vbCrLf     'ID
        ' No trailing comma or line break here, so the next piece must start with a keyword;
        ' "FROM" begins the next string with no space before it, and "帯出禁止カウント " ends with one.
        SelectSQL = SelectSQL & "Ｑ＿貸出可能冊数.帯出禁止カウント "    '帯出禁止数

        ' The parentheses group Ｔ＿図書 and Ｔ＿図書詳細 before joining Ｑ＿貸出可能冊数, so every row needs a
        ' match by ID in all three sources.
        SelectSQL = SelectSQL & "FROM (Ｔ＿図書 " & vbCrLf
        SelectSQL = SelectSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
        SelectSQL = SelectSQL & "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf

        ' sWhere is placed verbatim after WHERE, so the caller must pass a complete condition; a
        ' blank or all-space string leaves only the 除籍フラグ = 0 filter.
        If sWhere.Trim <> "" Then
            SelectSQL = SelectSQL & "WHERE " & sWhere & " AND T＿図書.除籍フラグ= 0 "      'WHERE文
        Else
            SelectSQL = SelectSQL & "WHERE T＿図書.除籍フラグ= 0 "   'WHERE文
        End If

        ' The GROUP BY has no aggregates. It lists every selected column plus the fields the IIF
        ' reads and the かな columns, so rows that are identical across all of them collapse into
        ' one.
        SelectSQL = SelectSQL & "GROUP BY "
        SelectSQL = SelectSQL & "Ｔ＿図書詳細.書名, " & vbCrLf       '書名
        SelectSQL = SelectSQL & "Ｔ＿図書詳細.著者名, " & vbCrLf     '著者名
        SelectSQL = SelectSQL & "Ｔ＿図書詳細.出版社, " & vbCrLf     '出版社
        SelectSQL = SelectSQL & "Ｔ＿図書詳細.ID, " & vbCrLf     'ID
        SelectSQL = SelectSQL & "Ｑ＿貸出可能冊数.帯出禁止カウント, "    '帯出禁止数
        SelectSQL = SelectSQL & "Ｑ＿貸出可能冊数.貸出可能冊数, Ｑ＿貸出可能冊数.蔵書数, Ｑ＿貸出可能冊数.貸出冊数, " & vbCrLf
        SelectSQL = SelectSQL & "Ｔ＿図書.除籍フラグ, Ｔ＿図書.不明図書フラグ, " & vbCrLf
        SelectSQL = SelectSQL & "Ｔ＿図書詳細.書名かな, " & vbCrLf          '書名かな
        SelectSQL = SelectSQL & "Ｔ＿図書詳細.著者名かな " & vbCrLf          '著者名かな

        Try
            'SQLサーバー接続
            SQLConnect.ConnectionString = Connection
            'SQL文実行
            ad = New SqlDataAdapter(SelectSQL, SQLConnect)

            'データテーブルに読み込み
            ad.Fill(dtSet, "検索")
            ' From here on tblSearch refers to the dataset's table, which is why the column setup
            ' above is skipped on later calls.
            tblSearch = dtSet.Tables("検索")


            ' The grid is bound to the dataset member "検索", not to tblSearch directly, so it shows
            ' whatever Fill loaded into that named table.
            Grid_Search.SetDataBinding(dtSet, "検索")

            ' For 1234 rows the caption reads "1 / 1,234", because the "#,###" format adds
            ' thousands separators.
            If tblSearch.Rows.Count() > 0 Then      '該当のレコードが存在する場合

                'キャプション表示(全件数表示)  ToStringをFormatに変更
                Grid_Search.CaptionText = "本のかず　-　[ " & "1 / " & Format(tblSearch.Rows.Count(), "#,###") & " ]"

                '行選択
                Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Else      'レコードが存在しない場合

                '検索結果０件キャプション表示
                Grid_Search.CaptionText = "本のかず　-　[なし]"
                '09.01　0件での検索方法を追加
                MsgBox("じょうけんにあう本は、ありません", MsgBoxStyle.OkOnly, "エラー")
                ' On this path and on success the return value stays at the Long default of 0;
                ' only the Catch sets a nonzero value.
                Exit Function

            End If


        Catch ex As Exception
            ' The connection is closed here and again in Finally, which still runs after Exit
            ' Function; closing an already closed SqlConnection does nothing.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "エラー")
            '接続を閉じる
            If SQLConnect IsNot Nothing Then SQLConnect.Close()
            ' Inside a Catch, VB fills the Err object from the exception, so the caller gets
            ' Err.Number as a nonzero result.
            CreateGrid_editingList = Err.Number
            Exit Function


        Finally

            '接続を閉じる
            If SQLConnect IsNot Nothing Then SQLConnect.Close()
        End Try

    End Function

    ''' <summary>
    ''' KeyPress fires before the typed character enters the box, so each byte count below measures
    ''' the text without the new key. Setting e.Handled drops that key.
    ''' </summary>
    Private Sub txt_start1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start1.KeyPress

        '検索文字バイト数チェック用
        Dim sjisEnc As System.Text.Encoding
        ' The rules depend on which search field is chosen in cob_item1; names that match no Case
        ' get no filtering or length limit.
        Select Case cob_item1.Text
            Case "登録番号"
                ' Characters are compared as strings, so only "0" to "9" and backspace pass; any
                ' other key is dropped.
                If e.KeyChar < "0" Or e.KeyChar > "9" Then
                    If e.KeyChar = vbBack Then
                    Else
                        e.Handled = True
                    End If
                End If
                '数字のみは10バイトで入力
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Shift_JIS counts half-width digits as one byte each. Once the box holds 10 or
                ' more bytes the text is cut to 10 bytes and the new key is dropped.
                If sjisEnc.GetByteCount(txt_start1.Text) > 9 Then
                    e.Handled = True
                    ' Assigning Text moves the caret to the start, so SelectionStart puts it back
                    ' at the end for further typing.
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 10)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Dates accept digits, "/" and backspace. Past 9 bytes the text is cut to 9, but
            ' e.Handled is not set, so the current key is still inserted after the cut.
            Case "受入日", "除籍日", "不明日"
                If e.KeyChar < "0" Or e.KeyChar > "9" Then
                    If e.KeyChar = vbBack Then
                    Else
                        If e.KeyChar = "/" Then
                        Else
                            e.Handled = True
                        End If
                    End If
                End If
                '数字と「/」のみで入力
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 9 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 9)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' The text, the encoding and the limit 254 are passed to MC.Str.CutByBytes here,
            ' whereas the other long-text cases call GetChars on the raw bytes.
            Case "書名", "副書名", "叢書名", "著者名"
                '全角入力OK
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Hiragana

                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, sjisEnc, 254)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Half-width katakana are one byte each in Shift_JIS, so the 254-byte limit here
            ' equals 254 characters.
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                '半角カナで入力
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf

                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Up to 3 existing bytes allow typing; a fourth digit is still accepted because the
            ' check sees only the text before it.
            Case "出版年"
                If e.KeyChar < "0" Or e.KeyChar > "9" Then
                    If e.KeyChar = vbBack Then
                    Else
                        e.Handled = True
                    End If
                End If
                '数字のみは3バイトで入力
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 3 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 3)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "頁数"
                '数字のみは49バイトで入力
                If e.KeyChar < "0" Or e.KeyChar > "9" Then
                    If e.KeyChar = vbBack Then
                    Else
                        e.Handled = True
                    End If
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 49)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' No key filter here, so any character is allowed; only the 49-byte limit applies.
            Case "大きさ"
                '全角、半角所望
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 49)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            Case "本体価格", "受入金額"
                '数字のみは6バイトで入力
                If e.KeyChar < "0" Or e.KeyChar > "9" Then
                    If e.KeyChar = vbBack Then
                    Else
                        e.Handled = True
                    End If
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 6 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 6)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' ISBN has no digit filter, so hyphens and letters are allowed. Backspace is exempt
            ' from the cut so the user can still delete.
            Case "ISBN"
                '14バイトで入力
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 14 AndAlso e.KeyChar <> vbBack Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 14)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' MARC_NO keeps the current IME mode and limits only length, to 254 bytes.
            Case "MARC_NO"
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' These free-text fields allow the largest input, 499 bytes, and are cut through
            ' MC.Str.CutByBytes like 書名.
            Case "内容", "件名"
                '全角、半角所望
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 499 Then
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, sjisEnc, 499)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Although the IME switches to Hiragana, the limit is only 6 bytes, which is three
            ' full-width characters in Shift_JIS.
            Case "備考", "付記"
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 6 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 6)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Same digit-only filter as above, with a 7-byte cut.
            Case "除籍番号"
                '数字のみは7バイトで入力
                If e.KeyChar < "0" Or e.KeyChar > "9" Then
                    If e.KeyChar = vbBack Then
                    Else
                        e.Handled = True
                    End If
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 7 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 7)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' These fields allow full-width input up to 254 bytes, cut by GetChars on the raw
            ' Shift_JIS bytes.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                '全角、半角所望
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Digit-only, 6 bytes, the same rule as 本体価格 and 受入金額.
            Case "未点検回数"
                '数字のみは6バイトで入力
                If e.KeyChar < "0" Or e.KeyChar > "9" Then
                    If e.KeyChar = vbBack Then
                    Else
                        e.Handled = True
                    End If
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 6 Then
                    txt_start1.Text = sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 6)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

        End Select

    End Sub

End Class
