' Looks up registration numbers in T＿図書 and T＿生徒 by their その他 number columns, and counts the
' non-null values in those columns. Conn must run first, because it builds the one SqlConnection
' and SqlCommand that every method reuses. Each method then resets the command text and opens and
' closes the connection itself. The lookups return an empty string when no row matches or an error
' occurs, and an error also shows its message in a box.
Imports System.Data.SqlClient

Public Class ClsSerchCute
    ''' <summary>
    ''' Connection string kept so the count methods can reapply it to Cn before each open.
    ''' </summary>
    Private m_Connection As String
    Private Cn As SqlConnection = Nothing
    Private SQL As SqlCommand = Nothing
    Private dr As SqlDataReader
    Private m_Strubg As String

    ''' <summary>
    ''' Must be called before any other method; calling it again replaces the connection and command
    ''' with new ones bound to the given string.
    ''' </summary>
    Public Sub Conn(ByVal Instr As String)
        m_Connection = Instr
        Cn = New SqlConnection
        SQL = New SqlCommand

        Cn.ConnectionString = m_Connection
        SQL.Connection = Cn
    End Sub

    '#########　他の登録番号を持つ本を検索する　##########
    Public Function SerchBookNo(ByVal INStrNo As String) As String
        ' Returns the 登録番号 of a book whose その他登録番号1 equals the argument; Nothing is sent as an
        ' empty string so the parameter always carries a value.
        Dim STRsql As String

        STRsql = "SELECT 登録番号 "
        STRsql = STRsql & "FROM T＿図書 "
        STRsql = STRsql & "WHERE その他登録番号1=@INStrNo"
        Try
            SQL.CommandText = STRsql
            ' Cleared because the shared command may still hold @INStrNo from an earlier lookup,
            ' and adding it again would give the query a duplicate parameter.
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@INStrNo", If(INStrNo, ""))
            Cn.Open()
            dr = SQL.ExecuteReader()
            If dr.HasRows = False Then
                If dr IsNot Nothing Then dr.Close()
                If Cn IsNot Nothing Then Cn.Close()
                SerchBookNo = ""
                ' The jump skips the read; the Finally block still runs on the way out and closes
                ' the reader and connection again, which Close allows.
                GoTo EndOfBookNoList
            End If

            ' Only the first matching row is read; with several matches the one returned depends
            ' on the order the server sends rows, as the query has no ORDER BY.
            dr.Read()
            SerchBookNo = dr("登録番号")

        Catch ex As Exception
            MsgBox(ex.Message,,Nothing)
            SerchBookNo = ""
            Exit Function
        Finally
            If dr IsNot Nothing Then dr.Close()
            If Cn IsNot Nothing Then Cn.Close()
        End Try

EndOfBookNoList:

    End Function

    '#########　他の生徒番号を持つ生徒を検索する　##########
    Public Function SerchGuestNo(ByVal INStrNo As String) As String
        Dim STRsql As String

        ' A local reader is used here rather than the shared field dr, so this lookup leaves dr as
        ' the other methods set it.
        Dim dr1 As SqlDataReader = Nothing

        STRsql = "SELECT 生徒番号 "
        STRsql = STRsql & "FROM T＿生徒 "
        STRsql = STRsql & "WHERE その他生徒番号1=@INStrNo"
        Try
            SQL.CommandText = STRsql
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@INStrNo", If(INStrNo, ""))

            Cn.Open()
            dr1 = SQL.ExecuteReader()
            If dr1.HasRows = False Then
                If dr1 IsNot Nothing Then dr1.Close()
                If Cn IsNot Nothing Then Cn.Close()
                SerchGuestNo = ""
                GoTo EndOfGuestNoList
            End If

            dr1.Read()
            SerchGuestNo = dr1("生徒番号")

        Catch ex As Exception
            MsgBox(ex.Message,,Nothing)
            SerchGuestNo = ""
            Exit Function
        Finally
            If dr1 IsNot Nothing Then dr1.Close()
            If Cn IsNot Nothing Then Cn.Close()
        End Try

EndOfGuestNoList:

    End Function

#Region "写真検索時に使用　ページ送り量を求める"

#Region "登録本の他の登録番号は幾つあるか（欠番を勘案するのでテーブルの登録番号の最大番号ではない）"
    ''' <summary>
    ''' Counts books whose その他登録番号1 is not null, since COUNT on a column skips nulls; for example 10
    ''' rows with 3 filled values give 3.
    ''' </summary>
    Public Function GetRecCount_OthersBooksNo() As Long
        Dim STRsql As String

        STRsql = "SELECT COUNT(その他登録番号1) AS レコードカウント "
        STRsql = STRsql & "FROM T＿図書"

        Try
            ' The connection string can only be reassigned while Cn is closed, which holds here
            ' because every method closes it in its Finally block before returning.
            Cn.ConnectionString = m_Connection
            Cn.Open()

            '       DR中のデータ全部を読み出す
            SQL.Connection = Cn                         'Sqlコマンドに対するコネクションの設定
            SQL.CommandText = STRsql                    'Sqlコマンドに対する命令の設定
            dr = SQL.ExecuteReader()                    'sql読み込み　（命令をドライバに発送し、出来たものを読み込む）
            If dr.HasRows = False Then
                If dr IsNot Nothing Then dr.Close()
                If Cn IsNot Nothing Then Cn.Close()
                GetRecCount_OthersBooksNo = ""
                GoTo EndOfSearch
            End If

            dr.Read()                                   'データ１行を出力（１行を出力）

            GetRecCount_OthersBooksNo = dr.Item("レコードカウント")

        Catch ex As Exception
            If dr IsNot Nothing Then
                dr.Close()

            End If
            If Cn IsNot Nothing Then
                Cn.Close()

            End If
            MsgBox(ex.Message,,Nothing)
            Exit Function

        Finally
            If dr IsNot Nothing Then dr.Close()
            If Cn IsNot Nothing Then Cn.Close()
        End Try

EndOfSearch:
    End Function
#End Region

#Region "登録生徒の他の登録番号は幾つあるか（欠番を勘案するのでテーブルの登録番号の最大番号ではない）"
    ''' <summary>
    ''' Same count for T＿生徒.その他生徒番号1; no HasRows check is made because COUNT always yields exactly
    ''' one row, and any error returns 0.
    ''' </summary>
    Public Function GetRecCount_OthersGestsNo() As Long
        Dim STRsql As String

        STRsql = "SELECT COUNT(その他生徒番号1) AS レコードカウント "
        STRsql = STRsql & "FROM T＿生徒"

        Try
            Cn.ConnectionString = m_Connection
            Cn.Open()

            '       DR中のデータ全部を読み出す
            SQL.Connection = Cn                         'Sqlコマンドに対するコネクションの設定
            SQL.CommandText = STRsql                    'Sqlコマンドに対する命令の設定
            dr = SQL.ExecuteReader()                    'sql読み込み　（命令をドライバに発送し、出来たものを読み込む）

            dr.Read()                                   'データ１行を出力（１行を出力）

            GetRecCount_OthersGestsNo = dr.Item("レコードカウント")

        Catch ex As Exception
            If dr IsNot Nothing Then
                dr.Close()

            End If
            If Cn IsNot Nothing Then
                Cn.Close()

            End If
            MsgBox(ex.Message,,Nothing)
            GetRecCount_OthersGestsNo = 0

            Exit Function

        Finally
            If dr IsNot Nothing Then dr.Close()
            If Cn IsNot Nothing Then Cn.Close()
        End Try

    End Function
#End Region

#End Region


End Class
