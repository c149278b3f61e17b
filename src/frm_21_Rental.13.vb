' Looks up loan rows for the book code and student code on the form and turns them into -1 or 0.
' It reuses the class-level command, connection and reader, opening the connection only when it is
' closed; the Finally block closes both. An empty book code returns -1 with no database work, and
' no matching rows returns 0. The first still-open loan, or a loan lent and returned today,
' decides the result through the ReturntoRental setting.
Imports System.Data.SqlClient

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    Private Function SerachDoitu() As Double
        If Me.txt_BooksCode.Text = "" Then
            ' Returning here means the shared command and connection are never touched.
            Return -1
        End If

        Dim SQLtxt As String
        SQLtxt = "Select Ｔ＿貸出.返却年月日,Ｔ＿貸出.貸出年月日 "
        SQLtxt = SQLtxt & "FROM Ｔ＿貸出 "
        SQLtxt = SQLtxt & "WHERE Ｔ＿貸出.登録番号 ="
        SQLtxt = SQLtxt & "@BooksCode" & " "
        SQLtxt = SQLtxt & "And Ｔ＿貸出.生徒番号 ="
        SQLtxt = SQLtxt & "@GuestCode" & " "

        Try
            SQL.CommandText = SQLtxt
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BooksCode", Me.txt_BooksCode.Text)
            SQL.Parameters.AddWithValue("@GuestCode", Me.txt_GuestCode.Text)

            ' The connection string and command binding are set only on a closed connection; an
            ' open one is reused as is.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            dr = SQL.ExecuteReader()
            If Not dr.HasRows Then
                '検索結果 なし？
                Return 0
            End If

            ' A row that matches neither case is skipped; if the loop ends without a Return, the
            ' function yields the Double default of 0.
            Do While dr.Read()
                ' A null return date means the book is still out: ReturntoRental True gives -1,
                ' False gives 0.
                If dr("返却年月日") Is DBNull.Value Then
                    If Me.m_gBaseInfo.ReturntoRental = True Then
                        Return -1
                    Else
                        Return 0
                    End If
                Else
                    '生徒番号が0の場合の処理
                    If Me.txt_GuestCode.Text <> 0 Then
                        ' Formatted day strings are compared, so only a loan both lent and
                        ' returned on the current day matches; here ReturntoRental False gives -1
                        ' and True gives 0, the reverse of the open-loan case.
                        If Format(Now, "yyyy/MM/dd") = Format(dr("返却年月日"), "yyyy/MM/dd") And Format(Now, "yyyy/MM/dd") = Format(dr("貸出年月日"), "yyyy/MM/dd") Then
                            If Me.m_gBaseInfo.ReturntoRental = False Then
                                Return -1
                            Else
                                Return 0
                            End If
                        End If
                    End If

                End If
            Loop

        Catch ex As Exception
            Dim str As String
            str = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :SerachDoitu"
            Dim sr As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sr.Write(str)
            sr.Close()

            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' Any error is logged and gives -1.
            Return -1
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

    End Function

End Class
