' Provides form navigation, a name search over controls, and two flag reads from the database.
' Move_Enter turns Enter, Up and Down key presses into focus moves by calling NextControl.
' NextControl steps through the form's tab order until it reaches a control that is not a
' read-only TextBox, and Move_Enter then steps past any controls the caller names. FindControl
' searches a control tree by name through the recursive SearchCtrl. GetCD_FLG and GetCute_CD_FLG
' each read one column of Ｔ＿基本情報 using the string from GetServerConnection, and they share one
' module-level connection, command and reader that each call opens and closes.
Namespace MC

Friend Module Ctr

#Region "OSのビープを停止するためのWindowsAPI宣言"
    ''' <summary>
    ''' Declared for the beep switch at the end of Move_Enter. lpvParam is marshalled as an ANSI
    ''' string, so passing Nothing sends a null pointer.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" _
         Alias "SystemParametersInfo" _
             (ByVal uAction As UInt32, _
              ByVal uParam As UInt32, _
              <System.Runtime.InteropServices.MarshalAs _
                  (System.Runtime.InteropServices.UnmanagedType.LPStr)> _
              ByVal lpvParam As String, _
              ByVal fuWinIni As UInt32 _
             ) As Boolean

    Private SPI_SETBEEP As UInt32 = Convert.ToUInt32(2)
#End Region

#Region "ＳＱＬのオープン、ＣＬＯＳＥ処理用変数-----------------#2009/10/27"
    ''' <summary>
    ''' These are shared by GetCD_FLG and GetCute_CD_FLG. Because one connection object is reused,
    ''' each call must close it in its Finally block before the next call can set ConnectionString
    ''' and open it again.
    ''' </summary>
    Private oDataReader As SqlClient.SqlDataReader '#2009/10/27
    Private oConn As New SqlClient.SqlConnection '#2009/10/27   
    Private oCommand As New SqlClient.SqlCommand  '#2009/10/27
#End Region

#Region "入力項目Enter移動処理"
    ''' <summary>
    ''' Only Enter, Up and Down are acted on, and any other key returns at once. The direction comes
    ''' from Shift alone, so Up without Shift also moves forward. Focus moves as a side effect of
    ''' NextControl, and cur is used only to compare names against NotMoveEnterCtl.
    ''' </summary>
    Public Sub Move_Enter(ByVal frm As Form, _
                          ByVal KeyCode As Keys, _
                          Optional ByVal Shift As Boolean = False, _
                          Optional ByVal NotMoveEnterCtl() As String = Nothing)
        '-------------------------------------------------------
        '   Title    　   ： 入力項目Enter移動処理
        '   ModuleID     ： Move_Enter
        '   Create        ： 2010/06/01
        '   Modify        ：
        '   Parameter    ： frm        ：カレントフォーム
        '                  KeyCode    ：押されたキーコード
        '                  Shift      ：シフトの有無
        '                  NotMoveEnterCtl()：Enterキーで移動しないコントロール
        '
        '   Return        ：
        '
        '-------------------------------------------------------

        Dim nextCtr_Flg As Boolean
        Dim cur As Control
        Dim ctl As Integer

        If KeyCode = Keys.Enter Or (KeyCode = Keys.Enter And Shift = True) Then
        ElseIf KeyCode = Keys.Down Or KeyCode = Keys.Up Then

        Else
            Exit Sub
        End If

        If Shift = False Then '順方向での移動
            nextCtr_Flg = True
            cur = NextControl(frm, nextCtr_Flg)
            If IsNothing(NotMoveEnterCtl) = False Then

                ' Each name is compared once, in list order, with whichever control is active at
                ' that moment. A match advances focus by one more step, so the control reached
                ' after a skip is checked only against the names that follow the matching one.
                For ctl = 0 To NotMoveEnterCtl.Length - 1
                    If cur.Name = NotMoveEnterCtl(ctl) Then
                        cur = NextControl(frm, nextCtr_Flg)
                    End If
                Next
            End If

        Else '逆方向での移動
            nextCtr_Flg = False
            cur = NextControl(frm, nextCtr_Flg)
            If IsNothing(NotMoveEnterCtl) = False Then

                ' Backward moves walk the same list from its last entry to its first, under the
                ' same one-pass rule.
                For ctl = NotMoveEnterCtl.Length - 1 To 0 Step -1
                    If cur.Name = NotMoveEnterCtl(ctl) Then

                        cur = NextControl(frm, nextCtr_Flg)
                    End If
                Next
            End If
        End If
        ' With fuWinIni 0 the beep setting takes effect without being saved to the user profile.
        ' The setting is system-wide, not tied to this form.
        SystemParametersInfo(SPI_SETBEEP, _
                             Convert.ToUInt32(0), _
                             Nothing, _
                             Convert.ToUInt32(0))
    End Sub

    ''' <summary>
    ''' Repeats SelectNextControl from the active control, wrapping at the end and including nested
    ''' containers. It stops when the new active control is anything other than a TextBox, or is a
    ''' TextBox that is editable. The test uses the exact runtime type name, so a class derived from
    ''' TextBox is accepted even when it is read-only.
    ''' </summary>
    Private Function NextControl(ByVal frm As Form, ByVal bFoward As Boolean) As Control


        '-------------------------------------------------------
        '   Title    　   ： 次のコントロール取得
        '   ModuleID     ： NextControl
        '   Create        ： 2010/06/01
        '   Modify        ：
        '   Parameter    ： frm        ：カレントフォーム
        '                  bFoward    ：順方向での移動の有無
        '
        '   Return        ： 次のコントロール
        '
        '-------------------------------------------------------
        Dim retCtl As Control
        Do
            frm.SelectNextControl(frm.ActiveControl, bFoward, True, True, True)
            retCtl = frm.ActiveControl
            Select Case retCtl.GetType.Name
                Case "TextBox"
                    If CType(retCtl, TextBox).ReadOnly = False Then
                        Exit Do
                    End If
                Case Else
                    Exit Do
            End Select

        Loop
        Return retCtl
    End Function
#End Region
#Region "指定されたコントロール名の存在するコントロールを探す関数"
    ''' <summary>
    ''' Returns the first control below ParentsCtrl whose Name equals FindCtrlName, or Nothing when
    ''' SearchCtrl finds none. ParentsCtrl's own name is never compared.
    ''' </summary>
    Public Function FindControl(ByRef ParentsCtrl As Control, ByVal FindCtrlName As String) As Control
        '-------------------------------------------------------
        '   Title    　   ： 指定されたコントロール名の存在するコントロールを探す関数
        '   ModuleID     ： FindControl
        '   Create        ： 2011/01/18
        '   Modify        ：
        '   Parameter    ： ParentsCtrl:FindCtrlName:の存在を調査するフォーム(コントロール)
        '                  FindCtrlName  :探すコントロール名
        '   Return        ： 存在するコントロール
        '
        '-------------------------------------------------------
        Dim CurrentCtl As Control
        Dim wkCtrl As Control
        If SearchCtrl(ParentsCtrl, FindCtrlName, wkCtrl) = True Then
            CurrentCtl = wkCtrl
        Else
        End If
        Return CurrentCtl

    End Function


    ''' <summary>
    ''' Searches depth-first. Each child's name is tested before its descendants, and its
    ''' descendants before the next sibling. The first hit in that order wins and ends every
    ''' enclosing loop, and FindCtrl is assigned only on a match.
    ''' </summary>
    Private Function SearchCtrl(ByVal ParentsCtrl As Control, _
                          ByVal FindCtrlName As String, _
                             ByRef FindCtrl As Control) As Boolean
        '-------------------------------------------------------
        '   Title    　   ： コントロール検索関数
        '   ModuleID     ： SearchCtrl
        '   Create        ： 2011/01/18
        '   Modify        ：
        '   Parameter    ：  ParentsCtrl:FindCtrlName:の存在を調査するフォーム(コントロール)
        '                  FindCtrlName  :探すコントロール名
        '                  FindCtrl      :対応するコントロール
        '   Return        ： コントロール当該:真
        '
        '-------------------------------------------------------
        Dim cCtrl As Integer
        Dim ctrl As Control
        Dim i As Integer

        cCtrl = ParentsCtrl.Controls.Count
        SearchCtrl = False
        For i = 0 To cCtrl - 1 Step 1
            ctrl = ParentsCtrl.Controls(i)
            If FindCtrlName = ctrl.Name Then
                SearchCtrl = True
                FindCtrl = ctrl
                Exit For
            End If

            If ctrl.Controls.Count > 0 Then
                If SearchCtrl(ctrl, FindCtrlName, FindCtrl) Then
                    SearchCtrl = True
                    Exit For
                End If
            End If
        Next

    End Function

#End Region

#Region "照合用に決められたCDデータのフラグ"

    '2010/12/03
    Public Function GetCD_FLG() As Boolean

        Dim sQry As String

        ' Only the first row returned is read. The result is True only when its CD有無 value equals
        ' 1.
        sQry = "SELECT " & "CD有無" & " "
        sQry += "FROM " & "Ｔ＿基本情報"

        Try

            oConn.ConnectionString = GetServerConnection()
            oCommand.Connection = oConn
            oCommand.CommandText = sQry


            oConn.Open()
            oDataReader = oCommand.ExecuteReader
            ' If the table has no rows, Read returns False and the column access below throws,
            ' which the Catch turns into False.
            oDataReader.Read()

            If oDataReader("CD有無") = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' Any failure, such as a connection error or a value that cannot be compared with 1,
            ' yields False instead of an exception.
            Return False
        Finally
            ' Closing both here lets the shared oConn accept a new ConnectionString on the next
            ' call.
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

    End Function

#End Region

#Region "カーリルデータのフラグ"

    '2011/02/22
    Public Function GetCute_CD_FLG() As Boolean

        Dim sQry As String

        ' Same steps as GetCD_FLG but reads the Cute_CD column. It returns True only when the
        ' first-row value is 1, and False when there is no row or any error occurs.
        sQry = "SELECT " & "Cute_CD" & " "
        sQry += "FROM " & "Ｔ＿基本情報"

        Try

            oConn.ConnectionString = GetServerConnection()
            oCommand.Connection = oConn
            oCommand.CommandText = sQry


            oConn.Open()
            oDataReader = oCommand.ExecuteReader
            oDataReader.Read()

            If oDataReader("Cute_CD") = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

    End Function


#End Region


End Module

End Namespace
