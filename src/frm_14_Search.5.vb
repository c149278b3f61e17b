Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class frm_14_Search
	Inherits System.Windows.Forms.Form
	
    'データセットオブジェクト

    '20130313ISBN-10からISBN-13への変換
    Private Function ISBN_13(ByVal Moto As String) As String
        ' Builds a 13-digit ISBN with no hyphens. The first twelve characters are prefixed with
        ' 978 when needed and weighted 1,3,1,3 in turn. The check digit is ten minus the last
        ' digit of the sum, or 0 when that digit is 0. Example: Moto "4101010013" becomes
        ' "9784101010013". The odd positions give 9+8+1+1+1+0 = 20 and the even positions give
        ' (7+4+0+0+0+1)*3 = 36, for a sum of 56. Its last digit is 6, so the check digit is 4 and
        ' the result is "9784101010014".
        Dim A13 As Integer
        Dim A123 As String
        Dim B123 As String
        Dim C123 As String
        Dim D123 As String
        Dim B13 As Integer
        Dim C13 As Integer
        Dim D13 As Integer
        Dim E13 As Integer
        Dim S As Integer
        Dim X13I As String
        Dim F13 As Integer
        Dim G13 As Integer
        Dim H13 As Integer
        Dim I13 As Integer
        Dim J13 As Integer
        Dim K13 As Integer
        Dim L13 As Integer
        Dim X13D As String
        Dim T As Integer

        ' Holds the pieces that are joined in order at the end; String.Concat adds no separators
        ' between them.
        Dim FUKA() As String

        ' Any length other than 12 gets the 978 prefix, so a 10-character ISBN-10 becomes 13
        ' characters. Only indices 0 to 11 are read afterwards, so its old check digit, including
        ' an X, is never parsed.
        If Len(Moto) <> 12 Then
            Moto = "978" & Moto
        End If

        ' With Option Strict Off, each one-character substring is converted to Integer at run
        ' time. A non-digit among the first twelve characters throws, and a string shorter than 12
        ' after prefixing makes Substring throw.
        A13 = Moto.Substring(0, 1)
        B13 = Moto.Substring(1, 1)
        C13 = Moto.Substring(2, 1)
        D13 = Moto.Substring(3, 1)
        E13 = Moto.Substring(4, 1)
        F13 = Moto.Substring(5, 1)
        G13 = Moto.Substring(6, 1)
        H13 = Moto.Substring(7, 1)
        I13 = Moto.Substring(8, 1)
        J13 = Moto.Substring(9, 1)
        K13 = Moto.Substring(10, 1)
        L13 = Moto.Substring(11, 1)

        ' S sums the digits at even indices with weight 1; T sums the digits at odd indices and is
        ' tripled below.
        S = A13 + C13 + E13 + G13 + I13 + K13
        S = S * 1
        T = B13 + D13 + F13 + H13 + J13 + L13
        T = T * 3
        X13D = ""
        ' Assigning the Integer sum to a String gives its decimal text; the Select Case then keeps
        ' only its final character, the ones digit.
        X13I = S + T
        Select Case X13I.Length
            Case 1
                X13D = X13I
            Case 2
                X13D = X13I.Substring(1, 1)
            Case 3
                X13D = X13I.Substring(2, 1)
            Case 4
                X13D = X13I.Substring(3, 1)
            Case 5
                X13D = X13I.Substring(4, 1)
        End Select
        ' The string digit is converted to a number for the comparison and the subtraction. A ones
        ' digit of 0 gives check digit 0 rather than 10, which keeps the check digit to one
        ' character.
        If X13D <> 0 Then
            X13D = 10 - X13D
        Else
            X13D = 0
        End If
        ' The 3/1/6/2 split only groups the twelve base characters; concatenation restores them
        ' unchanged ahead of the check digit.
        A123 = Moto.Substring(0, 3)
        B123 = Moto.Substring(3, 1)
        C123 = Moto.Substring(4, 6)
        D123 = Moto.Substring(10, 2)
        FUKA = New String() { _
         A123, _
         B123, _
         C123, _
         D123, _
         X13D}

        ISBN_13 = String.Concat(FUKA)

    End Function

    '    Param : String sWhere 取り出し用Where条件文
    '=========================================================================
    Private Function CreateGrid_editingList(ByVal sWhere As String) As Long
        '
        Dim cnt As Integer
        ' Runs one search. It builds a SELECT over the book tables from sWhere plus fixed filters,
        ' and appends an ORDER BY from the sort file. It then fills the 検索 table of dtSet, binds
        ' that table to Grid_Search, and shows the row count in the caption or a message when
        ' nothing matches.
        Dim strSQL As String
        Dim sImg As String

        ' Only the connection string is set; SqlDataAdapter.Fill opens a closed connection itself
        ' and closes it again when done.
        Dim cnn As New SqlClient.SqlConnection
        Dim dad As SqlClient.SqlDataAdapter

        '-----------------------------------------------------------
        ' 全部クリア
        tblSearch.Rows.Clear()

        ' リストヘッダー作成
        If tblSearch.Columns.Count = 0 Then
            ' Rows were cleared just above because Fill appends to an existing table; once
            ' tblSearch refers to dtSet's 検索 table, old results would otherwise remain. Headers
            ' are created only when the table has no columns.
            tblSearch.Clear()
            tblSearch.Columns.Clear()

            tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
            tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
            tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
            tblSearch.Columns.Add(New DataColumn("請求番号", GetType(String)))
            tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))
            tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
            tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))
            tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))
        End If

        ' Doubling single quotes lets the image folder path sit inside the SQL string literals
        ' below, so a path such as C:\a'b\ is written as C:\a''b\.
        sImg = Replace(ImagePath, "'", "''")

        'SQL文の作成
        strSQL = "SET LOCK_TIMEOUT 30000 SELECT Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.出版社, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数2.請求番号, " & vbCrLf

        ' 詳細 is a chain of eight nested CASE expressions, and the first true test picks which Zoom
        ' image path is returned. IsNull treats a missing 生徒番号 as 0. For example, with 貸出可能冊数 3
        ' and no reading record, the value is 3 > 0 and Zoom.bmp is chosen.
        strSQL &= "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)>0 THEN "
        strSQL &= "('" & sImg & "Zoom.bmp') ELSE "
        strSQL &= "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)=0 And Ｑ＿貸出可能冊数2.帯出禁止カウント>0 And Ｑ＿貸出可能冊数2.除籍カウント>0 THEN " & vbCrLf
        strSQL &= "('" & sImg & "Zoom_2.bmp') ELSE " & vbCrLf
        strSQL &= "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)=0 AND Ｑ＿貸出可能冊数2.帯出禁止カウント>0 THEN "
        strSQL &= "('" & sImg & "Zoom_3.bmp') ELSE "
        strSQL &= "(CASE WHEN Ｑ＿貸出可能冊数2.蔵書数>1 AND Ｑ＿貸出可能冊数2.貸出冊数>0 THEN "
        strSQL &= "('" & sImg & "Zoom_4.bmp') ELSE "
        '2013/04/16 追加start
        strSQL &= "(CASE WHEN Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0 THEN "
        strSQL &= "('" & sImg & "Zoom_2.bmp') ELSE "
        strSQL &= "(CASE WHEN Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1 THEN "
        strSQL &= "('" & sImg & "Zoom_2.bmp') ELSE "
        '2013/04/16 追加end
        strSQL &= "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)>0 THEN "
        strSQL &= "('" & sImg & "Zoom.bmp') ELSE "
        strSQL &= "(CASE WHEN Ｑ＿貸出可能冊数2.帯出禁止カウント>0 THEN "
        strSQL &= "('" & sImg & "Zoom.bmp') ELSE "
        ' The eight end) tokens close the eight CASE levels opened above, so adding or removing a
        ' branch means changing this count.
        strSQL &= "('" & sImg & "Zoom_4.bmp')end)end)end)end)end)end)end)end) AS 詳細," & vbCrLf

        '20130314　予約追加
        If Flg_Yoyaku = 1 Then
            ' When Flg_Yoyaku is 1, an extra constant 予約 column carrying the Zoom.jpg path is
            ' placed between 詳細 and ID.
            strSQL &= "('" & sImg & "Zoom.jpg') AS 予約, " & vbCrLf
        End If

        strSQL &= "Ｔ＿図書詳細.ID, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数2.帯出禁止カウント "
        ' Every join is a LEFT JOIN from Ｔ＿図書, so a book is kept even without detail, count or
        ' reading-record rows. The reading-record join can give several rows per book, one per
        ' matched record.
        strSQL &= "FROM ((Ｔ＿図書 " & vbCrLf                   '20130314変更
        strSQL &= "LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
        strSQL &= "LEFT JOIN Ｑ＿貸出可能冊数2 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数2.ID) " & vbCrLf
        strSQL &= "LEFT JOIN Ｔ＿個人別読書実績 ON Ｔ＿図書.ID = Ｔ＿個人別読書実績.登録番号 " & vbCrLf
        '実行SQL文の作成
        If sWhere.Trim() <> "" Then
            ' sWhere must be a complete boolean SQL fragment because it is inserted as is. Both
            ' branches add the conditions that 不明図書フラグ and 除籍フラグ are 0.
            strSQL &= "WHERE " & sWhere & " AND T＿図書.不明図書フラグ=0 AND T＿図書.除籍フラグ=0 "
        Else
            strSQL &= "WHERE T＿図書.不明図書フラグ=0 AND T＿図書.除籍フラグ=0 "
        End If

        ' SQL Server requires every non-aggregated column used in the SELECT list, including those
        ' tested inside the CASE chain, to appear here. A column added to the SELECT or to the
        ' CASE tests must be added to this list too.
        strSQL &= "GROUP BY "
        strSQL &= "Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.出版社, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数2.請求番号, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数2.蔵書数, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.ID, " & vbCrLf

        strSQL &= "Ｑ＿貸出可能冊数2.帯出禁止カウント, "
        strSQL &= "Ｑ＿貸出可能冊数2.貸出可能冊数, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数2.貸出冊数, " & vbCrLf

        strSQL &= "Ｑ＿貸出可能冊数2.不明カウント, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数2.除籍カウント, " & vbCrLf
        strSQL &= "Ｔ＿個人別読書実績.生徒番号, " & vbCrLf

        strSQL &= "Ｔ＿図書.除籍フラグ," & vbCrLf
        strSQL &= "Ｔ＿図書.不明図書フラグ," & vbCrLf

        strSQL &= "Ｔ＿図書詳細.書名かな, " & vbCrLf
        ' The last grouped column has no trailing comma, so an ORDER BY can follow directly.
        ' Without a sort file nothing is appended, and row order is left to the server.
        strSQL &= "Ｔ＿図書詳細.著者名かな " & vbCrLf

        '-----------------------------------------------------------
        If System.IO.File.Exists(KensakuFILENAME) Then
            Dim sTag As String

            ' Each Personal1 element in KensakuFILENAME names one Ｔ＿図書詳細 column. The first opens
            ' the ORDER BY and later ones follow after commas, so file order is sort priority.
            ' Because of the GROUP BY, each name must be a grouped Ｔ＿図書詳細 column: 書名, 著者名, 出版社,
            ' ID, 書名かな or 著者名かな.
            cnt = 1
            Dim reader As New System.Xml.XmlTextReader(KensakuFILENAME)
            ' With XmlResolver set to Nothing, the reader does not fetch external DTDs or entities
            ' referenced by the file.
            reader.XmlResolver = Nothing
            While reader.Read
                Select Case reader.LocalName
                    Case "Personal1"
                        ' ReadString returns the element text and leaves the reader on the end
                        ' tag, which the next Read passes over.
                        sTag = reader.ReadString()

                        If cnt = 1 Then
                            strSQL &= "ORDER BY Ｔ＿図書詳細." & sTag
                            cnt = cnt + 1
                        Else
                            strSQL &= ",Ｔ＿図書詳細." & sTag
                            cnt = cnt + 1
                        End If
                End Select
            End While

            reader.Close()
        End If
        ' The replacement runs on the whole statement, including values inside sWhere. A
        ' full-width or half-width middle dot typed in a search term therefore becomes the LIKE
        ' wildcard %, which matches any run of characters.
        strSQL = Replace(strSQL, "・", "%")
        strSQL = Replace(strSQL, "･", "%")

        Try
            'データベースオープン
            cnn.ConnectionString = Connection

            dad = New SqlClient.SqlDataAdapter(strSQL, cnn)

            Grid_Search.DataSource = Nothing     ' unbound for the Fill: under Mono a bound grid keeps a stale row list and stops taking clicks
            ' Fill adds rows to dtSet's 検索 table, creating the table and its columns on first use.
            dad.Fill(dtSet, "検索")
            ' tblSearch is repointed to the filled table, so later calls clear and check this same
            ' table.
            tblSearch = dtSet.Tables("検索")

            Grid_Search.SetDataBinding(dtSet, "検索")

            If tblSearch.Rows.Count > 0 Then
                ' The caption shows the first row against the total with thousands separators, so
                ' 1234 rows show "[ 1 / 1,234 ]".
                Grid_Search.CaptionText = "蔵書検索　-　[ 1 / " & VB.Format(tblSearch.Rows.Count, "#,###") & " ]"
                Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Else
                Grid_Search.CaptionText = "蔵書検索　-　"
                MsgBox("条件に該当する本は、ありません", MsgBoxStyle.OkOnly, "エラー")
            End If

        Catch ex As System.Exception
            ' The Finally block also closes the connection, so Close can run twice on failure;
            ' SqlConnection accepts a repeated Close.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "エラー")
            If Not cnn Is Nothing Then
                cnn.Close()
            End If

        Finally
            If Not cnn Is Nothing Then
                cnn.Close() '6.1.3.0 クローズへ移動
            End If

        End Try
    End Function

    ''' <summary>
    ''' Filters and trims txt_start1 according to the field chosen in cob_item1. KeyPress fires
    ''' before the character is inserted, so each byte check sees the text without the new key, and
    ''' e.Handled = True discards that key. Lengths are counted in Shift_JIS bytes, where ASCII
    ''' digits take one byte each.
    ''' </summary>
    Private Sub txt_start1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start1.KeyPress


        Dim sRecv As String

        sRecv = cob_item1.Text


        Select Case sRecv
            Case "登録番号"
                ' Only ASCII digits and backspace pass; any other key is discarded.
                If ((e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack) Then
                    e.Handled = True
                End If
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 9 Then
                    ' When the text already holds 10 or more bytes, the key is discarded and the
                    ' text is cut to its first 10 bytes. Setting Text moves the caret to the
                    ' start, so SelectionStart is put back at the end.
                    e.Handled = True
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 10))


                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)

                End If


            Case "受入日", "除籍日", "不明日"
                ' Date fields also accept "/". Unlike 登録番号, Handled is not set on overflow, so a
                ' 10-byte text is cut to 9 bytes and the pressed key is then inserted as the tenth
                ' character.
                If ((e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack) And e.KeyChar <> "/" Then
                    e.Handled = True
                End If
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 9 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 9))
                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)
                End If

            Case "書名", "副書名", "叢書名", "著者名"
                '20091021　追加　IMEがOFFで入力された場合、ONにする
                txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana                     '20091021 ひらがな　追加
                ' The IME is set to Hiragana on every keypress so Japanese input is on for these
                ' fields. The 254-byte cut goes through MC.Str.CutByBytes instead of decoding a
                ' byte prefix.
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 254 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, enc, 254)

                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)
                End If

            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                '20091021　追加　IMEがOFFで入力された場合、ONにする
                '20091021　　先頭にKatakanaHalfに戻す　追加
                txt_start1.ImeMode = Windows.Forms.ImeMode.KatakanaHalf         '20130131　カタカナへ変更
                ' Reading fields switch the IME to half-width katakana. Above 254 bytes, the text
                ' is replaced by the decoding of its first 254 bytes.
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 254 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 254))

                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)

                End If


            Case "出版年"
                ' Digits only, cut back to 3 bytes when longer. With "1234" present the text
                ' becomes "123", and the typed digit makes four again.
                If ((e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack) Then
                    e.Handled = True
                End If
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 3 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 3))
                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)

                End If

            Case "頁数"
                ' Digits only, cut back to 49 bytes.
                If ((e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack) Then
                    e.Handled = True
                End If
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 49 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 49))
                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)

                End If

            Case "大きさ"
                ' Any character is accepted here; only the 49-byte limit applies.
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 49 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 49))
                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)

                End If
            Case "本体価格", "受入金額"
                ' Digits only, kept to 6 bytes before the pending key, so at most seven digits.
                If ((e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack) Then
                    e.Handled = True
                End If
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 6 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 6))
                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)


                End If

            Case "ISBN"
                ' No character filter, so hyphens can be typed. Backspace skips the cut, so an
                ' over-long value can still be shortened.
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 14 AndAlso e.KeyChar <> vbBack Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 14))
                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)
                End If

            Case "MARC_NO"
                ' No character filter; only the 254-byte limit applies.
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 254 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 254))
                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)
                End If


            Case "内容", "件名"
                '20091021　追加　IMEがOFFで入力された場合、ONにする
                txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana
                ' Hiragana IME and a 499-byte limit, trimmed with the same helper as the title
                ' fields.
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 499 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, enc, 499)

                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)

                End If
            Case "備考", "付記"
                '20091021　追加　IMEがOFFで入力された場合、ONにする
                txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana            '20091021 ひらがな　追加
                ' Hiragana IME, but the cut is at 6 bytes, which is three double-byte characters
                ' in Shift_JIS.
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 6 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 6))

                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)

                End If

            Case "除籍番号"
                ' Digits only, with a 7-byte limit.
                If ((e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack) Then
                    e.Handled = True
                End If
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 7 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 7))
                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)
                End If

            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                '20091021　追加　IMEがOFFで入力された場合、ONにする
                txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana            '20091021 ひらがな　追加
                ' Hiragana IME with a 254-byte limit decoded from the byte prefix.
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 254 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 254))

                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)

                End If

            Case "未点検回数"
                ' Digits only, cut back to 6 bytes.
                If ((e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack) Then
                    e.Handled = True
                End If
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                'バイト数の取得
                If enc.GetByteCount(txt_start1.Text) > 6 Then
                    '最大バイト数を超えている場合は最大バイト数まで減らす
                    txt_start1.Text = New String(enc.GetChars(enc.GetBytes(txt_start1.Text), 0, 6))
                    '切り捨て後のデータでカーソル位置調整
                    txt_start1.SelectionStart = VB.Len(txt_start1.Text)
                End If
        End Select
    End Sub
End Class
