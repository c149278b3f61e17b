' Main menu form: it reads numeric switches from SpJrConfig.xml beside the executable, loads the
' shared BaseInfo through clsCommon, and opens frm_21_Rental, frm_22_Rireki and the other screens
' as MDI children. The constructor reads the XML and then calls CreateBaseInfo. CreateBaseInfo
' warns when summary period 1 has no start date; otherwise, once the stored year has passed, it
' moves the four summary periods into the current April-to-March year and writes them back to
' Ｔ＿基本情報. Form1_Load reads the XML again with two extra keys, enables the menu labels from those
' switches, shows the school name and starts Timer1, which scrolls the GetLibraryMessage text
' through TextBox1. School_Mode 0 selects kana captions and the Form1 search screen; any other
' value selects kanji captions and frm_14_Search.
Imports main.MC.Str
Imports System.Drawing.Drawing2D

Public Class frm_01_Main

   ''' <summary>
   ''' Connection, command and reader kept at form level and used by GetLibraryMessage; that method
   ''' opens and closes the connection on each call, so it is closed again between calls.
   ''' </summary>
   Private oConn As New SqlClient.SqlConnection
   Private oCommand As New SqlClient.SqlCommand
   Private oDataReader As SqlClient.SqlDataReader
   ''' <summary>
   ''' Filled from the XML element "Mode". Zero picks the kana captions, the kana warning and
   ''' welcome text, and Form1 for search; any other value picks the kanji captions and
   ''' frm_14_Search.
   ''' </summary>
   Private School_Mode As Integer
   ''' <summary>
   ''' Text of the XML element "UseMstDir", handed to clsCommon.GetBaseinfo in CreateBaseInfo, so
   ''' the constructor must read the XML before that call.
   ''' </summary>
   Public Strubg As String
   ''' <summary>
   ''' Jisseki, Jisseki2, RentReturn and Flg_Wor come from the XML elements Flg_Jisseki,
   ''' Flg_Jisseki2, RentReturn and Flg_Wor; in Form1_Load a zero value disables Lbl_3, Lbl_4, Lbl_1
   ''' and Lbl_5 in turn.
   ''' </summary>
   Private Jisseki As Integer
   Private Jisseki2 As Integer
   Private RentReturn As Integer
   Private Flg_Wor As Integer
   ''' <summary>
   ''' Full path of the configuration XML in the startup folder; both the constructor and Form1_Load
   ''' read it only when the file exists, so a missing file leaves every switch at 0.
   ''' </summary>
   Dim School As String = Application.StartupPath + "\SpJrConfig.xml"
   ''' <summary>
   ''' Filled from the XML element "Img_OK_On", which only Form1_Load reads.
   ''' </summary>
   Private RentReturn_indication As Integer
   ''' <summary>
   ''' Filled from the XML element "World_Travel", read only in Form1_Load; zero picks one of the
   ''' two Lbl_5 captions in Local_Msg_Set and any other value picks the other.
   ''' </summary>
   Private World_Travel As Integer
   Public OwnerFormName As String
   Private ImagePath As String
   Private ImagePath2 As String
   Private ImagePath3 As String
   Private Connection As String
   Private Connection_Kanendo As String
   Private VerticalScrollBarWidth As Integer
   Private STR_DATES_RENTAL As String
   Private STR_DATES_RETURN As String
   ''' <summary>
   ''' Value of 個人貸出期間(生徒） from the first Ｔ＿基本情報 row, set to 0 when that column is null.
   ''' </summary>
   Dim Maxkasidasikikan_Seito As Integer = 0
   Dim T_LibraryMessage As String = ""

   'グラデーションの方向を保持する変数
   Dim mode As LinearGradientMode = LinearGradientMode.Horizontal

   '中央図書館専用型（その他は上位互換）
   Public Structure Type_SpJrConfig
      Dim Mode As Long
      Dim Flg_RentReturn As Long
      Dim Rireki As Long
      Dim Flg_Print As Long
      Dim Flg_Yoyaku As Long
      Dim Flg_Jisseki As Long
      Dim Flg_BookName As Long
      Dim Flg_YmdRep As Long
      Dim Flg_Cancel As Long
      Dim Flg_StudentID As Long
      Dim PenColor As Long
      Dim Img_OK_On As Long
      Dim ConfigPass As String
      Dim UseMstDir As String
   End Structure
   ''' <summary>
   ''' Of this structure's members, this form reads and writes only UseMstDir, through the UseMstDir
   ''' property.
   ''' </summary>
   Private SpJrConfig As Type_SpJrConfig
   ''' <summary>
   ''' Backing field of Instance; CreateBaseInfo and Form1_Load also store the running form here.
   ''' </summary>
   Private Shared _Instance As frm_01_Main
   ''' <summary>
   ''' Base information filled by clsCommon.GetBaseinfo; its gTotal1 start date drives the blank and
   ''' rollover checks, UpdateKihonjyouhou rewrites its four summary periods, and it is passed to
   ''' each frm_21_Rental and frm_22_Rireki this form opens.
   ''' </summary>
   Private m_gBaseInfo As BaseInfo
   Private m_gBaseInfo3 As BaseInfo

   ''' <summary>
   ''' Reads the switches from the XML before CreateBaseInfo, because that method needs Strubg for
   ''' GetBaseinfo and School_Mode for the wording of its warning.
   ''' </summary>
   Public Sub New()
      InitializeComponent()
      If System.IO.File.Exists(School) = True Then
         Dim r As Integer = 1
         Dim XmlR As System.Xml.XmlTextReader
         Dim Strub As String
         XmlR = New System.Xml.XmlTextReader(School)
         ' With no resolver, the reader does not fetch external DTDs or entities that the file may
         ' reference.
         XmlR.XmlResolver = Nothing
         ' Each node is matched by local name, and ReadString returns the element's text. The text
         ' is converted implicitly to Integer, so a non-numeric value throws from this
         ' constructor.
         Do While XmlR.Read()
            Strub = XmlR.LocalName
            If Strub = "Mode" Then
               Me.School_Mode = XmlR.ReadString()
            End If

            If XmlR.LocalName = "UseMstDir" Then
               Strubg = XmlR.ReadString()
            End If

            If XmlR.LocalName = "RentReturn" Then
               RentReturn = XmlR.ReadString()
            End If
            If XmlR.LocalName = "Flg_Jisseki" Then
               Jisseki = XmlR.ReadString()
            End If

            If XmlR.LocalName = "Flg_Jisseki2" Then
               Jisseki2 = XmlR.ReadString()
            End If

            If XmlR.LocalName = "Flg_Wor" Then
               Flg_Wor = XmlR.ReadString()
            End If
         Loop

         XmlR.Close() '<-必ず閉じる
      End If
      Call CreateBaseInfo()
   End Sub

   ''' <summary>
   ''' Returns the stored form and creates a new one when none exists or the stored one was
   ''' disposed. The constructor runs CreateBaseInfo, which already sets Instance to the new form
   ''' before this line assigns it again.
   ''' </summary>
   Public Shared Property Instance As frm_01_Main
      Get
         If _Instance Is Nothing OrElse _Instance.IsDisposed Then
            _Instance = New frm_01_Main()
         End If
         Return _Instance
      End Get
      Set(ByVal value As frm_01_Main)
         _Instance = value
      End Set
   End Property

   ''' <summary>
   ''' Reads and writes UseMstDir inside SpJrConfig; this is separate from Strubg, which the XML
   ''' fills.
   ''' </summary>
   Public Property UseMstDir As String
      Get
         Return Me.SpJrConfig.UseMstDir
      End Get
      Set(ByVal NewValue As String)
         Me.SpJrConfig.UseMstDir = NewValue
      End Set
   End Property
   ''************************************
   ''起動時情報設定
   ''************************************
   Public Sub CreateBaseInfo()
      ' Publishes this form as Instance, then loads base information and decides between a
      ' warning, a yearly rollover of the summary periods, or neither.
      Instance = Me
      Dim fc As New clsCommon
      ' The blank and rollover checks below read m_gBaseInfo.gTotal1 after this call, which
      ' receives the UseMstDir text from the XML.
      Call fc.GetBaseinfo(m_gBaseInfo, Strubg)
      Dim r As Integer = 0
      r = 1900 '仮に１９００年
      ' + 集計１の設定判断
      If SyukeiStart1BlankChk() Then
         ' Period 1 has no usable start date (see SyukeiStart1BlankChk): the user gets a kana or
         ' kanji warning by School_Mode, and neither the rollover nor GetBaseinfo2 runs.
         If School_Mode = 0 Then
            MessageBox.Show("クラスべつしゅうけいの①がせっていされていません。" & vbCrLf & _
                 "せんせいにせっていをしてもらうようにおねがいしてください。",
                 "けいこく",
                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
         Else
            MessageBox.Show("クラス別集計の①が設定されていません。" & vbCrLf & _
            "貸出返却を始める前に先生にお願いして、" & vbCrLf & _
            "基本ソフト側の「基本情報メニュー」の「詳細情報4」タブより設定してください。",
            "警告",
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
         End If
      Else
         ' Rollover is due (see NenUpdateExeChk): all four titles and date pairs go to
         ' UpdateKihonjyouhou, which shifts the dates into the current year, saves them and stores
         ' them back into m_gBaseInfo.
         If NenUpdateExeChk() Then
            'クラス別集計の１から　処理の年度変更に年度更新のチェック
            Call UpdateKihonjyouhou(m_gBaseInfo.gTotal1.Total1Title, m_gBaseInfo.gTotal1.Total1Start, m_gBaseInfo.gTotal1.Total1End, m_gBaseInfo.gTotal2.Total2Title, m_gBaseInfo.gTotal2.Total2Start, m_gBaseInfo.gTotal2.Total2End, m_gBaseInfo.gTotal3.Total3Title, m_gBaseInfo.gTotal3.Total3Start, m_gBaseInfo.gTotal3.Total3End, m_gBaseInfo.gTotal4.Total4Title, m_gBaseInfo.gTotal4.Total4Start, m_gBaseInfo.gTotal4.Total4End)
         End If
         ' Runs whenever period 1 has a start date, after any rollover, so it sees the updated
         ' periods.
         Call fc.GetBaseinfo2(m_gBaseInfo)
      End If
   End Sub

   ''' <summary>
   ''' Order of work: background image and date labels, the ticker, the XML switches, label
   ''' enabling, the school row from Ｔ＿基本情報, and last the captions from Local_Msg_Set, which need
   ''' School_Mode and World_Travel as read here.
   ''' </summary>
   Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Dim cn As New SqlClient.SqlConnection
      Dim cm As New SqlClient.SqlCommand
      ' DA is the connection for the Ｔ＿基本情報 read below; the cm created here is replaced by
      ' DA.CreateCommand.
      Dim DA As New SqlClient.SqlConnection
      Dim WkImagePath As String
      WkImagePath = Application.StartupPath + "\images\" + "丘の上.jpg"

      PictureBox1.BackgroundImage = Nothing
      Me.WindowState = FormWindowState.Maximized
      PictureBox1.ImageLocation = WkImagePath
      PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage

      Dim strSql As String
      ' Month, day and the first character of the localized weekday name for the date labels,
      ' taken once at load.
      Label18.Text = Now.Month
      Label2.Text = Now.Day
      Label5.Text = Mid(WeekdayName(Weekday(Now)), 1, 1)
      Me.Location = New Point(Me.Left, Me.Top)
      Dim wkSize As Size = Me.ClientSize

      'タイマーに渡す時間を設定
      Timer1.Interval = 500

      'タイマーを起動
      Timer1.Enabled = True


      ' The message is loaded before the ticker state is built, and Timer1 is already running; the
      ' first tick after 500 ms reads the fields set below.
      someTextIWantToScroll = GetLibraryMessage()

      'create a long string (more characters than you really need)
      scrollingTextSelector = someTextIWantToScroll
      'keep taking the scrolling text selector and adding our string (with an extra space)
      'until we have dynamically created a scrolling string that is the right size to...
      'handle the scolling aspect correctly.
      'Mark this all with a flag so the timer handles string assignment appropriately

      If numberOfCharactersToDisplay < scrollingTextSelector.Length Then
         ' Appends a space and the message until the text is longer than the message plus the
         ' window. Example with a 30-character message and a 20-character window: 30 is not more
         ' than 50, so one pass makes 61 characters; 61 > 50 stops. Timer1_Tick starts windows at
         ' 0 to 30, and the last one needs 50 characters. A message of 20 characters or fewer sets
         ' Timer_F to 0 and is shown whole.
         While scrollingTextSelector.Length <=
                someTextIWantToScroll.Length + numberOfCharactersToDisplay
            scrollingTextSelector =
               scrollingTextSelector + " " + someTextIWantToScroll
         End While

         Timer_F = 1
      Else
         Timer_F = 0
      End If

      Instance = Me
      '接続文字列
      Connection = MC.Str.GetServerConnection()
      ' Reads the XML again; unlike the constructor it also reads Img_OK_On and World_Travel,
      ' which Local_Msg_Set needs for the Lbl_5 caption.
      If System.IO.File.Exists(School) = True Then
         Dim XmlR As System.Xml.XmlTextReader
         Dim Strub As String
         XmlR = New System.Xml.XmlTextReader(School)
         XmlR.XmlResolver = Nothing
         Do While XmlR.Read()
            Strub = XmlR.LocalName
            If Strub = "Mode" Then
               Me.School_Mode = XmlR.ReadString()
            End If

            If XmlR.LocalName = "UseMstDir" Then
               Strubg = XmlR.ReadString()
            End If

            If XmlR.LocalName = "RentReturn" Then
               RentReturn = XmlR.ReadString()
            End If
            If XmlR.LocalName = "Flg_Jisseki" Then
               Jisseki = XmlR.ReadString()
            End If

            If XmlR.LocalName = "Flg_Jisseki2" Then
               Jisseki2 = XmlR.ReadString()
            End If

            If XmlR.LocalName = "Flg_Wor" Then
               Flg_Wor = XmlR.ReadString()
            End If

            If XmlR.LocalName = "Img_OK_On" Then
               RentReturn_indication = XmlR.ReadString()
            End If

            If XmlR.LocalName = "World_Travel" Then
               World_Travel = XmlR.ReadString()
            End If
         Loop

         XmlR.Close() '<-必ず閉じる
      End If

      ' A zero switch disables the matching menu label, and a disabled label raises no Click, so
      ' its screen cannot be opened from here; Lbl_2 is enabled in every case.
      If RentReturn = 0 Then
         Lbl_1.Enabled = False
      Else
         Lbl_1.Enabled = True
      End If

      Lbl_2.Enabled = True

      If Jisseki = 0 Then
         Lbl_3.Enabled = False
      Else
         Lbl_3.Enabled = True
      End If

      If Jisseki2 = 0 Then
         Lbl_4.Enabled = False
      Else
         Lbl_4.Enabled = True
      End If

      If Flg_Wor = 0 Then
         Lbl_5.Enabled = False
      Else
         Lbl_5.Enabled = True
      End If

      If RentReturn = 0 Then
         Lbl_1.Enabled = False
         Lbl_1.Enabled = False
      End If

      If Jisseki = 0 Then
         Lbl_3.Enabled = False
         Lbl_3.Enabled = False
      End If

      If Jisseki2 = 0 Then
         Lbl_4.Enabled = False
         Lbl_4.Enabled = False
      End If

      ' Only the first row is read; the school name replaces Label9 only when it has text, and a
      ' null lending period becomes 0.
      strSql = "SELECT * FROM Ｔ＿基本情報"

      Try
         DA.ConnectionString = Connection
         cm = DA.CreateCommand
         cm.CommandText = strSql
         DA.Open()
         Dim dataReader As SqlClient.SqlDataReader = cm.ExecuteReader()
         If dataReader.HasRows = True Then
            dataReader.Read()
            If Len(dataReader("学校名")) > 0 Then
               Label9.Text = dataReader("学校名")
            End If
            If IsDBNull(dataReader("個人貸出期間(生徒）")) Then
               Maxkasidasikikan_Seito = 0
            Else
               Maxkasidasikikan_Seito = dataReader("個人貸出期間(生徒）")
            End If
         End If

         ' CloseはnullチェックするとDispose出来た！！
         If (dataReader IsNot Nothing) Then
            dataReader.Close()
         End If

         If (Not DA Is Nothing) Then
            DA.Close() '<-繋ぐ時と反対順に切る
         End If

      Catch ex As Exception

         ' Any failure to connect or read stops the application after the message, so
         ' Local_Msg_Set and the version label are never reached.
         MsgBox("環境設定を行ってください。")


         If (Not DA Is Nothing) Then
            DA.Close() '<-繋ぐ時と反対順に切る
         End If
         If Not (DA.State = ConnectionState.Closed) Then
            DA.Close()
         End If

         Application.Exit()
         Exit Sub
      Finally
         '↑ここ必須

         If Not (DA.State = ConnectionState.Closed) Then
            DA.Close()
         End If
      End Try


      If (Not DA Is Nothing) Then
         DA.Close() '<-繋ぐ時と反対順に切る
      End If

      ' Sets the captions only after School_Mode and World_Travel have been read above.
      Call Local_Msg_Set()       'クラスモードを含めたメッセージの設定
      txt_SPJr_Version2.Text = Application.ProductVersion
   End Sub
   ''' <summary>
   ''' Each tick moves the visible window one character. The static State keeps the start index
   ''' between ticks and goes back to 0 once it passes the message length. The loop in Form1_Load
   ''' builds the text longer than message plus window, so Substring never runs past the end.
   ''' </summary>
   Private Sub Timer1_Tick(ByVal sender As System.Object,
                           ByVal e As System.EventArgs) Handles Timer1.Tick
      Static State As Integer

      If Timer_F = 1 Then     '文字列が表示文字数を超えている

         TextBox1.Text =
            scrollingTextSelector.Substring(State, numberOfCharactersToDisplay)
         TextBox1.Text =
                 scrollingTextSelector.Substring(State, numberOfCharactersToDisplay)

         State += 1

         If State > someTextIWantToScroll.Length Then State = 0

      Else

         ' With Timer_F 0 the whole message is short enough to show, so the same text is assigned
         ' on every tick.
         TextBox1.Text = scrollingTextSelector

      End If
   End Sub

   '***********************************************
   '***図書館からのお知らせメニューの取得処理
   '***********************************************
   Public Function GetLibraryMessage() As String
      ' Returns the message rows with ID 2 from Ｔ＿メッセージ, joined in 生徒番号 order; no rows or any
      ' exception give an empty string.
      Dim strSql As String
      Dim WorkString As String
      Dim StrMessage As String

      WorkString = ""

      strSql = "SELECT メッセージ "
      strSql += "FROM Ｔ＿メッセージ "
      strSql += "WHERE ID=2 "                        'ID FIELDが２を参照
      strSql += "ORDER BY 生徒番号 ASC "

      Try
         ' The connection string is set again on each call, so a changed server setting is picked
         ' up the next time this runs.
         oConn.ConnectionString = MC.Str.GetServerConnection()

         oCommand.Connection = oConn     'shosaiF(お知らせデータ)
         oCommand.CommandText = strSql
         oConn.Open()

         'shosaiF参照（お知らせデータ）
         oDataReader = oCommand.ExecuteReader()
         ' This early return still passes through Finally, which closes the reader and the
         ' connection.
         If (oDataReader.HasRows = False) Then
            Return ""
         End If

         ' Every ID 2 row is joined in 生徒番号 order, with no separator between rows. Null rows are
         ' skipped, as in the lending screen's library message.
         Do While oDataReader.Read()
            If Not oDataReader.Item("メッセージ") Is DBNull.Value Then WorkString += CStr(oDataReader.Item("メッセージ"))
         Loop

         StrMessage = WorkString
      Catch se As Exception
         ' Any database error becomes an empty message, which Form1_Load then shows as static
         ' empty text.
         StrMessage = ""
      Finally

         If (Not oDataReader Is Nothing) Then
            oDataReader.Close()
         End If
         If (Not oConn Is Nothing) Then
            oConn.Close()
         End If
      End Try
      Return StrMessage

   End Function

   '********************************
   'ローカルメッセージ設定
   '********************************
   Private Sub Local_Msg_Set()
      ' School_Mode 0 gives kana captions for the date labels and the five menu labels; any other
      ' value gives kanji captions. World_Travel chooses between the two Lbl_5 captions in each
      ' mode.
      ImagePath = Application.StartupPath & "\Images\"

      If School_Mode = 0 Then                               'クラスモード時
         Label3.Text = "がつ"
         Label4.Text = "にち"
         Label14.Text = "ようび"
         Lbl_1.Text = "本をかりる・かえす"
         Lbl_2.Text = "本をさがす"
         Lbl_3.Text = "よんだ本を" & vbNewLine & "しらべる"
         Lbl_4.Text = "本のかしだし" & vbNewLine & "をしらべる"
         If World_Travel = 0 Then
            Lbl_5.Text = "せかい" & vbNewLine & "ぼうけんりょこう"
         Else
            Lbl_5.Text = "せかい" & vbNewLine & "いさんのたび"
         End If

      Else                                                  '司書
         Label3.Text = "月"
         Label4.Text = "日"
         Label14.Text = "曜日"
         Lbl_1.Text = "借りる・返す"
         Lbl_2.Text = "探す"
         Lbl_3.Text = "個人実績照会"
         Lbl_4.Text = "本の実績照会"
         If World_Travel = 0 Then
            Lbl_5.Text = "個人利用実績" & vbNewLine & "(世界冒険旅行)"
         Else
            Lbl_5.Text = "個人利用実績" & vbNewLine & "(世界遺産の旅)"
         End If
      End If
   End Sub
   ''' <summary>
   ''' Opens the search screen chosen by School_Mode as an MDI child of ParentForm; Button2_Click,
   ''' pnl_2_Click and Lbl_2_Click make the same choice.
   ''' </summary>
   Private Sub MenuButton2_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs)
      If School_Mode = 0 Then 'クラスモード
         Dim ins As New Form1()
         ins.MdiParent = ParentForm
         ins.Show()
      Else  '司書モード
         Dim frm_14_Search As New frm_14_Search()
         frm_14_Search.MdiParent = ParentForm
         frm_14_Search.Show()
      End If
   End Sub
   Private Sub MenuButton3_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs)
      Dim frm_25_Kojinn As New frm_25_Kojinn
      frm_25_Kojinn.MdiParent = ParentForm
      frm_25_Kojinn.WindowState = FormWindowState.Normal
      frm_25_Kojinn.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub
   Private Sub MenuButton4_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs)
      ' The rental and history screens receive m_gBaseInfo, which holds the summary periods as
      ' adjusted in CreateBaseInfo.
      Dim Frm As New frm_22_Rireki(m_gBaseInfo)
      Frm.MdiParent = ParentForm
      Frm.WindowState = FormWindowState.Normal
      Frm.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub MenuButton1_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs)
      Dim frm_kasidasi As New frm_21_Rental(m_gBaseInfo)
      frm_kasidasi.MdiParent = ParentForm
      frm_kasidasi.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub
   Private Sub MenuButton5_Click(ByVal sender As System.Object,
                                     ByVal e As System.EventArgs)
      Dim frm_Map As New frm_05_Map
      frm_Map.MdiParent = ParentForm
      frm_Map.WindowState = FormWindowState.Normal
      frm_Map.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub


   Private Sub frm_01_Main_Activated(ByVal sender As Object,
                                     ByVal e As System.EventArgs) _
                                     Handles Me.Activated
      ' Runs on every activation, so the maximized state set in Form1_Load becomes Normal once the
      ' form is activated.
      Me.WindowState = FormWindowState.Normal
   End Sub

   '**********************************
   ''描画域の再描画
   '**********************************
   Private Sub Form1_Paint(ByVal sender As Object,
                           ByVal e As System.Windows.Forms.PaintEventArgs) _
                           Handles Me.Paint

      ' The gradient is painted first and the welcome text second, so the text stays on top.
      DrawForm(e.Graphics, Me.mode)
      作成(e)
   End Sub
   'グラデーションを描画するメソッド
   Private Sub DrawForm(ByVal g As Graphics,
                        ByVal mode As LinearGradientMode)
      ' The brush spans ClientRectangle and runs from LightSkyBlue to White in the direction given
      ' by mode. LinearGradientBrush throws for a rectangle with zero width or height, such as a
      ' minimized window; the empty Catch skips painting then.
      Try
         'LinearGradientBrushを作成
         Dim lgBrush As New LinearGradientBrush(
                               Me.ClientRectangle,
                               Color.LightSkyBlue,
                               Color.White,
                               mode)

         g.FillRectangle(lgBrush, Me.ClientRectangle)

      Catch ex As Exception
         '例外が発生した時の処理
      End Try
   End Sub

   ''' <summary>
   ''' Draws the welcome text twice: light gray at (181, 16) and then red at (175, 10), so the gray
   ''' copy shows as a shadow 6 pixels right and down. School_Mode 0 switches to the kana wording.
   ''' Character set 128 is the Windows Shift JIS code page for the font.
   ''' </summary>
   Private Sub 作成(e As PaintEventArgs)

      'ブラシ作成
      Dim b As New SolidBrush(Color.LightGray)
      'フォントの作成
      Dim WellCome As String = "ようこそ！！図書館へ"
      If School_Mode = 0 Then
         WellCome = "ようこそ！！としょかんへ"
      End If

      Dim c As Color = Color.Red
      Dim f As New SolidBrush(c)
      Dim fnt = New Font("HG創英角ｺﾞｼｯｸUB", 40, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
      '文字列を描画する
      e.Graphics.DrawString(WellCome, fnt, b, 181, 16)
      e.Graphics.DrawString(WellCome, fnt, f, 175, 10)

   End Sub

   ''' <summary>
   ''' Treats the box as a shortcut code. An empty entry does nothing. "000000001" and "000000002"
   ''' get an "F" prefix, and any other text is cleared. Example: entering 000000002 becomes
   ''' F000000002 and opens frm_21_Rental with frm set to "henkyaku"; F000000001 opens it with
   ''' "kasidasi".
   ''' </summary>
   Private Sub txt_no_Validated1(ByVal sender As Object,
                                 ByVal e As System.EventArgs) _
                                              Handles txt_no.Validated
      If txt_no.Text = "" Then
         Exit Sub
      End If
      If txt_no.Text = "000000001" Or txt_no.Text = "000000002" Then
         txt_no.Text = "F" + txt_no.Text
      End If

      If txt_no.Text <> "F000000001" And txt_no.Text <> "F000000002" Then      '"この数字をショートカットキーとする
         txt_no.Text = ""
         txt_no.Focus()
      End If

      Select Case txt_no.Text

         Case "F000000001"

            txt_no.Text = ""
            txt_no.Focus()

            Dim frm_kasidasi As New frm_21_Rental(m_gBaseInfo)
            frm_kasidasi.frm = "kasidasi"
            frm_kasidasi.MdiParent = ParentForm
            frm_kasidasi.WindowState = FormWindowState.Normal
            frm_kasidasi.Show()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow

         Case "F000000002"

            txt_no.Text = ""
            txt_no.Focus()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Dim frmhennkyaku As New frm_21_Rental(m_gBaseInfo)
            frmhennkyaku.frm = "henkyaku"
            frmhennkyaku.MdiParent = ParentForm
            frmhennkyaku.WindowState = FormWindowState.Normal
            frmhennkyaku.Show()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow

      End Select


   End Sub

   '************************************************************
   '' Enterキーの処理（Validatedイベント発行による）
   '************************************************************
   Private Sub txt_no_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txt_no.KeyPress
      ' Validated fires only when focus leaves txt_no; moving focus on Enter is what makes a typed
      ' code take effect without Tab.
      If e.KeyChar = ChrW(Keys.Return) Then
         'Enterキーが押されたときは、次のコントロールへ移動する
         Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
         'イベントをキャンセルする
         e.Handled = True
      End If
   End Sub

   ''' <summary>
   ''' Moves each of the eight dates into the current April-to-March year by month and day, then
   ''' stores them in m_gBaseInfo and Ｔ＿基本情報. A blank title 1, start 1 or end 1 ends the method with
   ''' no update. A blank date in slots 2 to 4 is written as 1900/01/01.
   ''' </summary>
   Private Sub UpdateKihonjyouhou(ByVal IN_集計名1 As String,
                                  ByVal IN_集計スタート1 As Date,
                                  ByVal IN_集計エンド1 As Date,
                                  ByVal IN_集計名2 As String,
                                  ByVal IN_集計スタート2 As Date,
                                  ByVal IN_集計エンド2 As Date,
                                  ByVal IN_集計名3 As String,
                                  ByVal IN_集計スタート3 As Date,
                                  ByVal IN_集計エンド3 As Date,
                                  ByVal IN_集計名4 As String,
                                  ByVal IN_集計スタート4 As Date,
                                  ByVal IN_集計エンド4 As Date)
      Dim strSql As String
      Dim Ret As Integer
      Dim cn As New SqlClient.SqlConnection
      Dim cm As New SqlClient.SqlCommand
      Dim dataReader As SqlClient.SqlDataReader = Nothing
      Dim defaultDate As Date = Date.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
      Dim strIN_集計スタート1 As String
      Dim strIN_集計エンド1 As String
      Dim strIN_集計スタート2 As String
      Dim strIN_集計エンド2 As String
      Dim strIN_集計スタート3 As String
      Dim strIN_集計エンド3 As String
      Dim strIN_集計スタート4 As String
      Dim strIN_集計エンド4 As String
      Dim YearChk As Boolean = False

      Try
         cn.ConnectionString = MC.Str.GetServerConnection()
         cn.Open()

         ' An empty title for period 1 ends the method before any date is touched or saved.
         If IN_集計名1 = "" Or IsDBNull(IN_集計名1) Then
            IN_集計名1 = ""
            Exit Sub
         End If

         ' Start 1 equal to 1900/01/01 or DateTime.MinValue counts as unset: the method logs and
         ' ends without saving.
         If (IN_集計スタート1 = defaultDate) OrElse
            (IsDBNull(IN_集計スタート1)) OrElse
            (IN_集計スタート1 = System.DateTime.MinValue) Then
            Call clsCommon2.WriteTraceLog("IN_集計スタート1がDBから取得が空白またはNullのでした。frm_01_Main：UpdateKihonjyouhou", Nothing)
            Exit Sub
         End If

         ' Only month and day are kept. Months 1 to 3 belong to the later year of the school year:
         ' run in June of year Y, an April start becomes Y and a March end becomes Y+1; run in
         ' February of Y, an April start becomes Y-1 and a March end stays in Y. A February 29
         ' parses only when the chosen year is a leap year; otherwise ParseExact throws and the
         ' Catch below reports it.
         strIN_集計スタート1 = IN_集計スタート1.ToString("MM/dd")
         Dim strIN_集計スタート1MM As String = IN_集計スタート1.ToString("MM")
         Select Case strIN_集計スタート1MM
            Case "01", "02", "03"
               YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
               If YearChk = True Then
                  strIN_集計スタート1 = Year(Now) & "/" & strIN_集計スタート1
               Else
                  strIN_集計スタート1 = Year(Now) + 1 & "/" & strIN_集計スタート1
               End If
            Case Else
               YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
               If YearChk = True Then
                  strIN_集計スタート1 = Year(Now) - 1 & "/" & strIN_集計スタート1
               Else
                  strIN_集計スタート1 = Year(Now) & "/" & strIN_集計スタート1
               End If
         End Select
         IN_集計スタート1 = Date.ParseExact(strIN_集計スタート1, "yyyy/MM/dd", Nothing)

         ' An unset end 1 ends the method after logging, so nothing is saved even though start 1
         ' was already shifted in this local copy.
         If (IN_集計エンド1 = defaultDate) OrElse
            (IsDBNull(IN_集計エンド1)) OrElse
            (IN_集計エンド1 = System.DateTime.MinValue) Then
            IN_集計エンド1 = Date.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
            Call clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計エンド1を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
            Exit Sub
         End If

         strIN_集計エンド1 = IN_集計エンド1.ToString("MM/dd")

         Dim strIN_集計エンド1MM As String = IN_集計エンド1.ToString("MM")
         Select Case strIN_集計エンド1MM
            Case "01", "02", "03"
               YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
               If YearChk = True Then
                  strIN_集計エンド1 = Year(Now) & "/" & strIN_集計エンド1
               Else
                  strIN_集計エンド1 = Year(Now) + 1 & "/" & strIN_集計エンド1
               End If
            Case Else
               YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
               If YearChk = True Then
                  strIN_集計エンド1 = Year(Now) - 1 & "/" & strIN_集計エンド1
               Else
                  strIN_集計エンド1 = Year(Now) & "/" & strIN_集計エンド1
               End If
         End Select

         IN_集計エンド1 = Date.ParseExact(strIN_集計エンド1, "yyyy/MM/dd", Nothing)

         If (IN_集計名2 = "") Or (IsDBNull(IN_集計名2)) Then
            IN_集計名2 = ""
         End If
         ' Unlike period 1, an unset date in periods 2 to 4 does not stop the update; it stays
         ' 1900/01/01 and is written that way.
         If (IN_集計スタート2 = defaultDate) Or (IsDBNull(IN_集計スタート2)) Then
            IN_集計スタート2 = Date.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
            Call clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計スタート2を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
         Else
            strIN_集計スタート2 = IN_集計スタート2.ToString("MM/dd")
            Dim strIN_集計スタート2MM As String = IN_集計スタート2.ToString("MM")
            Select Case strIN_集計スタート2MM
               Case "01", "02", "03"
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計スタート2 = Year(Now) & "/" & strIN_集計スタート2
                  Else
                     strIN_集計スタート2 = Year(Now) + 1 & "/" & strIN_集計スタート2
                  End If
               Case Else
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計スタート2 = Year(Now) - 1 & "/" & strIN_集計スタート2
                  Else
                     strIN_集計スタート2 = Year(Now) & "/" & strIN_集計スタート2
                  End If
            End Select
            IN_集計スタート2 = Date.ParseExact(strIN_集計スタート2, "yyyy/MM/dd", Nothing)
         End If

         If (IN_集計エンド2 = defaultDate) Or (IsDBNull(IN_集計エンド2)) Then
            IN_集計エンド2 = Date.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
            Call clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計エンド2を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
         Else
            strIN_集計エンド2 = IN_集計エンド2.ToString("MM/dd")
            Dim strIN_集計エンド2MM As String = IN_集計エンド2.ToString("MM")
            Select Case strIN_集計エンド2MM
               Case "01", "02", "03"
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計エンド2 = Year(Now) & "/" & strIN_集計エンド2
                  Else
                     strIN_集計エンド2 = Year(Now) + 1 & "/" & strIN_集計エンド2
                  End If
               Case Else
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計エンド2 = Year(Now) - 1 & "/" & strIN_集計エンド2
                  Else
                     strIN_集計エンド2 = Year(Now) & "/" & strIN_集計エンド2
                  End If
            End Select
            IN_集計エンド2 = Date.ParseExact(strIN_集計エンド2, "yyyy/MM/dd", Nothing)
         End If

         If (IN_集計名3 = "") Or (IsDBNull(IN_集計名3)) Then
            IN_集計名3 = ""
         End If
         If (IN_集計スタート3 = defaultDate) Or (IsDBNull(IN_集計スタート3)) Then
            IN_集計スタート3 = Date.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
            Call clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計スタート3を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
         Else
            strIN_集計スタート3 = IN_集計スタート3.ToString("MM/dd")
            Dim strIN_集計スタート3MM As String = IN_集計スタート3.ToString("MM")
            Select Case strIN_集計スタート3MM
               Case "01", "02", "03"
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計スタート3 = Year(Now) & "/" & strIN_集計スタート3
                  Else
                     strIN_集計スタート3 = Year(Now) + 1 & "/" & strIN_集計スタート3
                  End If
               Case Else
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計スタート3 = Year(Now) - 1 & "/" & strIN_集計スタート3
                  Else
                     strIN_集計スタート3 = Year(Now) & "/" & strIN_集計スタート3
                  End If
            End Select
            IN_集計スタート3 = Date.ParseExact(strIN_集計スタート3, "yyyy/MM/dd", Nothing)
         End If

         If (IN_集計エンド3 = defaultDate) Or (IsDBNull(IN_集計エンド3)) Then
            IN_集計エンド3 = Date.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
            Call clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計エンド3を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
         Else
            strIN_集計エンド3 = IN_集計エンド3.ToString("MM/dd")
            Dim strIN_集計エンド3MM As String = IN_集計エンド3.ToString("MM")
            Select Case strIN_集計エンド3MM
               Case "01", "02", "03"
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計エンド3 = Year(Now) & "/" & strIN_集計エンド3
                  Else
                     strIN_集計エンド3 = Year(Now) + 1 & "/" & strIN_集計エンド3
                  End If
               Case Else
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計エンド3 = Year(Now) - 1 & "/" & strIN_集計エンド3
                  Else
                     strIN_集計エンド3 = Year(Now) & "/" & strIN_集計エンド3
                  End If
            End Select
            IN_集計エンド3 = Date.ParseExact(strIN_集計エンド3, "yyyy/MM/dd", Nothing)
         End If

         If (IN_集計名4 = "") Or (IsDBNull(IN_集計名4)) Then
            IN_集計名4 = ""
         End If
         If (IN_集計スタート4 = defaultDate) Or (IsDBNull(IN_集計スタート4)) Then
            IN_集計スタート4 = Date.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
            Call clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計スタート4を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
         Else
            strIN_集計スタート4 = IN_集計スタート4.ToString("MM/dd")
            Dim strIN_集計スタート4MM As String = IN_集計スタート4.ToString("MM")
            Select Case strIN_集計スタート4MM
               Case "01", "02", "03"
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計スタート4 = Year(Now) & "/" & strIN_集計スタート4
                  Else
                     strIN_集計スタート4 = Year(Now) + 1 & "/" & strIN_集計スタート4
                  End If
               Case Else
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計スタート4 = Year(Now) - 1 & "/" & strIN_集計スタート4
                  Else
                     strIN_集計スタート4 = Year(Now) & "/" & strIN_集計スタート4
                  End If
            End Select
            IN_集計スタート4 = Date.ParseExact(strIN_集計スタート4, "yyyy/MM/dd", Nothing)
         End If

         If (IN_集計エンド4 = defaultDate) Or (IsDBNull(IN_集計エンド4)) Then
            IN_集計エンド4 = Date.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
            Call clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計エンド4を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
         Else
            strIN_集計エンド4 = IN_集計エンド4.ToString("MM/dd")
            Dim strIN_集計エンド4MM As String = IN_集計エンド4.ToString("MM")
            Select Case strIN_集計エンド4MM
               Case "01", "02", "03"
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計エンド4 = Year(Now) & "/" & strIN_集計エンド4
                  Else
                     strIN_集計エンド4 = Year(Now) + 1 & "/" & strIN_集計エンド4
                  End If
               Case Else
                  YearChk = (Month(Now) = "1") Or (Month(Now) = "2") Or (Month(Now) = "3")
                  If YearChk = True Then
                     strIN_集計エンド4 = Year(Now) - 1 & "/" & strIN_集計エンド4
                  Else
                     strIN_集計エンド4 = Year(Now) & "/" & strIN_集計エンド4
                  End If
            End Select
            IN_集計エンド4 = Date.ParseExact(strIN_集計エンド4, "yyyy/MM/dd", Nothing)
         End If

         '基本情報クラスにdateを入れ直す
         m_gBaseInfo.gTotal1.Total1Title = IN_集計名1
         ' m_gBaseInfo gets the shifted values before the UPDATE runs, so the screens opened later
         ' see them even when the UPDATE changes no row.
         m_gBaseInfo.gTotal1.Total1Start = IN_集計スタート1
         m_gBaseInfo.gTotal1.Total1End = IN_集計エンド1

         m_gBaseInfo.gTotal2.Total2Title = IN_集計名2
         m_gBaseInfo.gTotal2.Total2Start = IN_集計スタート2
         m_gBaseInfo.gTotal2.Total2End = IN_集計エンド2

         m_gBaseInfo.gTotal3.Total3Title = IN_集計名3
         m_gBaseInfo.gTotal3.Total3Start = IN_集計スタート3
         m_gBaseInfo.gTotal3.Total3End = IN_集計エンド3

         m_gBaseInfo.gTotal4.Total4Title = IN_集計名4
         m_gBaseInfo.gTotal4.Total4Start = IN_集計スタート4
         m_gBaseInfo.gTotal4.Total4End = IN_集計エンド4

         ' Only the row with ID 1 is updated. Dates are sent as their CStr text rather than as
         ' Date parameters.
         strSql = ""
         strSql += "UPDATE Ｔ＿基本情報 "
         strSql += "SET "
         strSql += "集計名1 = @集計名1,"
         strSql += "集計スタート1 = @集計スタート1,"
         strSql += "集計エンド1 = @集計エンド1,"
         strSql += "集計名2 = @集計名2,"
         strSql += "集計スタート2 = @集計スタート2,"
         strSql += "集計エンド2 = @集計エンド2,"
         strSql += "集計名3 = @集計名3,"
         strSql += "集計スタート3 = @集計スタート3,"
         strSql += "集計エンド3 = @集計エンド3,"
         strSql += "集計名4 = @集計名4,"
         strSql += "集計スタート4 = @集計スタート4,"
         strSql += "集計エンド4 = @集計エンド4 "
         strSql += "WHERE ID=1"

         Ret = 0
         With cm
            .Connection = cn
            .CommandType = CommandType.Text
            .CommandText = strSql
            .Parameters.AddWithValue("@集計名1", IN_集計名1)
            .Parameters.AddWithValue("@集計スタート1", CStr(IN_集計スタート1))
            .Parameters.AddWithValue("@集計エンド1", CStr(IN_集計エンド1))
            .Parameters.AddWithValue("@集計名2", IN_集計名2)
            .Parameters.AddWithValue("@集計スタート2", CStr(IN_集計スタート2))
            .Parameters.AddWithValue("@集計エンド2", CStr(IN_集計エンド2))
            .Parameters.AddWithValue("@集計名3", IN_集計名3)
            .Parameters.AddWithValue("@集計スタート3", CStr(IN_集計スタート3))
            .Parameters.AddWithValue("@集計エンド3", CStr(IN_集計エンド3))
            .Parameters.AddWithValue("@集計名4", IN_集計名4)
            .Parameters.AddWithValue("@集計スタート4", CStr(IN_集計スタート4))
            .Parameters.AddWithValue("@集計エンド4", CStr(IN_集計エンド4))
            Ret = .ExecuteNonQuery()
         End With

         ' Ret counts the rows changed; 0, for example when no row has ID 1, is logged as a
         ' failure with no message to the user.
         If Ret > 0 Then
            Call clsCommon2.WriteTraceLog("基本情報のクラス別月別集計の範囲を更新しました。", Nothing)
         Else
            Call clsCommon2.WriteExceptionLog("基本情報のクラス別月別集計の範囲の更新に失敗しました。", Nothing)
         End If
         ' Logs every title and date after the attempt, whether or not a row changed.
         Call clsCommon2.WriteTraceLog("集計名1:" & IN_集計名1 & " 集計スタート1: " & IN_集計スタート1 & " 集計エンド1:" & IN_集計エンド1 & _
                                       " 集計名2:" & IN_集計名2 & " 集計スタート2: " & IN_集計スタート2 & " 集計エンド2:" & IN_集計エンド2 & _
                                       " 集計名3:" & IN_集計名3 & " 集計スタート3: " & IN_集計スタート3 & " 集計エンド3:" & IN_集計エンド3 & _
                                       " 集計名4:" & IN_集計名4 & " 集計スタート4: " & IN_集計スタート4 & " 集計エンド4:" & IN_集計エンド4, Nothing)
      Catch ex As Exception
         ' Logs the exception, shows its message with the method name, then releases the reader,
         ' command and connection.
         Call clsCommon2.WriteExceptionLog("基本情報のクラス別月別集計の範囲の更新に失敗しました。", ex)
         MessageBox.Show(ex.Message & "frm_01_Main:UpdateKihonjyouhou")

         If (dataReader IsNot Nothing) Then
            dataReader.Close()
         End If
         cm.Dispose()
         If Not (cn.State = ConnectionState.Closed) Then
            cn.Close()
         End If
         cn.Dispose()
      End Try

   End Sub

   Private Sub M_Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button1.Click
      ' Opens frm_Etc_SoundPlay as an MDI child of ParentForm.
      Dim frm_SoundPlay = New frm_Etc_SoundPlay
      frm_SoundPlay.MdiParent = ParentForm
      frm_SoundPlay.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   ''' <summary>
   ''' Reads the school and principal names from the first Ｔ＿基本情報 row, writes them into the local
   ''' certificate work table, and only then opens frmCreate. With no row, it closes the reader and
   ''' connection and opens nothing.
   ''' </summary>
   Private Sub MenuButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim frm As frmCreate
      Dim cn As New SqlClient.SqlConnection
      Dim cm As New SqlClient.SqlCommand
      Dim dataReader As SqlClient.SqlDataReader
      Dim wKoucho_Name As String
      Dim wSchool_Name As String

      ' ISNULL already turns null names into empty text in SQL; the DBNull checks below give the
      ' same empty string.
      Dim strSql As String = "SELECT ISNULL(学校名,'')AS 学校名, "
      strSql += "ISNULL(校長名,'')AS 校長名 "
      strSql += "FROM Ｔ＿基本情報 "

      cn.ConnectionString = MC.Str.GetServerConnection()
      cm.Connection = cn
      cm.CommandText = strSql
      cn.Open()
      dataReader = cm.ExecuteReader()

      If dataReader.HasRows = False Then
         If (Not dataReader Is Nothing) Then
            dataReader.Close()
         End If
         If (Not cn Is Nothing) Then
            cn.Close()
         End If
         Exit Sub
      Else
         dataReader.Read()

         If dataReader("学校名") Is DBNull.Value Then
            wSchool_Name = ""
         Else
            wSchool_Name = CStr(dataReader("学校名")).ToString
         End If

         If dataReader("校長名") Is DBNull.Value Then
            wKoucho_Name = ""
         Else
            wKoucho_Name = CStr(dataReader("校長名")).ToString
         End If

         If (Not dataReader Is Nothing) Then
            dataReader.Close()
         End If
         If (Not cn Is Nothing) Then
            cn.Close() '繋ぐ時と反対順に切る
         End If
         Call ShojyoWkUpdate(wSchool_Name, wKoucho_Name)
         frm = New frmCreate
         frm.MdiParent = ParentForm
         frm.WindowState = FormWindowState.Normal
         frm.Show()
         Me.Cursor = System.Windows.Forms.Cursors.Arrow
      End If
   End Sub

   ''' <summary>
   ''' Writes into the WK_賞状印刷 table of 賞状印刷.mdb in the startup folder through the Jet 4.0 OLE DB
   ''' provider. The UPDATE has no WHERE, so every row gets an empty class and recipient, the given
   ''' school and principal names, and 冊数 '0'.
   ''' </summary>
   Private Sub ShojyoWkUpdate(ByVal wSchool_Name As String, ByVal wKoucho_Name As String)
      Dim cn As New OleDb.OleDbConnection
      Dim strSql As String
      Dim wClass As String = ""
      Dim wName As String = ""

      Try
         strSql = "Provider=Microsoft.Jet.OLEDB.4.0;"
         strSql += "Data Source=" + Application.StartupPath + "\賞状印刷.mdb;"

         cn.ConnectionString = strSql
         cn.Open()

         strSql = ""
         strSql += "UPDATE WK_賞状印刷 "
         strSql += "SET "
         strSql += "クラス = ?, "
         strSql += "受取人名 = ?, "
         strSql += "学校名等 = ?, "
         strSql += "差出人名 = ?, "
         strSql += "冊数 ='0'"

         Dim cm As OleDb.OleDbCommand = New OleDb.OleDbCommand(strSql, cn)
         cm.CommandText = strSql
         ' OLE DB binds ? placeholders by position and ignores the names, so these four Add calls
         ' must stay in the order of the SET clause.
         cm.Parameters.AddWithValue("@クラス", wClass)
         cm.Parameters.AddWithValue("@受取人名", wName)
         cm.Parameters.AddWithValue("@学校名等", wSchool_Name)
         cm.Parameters.AddWithValue("@差出人名", wKoucho_Name)
         cm.ExecuteNonQuery()
         cn.Close()
      Catch ex As Exception
         ' Any failure shows the full exception text; Finally closes the connection if it is still
         ' open and disposes it in every case.
         MessageBox.Show(ex.ToString(), "【例外発生】")
      Finally
         If Not (cn.State = ConnectionState.Closed) Then
            cn.Close() '繋ぐ時と反対順に切る
         End If
         cn.Dispose()
      End Try

   End Sub

   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
      ' Opens frm_21_Rental without setting its frm value, unlike the F000000001 and F000000002
      ' shortcuts, and writes a trace line first.
      Dim frm_kasidasi As New frm_21_Rental(m_gBaseInfo)
      frm_kasidasi.MdiParent = ParentForm
      Call clsCommon2.WriteTraceLog("貸出画面を起動しました。", Nothing)
      frm_kasidasi.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
      ' Same School_Mode choice of search screen as MenuButton2_Click, with a trace line written
      ' before the form is shown.
      If School_Mode = 0 Then 'クラスモード
         Dim ins As New Form1()
         ins.MdiParent = ParentForm
         Call clsCommon2.WriteTraceLog("本検索画面を起動しました。", Nothing)
         ins.Show()
      Else  '司書モード
         Dim frm_14_Search As New frm_14_Search()
         frm_14_Search.MdiParent = ParentForm
         Call clsCommon2.WriteTraceLog("本検索画面を起動しました。", Nothing)
         frm_14_Search.Show()
      End If
   End Sub

   Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
      ' Opens frm_25_Kojinn in Normal state after writing a trace line.
      Dim frm_25_Kojinn As New frm_25_Kojinn
      frm_25_Kojinn.MdiParent = ParentForm
      Call clsCommon2.WriteTraceLog("個人実績画面を起動しました。", Nothing)
      frm_25_Kojinn.WindowState = FormWindowState.Normal
      frm_25_Kojinn.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Opens frm_05_Map in Normal state after writing a trace line.
      Dim frm_Map As New frm_05_Map
      frm_Map.MdiParent = ParentForm
      Call clsCommon2.WriteTraceLog("世界旅行画面を起動しました。", Nothing)
      frm_Map.WindowState = FormWindowState.Normal
      frm_Map.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

      ' Opens frm_22_Rireki with m_gBaseInfo after writing a trace line.
      Dim Frm As New frm_22_Rireki(m_gBaseInfo)
      Frm.MdiParent = ParentForm
      Call clsCommon2.WriteTraceLog("貸出履歴画面を起動しました。", Nothing)
      Frm.WindowState = FormWindowState.Normal
      Frm.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub pnl_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Same action as MenuButton1_Click: frm_21_Rental with m_gBaseInfo and no frm value.
      Dim frm_kasidasi As New frm_21_Rental(m_gBaseInfo)
      frm_kasidasi.MdiParent = ParentForm
      frm_kasidasi.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub pnl_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Same School_Mode choice of search screen as MenuButton2_Click.
      If School_Mode = 0 Then 'クラスモード
         Dim ins = New Form1()
         ins.MdiParent = ParentForm
         ins.Show()
      Else  '司書モード
         Dim frm_14_Search As New frm_14_Search()
         frm_14_Search.MdiParent = ParentForm
         frm_14_Search.Show()
      End If
   End Sub

   Private Sub pnl_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim frm_25_Kojinn As New frm_25_Kojinn
      frm_25_Kojinn.MdiParent = ParentForm
      frm_25_Kojinn.WindowState = FormWindowState.Normal
      frm_25_Kojinn.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub Pnl_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim Frm As New frm_22_Rireki(m_gBaseInfo)
      Frm.MdiParent = ParentForm
      Frm.WindowState = FormWindowState.Normal
      Frm.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub pnl_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim frm_Map As New frm_05_Map
      frm_Map.MdiParent = ParentForm
      frm_Map.WindowState = FormWindowState.Normal
      frm_Map.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub Lbl_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_1.Click
      ' Reachable only while Lbl_1 is enabled, which Form1_Load ties to the RentReturn switch;
      ' unlike Button1_Click it writes no trace line.
      Dim frm_kasidasi As New frm_21_Rental(m_gBaseInfo)
      frm_kasidasi.MdiParent = ParentForm
      frm_kasidasi.WindowState = FormWindowState.Normal
      frm_kasidasi.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub Lbl_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_2.Click
      ' Lbl_2 is always enabled; the screen opened depends on School_Mode, and both choices open
      ' in Normal state.
      If School_Mode = 0 Then 'クラスモード
         Dim ins = New Form1()
         ins.MdiParent = ParentForm
         ins.WindowState = FormWindowState.Normal
         ins.Show()
      Else  '司書モード
         Dim frm_14_Search As New frm_14_Search()
         frm_14_Search.MdiParent = ParentForm
         frm_14_Search.WindowState = FormWindowState.Normal
         frm_14_Search.Show()
      End If
   End Sub

   Private Sub Lbl_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_3.Click
      ' Reachable only while Jisseki is nonzero, because Form1_Load disables Lbl_3 otherwise.
      Dim frm_25_Kojinn As New frm_25_Kojinn
      frm_25_Kojinn.MdiParent = ParentForm
      frm_25_Kojinn.WindowState = FormWindowState.Normal
      frm_25_Kojinn.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub Lbl_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_4.Click
      ' Reachable only while Jisseki2 is nonzero, because Form1_Load disables Lbl_4 otherwise.
      Dim Frm As New frm_22_Rireki(m_gBaseInfo)
      Frm.MdiParent = ParentForm
      Frm.WindowState = FormWindowState.Normal
      Frm.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   Private Sub Lbl_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_5.Click
      ' Reachable only while Flg_Wor is nonzero; the Lbl_5 caption depends on World_Travel, but
      ' the form opened is frm_05_Map either way.
      Dim frm_Map As New frm_05_Map
      frm_Map.MdiParent = ParentForm
      frm_Map.WindowState = FormWindowState.Normal
      frm_Map.Show()
      Me.Cursor = System.Windows.Forms.Cursors.Arrow
   End Sub

   ''' <summary>
   ''' True when the school year of the stored period 1 start is earlier than the current one, using
   ''' the start month as the year boundary. Example with a start in April of Y: in May of Y+1 the
   ''' month test passes and Y+1 &gt; Y gives True; in February of Y+1 the month is earlier, and
   ''' Y+1-1 = Y is not greater than Y, so False.
   ''' </summary>
   Private Function NenUpdateExeChk() As Boolean
      Dim wk_year As Integer
      Dim wk_month As Integer
      NenUpdateExeChk = False
      ' A blank start 1 never asks for a rollover; CreateBaseInfo has already warned about it.
      If SyukeiStart1BlankChk() Then
         Exit Function
      End If
      ' Year and month come from the formatted date text; a failed parse returns False, so no
      ' rollover runs.
      If Int32.TryParse(m_gBaseInfo.gTotal1.Total1Start.ToString("yyyy"), wk_year) = False Then
         Exit Function
      End If
      If Int32.TryParse(m_gBaseInfo.gTotal1.Total1Start.ToString("MM"), wk_month) = False Then
         Exit Function
      End If
      If Month(Now) >= wk_month Then
         If Year(Now) > wk_year Then
            NenUpdateExeChk = True
         End If
      Else
         If Year(Now) - 1 > wk_year Then
            NenUpdateExeChk = True
         End If
      End If

   End Function

   ''' <summary>
   ''' True when the period 1 start has any date in the year 1900 or is DateTime.MinValue;
   ''' CreateBaseInfo and NenUpdateExeChk read both as not set.
   ''' </summary>
   Private Function SyukeiStart1BlankChk() As Boolean
      SyukeiStart1BlankChk = False
      If m_gBaseInfo.gTotal1.Total1Start.ToString() = "" OrElse m_gBaseInfo.gTotal1.Total1Start.ToString("yyyy") = "1900" _
       OrElse m_gBaseInfo.gTotal1.Total1Start = System.DateTime.MinValue _
       OrElse IsDBNull(m_gBaseInfo.gTotal1.Total1Start) Then
         SyukeiStart1BlankChk = True
      End If
   End Function


   '--------------------------RUN_LINE-----------------------
   Dim someTextIWantToScroll As String = ""
   ''' <summary>
   ''' Width of the ticker window in characters; Form1_Load compares the message length with it to
   ''' choose scrolling or static text.
   ''' </summary>
   Dim numberOfCharactersToDisplay As Integer = 20 '更新する必要があるブロック
   ''' <summary>
   ''' The message repeated with single spaces until it is longer than the message plus the window,
   ''' so every Substring in Timer1_Tick stays inside it.
   ''' </summary>
   Dim scrollingTextSelector As String

   ''' <summary>
   ''' 1 when the message is longer than the window and Timer1_Tick scrolls it, 0 when the whole
   ''' message is shown as is.
   ''' </summary>
   Dim Timer_F As Integer = 0
End Class
