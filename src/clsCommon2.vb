' Provides shared logging and export helpers that append Shift-JIS text to files. The trace and
' exception logs go to a Log folder under the application's base directory, one file per day of
' the month. Each of their writes first deletes the file for the next day number, so that file
' starts empty when that day comes. WriteErrorLog writes to a caller-given path and reports its
' own failures in a message box, and ErrorLogOpen shows that file in Notepad. WriteBankbook
' formats its arguments into one tab-separated line under a Bankbook folder and, unlike the log
' writers, passes failures on to the caller.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Text

   Public Class clsCommon2

       Public ReadOnly Property Name() As String
           Get
           End Get
       End Property

       '追加20120424
       Public Shared Sub WriteTraceLog(ByVal msg As String, Optional ByVal ex As Exception = Nothing)
           ' Every exception, from folder creation to the write itself, is swallowed. Tracing
           ' never interrupts the caller, and a failed write leaves no record.
           Try
               Dim dtm = Now
               Dim dir = System.AppDomain.CurrentDomain.BaseDirectory & "Log"
               Directory.CreateDirectory(dir)

               ' Only the day is kept, so the 14th of every month shares TraceLog14.log. Deleting
               ' the next day's file clears last month's entries: TraceLog15.log is deleted on the
               ' 14th, and TraceLog01.log on a month's last day. This happens only if something is
               ' logged the day before. File.Delete does nothing when the file is absent.
               Dim path = dir & "\TraceLog" & dtm.ToString("dd") & ".log"
               Dim Beforepath = dir & "\TraceLog" & dtm.AddDays(1).ToString("dd") & ".log"
               File.Delete(Beforepath)

               ' A tab separates the timestamp from the message. An exception's full ToString,
               ' stack trace included, follows on new lines.
               Dim logMsg = dtm.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & msg

               If ex IsNot Nothing Then
                   logMsg &= vbCrLf & ex.ToString()
               End If

               Dim sw As StreamWriter = Nothing

               Try
                   ' True opens the file in append mode, creating it if it does not exist.
                   sw = New StreamWriter(path, True, System.Text.Encoding.GetEncoding("Shift-JIS"))
                   sw.WriteLine(logMsg)
               Catch ex2 As Exception
               Finally
                   If sw IsNot Nothing Then
                       sw.Close()
                   End If

               End Try

           Catch ex3 As Exception

           End Try
       End Sub

       'エラーログの書込み
       Public Shared Sub WriteErrorLog(ByVal ErrorlogFile As String, ByVal msg As String, Optional ByVal ex As Exception = Nothing)
           ' Unlike the trace log, no folder is created and nothing is deleted. The directory in
           ' ErrorlogFile must already exist, or the dialog below reports the failure.
           Try

               Dim dtm = Now

               '単純にログの文字列を作成する
               Dim logMsg = dtm.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & msg

               If ex IsNot Nothing Then
                   logMsg &= vbCrLf & ex.ToString()
               End If


               'ログを書き込む。StreamWriterをCloseメソッドで閉じる。
               Dim sw As StreamWriter = Nothing

               Try
                   sw = New StreamWriter(ErrorlogFile, True, System.Text.Encoding.GetEncoding("Shift-JIS"))
                   sw.WriteLine(logMsg)

               Catch ex2 As Exception
                   ' Failures are shown in a modal dialog and not thrown, so the caller continues
                   ' once the dialog is closed.
                   MessageBox.Show("エラーログ出力中にエラーが発生しました　clsCommon2：WriteErrorLog " & vbCrLf & ex2.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
               Finally
                   If sw IsNot Nothing Then
                       sw.Close()
                   End If

               End Try

           Catch ex3 As Exception
               MessageBox.Show("エラーログ出力中にエラーが発生しました　clsCommon2：WriteErrorLog " & vbCrLf & ex3.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
           End Try

       End Sub

       'エラーログを開く
       Public Shared Sub ErrorLogOpen(ByVal ErrorlogFile As String)
           Try
               'エラーログファイルが無ければ開かない
               If System.IO.File.Exists(ErrorlogFile) = False Then
                   Exit Sub
               End If

               ' The path is wrapped in double quotes so that a path containing spaces reaches
               ' Notepad as one argument.
               Process.Start("notepad.exe", """" & ErrorlogFile & """")
           Catch ex As Exception
               MessageBox.Show("エラーログを開く時にエラーが発生しました　clsCommon2：ErrorLogOpen " & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
           End Try


       End Sub


       ''' <summary>
       ''' エラーログファイルへログ出力
       ''' </summary>
       ''' <param name="msg"></param>
       ''' <param name="ex"></param>
       ''' <remarks></remarks>
       Public Shared Sub WriteExceptionLog(ByVal msg As String, Optional ByVal ex As Exception = Nothing)
           ' Uses the same day-of-month rotation and silent failure as WriteTraceLog, with the
           ' ExceptionLog prefix in the same Log folder.
           Try
               Dim dtm = Now
               Dim dir = System.AppDomain.CurrentDomain.BaseDirectory & "Log"
               Directory.CreateDirectory(dir)


               Dim path = dir & "\ExceptionLog" & dtm.ToString("dd") & ".log"

               Dim Beforepath = dir & "\ExceptionLog" & dtm.AddDays(1).ToString("dd") & ".log"
               File.Delete(Beforepath)

               Dim logMsg = dtm.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & msg

               If ex IsNot Nothing Then
                   logMsg &= vbCrLf & ex.ToString()
               End If

               Dim sw As StreamWriter = Nothing

               Try
                   sw = New StreamWriter(path, True, System.Text.Encoding.GetEncoding("Shift-JIS"))
                   sw.WriteLine(logMsg)
               Catch ex2 As Exception
               Finally
                   If sw IsNot Nothing Then
                       sw.Close()
                   End If

               End Try

           Catch ex3 As Exception

           End Try
       End Sub

       ''' <summary>
       ''' Writes one record per call. Unlike the log methods, any failure here is rethrown to the
       ''' caller.
       ''' </summary>
       Public Shared Sub WriteBankbook(ByVal A1 As Integer, ByVal A2 As String, ByVal A3 As Integer, ByVal A4 As String, ByVal A5 As String, ByVal A6 As Integer, _
                                       ByVal A7 As String, ByVal A8 As String, ByVal A9 As Integer, ByVal A10 As Integer, ByVal A11 As String, ByVal A12 As String, _
                                       ByVal A13 As String, ByVal A14 As String, ByVal A15 As Integer, ByVal A16 As String, ByVal A17 As String, ByVal A18 As String, _
                                       ByVal A19 As Integer, Optional ByVal ex As Exception = Nothing)
           ' dtm2 holds the computer name, so files written on different machines get different
           ' names.
           Dim dtm2 As String = My.Computer.Name
           Try
               Dim dtm = Now
               Dim Tourokubi As DateTime
               Dim Yosokubi As DateTime
               Dim Syukkobi As DateTime
               Dim Shubetu As String
               Dim TourokubiStr As String
               Dim YosokubiStr As String
               Dim Jyuryoukingaku As String
               Dim Kaisyuubi As DateTime
               Dim dir = System.AppDomain.CurrentDomain.BaseDirectory & "Bankbook"
               Directory.CreateDirectory(dir)


               ' The file name has second precision. Two calls within the same second append to
               ' one file, since the writer opens in append mode.
               Dim path = dir & "\S_" & dtm2 & "_" & dtm.ToString("yyyyMMdd_HHmmss") & ".csv"

               ' A2, A4 and A8 must be date strings that CDate can parse. Otherwise no record is
               ' written and the exception goes on to the caller, as one from the file does.
               Tourokubi = CDate(A2)
               TourokubiStr = Tourokubi.ToString("yyyyMMdd")
               Yosokubi = CDate(A4)
               YosokubiStr = Yosokubi.ToString("yyyyMMdd")
               Syukkobi = CDate(A8)

               ' Only the A8 date is shifted. A parsed date D is written as D plus ten years, in
               ' yyyyMMdd form.
               Syukkobi = Syukkobi.AddYears(10)

               ' Both values are zero-padded to a fixed width: A3 = 42 gives "000042", and A6 = 7
               ' gives "0000000007". Values with more digits are written in full, not cut.
               Dim A3Str As String = A3.ToString("000000")
               Shubetu = A6.ToString("0000000000")

               ' Nineteen tab-separated fields in argument order, with A2, A4 and A8 as yyyyMMdd
               ' dates. Other strings are written as passed, so a tab inside one adds a field.
               Dim logMsg = A1 & vbTab & TourokubiStr & vbTab & A3Str & vbTab & _
                                 YosokubiStr & vbTab & A5 & vbTab & _
                                 Shubetu & vbTab & A7 & vbTab & _
                                 Syukkobi.ToString("yyyyMMdd") & vbTab & A9 & vbTab & A10 & vbTab & A11 & vbTab & A12 & vbTab & A13 & vbTab & A14 & vbTab & A15 & vbTab & A16 & vbTab & A17 & vbTab & A18 & vbTab & A19

               If ex IsNot Nothing Then
                   logMsg &= vbCrLf & ex.ToString()
               End If

               Dim sw As StreamWriter = Nothing

               Try
                   sw = New StreamWriter(path, True, System.Text.Encoding.GetEncoding("Shift-JIS"))
                   sw.WriteLine(logMsg)
               Catch ex2 As Exception
                   ' Both Catch blocks rethrow with Throw, keeping the original stack trace. The
                   ' Finally still closes the writer before the exception leaves.
                   Throw
               Finally
                   If sw IsNot Nothing Then
                       sw.Close()
                   End If

               End Try

           Catch ex3 As Exception
               Throw
           End Try

       End Sub

   End Class
