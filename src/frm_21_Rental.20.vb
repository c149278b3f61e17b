' Handles lending and returns for a library loan form, working against two SQL Server databases:
' one reached through m_Connection and one through m_Connection_Kanendo. M_KClass loads a class's
' group loans (student number 0) into m_tblRental_Kanendo, and MEErrar reports whether the group
' or the current borrower has overdue loans. Kanendo_Henkyaku returns a book in two steps: M_H
' first clears the loan flag in the m_Connection database, then the row is deleted from the
' m_Connection_Kanendo table. The return date M_H writes is Nitiji_K, which is set whenever
' lbl_Kasidasi's text changes. The reader dr and the Cn/SQL and Cn2/SQL2 objects are class-level,
' so these methods share them and each one closes what it opened.
Imports M_Button.M_Btn
Imports VB = Microsoft.VisualBasic
Imports VR = VBReport7.ReportDocument
Imports VBXls = VBReport7.Xls.Report
Imports System.Data.SqlClient
Imports System.Text

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refills m_tblRental_Kanendo with the group loans of one department, grade and class read
    ''' from the m_Connection_Kanendo database. Any exception is appended to SPJr_ERR.txt, and the
    ''' return value then differs from the success path.
    ''' </summary>
    Private Function M_KClass(ByVal IN_Gakka As String, _
                              ByVal IN_Gakunen As String, _
                              ByVal IN_Class As String) As String
        Dim Mysql As String
        Dim Cn As New SqlConnection     'データベースに接続するためのオブジェクト
        Dim SQL As New SqlCommand       'エレメントへ内容を指示するためのオブジェクト

        ' Only rows are cleared, so each call replaces the previous result while keeping the
        ' schema built below.
        m_tblRental_Kanendo.Rows.Clear()

        ' The schema is built only on the first call, when the table has no columns. Rows.Add
        ' below passes values by position, so this column order must match the argument order
        ' there.
        If m_tblRental_Kanendo.Columns.Count = 0 Then
            m_tblRental_Kanendo.Clear()                'DataTableをクリア
            m_tblRental_Kanendo.Columns.Clear()        'カラムをクリア
            'スキーマを作りなおす
            m_tblRental_Kanendo.Columns.Add(New DataColumn("書名", GetType(System.String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("登録番号", GetType(System.Double)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出年月日", GetType(System.String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("返却予定日", GetType(System.String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出中フラグ", GetType(System.String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("返却年月日", GetType(System.String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("請求番号", GetType(System.String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("延長", GetType(System.String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("取消", GetType(System.String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        Mysql = "SELECT "
        ' With Information_Protect on, the title is masked inside the query itself, so real titles
        ' never reach the table.
        If m_gBaseInfo.Information_Protect = True Then
            Mysql = Mysql & "'**************' AS 書名, "
        Else
            Mysql = Mysql & "ISNULL(Ｔ＿貸出.書名,'')AS 書名, "
        End If
        Mysql = Mysql & "Ｔ＿貸出.登録番号, "
        Mysql = Mysql & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        Mysql = Mysql & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        ' The lending flag is not read from the database; every row gets '×'. Its alias differs
        ' from the table column name, which works only because rows are added by position.
        Mysql = Mysql & "'×' AS 貸出フラグ, "
        Mysql = Mysql & "ISNULL(Ｔ＿貸出.返却年月日,'') AS 返却日 , "
        Mysql = Mysql & "ISNULL(Ｔ＿貸出.請求番号,'')AS 請求番号, "
        Mysql = Mysql & "0 AS 状況_LONG "
        Mysql = Mysql & "FROM Ｔ＿貸出 "
        Mysql = Mysql & "WHERE Ｔ＿貸出.生徒番号=0 "
        ' An empty department is matched against a single space rather than against an empty
        ' value.
        If IN_Gakka = "" Then
            Mysql = Mysql & "AND Ｔ＿貸出.学科=' ' "
        Else
            Mysql = Mysql & "AND Ｔ＿貸出.学科=@Gakka "
        End If
        Mysql = Mysql & "AND Ｔ＿貸出.学年=@Gakunen "
        Mysql = Mysql & "AND Ｔ＿貸出.クラス=@Class "
        ' When RentalResultsIndication is 0 or 1, only loans still out and past their due date are
        ' kept. The due date is compared as text in yyyy/MM/dd form, which sorts in the same order
        ' as the dates themselves.
        If m_gBaseInfo.RentalResultsIndication = 0 Or m_gBaseInfo.RentalResultsIndication = 1 Then
            Mysql = Mysql & "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' "
        End If

        Try
            Cn.ConnectionString = m_Connection_Kanendo
            SQL.Connection = Cn
            SQL.CommandText = Mysql
            ' @Gakka is added in both branches, although the query text references it only when a
            ' department was given.
            SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
            SQL.Parameters.AddWithValue("@Gakunen", IN_Gakunen)
            SQL.Parameters.AddWithValue("@Class", IN_Class)
            Cn.Open()

            'マッチした場合
            dr = SQL.ExecuteReader
            ' dr is the class-level reader that MEErrar also uses; it is closed in Finally.
            While dr.Read                   'マッチした行が否かを繰り返し判断
                '取得した行の表示

                If dr("請求番号") Is System.DBNull.Value Then
                    ' The extension and cancel columns receive image file paths built from
                    ' ImagePath, not data from the query. A null call number is replaced by "" so
                    ' that CStr is never applied to DBNull.
                    m_tblRental_Kanendo.Rows.Add(CStr(dr("書名")), _
                                                CDbl(dr("登録番号")), _
                                                CStr(dr("貸出年月日")), _
                                                CStr(dr("返却予定日")), _
                                                CStr(dr("貸出フラグ")), _
                                                CStr(dr("返却日")), _
                                                "", _
                                                ImagePath & "en.jpg", _
                                                ImagePath & "tori.jpg", _
                                                dr("状況_LONG"))
                Else
                    m_tblRental_Kanendo.Rows.Add(CStr(dr("書名")), _
                                                CDbl(dr("登録番号")), _
                                                CStr(dr("貸出年月日")), _
                                                CStr(dr("返却予定日")), _
                                                CStr(dr("貸出フラグ")), _
                                                CStr(dr("返却日")), _
                                                CStr(dr("請求番号")), _
                                                ImagePath & "en.jpg", _
                                                ImagePath & "tori.jpg", _
                                                dr("状況_LONG"))

                End If
            End While
            ' Marks the loaded rows as unchanged, so later edits are tracked against the state
            ' just read.
            m_tblRental_Kanendo.AcceptChanges()
            Return True
        Catch ex As Exception
            ' The log entry is two blank lines, the current time, the full exception text and the
            ' method tag, appended to SPJr_ERR.txt in the startup folder.
            Dim ErrTXT As String = ControlChars.CrLf & ControlChars.CrLf & Now & ":" & ex.ToString & " :M_KClass"
            Dim sw As New IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(ErrTXT)
            sw.Close()

            If Not dr Is Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Return False
        Finally
            ' Finally also runs after the Catch block, so the close calls are guarded to tolerate
            ' a reader or connection that is already closed.
            If Not dr Is Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' ロングテール延滞督促対応
    ''' </summary>
    ''' <returns>なし：False　あり：True</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function MEErrar() As Boolean
        Dim Mysql As String
        Dim ErrTXT As String

        ' A guest code of 0 selects the group-lending query. CDbl runs before the Try block, so
        ' non-numeric text raises an exception to the caller instead of being logged.
        If CDbl(txt_GuestCode.Text) = 0 Then        '一斉貸出しの場合

            ' Group case: past-due loans still out for the class shown in lbl_Gakka, lbl_Gakunen
            ' and lbl_Class. GROUP BY returns one row per distinct due date, and only whether any
            ' row exists is used.
            Mysql = "SELECT Ｔ＿貸出.返却予定日 "
            Mysql = Mysql & "FROM Ｔ＿貸出 "
            Mysql = Mysql & "WHERE Ｔ＿貸出.生徒番号 = "
            Mysql = Mysql & 0 & " "
            Mysql = Mysql & "And Ｔ＿貸出.学科 = @Gakka "
            Mysql = Mysql & " And Ｔ＿貸出.学年 = "
            Mysql = Mysql & "@Gakunen "
            Mysql = Mysql & " And Ｔ＿貸出.クラス = @Class "

            Mysql = Mysql & "And Ｔ＿貸出.返却予定日 < '"
            Mysql = Mysql & Format(Now, "yyyy/MM/dd")
            Mysql = Mysql & "' And Ｔ＿貸出.貸出中フラグ = 1 "

            Mysql = Mysql & "GROUP BY Ｔ＿貸出.返却予定日"
        Else                                                            '個人貸出しの場合

            ' Individual case: past-due loans still out for the student number typed into
            ' txt_GuestCode.
            Mysql = "SELECT Ｔ＿貸出.返却予定日 "
            Mysql = Mysql & "FROM Ｔ＿貸出 "
            Mysql = Mysql & "WHERE Ｔ＿貸出.生徒番号 = "
            Mysql = Mysql & "@GuestCode "
            Mysql = Mysql & "And Ｔ＿貸出.返却予定日 < '"
            Mysql = Mysql & Format(Now, "yyyy/MM/dd")
            Mysql = Mysql & "' And Ｔ＿貸出.貸出中フラグ = 1 "

            Mysql = Mysql & "GROUP BY Ｔ＿貸出.返却予定日"
        End If

        Try


            ' CreateCommand gives a fresh command on each call, so the parameters added below do
            ' not pile up on Cn2 across calls.
            Cn2.ConnectionString = m_Connection_Kanendo
            SQL2 = Cn2.CreateCommand
            SQL2.CommandText = Mysql
            SQL2.Parameters.AddWithValue("@Gakka", lbl_Gakka.Text)
            SQL2.Parameters.AddWithValue("@Gakunen", lbl_Gakunen.Text)
            SQL2.Parameters.AddWithValue("@Class", lbl_Class.Text)
            ' All four parameters are added in either branch; each query uses only its own subset.
            SQL2.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)
            Cn2.Open()

            dr = SQL2.ExecuteReader()

            ' HasRows answers without reading any row, so the result is True as soon as at least
            ' one overdue loan exists.
            If dr.HasRows = False Then
                MEErrar = False
            Else
                MEErrar = True
            End If
            ' Leaving the function here still runs Finally, which closes dr and Cn2.
            Exit Function

        Catch ex As Exception
            ErrTXT = ControlChars.CrLf _
                        & ControlChars.CrLf _
                        & Now _
                        & ":" _
                        & ex.ToString _
                        & " :"

            Dim sw As New IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(ErrTXT)
            sw.Close()
            MEErrar = False
            Exit Function
        Finally
            If Not dr Is Nothing Then dr.Close()
            If Cn2.State = ConnectionState.Open Then Cn2.Close()
        End Try
    End Function

    'コンテンツを自動再生したい時
    Private Sub GetAllFiles(ByVal folder As String, ByVal searchPattern As String, ByRef files As System.Collections.ArrayList)
        ' Collects matching files depth-first: first the files of this folder, then each subfolder
        ' recursively, all appended to the same list. An exception from Directory, such as a
        ' denied folder, propagates to the caller.
        Dim subDir As String
        'フォルダ内のすべてのファイル
        Dim fs As String() = IO.Directory.GetFiles(folder, searchPattern)
        files.AddRange(fs)

        'サブフォルダのファイル
        Dim ds As String() = IO.Directory.GetDirectories(folder)
        For Each subDir In ds
            GetAllFiles(subDir, searchPattern, files)
        Next
    End Sub

    '貸出業務 返却処理  呼び出し
    Private Function Kanendo_Henkyaku(ByVal BookNo As Double, Optional ByVal NextKasidasi_FLG As Boolean = False) As Boolean

        ' Returns True only when every step through the label updates completes. Errors are logged
        ' and the function returns False.
        Dim Cn As New SqlConnection     'データベースに接続するためのオブジェクト
        Dim SQL As New SqlCommand       'エレメントへ内容を指示するためのオブジェクト

        Dim strSQL As String            'SQL入れ

        TC = 1

        ' M_H marks the loan returned in the m_Connection database and logs its own errors, so the
        ' delete below runs even if that update failed.
        M_H(BookNo, m_Connection)

        Kanendo_Henkyaku = False
        Try

            ' In this database the loan row is removed entirely by registration number, not
            ' flagged as returned.
            strSQL = "DELETE "
            strSQL &= "FROM Ｔ＿貸出 "
            strSQL &= "WHERE Ｔ＿貸出.登録番号= " & BookNo

            Cn.ConnectionString = m_Connection_Kanendo
            SQL.Connection = Cn
            Cn.Open()

            SQL.CommandText = strSQL
            SQL.ExecuteNonQuery()

            If m_gBaseInfo.Information_Protect = True Then
                lbl_Simei2.Text = "**************"
                Label3.Text = "**********"
            Else
                '署名の決定
                lbl_Simei2.Text = txt_Simei.Text
            End If
            Label2.Text = "さんが"
            '状況の決定
            lbl_action.Text = m_LOCAL_MSG(12)

            ' When the process label equals m_LOCAL_MSG(11), the book code is cleared as well.
            If lbl_Proc.Text = m_LOCAL_MSG(11) Then
                txt_BooksCode.Text = ""
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
            End If
            ' Unless a new loan follows immediately, the title and call number labels are cleared
            ' so the next scan starts blank.
            If NextKasidasi_FLG = False Then
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
            End If

            If txt_AllCode.Visible = True Then
                txt_AllCode.Text = ""
            End If
            ' Focus returns to the book code field for the next scan.
            txt_BooksCode.Focus()

            clsCommon2.WriteTraceLog((txt_Simei.Text & "-" & lbl_BookName.Text & "-" & lbl_action.Text), Nothing)

            Kanendo_Henkyaku = True

        Catch ex As Exception
            Dim ErrTXT As String = ControlChars.CrLf _
                       & ControlChars.CrLf _
                       & Now _
                       & ":" _
                       & ex.ToString _
                       & " :"

            Dim sw As New IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(ErrTXT)
            sw.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()

        End Try

        ' The connection is closed on both the success and the error path before returning.
        If Cn.State = ConnectionState.Open Then Cn.Close()

    End Function

    '貸出業務の共通部分を処理
    Private Sub M_H(ByVal IN_BookNo As Double, ByVal IN_Connection As String)

        Dim Cn As New SqlConnection     'データベースに接続するためのオブジェクト
        Dim SQL As New SqlCommand       'エレメントへ内容を指示するためのオブジェクト

        Dim strSQL As String            'SQL入れ

        Try
            ' Only rows still flagged as out (1) are updated, so returning a book that is already
            ' returned changes nothing. The return date is Nitiji_K, set by
            ' lbl_Kasidasi_TextChanged.
            strSQL = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 0, Ｔ＿貸出.返却年月日 = ' "
            strSQL &= Nitiji_K & "' "
            strSQL &= "WHERE Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.登録番号= "
            strSQL &= IN_BookNo

            ' The target database comes from the caller; Kanendo_Henkyaku passes m_Connection.
            Cn.ConnectionString = IN_Connection
            SQL.Connection = Cn
            Cn.Open()

            SQL.CommandText = strSQL
            SQL.ExecuteNonQuery()

        Catch ex As Exception
            Dim ErrTXT As String = ControlChars.CrLf _
                        & ControlChars.CrLf _
                        & Now _
                        & ":" _
                        & ex.ToString _
                        & " :M_H"

            Dim sw As New IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(ErrTXT)
            sw.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()
    End Sub

    'ＧｏｔＦｏｃｕｓ/ＬｏｓｔＦｏｃｕｓイベント
    Private Sub txt_BooksCode_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_BooksCode.GotFocus

        ' Entering the field hides both date pickers and, when ClearTime is positive, restarts the
        ' idle timer with ClearTime milliseconds.
        dtp_Now.Visible = False
        dtp_HenkouYotei.Visible = False
        If m_gBaseInfo.ClearTime > 0 Then

            Timer_Clear.Enabled = True
            Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If

        ' When Group_Code is visible, group mode is active: guest and book entry are disabled and
        ' input moves to txt_AllCode.
        If Me.Group_Code.Visible = True Then
            Me.txt_GuestCode.TabStop = False
            Me.txt_GuestCode.Enabled = False
            Me.btn_Search.Enabled = False


            Me.txt_BooksCode.TabStop = False
            Me.txt_BooksCode.Enabled = False

            txt_AllCode.Focus()
        Else
            ' With a read-only guest code, only the book code stays usable; it is highlighted to
            ' show where input goes.
            If Me.txt_GuestCode.ReadOnly = True Then
                Me.txt_GuestCode.TabStop = False
                Me.txt_GuestCode.Enabled = False
                Me.btn_Search.Enabled = False

                '返却処理か否か
                txt_BooksCode.BackColor = Color.Khaki
            Else
                '返却処理か否か
                txt_BooksCode.TabStop = True
                txt_BooksCode.Enabled = True
                txt_BooksCode.BackColor = Color.Khaki
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores white on leaving, so the khaki highlight marks only the field that has focus.
    ''' </summary>
    Private Sub txt_BooksCode_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_BooksCode.LostFocus
        txt_BooksCode.BackColor = Color.White
    End Sub

    Private Sub txt_GuestCode_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_GuestCode.GotFocus

        dtp_Now.Visible = False
        dtp_HenkouYotei.Visible = False
        If m_gBaseInfo.ClearTime > 0 Then

            Timer_Clear.Enabled = True
            Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If

        ' Same group-mode lockout as the book code handler, plus a grid redraw.
        If Me.Group_Code.Visible = True Then
            Me.txt_GuestCode.TabStop = False
            Me.txt_GuestCode.Enabled = False
            Me.btn_Search.Enabled = False


            Me.txt_BooksCode.TabStop = False
            Me.txt_BooksCode.Enabled = False

            txt_AllCode.Focus()
            dgHistory.Refresh()
        Else
            If Me.txt_GuestCode.ReadOnly = True Then
                Me.txt_GuestCode.TabStop = False
                Me.txt_GuestCode.Enabled = False
                Me.btn_Search.Enabled = False
            Else
                ' The grid is redrawn only when no guest code has been entered yet.
                If txt_GuestCode.Text = "" Then dgHistory.Refresh()
                txt_BooksCode.TabStop = True
                txt_BooksCode.Enabled = True
                txt_GuestCode.BackColor = Color.Khaki
            End If
            Mssage.BackColor = Color.LightYellow

        End If

    End Sub
    Private Sub txt_GuestCode_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_GuestCode.LostFocus
        txt_GuestCode.BackColor = Color.White
    End Sub
    'ＧｏｔＦｏｃｕｓ/ＬｏｓｔＦｏｃｕｓイベント終了

    Private Sub m_tblRental_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles m_tblRental.ColumnChanged

        ' An edit to grid column 1 sends focus back to book code entry; edits to other columns are
        ' ignored.
        If dgHistory.CurrentCell.ColumnNumber = 1 Then
            txt_BooksCode.Focus()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub dgHistory_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgHistory.MouseUp

        ' An empty table clears the caption. Otherwise the whole current row is selected and a
        ' note appears saying only 40 processed loans are shown.
        If m_tblRental.Rows.Count = 0 Then

            dgHistory.CaptionText = ""
        Else
            Me.dgHistory.Select(dgHistory.CurrentCell.RowNumber)
            Me.dgHistory.CurrentCell = New DataGridCell(Me.dgHistory.CurrentCell.RowNumber, Me.dgHistory.CurrentCell.ColumnNumber)
            Me.dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。"
        End If

        ' Focus goes to txt_AllCode in group mode, to an empty and enabled guest code field, or
        ' else to the book code.
        If Me.Group_Code.Visible = True Then
            Me.txt_AllCode.Focus()
        Else
            If Me.txt_GuestCode.Enabled = True And txt_GuestCode.Text.Length = 0 Then
                Me.txt_GuestCode.Focus()
            Else
                Me.txt_BooksCode.Focus()
            End If
        End If
        dgHistory.Refresh()
    End Sub

    Private Sub txt_AllCode_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_AllCode.GotFocus
        dtp_Now.Visible = False
        dtp_HenkouYotei.Visible = False
        If m_gBaseInfo.ClearTime > 0 Then

            Timer_Clear.Enabled = True
            Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If
    End Sub

    ''' <summary>
    ''' Fires after the idle period: it clears the form and the loan grid, then returns focus to the
    ''' field that fits the current mode.
    ''' </summary>
    Private Sub Timer_Clear_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Clear.Tick

        FormInfoClear(True)
        m_tblRental.Rows.Clear()
        dgHistory.Refresh()

        If Me.Group_Code.Visible = True Then
            Me.txt_AllCode.Focus()
        Else
            ' When the process label equals m_LOCAL_MSG(10), input restarts at the guest code;
            ' otherwise it restarts at the book code.
            If lbl_Proc.Text = m_LOCAL_MSG(10) Then
                Me.txt_GuestCode.Focus()
            Else
                Me.txt_BooksCode.Focus()
            End If
        End If
        ' Restores the default library message after clearing.
        Mssage.Text = T_LibraryMessage
    End Sub

    Private Sub lbl_Kasidasi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Kasidasi.TextChanged
        ' Only text that parses as a date is used. Year, month and day are rebuilt into a date at
        ' midnight, the picker shows the era form from MC.Str.GetWareki, and Nitiji_K keeps the
        ' date as text for M_H.
        If IsDate(lbl_Kasidasi.Text) Then
            WK_Year = CStr(CDate(lbl_Kasidasi.Text).Year)
            WK_Month = CStr(CDate(lbl_Kasidasi.Text).Month)
            WK_Day = CStr(CDate(lbl_Kasidasi.Text).Day)
            dtp_Now.Value = New Date(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
            dtp_Now.CustomFormat = MC.Str.GetWareki(dtp_Now.Value)

            '添付Ｆｉｌｅ操作用
            Nitiji_K = CStr(dtp_Now.Value)
        End If
    End Sub
    Private Sub lbl_Yotei_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Yotei.TextChanged
        ' Same conversion for the due-date label, filling dtp_HenkouYotei and Nitiji_H.
        If IsDate(lbl_Yotei.Text) Then
            WK_Year = CStr(CDate(lbl_Yotei.Text).Year)
            WK_Month = CStr(CDate(lbl_Yotei.Text).Month)
            WK_Day = CStr(CDate(lbl_Yotei.Text).Day)
            dtp_HenkouYotei.Value = New Date(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
            dtp_HenkouYotei.CustomFormat = MC.Str.GetWareki(dtp_HenkouYotei.Value)

            '添付Ｆｉｌｅ操作用
            Nitiji_H = CStr(dtp_HenkouYotei.Value)
            ' Any "元" in the converted text is replaced with "1", so the stored text holds a digit
            ' there.
            Nitiji_H = Replace(Nitiji_H, "元", "1")
        End If
    End Sub
    ''' <summary>
    ''' Scans one user's reservations, oldest first, for books that are not withdrawn, missing or
    ''' barred from checkout. Each row that CheckYoyakuFirstData accepts updates the message and the
    ''' pickup count.
    ''' </summary>
    Private Sub GetFirstYoyakuData(ByVal IN_USER_NO As Double)
        Dim Mysql As String
        Dim dr As SqlDataReader = Nothing
        Dim ErrTXT As String

        ' The TickCount differences are written only to Debug output, to time the open and the
        ' query.
        Dim t As Integer = Environment.TickCount 'デバッグ用
        Mysql = "SELECT Ｔ＿予約.予約日, "
        Mysql &= "Ｔ＿予約.生徒番号, "
        Mysql &= "Ｔ＿予約.ID, "
        Mysql &= "Ｔ＿図書詳細.書名, "
        Mysql &= "Ｔ＿図書.登録番号 "
        Mysql &= "FROM ((Ｔ＿予約 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        Mysql &= "LEFT JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        Mysql &= "LEFT JOIN Ｑ＿蔵書_貸出中 ON Ｔ＿予約.ID = Ｑ＿蔵書_貸出中.ID "
        Mysql &= "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.生徒番号, Ｔ＿予約.ID, Ｔ＿図書詳細.書名, Ｔ＿図書.登録番号, Ｔ＿図書.除籍フラグ, Ｔ＿図書.不明図書フラグ, Ｔ＿図書.帯出禁止フラグ "
        Mysql = Mysql & "HAVING (((Ｔ＿予約.生徒番号)=" & IN_USER_NO & ") AND ((Ｔ＿図書.除籍フラグ)=0) AND ((Ｔ＿図書.不明図書フラグ)=0) AND ((Ｔ＿図書.帯出禁止フラグ)=0))"
        Mysql = Mysql & "ORDER BY Ｔ＿予約.予約日"

        Try
            SQL.CommandText = Mysql
            ' The class-level connection is opened only when it is closed; Finally closes it in
            ' every case.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
                Debug.WriteLine("GetFirstYoyakuData_Open：" & (Environment.TickCount - t).ToString() & "ミリ秒") 'デバッグ用
                t = Environment.TickCount 'デバッグ用
            End If

            dr = SQL.ExecuteReader()
            Debug.WriteLine("GetFirstYoyakuData_Read：" & (Environment.TickCount - t).ToString() & "ミリ秒") 'デバッグ用

            While dr.Read
                ' The counter and Yoyaku_f change only when ReserveIndication is 1. Y_cnt is not
                ' reset here, so it continues from the value the caller left.
                If CheckYoyakuFirstData(dr("生徒番号"), dr("ID")) = True Then
                    If m_gBaseInfo.ReserveIndication = 1 Then
                        Select Case m_gBaseInfo.ReserveIndicationFlag
                            Case False
                                Mssage.Text = m_LOCAL_MSG(31)
                                Chenge_Color(5)
                            Case True
                                Mssage.Text = ""
                                ' Titles longer than 16 characters are cut to their first 15: a
                                ' 20-character title shows 15, while a 16-character title shows
                                ' whole.
                                If Len(CStr(dr("書名"))) > 16 Then
                                    Mssage.Text = m_LOCAL_MSG(31) & "/ " & CStr(dr("書名")).Substring(0, 15) & " / " & CStr(dr("登録番号"))
                                Else
                                    Mssage.Text = m_LOCAL_MSG(31) & "/ " & CStr(dr("書名")) & " / " & CStr(dr("登録番号"))
                                End If
                                Chenge_Color(5)
                        End Select
                        Y_cnt = Y_cnt + 1
                        txt_Torioki.Text = CStr(Y_cnt)
                        Yoyaku_f = 1
                    End If
                End If

            End While


        Catch ex As Exception
            ErrTXT = ControlChars.CrLf _
                        & ControlChars.CrLf _
                        & Now _
                        & ":" _
                        & ex.ToString _
                        & " :"

            Dim sw As New IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(ErrTXT)
            sw.Close()
            If Not dr Is Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        Finally
            ' Finally also runs after the Catch block, whose close calls come first, so these
            ' guards skip anything already closed.
            If Not dr Is Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Sub

End Class
