' Sets up the book search form. Local_Msg_Set fills the shared LOCAL_MSG array and the legend
' labels with one of two wording sets, chosen by School_Mode. Data_Check turns typed text into a
' SQL LIKE pattern. CreateNo loads a value from the settings table into Label17, and kakkoReplace
' strips square brackets from text. The two structures carry the search conditions and one found
' row.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    '初期値 ：    0    デフォルト
    '         1

    Friend Structure Rec_Search
        ''' <summary>
        ''' The first four fields describe one condition as an item name with a FROM/TO range; the
        ''' rest hold text for each book field.
        ''' </summary>
        Dim SearchItemName As String      '項目名
        Dim SearchItemFrom As String      '値FROM
        Dim SearchItemTo As String        '値TO
        Dim SearchItemJoin As String

        Dim Syomei As String      '書名
        Dim Tyosyamei As String   '著者名
        Dim Sousyomei As String   '双書名
        Dim Bunrui As String      '分類
        Dim Naiyou As String      '内容
        Dim Hokan As String       '保管場所
    End Structure

    Public Structure Rec_SearchData
        ''' <summary>
        ''' Holds one found book, including the kana readings of title, author and series, used when
        ''' filling the result list.
        ''' </summary>
        Dim TourokuNO As Double     '登録ＮＯ
        Dim ID As Integer           '内部ID
        Dim Syomei As String        '書名
        Dim SyomeiKana As String    '書名カナ 
        Dim Tyosyamei As String     '著者名
        Dim TyosyameiKana As String '著者名カナ
        Dim Sousyomei As String     '双書名
        Dim SousyomeiKana As String '双書名カナ
        Dim Syuppan As String       '出版社
        Dim Hokan As String         '保管場所
        Dim Naiyou As String        '内容
        Dim Seikyu As String        '請求記号
        Dim Bunrui As String        '分類
        Dim Bunrui_S As String      '分類詳細
        Dim Kasidasi_F As String    '貸出フラグ

    End Structure

    ''' <summary>
    ''' Indexes 0 and 1 build the result-count sentence, 2 to 7 are field captions, 8 to 11 are
    ''' bitmap paths relative to the program folder, and 12 and 13 are progress texts. Mode 0 takes
    ''' the kana wording with the plain bitmaps, and any other value takes the kanji wording with
    ''' the _H bitmaps.
    ''' </summary>
    Private Sub Local_Msg_Set()
        If School_Mode = 0 Then '初期値 ：    0    デフォルト
            grp_Search.Text = "じょうけん"
            LOCAL_MSG(0) = "を　ふくむ　本をさがしました。"
            LOCAL_MSG(1) = "さつ"
            LOCAL_MSG(2) = "本のなまえ"
            LOCAL_MSG(3) = "かいたひと"
            LOCAL_MSG(4) = "しゅっぱんしゃ"
            LOCAL_MSG(5) = "よやく"
            LOCAL_MSG(6) = "ないよう"
            LOCAL_MSG(7) = "本のばんごう"
            LOCAL_MSG(8) = "BITMAP\YES.BMP"
            LOCAL_MSG(9) = "BITMAP\NO1.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3.BMP"
            LOCAL_MSG(12) = "本をしらべています"
            LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
            Label2.Text = ":かしだしできます"
            Label4.Text = ":かしだしちゅう"

        Else '初期値 ：    1
            grp_Search.Text = "条件を入力してください。"
            LOCAL_MSG(0) = "を 含む 本を探しました。"
            LOCAL_MSG(1) = "冊"
            LOCAL_MSG(2) = "書名"
            LOCAL_MSG(3) = "著者名"
            LOCAL_MSG(4) = "出版社"
            LOCAL_MSG(5) = "予約"
            LOCAL_MSG(6) = "詳細"
            LOCAL_MSG(7) = "登録番号"
            LOCAL_MSG(8) = "BITMAP\YES_H.BMP"
            LOCAL_MSG(9) = "BITMAP\NO1_H.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2_H.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3_H.BMP"
            LOCAL_MSG(12) = "本の検索"
            LOCAL_MSG(13) = "処理中．．．．しばらくお待ちください"
            Label2.Text = ":貸出可能"
            Label4.Text = ":貸出中"
        End If

    End Sub

    ''' <summary>
    ''' Puts % before and after every character, so "本の" becomes "%本%の%". That pattern matches any
    ''' text holding those characters in that order, with anything between them. An empty input
    ''' skips the loop and gives just "%".
    ''' </summary>
    Public Function Data_Check(ByVal In_Data As String) As String

        Dim Wk_Data As String = ""
        Dim Temp_Data As String = ""
        Dim Wk_Start As Long
        Dim Wk_End As Long

        Wk_Start = 1
        Wk_End = Len(In_Data)

        For i As Long = Wk_Start To Wk_End
            Wk_Data = Mid(In_Data, i, 1) & "%"
            Temp_Data = Temp_Data & Wk_Data
        Next i

        Temp_Data = "%" & Temp_Data

        Data_Check = Temp_Data

    End Function

    ''' <summary>
    ''' Reads the 検索除外文字 column of the first row of T＿基本情報 into Label17. With no rows, reading the
    ''' column throws, and the Catch only shows the message.
    ''' </summary>
    Private Sub CreateNo()
        Dim CN As New SqlConnection '接続オブジェクト
        Dim CM As New SqlCommand 'コマンドオブジェクト
        Dim DR As SqlDataReader = Nothing 'データリーダー

        Dim SQLMSG As String       ' SQL文入れ
        SQLMSG = "SELECT  "

        SQLMSG = SQLMSG & "検索除外文字 "

        SQLMSG = SQLMSG & "FROM T＿基本情報"

        Try

            CN.ConnectionString = Me.Connection
            CM.Connection = CN
            CM.CommandText = SQLMSG

            CN.Open()

            DR = CM.ExecuteReader

            DR.Read()

            Label17.Text = DR.Item("検索除外文字").ToString

        Catch ex As Exception
            MsgBox(ex.Message)

        Finally
            ' The reader is closed before its connection, and the Nothing check covers a failure
            ' before ExecuteReader returned.
            If Not DR Is Nothing Then
                DR.Close()
            End If
            If Not CN Is Nothing Then
                CN.Close()
            End If
        End Try

    End Sub


    '*************************************
    '* カッコ変換
    '*************************************
    Private Function kakkoReplace(ByVal strVal As String) As String
        Dim returnValue As String = String.Empty

        ' Removes full-width ［］ and half-width [] brackets, so "［上］" becomes "上"; other characters
        ' are left unchanged.
        returnValue = strVal
        returnValue = Replace(returnValue, "［", "")
        returnValue = Replace(returnValue, "］", "")
        returnValue = Replace(returnValue, "[", "")
        returnValue = Replace(returnValue, "]", "")

        Return returnValue
    End Function

End Class
