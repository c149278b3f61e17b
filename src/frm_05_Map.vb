' Runs a reading-reward map screen. A card number typed into txt_No is normalised, looked up in
' Ｔ＿利用者, and that user's loans for the current April-to-March year are counted from Ｔ＿貸出. Set_Map
' turns the count into route segments and draws one line per segment between the 21 points loaded
' from ImagePoint.xml onto the map picture. When a full lap is reached it starts a blinking,
' sound-playing celebration. The constructor must run ReadXml and CreateNo before Load, because
' School_Mode, World_Travel, Pen_color, P_Flg and Selection_Count drive the captions, pen colour,
' print button and segment size.
Imports System
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.text
Imports System.Xml
Imports System.Runtime.InteropServices

Public Class frm_05_Map
    ''' <summary>
    ''' Form-level connection, command and reader are used only by CreateNo; every other query
    ''' method declares its own local set with the same names, which hides these fields inside those
    ''' methods.
    ''' </summary>
    Dim oConn As New SqlClient.SqlConnection           'SQL
    Dim oCommand As New SqlClient.SqlCommand           'SQL
    Dim oDataReader As SqlClient.SqlDataReader         'SQL

    ''' <summary>
    ''' CD_FLG and CD_FLG2 are read from MC.Ctr during Load and decide in txt_No_Validated whether
    ''' the typed number is cut to 10 characters and/or loses its last character.
    ''' </summary>
    Dim CD_FLG As Boolean
    Dim CD_FLG2 As Boolean
    ''' <summary>
    ''' Holds the length of txt_No before the last character is dropped when CD_FLG2 is set; it is
    ''' only meaningful inside txt_No_Validated.
    ''' </summary>
    Dim Cute_Len As Integer

    'Structure POINT の定義
    Public Structure tagPOINT
        Dim X As Long                 '座標のX値
        Dim Y As Long                 '座標のY値
    End Structure


    Dim School_Mode As Integer         '学校区分 0 小学校 1 中学校
    Dim Strubg As String               'マスタフォルダー名
    Dim P_Flg As Integer               '比較用データー
    ''' <summary>
    ''' Path of the configuration file read by both ReadXml and CreateNo; if the file is absent,
    ''' every setting read from it keeps its default of 0 or Nothing.
    ''' </summary>
    Dim School As String = System.Windows.Forms.Application.StartupPath & "\SpJrConfig.xml"  'XMLファイル名
    ''' <summary>
    ''' Only indices 0 to 2 are filled with text by Local_Msg_Set; the rest are set to empty
    ''' strings.
    ''' </summary>
    Dim LOCAL_MSG(10) As String        '読込データ
    Dim Pen_color As Integer           '描画色
    Dim World_Travel As Integer        '旅モード


    Dim SvrConnection As String        'DB接続文字列
    Dim JrConnection As String         'Jrデータベース接続文字列
    Dim Rental_Count As Long           '貸出数
    ''' <summary>
    ''' Number of segments to draw on the current lap; Set_Map computes it and Button5_Click writes
    ''' it into the print XML, so it keeps its last value between lookups.
    ''' </summary>
    Dim WK_Point As Double

    ''' <summary>
    ''' Loans needed per map segment. It starts at 5 but CreateNo overwrites it from 区間冊数, using 0
    ''' when that column is NULL, and Set_Map then skips the division.
    ''' </summary>
    Dim Selection_Count As Double = 5  '選択数
    ''' <summary>
    ''' Number of completed laps, where 20 segments make one lap; any value of 1 or more triggers
    ''' the goal animation and the congratulation text in the print XML.
    ''' </summary>
    Dim WK_Kaisu As Double
    ''' <summary>
    ''' Only rows 0 (X) and 1 (Y) are used, and columns 0 to 20 hold the 21 route points, so drawing
    ''' segment n reads columns n and n+1 and never passes 20 while at most 20 segments are drawn.
    ''' </summary>
    Private LOCAL_POINT(2, 20) As Long                      'X,Y座標値
    Private CONTOROL_POINT(2, 20) As Long                   'X,Y座標値

    ''' <summary>
    ''' Created in the constructor and connected before GetRecCount_OthersGestsNo is called;
    ''' txt_No_Validated later uses it to translate a typed number through SerchGuestNo.
    ''' </summary>
    Dim m_ClsSerchCute As ClsSerchCute = Nothing
    Dim m_bOthersBookNo1 As Boolean = False             '0:getset1 1:otherbook1   ###166
    ''' <summary>
    ''' Set in the constructor when GetRecCount_OthersGestsNo reports any rows; it switches
    ''' txt_No_Validated onto the guest-number translation and 20-byte truncation path.
    ''' </summary>
    Dim m_bOthersGuestNo1 As Boolean = False             '0:getset1 1:otherguest1  ###1037

    Dim lngPenStyle As Long = 0     'ペンタイプのデフォルト設定 実践線
    Dim lngPenWidth As Long = 4     'ペンの幅のデフォルト設定
    ''' <summary>
    ''' Used only by the Bezier test buttons; Set_Map chooses its own pen from Pen_color.
    ''' </summary>
    Dim lngPenColor As Color = Color.Red

    ''' <summary>
    ''' Keeps the last accepted card number as a Double after txt_No has been emptied for the next
    ''' scan.
    ''' </summary>
    Dim Seito_No As Double

    ''' <summary>
    ''' Reading the config before CreateNo matters because CreateNo leaves World_Travel alone and
    ''' only ReadXml sets it, which Local_Msg_Set needs at Load. CreateNo also runs again in Load,
    ''' so Selection_Count is fetched twice.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは windows フォーム デザイナで必要です。
        InitializeComponent()

        m_ClsSerchCute = New ClsSerchCute
        ReadXml()   '0114

        m_ClsSerchCute.Conn(MC.Str.GetServerConnection())
        ' guestno:=getsetno being used count>0 then guestno 1   
        If m_ClsSerchCute.GetRecCount_OthersGestsNo() > 0 Then  'guestno0:GETSETNO or BLANK 1:guestno  ###1037
            m_bOthersGuestNo1 = True
        End If

        If m_bOthersBookNo1 = True Then
            txt_No.MaxLength = 20  '###162 ###166 ###1043 ###1037
        End If
        CreateNo()
    End Sub

    ''' <summary>
    ''' Load order matters: captions depend on the config values read in the constructor, and
    ''' GetPointData must fill LOCAL_POINT before any lookup can reach Set_Map.
    ''' </summary>
    Private Sub frm_05_Map_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' KeyPreview lets the form's KeyDown see Enter before txt_No does, so Enter can be turned
        ' into focus movement.
        Me.KeyPreview = True

        CreateNo()          '登録番号クリア処理
        Local_Msg_Set()

        ' Image paths use "/": GDI+ under Mono (libgdiplus) does not read "\" as a separator, and
        ' Windows takes either.
        PB_Map.Image = Image.FromFile((Application.StartupPath & "\Bitmap\map_1024.bmp").Replace("\", "/")) '1004

        GetPointData()                                 '座標データー

        ' The card-number flags are read after the map is ready; txt_No_Validated relies on them
        ' for trimming.
        Me.txt_No.Focus()

        CD_FLG = MC.Ctr.GetCD_FLG()                '1019
        CD_FLG2 = MC.Ctr.GetCute_CD_FLG()
    End Sub

    Private Sub frm_05_Map_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Moving focus off txt_No with Enter makes the control validate, which raises
        ' txt_No_Validated, where the actual lookup and drawing happen.
        If e.KeyCode = Keys.Enter Then '入力されたキーはEnterキー？
            'Tabキーを押してフォーカスを移動する
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            '本来の処理をキャンセルする
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Clearing first disposes and reloads the map bitmap before the form closes.
    ''' </summary>
    Private Sub Btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Exit.Click
        Btn_Clear_Click(sender, e)
        Me.Close()
    End Sub

    Private Sub Btn_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Clear.Click
        txt_No.Text = ""
        lbl_Gakunen.Text = ""
        lbl_Class.Text = ""
        lbl_ClassNo.Text = ""
        lbl_Name.Text = ""
        lbl_NameKana.Text = ""
        txt_Count.Text = ""
        txt_WorldCount.Text = ""

        ' Hiding Button5 and the blinking pictures resets the screen to its state before any card
        ' was read.
        Button5.Visible = False

        Timer1.Enabled = False
        PB_1.Visible = False
        PB_2.Visible = False
        PB_3.Visible = False
        PB_4.Visible = False
        PB_5.Visible = False

        Me.txt_No.Focus()                         '1020

        ' Image.FromFile keeps the bitmap file open until the image is disposed, so the old image
        ' is disposed before the fresh copy is loaded. Reassigning the image also repaints the
        ' box, which removes lines drawn earlier through CreateGraphics.
        If PB_Map.Image IsNot Nothing Then      '###950
            PB_Map.Image.Dispose()
            PB_Map.Image = Nothing
        End If
        PB_Map.Image = Image.FromFile((Application.StartupPath & "\Bitmap\map_1024.bmp").Replace("\", "/"))
    End Sub

    Private Sub txt_No_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_No.KeyPress
        ' Accepts digits, backspace and Latin letters in either case, because each key is
        ' upper-cased before the A–Z test; anything else is swallowed. Full-width characters can
        ' still arrive by other input paths, which the next check converts.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And _
                        e.KeyChar <> vbBack And _
                        (Char.ToUpper(e.KeyChar) < "A"c Or Char.ToUpper(e.KeyChar) > "Z"c) Then
            'キー入力をキャンセルする
            e.Handled = True
        End If

        ' IsHalf checks the text already in the box, before this key is inserted; any full-width
        ' content is narrowed with StrConv, so "１２" becomes "12".
        If Not IsHalf(txt_No.Text) Then
            txt_No.Text = StrConv(txt_No.Text, vbNarrow)
        End If

        Dim enc = System.Text.Encoding.GetEncoding("Shift_Jis")
        ' KeyPress fires before the character is added. After txt_No_Validated empties the box,
        ' the first key leaves length 0 and the second key sees length 1, so the previous result
        ' is cleared when the second character of a new number is typed.
        If Len(txt_No.Text) = 1 Then
            Map_clea()        ' ###998
        End If
    End Sub

    ''' <summary>
    ''' Returns False for an empty string, because the function exits before assigning a result and
    ''' the Boolean default is False. Otherwise it returns False as soon as any single character
    ''' needs two Shift_JIS bytes: "A1" gives True and "Ａ1" gives False.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean
        Dim f As Long
        Dim sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
        Dim oChr As String

        If Len(Value) = 0 Then
            Exit Function
        End If

        For f = 1 To Len(Value)
            'バイト数が2の場合は全角
            If sjisEnc.GetByteCount(Mid(Value, f, 1)) = 2 Then
                IsHalf = False
                Exit Function
            End If
        Next f
        IsHalf = True

    End Function

    Private Sub txt_No_Validating(ByVal sender As Object, _
            ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_No.Validating
    End Sub

    ''' <summary>
    ''' Counts the loans for one user in the current school year and hands the result to Set_Map.
    ''' IN_NO must parse with CDec, which the caller ensures by checking IsNumeric first.
    ''' </summary>
    Private Sub GetReatalCount(ByVal IN_NO As String)
        Dim oConn As New SqlClient.SqlConnection
        Dim oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader
        Dim str_Sql As String

        Dim Start_nendo As String = ""
        Dim End_nendo As String = ""

        ' Month minus one is 0 to 11. January to March (0–2) belong to the year that began the
        ' previous April; April to December (3–11) start a year that ends next March. For a
        ' February run, the range is 04/01 of last year to 03/31 of this year.
        Select Case Month(Now) - 1
            Case 0, 1, 2
                Start_nendo = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                End_nendo = "'" & Year(Now) & "/03/31'"
            Case 3, 4, 5, 6, 7, 8, 9, 10, 11
                Start_nendo = "'" & Year(Now) & "/04/01'"
                End_nendo = "'" & Year(Now) + 1 & "/03/31'" '###069  #310
        End Select

        Dim DateCriteriaSql As String = ""

        ' Start_nendo and End_nendo already carry quotes, and this line adds another pair,
        ' producing ''…''. The Replace on the next line collapses each doubled quote back to one.
        DateCriteriaSql = " Ｔ＿貸出.貸出年月日 between '" & Start_nendo & "' and '" & End_nendo & "' " '###069
        If DateCriteriaSql <> "" Then DateCriteriaSql = Replace(DateCriteriaSql, "''", "'")



        str_Sql = "SELECT COUNT(*) AS 貸出冊数 "
        str_Sql = str_Sql & "FROM Ｔ＿貸出 "
        str_Sql = str_Sql & "WHERE (生徒番号= "
        str_Sql = str_Sql & "@IN_NO"
        ' The date range is concatenated into the SQL from values computed above, while the user
        ' number goes in as the @IN_NO parameter.
        str_Sql = str_Sql & ") AND (" & DateCriteriaSql & ") " & vbCrLf '###069

        With oConn
            .ConnectionString = MC.Str.GetServerConnection() '1
        End With

        With oCommand
            .Connection = oConn
            .CommandText = str_Sql
            ' The number is bound as a Decimal to match a numeric 生徒番号 column, so leading zeros in
            ' the typed text do not affect the match.
            .Parameters.AddWithValue("@IN_NO", CDec(IN_NO))
        End With

        oConn.Open()                                    'DB Open
        oDataReader = oCommand.ExecuteReader            'データ取得

        ' A COUNT(*) without GROUP BY returns one row even when no loans match, so this branch
        ' normally does not run and a zero count still goes through Set_Map.
        If Not oDataReader.HasRows Then
            Rental_Count = 0

            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
            Exit Sub
        End If

        '最初の１行を読み込む
        While oDataReader.Read()
            '指定列のデータを取得する
            Rental_Count = oDataReader("貸出冊数")

            '画像の表示処理
            Set_Map()
            '次の行へ

        End While

        '閉じる
        If Not oDataReader Is Nothing Then oDataReader.Close()
        If Not oConn Is Nothing Then oConn.Close()

    End Sub

    ''' <summary>
    ''' Loads the 21 route points used by Set_Map. Under the root, the file is read as a flat run of
    ''' 42 elements alternating X, Y, X, Y, and each element's first child node value is converted
    ''' to Long.
    ''' </summary>
    Private Sub GetPointData()
        Dim MstConnection As String        'DB接続文字列
        Dim MstDB As String                'マスターデーターベース
        Dim I As Long
        Dim Point As Long

        Dim objDoc As New Xml.XmlDocument
        Dim elmRoot As Xml.XmlElement
        Dim elm As Xml.XmlElement

        'XMLファイル名を指定してロード 
        objDoc.XmlResolver = Nothing
        objDoc.Load(Application.StartupPath & "\Database\ImagePoint.xml") '1017

        Try
            'ルートの一つ下から次を取得して繰り返す 
            elmRoot = objDoc.DocumentElement
            elm = CType(elmRoot.FirstChild, Xml.XmlElement)
            For Point = 0 To 20
                LOCAL_POINT(0, Point) = elm.ChildNodes(0).Value
                elm = CType(elm.NextSibling, Xml.XmlElement)
                LOCAL_POINT(1, Point) = elm.ChildNodes(0).Value
                ' Stops after storing point 20's Y value, so the cursor is not advanced past the
                ' 42nd element.
                If Point = 20 Then Exit For
                elm = CType(elm.NextSibling, Xml.XmlElement)
            Next

            ' Only XmlException is caught here; a missing element or a non-numeric value raises
            ' other exception types, which reach the caller.
            objDoc = Nothing

        Catch ex As Xml.XmlException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads ImageContorolPoint.xml with the same layout as GetPointData: alternating X and Y
    ''' elements for 21 points, each taken from its first child node.
    ''' </summary>
    Private Sub GetContorolPointData()
        Dim MstConnection As String        'DB接続文字列
        Dim MstDB As String                'マスターデーターベース
        Dim I As Long
        Dim Point As Long

        Dim objDoc As New Xml.XmlDocument
        Dim elmRoot As Xml.XmlElement
        Dim elm As Xml.XmlElement

        'XMLファイル名を指定してロード 
        objDoc.XmlResolver = Nothing
        objDoc.Load(Application.StartupPath & "\Database\ImageContorolPoint.xml") '1017

        Try
            'ルートの一つ下から次を取得して繰り返す 
            elmRoot = objDoc.DocumentElement
            elm = CType(elmRoot.FirstChild, Xml.XmlElement)
            For Point = 0 To 20
                LOCAL_POINT(0, Point) = elm.ChildNodes(0).Value
                elm = CType(elm.NextSibling, Xml.XmlElement)
                LOCAL_POINT(1, Point) = elm.ChildNodes(0).Value
                If Point = 20 Then Exit For
                elm = CType(elm.NextSibling, Xml.XmlElement)
            Next

            objDoc = Nothing

        Catch ex As Xml.XmlException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the route for the current Rental_Count. It divides by Selection_Count to get segments,
    ''' splits those into 20-segment laps, draws one line per segment, shows the print button when
    ''' allowed, and starts the goal animation after a full lap.
    ''' </summary>
    Private Sub Set_Map()
        ' The graphics come from CreateGraphics, so the lines exist only on screen; any repaint or
        ' image reload, as in Map_clea, erases them.
        Dim wGr As Graphics = PB_Map.CreateGraphics()

        Dim Point As Long                                  '座標値
        Dim Rect(3) As tagPOINT
        Dim DefaultPoint As Double

        txt_Count.Text = Rental_Count

        DefaultPoint = 20
        ' When Selection_Count is 0, WK_Point is not recalculated and keeps its value from the
        ' previous lookup.
        If Selection_Count > 0 Then
            WK_Point = Int(Rental_Count / Selection_Count)
        End If

        ' For example, with 5 loans per segment, 57 loans give 11 segments, no lap and one line
        ' run up to point 11. 230 loans give 46 segments, so WK_Kaisu = 2 and WK_Point = 6, the
        ' display shows lap 3, and 6 segments are drawn.
        If WK_Point > 19 Then
            WK_Kaisu = Int(WK_Point / DefaultPoint)
            WK_Point = Int(WK_Point Mod DefaultPoint)
        Else
            WK_Kaisu = 0
        End If

        txt_WorldCount.Text = WK_Kaisu + 1

        ' An exact multiple of a lap, such as 40 segments (Kaisu 2, remainder 0), draws the whole
        ' 20-segment route instead of nothing.
        If WK_Kaisu > 0 Then
            If WK_Point = 0 Then
                txt_WorkPoint.Text = 20
            Else
                txt_WorkPoint.Text = WK_Point
            End If
        Else
            txt_WorkPoint.Text = WK_Point
        End If

        ' txt_WorkPoint is at most 20, so Point + 1 stays within column 20 of LOCAL_POINT. A value
        ' of 0 makes the loop run zero times.
        For Point = 0 To CLng(txt_WorkPoint.Text) - 1
            Rect(0).X = LOCAL_POINT(0, Point)
            Rect(0).Y = LOCAL_POINT(1, Point)

            ' Rect(1) gets the offset midpoint from Center_Point; the line drawn below joins only
            ' Rect(0) and Rect(2).
            Rect(1).X = Center_Point("X", Point, LOCAL_POINT(0, Point), LOCAL_POINT(0, Point + 1))
            Rect(1).Y = Center_Point("Y", Point, LOCAL_POINT(1, Point), LOCAL_POINT(1, Point + 1))

            Rect(2).X = LOCAL_POINT(0, Point + 1)
            Rect(2).Y = LOCAL_POINT(1, Point + 1)

            Dim MyPen As New Pen(Color.Red, 5)

            ' Pen_color comes from PenColor in the config file; any value other than 0 to 7 keeps
            ' the red pen created just above.
            Select Case Pen_color
                Case 0
                    MyPen = New Pen(Color.Red, 5)
                Case 1
                    MyPen = New Pen(Color.Black, 5)
                Case 2
                    MyPen = New Pen(Color.Blue, 5)
                Case 3
                    MyPen = New Pen(Color.FromArgb(128, 255, 255), 5)
                Case 4
                    MyPen = New Pen(Color.Lime, 5)
                Case 5
                    MyPen = New Pen(Color.FromArgb(255, 192, 192), 5)
                Case 6
                    MyPen = New Pen(Color.White, 5)
                Case 7
                    MyPen = New Pen(Color.Yellow, 5)
            End Select

            wGr.DrawLine(MyPen, Rect(0).X, Rect(0).Y, Rect(2).X, Rect(2).Y)
            MyPen.Dispose()

        Next

        wGr.Dispose()   '###202

        ' The print button appears only when at least one segment was drawn and Flg_Print in the
        ' config is 1.
        If Val(txt_WorkPoint.Text) >= 1 Then
            If P_Flg = 1 Then
                Button5.Visible = True
            End If
        End If

        ' PB_1 gets Ok_Chr1 and PB_2 to PB_5 get Ok_Chr2. Timer1 then alternates their visibility
        ' every 500 ms, and the goal sound starts.
        If Val(WK_Kaisu) >= 1 Then
            PB_1.Image = Image.FromFile((Application.StartupPath & "\images\Ok_Chr1.jpg").Replace("\", "/"))
            PB_2.Image = Image.FromFile((Application.StartupPath & "\images\Ok_Chr2.jpg").Replace("\", "/"))
            PB_3.Image = Image.FromFile((Application.StartupPath & "\images\Ok_Chr2.jpg").Replace("\", "/"))
            PB_4.Image = Image.FromFile((Application.StartupPath & "\images\Ok_Chr2.jpg").Replace("\", "/"))
            PB_5.Image = Image.FromFile((Application.StartupPath & "\images\Ok_Chr2.jpg").Replace("\", "/"))
            Timer1.Interval = 500
            Timer1.Enabled = True
            PB_1.Visible = True
            PB_2.Visible = True
            PB_3.Visible = True
            PB_4.Visible = True
            PB_5.Visible = True

            Wave_Sub()
        End If
    End Sub

    ''' <summary>
    ''' Returns the point halfway between S_P and E_P, found as the smaller value plus half the
    ''' absolute difference, truncated by Int. It then shifts the result by a fixed amount chosen by
    ''' segment P and axis XY. For example, S_P = 100 and E_P = 151 give 100 + 25 = 125; for P = 2
    ''' and axis "X" the result becomes 55. Any P outside 0 to 19 gets no shift.
    ''' </summary>
    Private Function Center_Point(ByVal XY As String, ByVal P As Long, ByVal S_P As Long, ByVal E_P As Long) As Long
        Dim Point As Long

        If E_P > S_P Then
            Center_Point = Int(Math.Abs(E_P - S_P) / 2) + S_P
        Else
            Center_Point = Int(Math.Abs(E_P - S_P) / 2) + E_P
        End If

        Select Case P
            Case 0 '
                If XY = "X" Then
                    Center_Point = Center_Point - 20
                Else
                    Center_Point = Center_Point + 20
                End If

            Case 1 '
                If XY = "X" Then
                    Center_Point = Center_Point + 20
                Else
                    Center_Point = Center_Point - 20
                End If

            Case 2 '
                If XY = "X" Then
                    Center_Point = Center_Point - 70
                Else
                    Center_Point = Center_Point + 70
                End If

            Case 3 '
                If XY = "X" Then
                    Center_Point = Center_Point - 30
                Else
                    Center_Point = Center_Point - 0
                End If

            Case 4 '
                If XY = "X" Then
                    Center_Point = Center_Point - 20
                Else
                    Center_Point = Center_Point + 20
                End If

            Case 5 '
                If XY = "X" Then
                    Center_Point = Center_Point + 30
                Else
                    Center_Point = Center_Point - 30
                End If

            Case 6 '
                If XY = "X" Then
                    Center_Point = Center_Point - 30
                Else
                    Center_Point = Center_Point + 30
                End If

            Case 7 '
                If XY = "X" Then
                    Center_Point = Center_Point - 10
                Else
                    Center_Point = Center_Point + 10
                End If

            Case 8 '
                If XY = "X" Then
                    Center_Point = Center_Point - 0
                Else
                    Center_Point = Center_Point + 10
                End If

            Case 9 '
                If XY = "X" Then
                    Center_Point = Center_Point - 20
                Else
                    Center_Point = Center_Point - 20
                End If

            Case 10 '
                If XY = "X" Then
                    Center_Point = Center_Point - 40
                Else
                    Center_Point = Center_Point - 20
                End If

            Case 11 '
                If XY = "X" Then
                    Center_Point = Center_Point + 30
                Else
                    Center_Point = Center_Point - 30
                End If

            Case 12 '
                If XY = "X" Then
                    Center_Point = Center_Point + 30
                Else
                    Center_Point = Center_Point - 30
                End If

            Case 13 '
                If XY = "X" Then
                    Center_Point = Center_Point + 30
                Else
                    Center_Point = Center_Point - 30
                End If

            Case 14 '
                If XY = "X" Then
                    Center_Point = Center_Point + 20
                Else
                    Center_Point = Center_Point - 20
                End If

            Case 15 '
                If XY = "X" Then
                    Center_Point = Center_Point - 30
                Else
                    Center_Point = Center_Point + 30
                End If

            Case 16 '
                If XY = "X" Then
                    Center_Point = Center_Point + 70
                Else
                    Center_Point = Center_Point + 20
                End If

            Case 17 '
                If XY = "X" Then
                    Center_Point = Center_Point + 20
                Else
                    Center_Point = Center_Point - 20
                End If

            Case 18 '
                If XY = "X" Then
                    Center_Point = Center_Point - 20
                Else
                    Center_Point = Center_Point + 20
                End If

            Case 19 '
                If XY = "X" Then
                    Center_Point = Center_Point + 20
                Else
                    Center_Point = Center_Point + 20
                End If

                Exit Function
        End Select


    End Function


    ''' <summary>
    ''' Draws one fixed cubic Bezier curve from p0 to p3, bent by the two control points, in
    ''' lngPenColor at width 4.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim gr As Graphics = PB_Map.CreateGraphics()

        Dim p0 As New Point(156, 464)   '開始点
        Dim p1 As New Point(150, 472)   '制御点１
        Dim p2 As New Point(115, 451)   '制御点２
        Dim p3 As New Point(121, 443)   '終了点

        Dim myPen As New Pen(lngPenColor, 4)
        gr.DrawBezier(myPen, p0, p1, p2, p3)

        myPen.Dispose()
        gr.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the four Bezier points from the text boxes using implicit string-to-Integer
    ''' conversion, so an empty or non-numeric box throws InvalidCastException before anything is
    ''' drawn.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim gr As Graphics = PB_Map.CreateGraphics()

        Dim p0 As New Point(txt_Start_1_X.Text, txt_Start_1_Y.Text)           '開始点
        Dim p1 As New Point(txt_Contorol_1_X.Text, txt_Contorol_1_Y.Text)     '制御点１
        Dim p2 As New Point(txt_Contorol_2_X.Text, txt_Contorol_2_Y.Text)     '制御点２
        Dim p3 As New Point(txt_End_1_X.Text, txt_End_1_Y.Text)               '終了点

        Dim myPen As New Pen(lngPenColor, 4)

        gr.DrawBezier(myPen, p0, p1, p2, p3)
        myPen.Dispose()
        gr.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a fixed black diagonal from the top-left corner of the map to (100,100).
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim g As Graphics = PB_Map.CreateGraphics()
        Dim myPen As New Pen(Color.Black, 3)
        g.DrawLine(myPen, 0, 0, 100, 100)
        myPen.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a straight black line between the start and end points typed into the same boxes the
    ''' Bezier button uses.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim g As Graphics = PB_Map.CreateGraphics()
        Dim myPen As New Pen(Color.Black, 4)
        g.DrawLine(myPen, CInt(txt_Start_1_X.Text), CInt(txt_Start_1_Y.Text), CInt(txt_End_1_X.Text), CInt(txt_End_1_Y.Text))

        myPen.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' The long SELECT fetches every setting column of Ｔ＿基本情報, but only 区間冊数 from the first row is
    ''' read, into Selection_Count. It returns the exception text when the query fails and Nothing
    ''' when it succeeds.
    ''' </summary>
    Private Function CreateNo() As String               'WK_団体
        Dim str_Sql As String

        str_Sql = "SELECT [最大貸出可能冊数(職員）], "                                                                                  '###037  1205
        str_Sql = str_Sql & "[最大貸出可能冊数(生徒）], "                                                                               '###037  1205
        str_Sql = str_Sql & "[個人貸出期間(職員）], "                                                                                   '###037  1205
        str_Sql = str_Sql & "[個人貸出期間(生徒）], "                                                                                   '###037  1205
        str_Sql = str_Sql & "クラス貸出期間, "                                                                                          '###037  1205
        str_Sql = str_Sql & "[最大貸出可能冊数フラグ(職員）], "                                                                         '###037  1205
        str_Sql = str_Sql & "[最大貸出可能冊数フラグ(生徒）], "                                                                         '###037  1205
        str_Sql = str_Sql & "[個人貸出期間フラグ(職員）],"                                                                              '###037  1205 1216
        str_Sql = str_Sql & " [個人貸出期間フラグ(生徒）], "                                                                            '###037  1205 1216
        str_Sql = str_Sql & "クラス貸出期間フラグ, "                                                                                    '###037  1205 1216
        str_Sql = str_Sql & "貸出期間延長, "                                                                                            '###029 
        str_Sql = str_Sql & "貸出期間延長チェック, "                                                                                    '###029 
        str_Sql = str_Sql & "帯出禁止フラグ, "                                                                                          '###029 
        str_Sql = str_Sql & "情報保護, "                                                                                                '###069 
        str_Sql = str_Sql & "ラベル１段印刷, "                                                                                          'display
        str_Sql = str_Sql & "ラベル３段印刷, "                                                                                          '###069 
        str_Sql = str_Sql & "貸出実績表示, "                                                                                            '###037
        str_Sql = str_Sql & "蔵書スタート番号, "                                                                                        '###069 
        str_Sql = str_Sql & "蔵書エンド番号, "                                                                                          '###069 

        str_Sql = str_Sql & "生徒スタート番号, "                                                                                        '###037 print
        str_Sql = str_Sql & "生徒エンド番号, "                                                                                          '###037 print
        str_Sql = str_Sql & "不明図書処理回数, "                                                                                        '###129 guest
        str_Sql = str_Sql & "登録番号自動表示, "                                                                                        '###324 guest
        str_Sql = str_Sql & "予約表示, "                                                                                                '###608 kom
        str_Sql = str_Sql & "予約表示フラグ, "                                                                                                '###608 kom
        str_Sql = str_Sql & "図書記号項目,"                                                                                             '###069 
        str_Sql = str_Sql & "個人宛メッセージ, "                                                                                        'display

        str_Sql = str_Sql & "返却日貸出, "                                                                                              'display
        str_Sql = str_Sql & "自動返却貸出, "                                                                                            ' ###155 kari
        str_Sql = str_Sql & "集計名1, "                                                                                                 'display
        str_Sql = str_Sql & "集計スタート1, "                                                                                           'display
        str_Sql = str_Sql & "集計エンド1, "                                                                                             'display
        str_Sql = str_Sql & "集計名2, "                                                                                                 'display
        str_Sql = str_Sql & "集計スタート2, "                                                                                           'display
        str_Sql = str_Sql & "集計エンド2, "                                                                                             'display
        str_Sql = str_Sql & "集計名3, "                                                                                                 'display
        str_Sql = str_Sql & "集計スタート3, "                                                                                           'display
        str_Sql = str_Sql & "集計エンド3, "                                                                                             'display
        str_Sql = str_Sql & "集計名4, "                                                                                                 'display
        str_Sql = str_Sql & "集計スタート4, "                                                                                           'display
        str_Sql = str_Sql & "集計エンド4, "                                                                                             'display
        str_Sql = str_Sql & "区間冊数, "                                                                                                'display
        str_Sql = str_Sql & "貸出返却画面クリア時間 "

        str_Sql = str_Sql & "FROM Ｔ＿基本情報"

        ' Reads the same config keys as ReadXml except World_Travel, which this loop does not
        ' read. Each matching element's text is converted implicitly, so a non-numeric Mode,
        ' Flg_Print or PenColor throws here.
        If File.Exists(School) Then
            Dim cnt As Integer = 1
            Dim reader As New XmlTextReader(School)
            reader.XmlResolver = Nothing
            While reader.Read()
                Dim sName As String = reader.LocalName
                If sName = "Mode" Then
                    School_Mode = reader.ReadString
                End If
                If reader.LocalName = "Flg_Print" Then
                    P_Flg = reader.ReadString
                End If
                If reader.LocalName = "UseMstDir" Then
                    Strubg = reader.ReadString
                End If
                If reader.LocalName = "PenColor" Then
                    Pen_color = reader.ReadString
                End If
                If reader.LocalName = "Img_OK_On" Then
                End If
            End While
            reader.Close()
        End If

        Try
            With oConn
                .ConnectionString = MC.Str.GetServerConnection() '1
            End With
            With oCommand
                .Connection = oConn
                .CommandText = str_Sql
            End With
            oConn.Open()                                    'DB Open
            oDataReader = oCommand.ExecuteReader            'データ取得

            ' The result of Read is not checked, so an empty Ｔ＿基本情報 makes the next line throw. The
            ' exception is caught below and its text is returned.
            oDataReader.Read()

            If oDataReader("区間冊数") Is System.DBNull.Value Then
                Selection_Count = 0
            Else
                Selection_Count = CInt(oDataReader("区間冊数"))
            End If

        Catch ex As Exception
            CreateNo = ex.ToString()

        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Sets captions and messages from World_Travel and School_Mode. Mode 0 uses hiragana wording
    ''' and mode 1 uses kanji wording, and a non-zero World_Travel switches the title to the
    ''' heritage tour and adds its place tooltips.
    ''' </summary>
    Private Sub Local_Msg_Set()
        If World_Travel = 0 Then
            If School_Mode = 0 Then
                Me.Text = "せかいぼうけんりょこう"
            Else
                Me.Text = "世界冒険旅行"
            End If
        Else
            If School_Mode = 0 Then
                Me.Text = "せかいいさんのたび"
            Else
                Me.Text = "世界遺産の旅" '0114
            End If


            ' Markers P01 to P20 get their place-name tooltips only in the non-zero World_Travel
            ' mode; in the other mode no tooltips are set here.
            ToolTip1.SetToolTip(P01, "ナミブさばく(ナミビア)")                                                                                           '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P02, "ジャーどうぶつほごく(カメルーン）")                                                                                        '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P03, "フェズきゅうしがい(モロッコ)")                                                                         '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P04, "ユングフラウ(スイス)")                                                                                  '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P05, "ドナウ・デルタ(ルーマニア・ウクライナ)")                                                                                    '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P06, "ゴブスタンこくりつほごく(アゼルバイジャン)")                                                                           '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P07, "バーミヤンけいこく(アフガニスタン)")                                                                                     '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P08, "カトマンズけいこく(ネパール)")                                                                                     '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P09, "マカオれきしちく(ちゅうごく)")                                                                           '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P10, "ばんりのちょうじょう(ちゅうごく)")                                                                        '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P11, "ふじさん(にほん)")                                                                                         '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P12, "シホテアリニさんみゃく(ロシア)")                                                                     '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P13, "ウランゲリとう(ロシア)")                                                                       '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P14, "カナディアン・ロッキーさんみゃくしぜんこうえんぐん(カナダ)")                                                                         '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P15, "ヨセミテこくりつこうえん(アメリカ)")                                                                          '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P16, "テオティワカン(メキシコ)")                                                                           '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P17, "クエンカ(エクアドル)")                                                                                     '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P18, "マチュ・ピチュのれきしほごく(ペルー)")                                                                            '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P19, "イグアスこくりつこうえん(アルゼンチン・ブラジル)")                                                               '0201 二つ目以降のデータ
            ToolTip1.SetToolTip(P20, "ロス・グラシアレスこくりつこうえん(チリ)")                                                                 '0201 二つ目以降のデータ

        End If

        If School_Mode = 0 Then
            lbl_Mesage.Text = "りようカードをにゅうりょくしてください。"
            lbl_Gakunen_Etc.Text = "ねん"
            lbl_Class_Etc.Text = "くみ"
            lbl_ClassNo_Etc.Text = "ばん"
            lbl_Name_Etc.Text = "なまえ"
            lbl_Count_Etc.Text = "さつ"

            lbl_WorldCount.Text = "しゅうめ"

            Btn_Exit.Text = "もどる"
            LOCAL_MSG(0) = "このりようカードは、りようできません。"
            LOCAL_MSG(1) = "ひづけのはんいが、ちがっています。"
            LOCAL_MSG(2) = "としょかんのりようじっせきがありません。"
            LOCAL_MSG(3) = ""
            LOCAL_MSG(4) = ""
            LOCAL_MSG(5) = ""
            LOCAL_MSG(6) = ""
            LOCAL_MSG(7) = ""
            LOCAL_MSG(8) = ""
            LOCAL_MSG(9) = ""
            LOCAL_MSG(10) = ""
        Else
            lbl_Mesage.Text = "利用カードを入力して下さい。"
            lbl_Gakunen_Etc.Text = "年"
            lbl_Class_Etc.Text = "組"
            lbl_ClassNo_Etc.Text = "番"
            lbl_Name_Etc.Text = "氏　名"
            lbl_Count_Etc.Text = "冊"

            lbl_WorldCount.Text = "周目"

            Btn_Exit.Text = "戻　る"

            LOCAL_MSG(0) = "この利用カードは、利用できません。"
            LOCAL_MSG(1) = "日付の範囲が、違っています。（当年度内のみです。）" '0201変更
            LOCAL_MSG(2) = "図書館の利用実績がありません。"
            LOCAL_MSG(3) = ""
            LOCAL_MSG(4) = ""
            LOCAL_MSG(5) = ""
            LOCAL_MSG(6) = ""
            LOCAL_MSG(7) = ""
            LOCAL_MSG(8) = ""
            LOCAL_MSG(9) = ""
            LOCAL_MSG(10) = ""
        End If

    End Sub

    ''' <summary>
    ''' Runs when focus leaves txt_No, usually after Enter. It normalises the typed number, looks up
    ''' the user's name, counts loans, draws the route and then empties the box ready for the next
    ''' card.
    ''' </summary>
    Private Sub txt_No_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_No.Validated

        ' A new number hides the print button from the previous result until Set_Map decides
        ' again.
        If Button5.Visible = True Then
            If Len(txt_No.Text) <> 0 Then
                Button5.Visible = False
            End If
        End If

        Dim sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")     '###052

        'if guestno0:GETSETNO or BLANK 1:guestno then guestno:=getsetno and serch guestno:=guestno   ###043 
        Dim wNo As String = ""
        ' In guest-number mode, the typed value is replaced by the number SerchGuestNo returns,
        ' when one is returned.
        If m_bOthersGuestNo1 = True Then      '###1037
            wNo = m_ClsSerchCute.SerchGuestNo(txt_No.Text)
            If wNo <> "" Then txt_No.Text = wNo

            sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")     '###052
            ' Anything longer than 19 Shift_JIS bytes is cut by decoding only the first 20 bytes;
            ' for example, 25 ASCII digits become the first 20 digits. The caret is then moved to
            ' the end of the shortened text.
            If sjisEnc.GetByteCount(txt_No.Text) > 19 Then          '###202
                txt_No.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_No.Text), 0, 20))  '###202
                txt_No.SelectionStart = Len(txt_No.Text)            '###203             
            End If                                                  '###202
        Else
            sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")     '###052
        End If

        ' With both flags set, "12345678901" is first cut to "1234567890" and then loses its last
        ' character to become "123456789". An empty box skips the second cut because Cute_Len is
        ' 0.
        If CD_FLG = True Then '1019
            txt_No.Text = Mid(txt_No.Text, 1, 10) '1019
        End If '1019

        If CD_FLG2 = True Then
            Cute_Len = Len(txt_No.Text)
            If Not Cute_Len = 0 Then
                txt_No.Text = Mid(txt_No.Text, 1, Cute_Len - 1) '1204
            End If
        End If

        ' Non-numeric input is rejected before any query, which keeps CDec on the next query and
        ' in GetReatalCount from throwing.
        If Len(txt_No.Text) > 0 Then
            If Not IsNumeric(txt_No.Text) Then
                If School_Mode = 0 Then
                    MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Me.txt_No.Focus()
                txt_No.Text = ""
                Exit Sub
            End If
        End If

        If Len(txt_No.Text) > 0 Then
            Dim oConn As New SqlClient.SqlConnection
            Dim oCommand As New SqlClient.SqlCommand
            Dim oDataReader As SqlClient.SqlDataReader
            Dim str_Sql As String

            ' ISNULL turns missing names into empty strings in SQL, so the DBNull checks below act
            ' as a second guard.
            str_Sql = "SELECT ISNULL(利用者,'')AS 利用者, "
            str_Sql = str_Sql & "ISNULL(利用者氏名,'')AS 利用者氏名, "
            str_Sql = str_Sql & "ISNULL(ふりがな,'')AS ふりがな "
            str_Sql = str_Sql & "FROM Ｔ＿利用者 "
            str_Sql = str_Sql & "WHERE 利用者番号= "
            str_Sql = str_Sql & "@No"

            With oConn
                .ConnectionString = MC.Str.GetServerConnection()
            End With

            With oCommand
                .Connection = oConn
                .CommandText = str_Sql
                .Parameters.AddWithValue("@No", CDec(txt_No.Text))
            End With

            oConn.Open()                                    'DB Open
            oDataReader = oCommand.ExecuteReader            'データ取得

            ' An unknown number resets the whole screen through Btn_Clear_Click and stops before
            ' loans are counted.
            If Not oDataReader.HasRows Then
                Btn_Clear_Click(sender, e)
                If Not oDataReader Is Nothing Then oDataReader.Close()
                If Not oConn Is Nothing Then oConn.Close()
                Exit Sub
            End If

            oDataReader.Read()

            If oDataReader("利用者氏名") Is System.DBNull.Value Then
                lbl_Name.Text = ""
            Else
                lbl_Name.Text = CStr(oDataReader("利用者氏名")).ToString()
            End If

            If oDataReader("ふりがな") Is System.DBNull.Value Then
                lbl_NameKana.Text = ""
            Else
                ' The reading is widened and then converted to hiragana, so half-width katakana
                ' such as ﾀﾛｳ shows as たろう.
                lbl_NameKana.Text = StrConv(StrConv(CStr(oDataReader("ふりがな")).ToString(), vbWide), vbHiragana)   '###1041
            End If

            '閉じる
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()

        Else
            If School_Mode = 0 Then
                If txt_No.Text <> "" Then
                    MsgBox("ばんごうをにゅうりょくしてください。", MsgBoxStyle.OkOnly, "にゅうりょくエラー")
                End If
            Else
                If txt_No.Text <> "" Then
                    MsgBox("番号を入力してください。", MsgBoxStyle.OkOnly, "入力エラー")
                End If
            End If

            Exit Sub
        End If

        ' GetReatalCount sets Rental_Count and, through Set_Map, also draws the route and fills
        ' the count fields.
        If Len(txt_No.Text) > 0 Then
            GetReatalCount(txt_No.Text)

            txt_Count.Text = Rental_Count    '貸出数 
        End If

        If Not IsHalf(txt_No.Text) Then
            txt_No.Text = StrConv(txt_No.Text, vbNarrow)
        End If


        If Len(txt_No.Text) > 0 Then        ' ###1035
            If Not IsNumeric(txt_No.Text) Then
                MsgBox("入力方式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                Me.txt_No.Focus()
            End If
        End If

        ' The number is kept as a Double before the box is cleared; the implicit conversion relies
        ' on the numeric checks above.
        Seito_No = txt_No.Text

        Me.txt_No.Text = ""                                                     ' #202 
        Me.txt_No.Focus()                                                       ' #202 
    End Sub

    ''' <summary>
    ''' Blink phase for Timer1_Tick; it only ever holds 0 or 1 between ticks.
    ''' </summary>
    Dim c As Integer
    ''' <summary>
    ''' The phase flips on every tick, so the first tick (c = 1) shows PB_2 and PB_4, and the next
    ''' shows PB_1, PB_3 and PB_5. At 500 ms per tick each pattern stays for half a second until
    ''' Map_clea or clearing stops the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        c = c + 1 ' c を 1 ずつ増やします。
        If c = 2 Then
            c = 0
        End If

        If c = 0 Then
            PB_1.Visible = True
            PB_2.Visible = False
            PB_3.Visible = True
            PB_4.Visible = False
            PB_5.Visible = True
        End If
        If c = 1 Then
            PB_1.Visible = False
            PB_2.Visible = True
            PB_3.Visible = False
            PB_4.Visible = True
            PB_5.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' A flags value of 1 is SND_ASYNC, so the call returns at once and the sound plays while the
    ''' form stays responsive; hModule 0 makes the first argument a file name.
    ''' </summary>
    Private Sub Wave_Sub()
        PlaySound(Application.StartupPath & "\Wave\SpWave2.WAV", 0, 1)
    End Sub

    Private Const SND_SYNC = &H0       '同期再生

    Private Const SND_ASYNC = &H1      '非同期再生

    Private Const SND_MEMORY = &H4     'メモリ上のデータを再生

    Private Const SND_LOOP = &H8       '繰り返し再生

    Private Const SND_NOSTOP = &H10   '再生中の重複を許可しない

    Private Const SND_NOWAIT = &H2000  'すでに再生中の場合、再生しない



    ''' <summary>
    ''' Windows multimedia API import. The file is opened by name at call time, so a missing wave
    ''' file produces no sound and no exception.
    ''' </summary>
    Declare Function PlaySound Lib "winmm.dll" _
        Alias "PlaySound" (ByVal pszSound As String, _
                           ByVal hModule As Integer, _
                           ByVal dwFlags As Integer) As Integer

    ''' <summary>
    ''' Builds a small XML document describing the current result, saves it as
    ''' Database\Map_Print.xml and then opens frm_05_Map_Print1 modally. The label text is
    ''' concatenated without escaping, so LoadXml needs those texts to be valid XML character data.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim XMLData As String = "<?xml version='1.0' encoding='UTF-8'?><MAP>"
        Dim objDoc As Xml.XmlDocument
        Dim e1 As Xml.XmlException

        If School_Mode = 0 Then
            XMLData &= "<School_Mode>" & 0 & "</School_Mode>"
        Else
            XMLData &= "<School_Mode>" & 1 & "</School_Mode>"
        End If

        Txt_School_Mode.Text = School_Mode

        If World_Travel = 0 Then
            XMLData &= "<World_Travel>0</World_Travel>"
        Else
            XMLData &= "<World_Travel>1</World_Travel>"
        End If


        XMLData &= "<MAP2>"

        ' WK_Point is the remainder of segments within the current lap; an exact lap finish writes
        ' 0 here even though Set_Map drew all 20 segments.
        XMLData &= "<map_image>" & WK_Point & "</map_image>"
        txt_WK_Point.Text = WK_Point

        If Val(WK_Kaisu) > 0 Then
            XMLData &= "<おめでとう>ゴール、おめでとう！！！！</おめでとう>"
        Else
            XMLData &= "<おめでとう></おめでとう>"
        End If
        txt_WK_Kaisu.Text = WK_Kaisu

        XMLData &= "<学年>" & lbl_Gakunen.Text & "</学年>"
        XMLData &= "<クラス>" & lbl_Class.Text & "</クラス>"

        ' Mode 1 always prints the kanji name. Mode 0 prints the hiragana reading when one exists
        ' and falls back to the kanji name otherwise.
        If School_Mode = 1 Then
            XMLData &= "<生徒氏名1>" & lbl_Name.Text & "</生徒氏名1>"
        Else
            If lbl_NameKana.Text = "" Then
                XMLData &= "<生徒氏名1>" & lbl_Name.Text & "</生徒氏名1>"
            Else
                XMLData &= "<生徒氏名1>" & lbl_NameKana.Text & "</生徒氏名1>"
            End If
        End If

        XMLData &= "<冊数>" & txt_Count.Text & "</冊数>"
        XMLData &= "<周目>" & txt_WorldCount.Text & "</周目>"

        XMLData &= "</MAP2>"

        XMLData &= "</MAP>"

        objDoc = New Xml.XmlDocument
        objDoc.LoadXml(XMLData)

        ' Only XmlException is caught, and its message goes to the console; the print dialog opens
        ' either way.
        Try
            objDoc.Save(Application.StartupPath & "\Database\Map_Print.xml")
        Catch e1
            Console.WriteLine(e1.Message)
        End Try

        frm_05_Map_Print1.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Same reset as Btn_Clear_Click except that txt_No keeps its text and focus. This lets typing
    ''' continue while the previous result is wiped.
    ''' </summary>
    Private Sub Map_clea()
        lbl_Gakunen.Text = ""
        lbl_Class.Text = ""
        lbl_ClassNo.Text = ""
        lbl_Name.Text = ""
        lbl_NameKana.Text = ""
        txt_Count.Text = ""
        txt_WorldCount.Text = ""

        Button5.Visible = False

        Timer1.Enabled = False
        PB_1.Visible = False
        PB_2.Visible = False
        PB_3.Visible = False
        PB_4.Visible = False
        PB_5.Visible = False

        If PB_Map.Image IsNot Nothing Then      '###950
            PB_Map.Image.Dispose()
            PB_Map.Image = Nothing
        End If
        PB_Map.Image = Image.FromFile((Application.StartupPath & "\Bitmap\map_1024.bmp").Replace("\", "/"))
    End Sub

    ''' <summary>
    ''' Reads the config keys one element at a time with XmlTextReader. ReadString returns the
    ''' element's text, which is converted implicitly to the field's type; this is the only reader
    ''' of World_Travel.
    ''' </summary>
    Private Sub ReadXml()

        Dim isRead As Boolean = False
        Const YES As Boolean = True
        Dim I As Long

        If File.Exists(School) Then
            Dim cnt As Integer = 1
            Dim reader As New XmlTextReader(School)
            reader.XmlResolver = Nothing
            While reader.Read()
                Dim sName As String = reader.LocalName
                If sName = "Mode" Then
                    School_Mode = reader.ReadString
                End If
                If reader.LocalName = "Flg_Print" Then
                    P_Flg = reader.ReadString
                End If
                If reader.LocalName = "UseMstDir" Then
                    Strubg = reader.ReadString
                End If
                If reader.LocalName = "PenColor" Then
                    Pen_color = reader.ReadString
                End If
                If reader.LocalName = "Img_OK_On" Then
                End If

                If reader.LocalName = "World_Travel" Then
                    World_Travel = reader.ReadString
                End If
            End While
            reader.Close()
        End If

    End Sub

    ''' <summary>
    ''' Reads the school and principal names from Ｔ＿基本情報, writes them with the current user's
    ''' details into the certificate work table, and then opens frmCreate as a child of this form's
    ''' MDI parent.
    ''' </summary>
    Private Sub M_Button1_Click_1(sender As Object, e As EventArgs)
        Dim oConn As New SqlClient.SqlConnection
        Dim oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader
        Dim str_Sql As String
        Dim wCou As String
        Dim wSchool_Name As String

        str_Sql = "SELECT ISNULL(学校名,'')AS 学校名, "
        str_Sql = str_Sql & "ISNULL(校長名,'')AS 校長名 "
        str_Sql = str_Sql & "FROM Ｔ＿基本情報 "

        With oConn
            .ConnectionString = MC.Str.GetServerConnection()
        End With

        With oCommand
            .Connection = oConn
            .CommandText = str_Sql
        End With

        oConn.Open()                                    'DB Open
        oDataReader = oCommand.ExecuteReader            'データ取得

        ' With no settings row, the method returns before updating the certificate table or
        ' opening frmCreate.
        If Not oDataReader.HasRows Then
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
            Exit Sub
        End If

        oDataReader.Read()

        If oDataReader("学校名") Is System.DBNull.Value Then
            wSchool_Name = ""
        Else
            wSchool_Name = CStr(oDataReader("学校名")).ToString()
        End If

        If oDataReader("校長名") Is System.DBNull.Value Then
            wCou = ""   '0124
        Else
            wCou = CStr(oDataReader("校長名")).ToString()
        End If

        '閉じる
        If Not oDataReader Is Nothing Then oDataReader.Close()
        If Not oConn Is Nothing Then oConn.Close()

        ShojyoWkUpdate(wSchool_Name, wCou)

        Dim oNewChild As New frmCreate
        oNewChild.MdiParent = Me.ParentForm
        oNewChild.WindowState = FormWindowState.Normal
        oNewChild.Show()
        Me.Cursor = Cursors.Arrow

    End Sub
    Private Sub ShojyoWkUpdate(ByVal wSchool_Name As String, ByVal wKoucho_Name As String)

        Dim cn As New System.Data.OleDb.OleDbConnection
        Dim strSQL As String
        Dim cm As System.Data.OleDb.OleDbCommand
        Dim wKumi As String
        Dim Wkoucho_name1 As String

        Try
            If School_Mode = 0 Then
                wKumi = lbl_Gakunen.Text & "　ねん　" & lbl_Class.Text & "　くみ"
                If lbl_NameKana.Text = "" Then
                    Wkoucho_name1 = lbl_Name.Text
                Else
                    Wkoucho_name1 = lbl_NameKana.Text
                End If
            Else
                wKumi = lbl_Gakunen.Text & "　年　" & lbl_Class.Text & "　組"
                Wkoucho_name1 = lbl_Name.Text
            End If

            strSQL = "Provider=Microsoft.Jet.OLEDB.4.0;"
            strSQL = strSQL & "Data Source=" & Application.StartupPath & "\賞状印刷.mdb;"
            cn.ConnectionString = strSQL
            cn.Open()

            strSQL = ""
            ' The UPDATE has no WHERE clause, so every row of the work table receives the same
            ' five values.
            strSQL = strSQL & "UPDATE WK_賞状印刷 "
            strSQL = strSQL & "SET "
            strSQL = strSQL & "クラス = ?, "
            strSQL = strSQL & "受取人名 = ?, "
            strSQL = strSQL & "学校名等 = ?, "
            strSQL = strSQL & "差出人名 = ?, "
            strSQL = strSQL & "冊数 = ?"

            cm = New System.Data.OleDb.OleDbCommand(strSQL, cn)
            cm.CommandText = strSQL
            ' OLE DB binds ? markers by position, not by name, so these five AddWithValue calls
            ' must stay in the same order as the SET list.
            cm.Parameters.AddWithValue("@p1", wKumi)
            cm.Parameters.AddWithValue("@p2", Wkoucho_name1)
            cm.Parameters.AddWithValue("@p3", wSchool_Name)
            cm.Parameters.AddWithValue("@p4", wKoucho_Name)
            cm.Parameters.AddWithValue("@p5", txt_Count.Text)
            cm.ExecuteNonQuery()

            cn.Close()

        Catch ex As Exception
            ' Any failure, including a missing mdb file, is shown in a message box. The Finally
            ' block then closes the connection if it is still open and disposes it.
            MessageBox.Show(ex.ToString(), "【例外発生】")
        Finally
            If cn.State <> ConnectionState.Closed Then
                cn.Close()
            End If
            cn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens Form21 as another child of this form's MDI parent without closing this screen.
    ''' </summary>
    Private Sub M_Button2_Click(sender As Object, e As EventArgs) Handles M_Button2.Click
        Dim oNewChild As New Form21

        oNewChild.MdiParent = Me.ParentForm
        oNewChild.Show()
        Me.Cursor = Cursors.Arrow
    End Sub

End Class
