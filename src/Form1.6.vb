Option Strict Off

Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

	'ClsSerach

	Private Function BitItem_Select(ByVal psTosyoTBL As String, ByVal psSearchVal As String) As String
		Dim sAns As String
		' Builds four LIKE tests joined by OR, one per flag column, each cast to CHAR so a flag
		' can be matched as text. psTosyoTBL is prepended as is, so it must carry its own trailing
		' dot (e.g. "Ｔ＿図書."). psSearchVal is inserted verbatim, so it must already be a quoted
		' pattern such as "'%1%'".
		sAns = "CAST(" & psTosyoTBL & "除籍フラグ AS CHAR) LIKE " & psSearchVal
		sAns &= " OR "
		sAns &= "CAST(" & psTosyoTBL & "バーコード印刷済フラグ AS CHAR) LIKE " & psSearchVal
		sAns &= " OR "
		sAns &= "CAST(" & psTosyoTBL & "背ラベル印刷済フラグ AS CHAR) LIKE " & psSearchVal
		sAns &= " OR "
		sAns &= "CAST(" & psTosyoTBL & "帯出禁止フラグ AS CHAR) LIKE " & psSearchVal
		Return sAns
	End Function

	''' <summary>
	''' Returns a chain of parenthesized conditions joined by OR, one per text column of
	''' psSyosaiTBL. There are no outer parentheses, so a caller combining it with AND must wrap it.
	''' Each column name passes through objSerach.SqlReplace, and the text from
	''' MC.Str.ConvWhereCondition is appended right after it.
	''' </summary>
	Private Function MojiIem_Select(ByVal psTosyoTBL As String, ByVal psSyosaiTBL As String, ByVal psSearchVal As String) As String
		Dim sAns As String
		Dim sIsbn As String

		'著者名
		sAns = "("
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "著者名") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing)
		sAns &= ")"
		sAns &= " OR "

		'著者名かな
		sAns &= "("
		' Each kana column is searched with the value converted to katakana and then to narrow
		' width, so "ほん" becomes "ﾎﾝ". The plain columns get the value unchanged.
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "著者名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(psSearchVal, VbStrConv.Katakana), VbStrConv.Narrow), Nothing, Nothing)
		sAns &= ") "
		sAns &= " OR "

		'書名
		sAns &= "("
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "書名") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing)
		sAns &= ")"
		sAns &= " OR "

		'書名かな
		sAns &= "("
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(psSearchVal, VbStrConv.Katakana), VbStrConv.Narrow), Nothing, Nothing)
		sAns &= ") "
		sAns &= " OR "

		'副書名
		sAns &= "("
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "副書名") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing)
		sAns &= ")"
		sAns &= " OR "

		'副書名かな
		sAns &= "("
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(psSearchVal, VbStrConv.Katakana), VbStrConv.Narrow), Nothing, Nothing)
		sAns &= ") "
		sAns &= " OR "

		'叢書名等
		sAns &= "("
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "叢書名等") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing)
		sAns &= ")"
		sAns &= " OR "

		'叢書名等かな
		sAns &= "("
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(psSearchVal, VbStrConv.Katakana), VbStrConv.Narrow), Nothing, Nothing)
		sAns &= ")"
		sAns &= " OR "

		'内容紹介
		sAns &= "("
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "内容紹介") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing)
		sAns &= ")"
		sAns &= " OR "

		'件名
		sAns &= "("
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "件名") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing)
		sAns &= ")"
		sAns &= " OR "

		'ISBN
		sIsbn = Replace(psSearchVal, "'", "")
		sIsbn = Replace(sIsbn, "-", "")

		' The ISBN clause is added only when the narrowed value is numeric. The length cases below
		' measure the un-narrowed string, and that string is what gets passed on.
		If IsNumeric(StrConv(sIsbn, VbStrConv.Narrow)) = True Then
			' For 9 or 12 digits, the value becomes a hyphenated 13-digit form with a computed
			' check digit. For 10 digits, the old check digit is dropped first, so "4123456789"
			' becomes "412345678" and then "978-4-123456-78-4". For 13 digits, the last digit is
			' dropped and the rest is matched without hyphens. Any other length is wrapped
			' unchanged.
			Select Case sIsbn.Length
				Case 9, 12
					sIsbn = "'%" & ISBN_13(sIsbn) & "%'"
				Case 10
					sIsbn = sIsbn.Substring(0, 9)
					sIsbn = "'%" & ISBN_13(sIsbn) & "%'"
				Case 13
					sIsbn = sIsbn.Substring(0, 12)
					sIsbn = "'%" & sIsbn & "%'"
				Case Else
					sIsbn = "'%" & sIsbn & "%'"
			End Select
			sAns &= "("
			sAns &= objSerach.SqlReplace(psSyosaiTBL & "ISBN") & MC.Str.ConvWhereCondition(sIsbn, Nothing, Nothing)
			sAns &= ")"
			sAns &= " OR "
		End If

		'キーワード
		sAns &= "("
		' This is the final clause and carries no trailing OR, so the chain ends correctly whether
		' or not the ISBN clause was added.
		sAns &= objSerach.SqlReplace(psSyosaiTBL & "キーワード") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing)
		sAns &= ") "

		Return sAns
	End Function

	''' <summary>
	''' Wraps a name in SQL Server brackets and doubles any ']' so the name cannot close the bracket
	''' early. For example, "a]b" becomes "[a]]b]", and Nothing becomes "[]".
	''' </summary>
	Private Function QuoteColumnName(ByVal psName As String) As String
		If psName Is Nothing Then
			psName = ""
		End If
		Return "[" & psName.Replace("]", "]]") & "]"
	End Function

	''' <summary>
	''' Builds a hyphenated 13-digit ISBN from a 12-digit body, or from a 9-digit body with "978"
	''' prepended. Digits in odd positions are weighted 1 and digits in even positions 3; the check
	''' digit is 10 minus the last digit of the sum, or 0. For "412345678": 33 + 31×3 = 126, the
	''' last digit is 6, and the check digit is 4.
	''' </summary>
	Private Function ISBN_13(ByVal Moto As String) As String

		Dim Ubsn1 As String
		Dim Ubsn2 As String
		Dim Ubsn3 As String
		Dim Ubsn4 As String

		Dim Digit1 As Integer
		Dim Digit2 As Integer
		Dim Digit3 As Integer
		Dim Digit4 As Integer
		Dim Digit5 As Integer
		Dim Digit6 As Integer
		Dim Digit7 As Integer
		Dim Digit8 As Integer
		Dim Digit9 As Integer
		Dim Digit10 As Integer
		Dim Digit11 As Integer
		Dim Digit12 As Integer

		Dim OddSum As Integer
		Dim EvenSum As Integer

		Dim CheckDigit As String

		' Any length other than 12 gets the prefix, so only a 9-digit input yields the 12 digits
		' that the Substring calls below need.
		If Not (Len(Moto) = 12) Then
			Moto = "978" & Moto
		End If

		' With Option Strict Off, each one-character string is converted to Integer implicitly; a
		' non-digit character throws here.
		Digit1 = Moto.Substring(0, 1)
		Digit2 = Moto.Substring(1, 1)
		Digit3 = Moto.Substring(2, 1)
		Digit4 = Moto.Substring(3, 1)
		Digit5 = Moto.Substring(4, 1)
		Digit6 = Moto.Substring(5, 1)
		Digit7 = Moto.Substring(6, 1)
		Digit8 = Moto.Substring(7, 1)
		Digit9 = Moto.Substring(8, 1)
		Digit10 = Moto.Substring(9, 1)
		Digit11 = Moto.Substring(10, 1)
		Digit12 = Moto.Substring(11, 1)

		OddSum = Digit1 + Digit3 + Digit5 + Digit7 + Digit9 + Digit11
		OddSum = OddSum * 1
		EvenSum = Digit2 + Digit4 + Digit6 + Digit8 + Digit10 + Digit12
		EvenSum = EvenSum * 3

		CheckDigit = ""
		Dim TTT As String
		' The sum becomes a string, and its last character is taken, which equals the sum Mod 10.
		' The maximum sum is 216, so only lengths 1 to 3 occur.
		TTT = OddSum + EvenSum

		Select Case TTT.Length
			Case 1
				CheckDigit = TTT
			Case 2
				CheckDigit = TTT.Substring(1, 1)
			Case 3
				CheckDigit = TTT.Substring(2, 1)
			Case 4
				CheckDigit = TTT.Substring(3, 1)
			Case 5
				CheckDigit = TTT.Substring(4, 1)
		End Select
		If Not (CheckDigit = 0) Then
			CheckDigit = 10 - CheckDigit
		Else
			CheckDigit = 0
		End If

		' The sections are sliced 3-1-6-2 from the 12 digits, with the check digit added as a
		' fifth section.
		Ubsn1 = Moto.Substring(0, 3)
		Ubsn2 = Moto.Substring(3, 1)
		Ubsn3 = Moto.Substring(4, 6)
		Ubsn4 = Moto.Substring(10, 2)

		Return Ubsn1 & "-" & Ubsn2 & "-" & Ubsn3 & "-" & Ubsn4 & "-" & CheckDigit
	End Function

	''' <summary>
	''' Clears tblSearch and builds an ORDER BY clause from the saved sort settings, also showing
	''' them in three combo boxes. It then runs a grouped SELECT filtered by cm, fills dtSet table
	''' "検索", binds Grid_Search and updates the labels. If no row matches, it restores the search
	''' input panels instead. No value is assigned to the function result.
	''' </summary>
	Private Function CreateGrid_editingList(ByVal cm As String) As Long
		Dim cnCopy As New SqlClient.SqlConnection
		Dim APP_cmd As New Data.SqlClient.SqlCommand

		Dim i As Integer
		Dim sb As String
		Dim sc As String

		Dim DAhan As System.Data.SqlClient.SqlDataAdapter
		Dim DatH As String
		Dim sImagePath As String

		Dim xmlHan As XmlTextReader
		Dim sHan As String
		Dim sHan2 As String
		Dim sHan3 As String

		' i is the position of the next sort key; position 1 starts the ORDER BY clause.
		i = 1

		Try
			tblSearch.Rows.Clear()

			If tblSearch.Columns.Count = 0 Then
				tblSearch.Clear()
				tblSearch.Columns.Clear()
				tblSearch.Columns.Add(New DataColumn("書名", GetType(System.String)))
				tblSearch.Columns.Add(New DataColumn("著者名", GetType(System.String)))
				tblSearch.Columns.Add(New DataColumn("出版社", GetType(System.String)))
				tblSearch.Columns.Add(New DataColumn("請求番号", GetType(System.String)))
				tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(System.Int64)))

				tblSearch.Columns.Add(New DataColumn("詳細", GetType(System.String)))
				tblSearch.Columns.Add(New DataColumn("ID", GetType(System.Int64)))
				tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(System.Int64)))

			End If

			sc = ""

			GroupBox1.Visible = True
			cob_Narabi1.Visible = True
			cob_Narabi2.Visible = True
			cob_Narabi3.Visible = True

			'並び順の設定(XML)を読み込む
			If System.IO.File.Exists(KensakuFILENAME) = True Then

				xmlHan = New XmlTextReader(KensakuFILENAME)

				With xmlHan
					' Clearing the resolver keeps the reader from fetching external DTDs or
					' entities.
					.XmlResolver = Nothing

					While .Read

						' Each Personal1 element adds a sort key in document order; ReadString
						' takes its text as the column name.
						Select Case .LocalName
							Case "Personal1"

								sHan = .ReadString

								' 請求番号 is taken from Ｔ＿図書, and every other name from Ｔ＿図書詳細.
								If sHan = "請求番号" Then
									DatH = "Ｔ＿図書."
								Else
									DatH = "Ｔ＿図書詳細."
								End If

								If i = 1 Then
									sc = sc & "ORDER BY " & DatH & QuoteColumnName(sHan)

									sHan2 = sHan

									' The three known column names are swapped for display text in
									' the combo box; any other name is shown unchanged.
									Select Case sHan2

										Case "書名"
											sHan = "本のなまえ"
										Case "著者名"
											sHan = "かいたひと"
										Case "請求番号"
											sHan = "ぶんるい"
									End Select

									cob_Narabi1.Text = sHan
									i = i + 1

								Else

									' A key already in sc is not added twice, but i still
									' advances, so the combo boxes keep the file's positions.
									If sc.IndexOf(DatH & QuoteColumnName(sHan)) = -1 Then

										sc = sc & ", " & DatH & QuoteColumnName(sHan)
									End If

									sHan3 = sHan

									Select Case sHan3

										Case "書名"
											sHan = "本のなまえ"
										Case "著者名"
											sHan = "かいたひと"
										Case "請求番号"
											sHan = "ぶんるい"

									End Select

									' Only positions 2 and 3 have a combo box; a fourth or later
									' key still goes into ORDER BY.
									Select Case i
										Case 2
											cob_Narabi2.Text = sHan
										Case 3
											cob_Narabi3.Text = sHan
									End Select

									i = i + 1
								End If

						End Select
					End While

					.Close()
				End With
			End If

			' DatH is reused here to hold the connection string for the adapter.
			DatH = Connection
			' Apostrophes are doubled because the path is embedded in SQL string literals.
			sImagePath = Replace(ImagePath, "'", "''")

			sb = "SET LOCK_TIMEOUT 60000 SELECT Ｔ＿図書詳細.書名, " & vbCrLf
			sb = sb & "Ｔ＿図書詳細.著者名, " & vbCrLf
			sb = sb & "Ｔ＿図書詳細.出版社, " & vbCrLf

			' When Flg_Yoyaku is 1, an extra 予約 column appears before 詳細.
			If Flg_Yoyaku = 1 Then
				sb = sb & "'" & sImagePath & "Zoom.bmp' AS 予約, "
			End If
			' The nested CASE picks an image, and the first matching test wins. With 貸出可能冊数=0,
			' 帯出禁止カウント=1 and 除籍フラグ=0, the second test fails and the third gives Zoom_3.bmp.
			sb = sb & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数>0 THEN " & vbCrLf
			sb = sb & "('" & sImagePath & "Zoom.bmp') ELSE " & vbCrLf
			sb = sb & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数=0 And Ｑ＿貸出可能冊数.帯出禁止カウント>0 And Ｔ＿図書.除籍フラグ=1 THEN " & vbCrLf
			sb = sb & "('" & sImagePath & "Zoom_2.bmp') ELSE " & vbCrLf
			sb = sb & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN " & vbCrLf
			sb = sb & "('" & sImagePath & "Zoom_3.bmp') ELSE " & vbCrLf
			sb = sb & "(CASE WHEN Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0 THEN " & vbCrLf
			sb = sb & "('" & sImagePath & "Zoom_4.bmp') ELSE " & vbCrLf
			sb = sb & "(CASE WHEN Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0 THEN " & vbCrLf
			sb = sb & "('" & sImagePath & "Zoom_2.bmp') ELSE " & vbCrLf
			sb = sb & "(CASE WHEN Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1 THEN  " & vbCrLf
			sb = sb & "('" & sImagePath & "Zoom_1.bmp') ELSE " & vbCrLf
			sb = sb & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数>0 THEN " & vbCrLf
			sb = sb & "('" & sImagePath & "Zoom.bmp') ELSE " & vbCrLf
			sb = sb & "(CASE WHEN Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN " & vbCrLf
			sb = sb & "('" & sImagePath & "Zoom.bmp') ELSE " & vbCrLf
			sb = sb & "('" & sImagePath & "Zoom_4.bmp')" & vbCrLf
			' The eight ENDs close the eight nested CASEs; adding or removing a branch must keep
			' this count matched.
			sb = sb & "end)end)end)end)end)end)end)end) AS 詳細," & vbCrLf
			sb = sb & "Ｔ＿図書詳細.ID, " & vbCrLf
			sb = sb & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
			sb = sb & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf
			sb = sb & "Ｔ＿図書.請求番号 " & vbCrLf
			sb = sb & "FROM (Ｔ＿図書 " & vbCrLf
			sb = sb & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
			sb = sb & "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf
			' cm is inserted verbatim; an empty cm gives no WHERE clause.
			If cm <> "" Then
				sb = sb & "WHERE " & cm & " "
			End If
			' Every selected column, every column the CASE reads and the kana columns are grouped,
			' which lets HAVING filter on the two flags.
			sb = sb & "GROUP BY "
			sb = sb & "Ｔ＿図書詳細.書名, " & vbCrLf
			sb = sb & "Ｔ＿図書詳細.著者名, " & vbCrLf
			sb = sb & "Ｔ＿図書詳細.出版社, " & vbCrLf
			sb = sb & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf
			sb = sb & "Ｑ＿貸出可能冊数.貸出可能冊数, " & vbCrLf
			sb = sb & "Ｑ＿貸出可能冊数.貸出冊数, " & vbCrLf
			sb = sb & "Ｔ＿図書詳細.ID, " & vbCrLf
			sb = sb & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
			sb = sb & "Ｔ＿図書.除籍フラグ," & vbCrLf
			sb = sb & "Ｔ＿図書.不明図書フラグ," & vbCrLf
			sb = sb & "Ｔ＿図書詳細.書名かな, " & vbCrLf
			sb = sb & "Ｔ＿図書詳細.著者名かな, " & vbCrLf
			sb = sb & "Ｔ＿図書.請求番号 " & vbCrLf
			sb = sb & "HAVING "
			sb = sb & "Ｔ＿図書.除籍フラグ = 0"
			sb = sb & " AND "
			sb = sb & "Ｔ＿図書.不明図書フラグ = 0"

			' The ORDER BY built from the XML file goes last; when the file is absent, sc is empty
			' and rows come unordered.
			sb = sb & sc

			DAhan = New System.Data.SqlClient.SqlDataAdapter(sb, DatH)
			Grid_Search.DataSource = Nothing	' unbound for the Fill: under Mono a bound grid keeps a stale row list and stops taking clicks
			' After the first search, tblSearch is this same table, so the Rows.Clear at the top
			' keeps Fill from appending to old results.
			DAhan.Fill(dtSet, "検索")

			tblSearch = dtSet.Tables("検索")

		Catch ex As Exception

			' On error the message is shown and the function exits without binding; the Finally
			' block still runs.
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "エラー")

			If cnCopy.State <> ConnectionState.Closed Then
				cnCopy.Close()
			End If
			cnCopy.Dispose()

			Exit Function

		Finally
			If cnCopy.State <> ConnectionState.Closed Then
				cnCopy.Close()
			End If
			cnCopy.Dispose()
		End Try

		' DataBind
		Grid_Search.SetDataBinding(dtSet, "検索")

		Label7.Visible = True
		Label9.Visible = True

		' "#,##0" prints 0 as "0さつ" and 1234 as "1,234さつ".
		Label9.Text = Format(tblSearch.Rows.Count, "#,##0") + "さつ"

		If tblSearch.Rows.Count > 0 Then

			' The caption shows position 1 of the row count.
			Grid_Search.CaptionText = "本のかず　-　[ 1 / " & Format(tblSearch.Rows.Count, "#,###") & " ]"
			Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)

		Else

			' With no rows, the input panels come back, the result widgets are hidden, and
			' txt_Syomei is cleared and focused for a new search.
			Grid_Search.CaptionText = "本のかず　-　[なし]"
			MsgBox("じょうけんにあう本は、ありません", MsgBoxStyle.OkOnly, "エラー")

			Panel5.Visible = False

			Panel1.Visible = True
			Panel2.Visible = True
			Panel3.Visible = True
			Panel6.Visible = True
			Panel4.Visible = True
			M_Bre.Visible = True
			M_Bdel.Visible = True
			M_Bsp.Visible = True

			Label4.Visible = False
			Label5.Visible = False

			Label8.Visible = False

			PictureBox4.Visible = False
			PictureBox3.Visible = False

			PictureBox1.Visible = False
			txt_Syomei.Text = ""
			txt_Syomei.Focus()

		End If

	End Function
End Class
