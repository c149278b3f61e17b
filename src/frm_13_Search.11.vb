Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

#Region "構造体定義"

    ''' <summary>
    ''' Holds one set of search conditions: a key field, a from/to range, a join setting, and the
    ''' extended-search fields for title, author, series, classification, contents and storage
    ''' place.
    ''' </summary>
    Friend Structure Rec_Search
        Dim SearchItemName As String    '検索キー
        Dim SearchItemFrom As String    '"より"
        Dim SearchItemTo As String      '"から"
        Dim SearchItemJoin As String    '検索結果
        '------------↓拡張検索（書名,著者名,叢書名等,分類記号,Naiyou,保管場所)
        Dim Syomei As String
        Dim Tyosyamei As String
        Dim Sousyomei As String
        Dim Bunrui As String
        Dim Naiyou As String
        Dim Hokan As String
        '------------↑拡張検索　ここまで
    End Structure

    ''' <summary>
    ''' Holds one found book. Its fields follow the same order as the columns in the SELECT list
    ''' built by getData, with the loan flag added at the end.
    ''' </summary>
    Public Structure Rec_SearchData
        ''' <summary>
        ''' Declared as Double even though it carries a registration number.
        ''' </summary>
        Dim TourokuNO As Double      '図書原簿中の登録No
        Dim ID As Integer
        Dim Syomei As String
        Dim SyomeiKana As String
        Dim Tyosyamei As String
        Dim TyosyameiKana As String
        Dim Sousyomei As String
        Dim SousyomeiKana As String
        Dim Syuppan As String
        Dim Hokan As String
        Dim Naiyou As String
        Dim Seikyu As String
        Dim Bunrui As String
        ''' <summary>
        ''' Holds the detailed classification code.
        ''' </summary>
        Dim Bunrui_S As String      '分類記号の詳細(日本十進分類法)20181104
        Dim Kasidasi_F As String    '貸出中か否か
    End Structure

#End Region

#Region "変数定義"

#End Region


#Region "サブルーチン"
    '-------------------------------------------------------------------------------
    ' 機能      :言語別メッセージ設定
    '
    ' 返り値    :なし
    '
    ' 機能説明  :
    '
    ' 備考      :
    '
    '-------------------------------------------------------------------------------
    Private Sub Local_Msg_Set()
        ' Screen text is written in hiragana. LOCAL_MSG therefore needs at least 14 slots,
        ' numbered 0 to 13.
        Me.Text = "けんさく"
        grp_Search.Text = "じょうけんをにゅうりょくしてください。"
        ' Slots 0 to 7 hold the result sentence, the count unit and the column captions for the
        ' result list.
        LOCAL_MSG(0) = "を　ふくむ　本をさがしました。"
        LOCAL_MSG(1) = "さつ"
        LOCAL_MSG(2) = "本のなまえ"
        LOCAL_MSG(3) = "かいたひと"
        LOCAL_MSG(4) = "しゅっぱんしゃ"
        LOCAL_MSG(5) = "よやく"
        LOCAL_MSG(6) = "ないよう"
        LOCAL_MSG(7) = "本のばんごう"

        ' Slots 8 to 11 hold relative bitmap paths, so they are resolved against the current
        ' directory.
        LOCAL_MSG(8) = "BITMAP\YES.BMP"
        LOCAL_MSG(9) = "BITMAP\NO1.BMP"
        LOCAL_MSG(10) = "BITMAP\NO2.BMP"
        LOCAL_MSG(11) = "BITMAP\NO3.BMP"

        LOCAL_MSG(12) = "本をしらべています"
        LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"

        Label2.Text = ":かしだしできます"
        Label4.Text = ":かしだしちゅう"

    End Sub
#End Region

#Region "ファンクション"

    '-------------------------------------------------------------------------------
    ' 機能      :レコード件数を求める
    '
    ' 返り値    :レコード件数
    '
    ' 機能説明  :検索条件に合致するデータの件数を求める
    ' 
    ' 備考      :
    '-------------------------------------------------------------------------------
    Private Function getDataCount(ByVal sWhere As String) As Integer
        Dim ADOcn As New SqlClient.SqlConnection
        Dim ADOcm1 As New SqlClient.SqlCommand

        Dim sSQLString As String

        ' The search query is wrapped as a derived table named ALL_DATA, and the outer query
        ' counts its rows. COUNT on the registration number skips rows where that number is null.
        sSQLString = "SELECT COUNT(ALL_DATA.登録番号) AS REC_COUNT "

        sSQLString = sSQLString + "FROM "

        sSQLString = sSQLString + "(SELECT  "
        sSQLString = sSQLString + "Ｔ＿図書.登録番号,"


        sSQLString = sSQLString + "Ｔ＿図書詳細.ID,"
        sSQLString = sSQLString + "Ｔ＿図書詳細.書名,"
        sSQLString = sSQLString + "Ｔ＿図書詳細.書名かな,"
        sSQLString = sSQLString + "Ｔ＿図書詳細.著者名,"
        sSQLString = sSQLString + "Ｔ＿図書詳細.著者名かな,"
        sSQLString = sSQLString + "Ｔ＿図書詳細.叢書名等,"
        sSQLString = sSQLString + "Ｔ＿図書詳細.叢書名等かな,"
        sSQLString = sSQLString + "Ｔ＿図書詳細.出版社,"
        sSQLString = sSQLString + "Ｔ＿図書.保管場所,"
        sSQLString = sSQLString + "Ｔ＿図書詳細.内容紹介,"
        sSQLString = sSQLString + "Ｔ＿図書.請求番号,"
        sSQLString = sSQLString + "Ｔ＿図書.分類記号 "

        sSQLString = sSQLString + "FROM Ｔ＿図書 "
        ' The LEFT JOIN keeps books that have no detail row, so their detail columns come back
        ' null.
        sSQLString = sSQLString + "LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "


        ' sWhere is pasted into the SQL exactly as given, so it must be a complete condition on
        ' the Ｔ＿図書 and Ｔ＿図書詳細 columns. The trailing " and " joins it to the withdrawal filter. For
        ' example, "Ｔ＿図書詳細.書名 LIKE '%x%'" becomes "WHERE Ｔ＿図書詳細.書名 LIKE '%x%' and Ｔ＿図書.除籍フラグ= 0".
        If sWhere <> "" Then
            sSQLString = sSQLString + "WHERE " + sWhere + " and "
        Else
            sSQLString = sSQLString + "WHERE "
        End If

        ' Whether or not a condition is given, only rows with a withdrawal flag of 0 are counted.
        sSQLString = sSQLString + "Ｔ＿図書.除籍フラグ= 0) AS ALL_DATA "

        Try

            ADOcn.ConnectionString = Connection

            ADOcm1.Connection = ADOcn

            ADOcn.Open()
            ADOcm1.CommandText = sSQLString

            ' ExecuteScalar returns the single REC_COUNT value.
            Return CInt(ADOcm1.ExecuteScalar)

        Catch ex As Exception
            MessageBox.Show("レコード件数の取得に失敗しました。" & vbCrLf & ex.ToString, "レコード件数取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' A failure also returns 0, so callers cannot tell an error apart from an empty result
            ' by the return value alone.
            Return 0

        Finally
            ' The connection is closed whether the query succeeded or failed.
            If Not ADOcn Is Nothing Then
                ADOcn.Close()
            End If

        End Try

    End Function


    '-------------------------------------------------------------------------------
    ' 機能      :レコードを取得する
    '
    ' 返り値    :0
    '
    ' 機能説明  :検索条件に合致するデータを読み込む
    ' 
    ' 備考      :
    '-------------------------------------------------------------------------------
    Private Function getData(ByVal sWhere As String) As Integer
        Dim ADOcn As New SqlClient.SqlConnection
        Dim ADOcm1 As New SqlClient.SqlCommand
        Dim ADOrs1 As SqlClient.SqlDataReader

        Dim sSQLString As String

        sSQLString = "SELECT "
        sSQLString = sSQLString + "Ｔ＿図書.登録番号,"

        sSQLString = sSQLString + "Ｔ＿図書詳細.ID,"
        ' ISNULL replaces nulls from the LEFT JOIN or from empty columns with '', so each column
        ' can be read as a string.
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書詳細.書名,''),"
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書詳細.書名かな,''),"
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書詳細.著者名,''),"
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書詳細.著者名かな,''),"
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書詳細.叢書名等,''),"
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書詳細.叢書名等かな,''),"
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書詳細.出版社,''),"
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書.保管場所,''),"
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書詳細.内容紹介,''),"
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書.請求番号,''),"
        sSQLString = sSQLString + "ISNULL(Ｔ＿図書.分類記号,'') "
        sSQLString = sSQLString + "FROM Ｔ＿図書 "
        sSQLString = sSQLString + "LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        ' The WHERE clause is assembled the same way as in getDataCount, so both return the same
        ' set of rows for the same sWhere.
        If sWhere <> "" Then
            sSQLString = sSQLString + "WHERE " + sWhere + " and "
        Else
            sSQLString = sSQLString + "WHERE "
        End If

        sSQLString = sSQLString + "Ｔ＿図書.除籍フラグ= 0 "

        Try

            ADOcn.ConnectionString = Connection

            ADOcm1.Connection = ADOcn

            ADOcn.Open()
            ADOcm1.CommandText = sSQLString

            ADOrs1 = ADOcm1.ExecuteReader

            Dim oFrm As New frm_Ex_Wait
            oFrm.Title = "しょりちゅう......"
            ' The progress maximum comes from Rec_Count. It matches the number of rows read only
            ' when Rec_Count was set by getDataCount with the same condition.
            oFrm.Max = Rec_Count
            oFrm.Value = 1
            oFrm.Show()

            Dim iCount As Integer = 0

            Do While ADOrs1.Read()
                iCount = iCount + 1
                oFrm.Value = iCount
                ' The message shows the number of rows finished before the current one. For
                ' example, while the 3rd of 10 rows is being read, it shows "2 / 10".
                oFrm.Msg = "しょりちゅう．．．．" & vbCrLf & _
                                                        vbCrLf & _
                                                        Format(iCount - 1, "#,##0").ToString & " / " & _
                                                        Format(Rec_Count, "#,##0").ToString
                oFrm.Refresh()
                ' DoEvents lets the wait form repaint and handle its Cancel button while the read
                ' loop is running.
                Application.DoEvents()


                ' Pressing Cancel stops the read early. The rows read up to that point stay read.
                If oFrm.DialogResult = DialogResult.Cancel Then
                    Exit Do
                End If

            Loop
            oFrm.Close()
            oFrm.Dispose()

        Catch ex As Exception
            MessageBox.Show("レコードの取得に失敗しました。" & vbCrLf & ex.ToString, "レコード件数取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On error this returns 0. On success the function ends without a Return statement, so
            ' Visual Basic also returns 0.
            Return 0

        Finally
            If Not ADOcn Is Nothing Then
                ADOcn.Close()
            End If

        End Try

    End Function

#End Region

End Class
