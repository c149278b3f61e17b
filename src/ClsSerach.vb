' Loads the search-exclusion characters from the basic-info table once, when the object is built,
' and splits them into single-character entries. The same list is then used in two ways.
' SqlReplace wraps a column expression in nested SQL Replace calls that strip those characters
' inside a query. wordReplace strips the same characters from a search word, so both sides compare
' alike.
Imports System.Data.SqlClient
Imports main.MC.Str

Public Class ClsSerach

    Private delcharList As New ArrayList()
    Private strWork As String = String.Empty

    Public Sub New()

        Dim ConnStr As String

        Dim SqlCon As New SqlConnection
        Dim SqlCm As New SqlCommand
        Dim SR As SqlDataReader = Nothing
        'クエリー作成
        ConnStr = GetServerConnection()

        Dim SelectSql As String = "SELECT 検索除外文字 "
        SelectSql = SelectSql & "FROM T＿基本情報 "

        Try
            'コネクション作成
            SqlCon.ConnectionString = ConnStr
            'コマンド設定
            SqlCm.Connection = SqlCon
            SqlCm.CommandText = SelectSql
            'オープン
            SqlCon.Open()
            SR = SqlCm.ExecuteReader()

            strWork = String.Empty
            ' Values from every row are trimmed and joined, so all rows contribute characters.
            While SR.Read()

                If Not IsDBNull(SR("検索除外文字")) Then
                    strWork = strWork & Trim(SR("検索除外文字").ToString)
                End If

            End While

            SetDelcharList()
        Catch ex As Exception
            ' On failure the list stays empty, and both replace methods then return their input
            ' unchanged.
            MessageBox.Show(ex.Message)
        Finally
            If Not SR Is Nothing Then
                SR.Close()
            End If
            If Not SqlCon Is Nothing Then
                SqlCon.Close()
            End If
        End Try

    End Sub




    Public Function SqlReplace(ByVal SelectKoumoku As String) As String
        Dim strWork = String.Empty
        Dim i = 0
        For Each strChar As String In delcharList
            If i = 0 Then
                ' Each character wraps the previous expression, with quotes doubled for the SQL
                ' literal. For example, "-" then " " on column Name gives
                ' Replace(Replace(Name,'-', '') ,' ','').
                strWork = "Replace(" & SelectKoumoku & ",'" & strChar.Replace("'", "''") & "', '') "
            Else
                strWork = "Replace(" & strWork & ",'" & strChar.Replace("'", "''") & "','')"
            End If
            i = i + 1
        Next

        ' An empty list leaves the column expression as given.
        If strWork.Equals("") Then strWork = SelectKoumoku
        Return strWork

    End Function

    Public Function wordReplace(ByVal serachWord As String) As String
        Dim i As Integer = 0
        For Each strChar As String In delcharList
            serachWord = serachWord.Replace(strChar, "")
        Next
        Return serachWord
    End Function

    Private Sub SetDelcharList()
        Dim strChar As String = String.Empty

        delcharList.Clear()

        Dim strLen As Integer = strWork.Length
        ' Each character, duplicates included, becomes its own entry.
        For intPos As Integer = 0 To strLen - 1
            Dim c As Char = strWork(intPos)
            strChar = String.Empty
            strChar = c
            delcharList.Add(strChar)
        Next

    End Sub

End Class
