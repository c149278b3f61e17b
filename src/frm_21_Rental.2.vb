' Sets up the lending and returning screen: it reads settings, loads five start/end date pairs and
' the WAVE and 読書通帳 values, labels the controls and places the cursor for the first scan. The Load
' handler reads m_School_Mode, Flg_Cancel and Flg_YmdRep, which ReadXml fills. CreateNo2 opens its
' connection with m_Connection, which ReadXml also sets, so ReadXml has to run before either of
' them. The frm property must be set before the form loads, because its value picks which start-up
' branch runs at the end of Load. Other code can reach the loaded form through the shared instance
' property and push a user code, department, year, class or background colour into it.
Imports System.IO
Imports M_Button.clsSubButton
Imports System.Data.SqlClient
Imports VBReport7

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region " メンバー変数・プロパティ設定 "
    ''-----------------------------------------------------------------------------
    ''-- データセット用
    ''-----------------------------------------------------------------------------


#End Region

#Region "■初期処理"

    ''' <summary>
    ''' 他アプリ連動用にプロパティを設けるテスト 
    ''' </summary>
    Public Shared Property frm_21_RentalInstance As frm_21_Rental
        Get
            ' The field is shared by every instance. The Load handler stores the form here, so it
            ' holds the most recently loaded rental form until something else replaces it.
            Return _frm_21_Rental_Instance
        End Get
        Set(ByVal value As frm_21_Rental)
            _frm_21_Rental_Instance = value
        End Set
    End Property

    ''' <summary>
    ''' Reading returns the user-code box as it stands. Setting writes the box, then loads the
    ''' person's details and loan history for that code. It also fetches their message into
    ''' U_LibraryMessage, shows it in Mssage and moves the cursor to the book-code box, so the next
    ''' scan lands there.
    ''' </summary>
    Public Property txt_UserCodeText() As String
        Get
            Return Me.txt_GuestCode.Text
        End Get
        Set(ByVal value As String)
            '' Validated関連前
            Me.txt_GuestCode.Text = value
            ' 引数で値がフォームを呼び出し元から渡されたらマウスのイベントを発生カーソルを移し値を確定しコードを連動
            Call GetStudentInfo(Me.txt_GuestCode.Text)
            Call CreateRentalHistory(Me.txt_GuestCode.Text)

            U_LibraryMessage = ""
            'データベースからレコードを取得する
            U_LibraryMessage = GetUserMessage(value, Nothing)

            Mssage.Text = ""
            Mssage.Text = U_LibraryMessage

            '' 図書バーコードに移動
            Me.txt_BooksCode.Focus()
        End Set
    End Property

    ''' <summary>
    ''' 他アプリ連動用にプロパティを設けるテスト 
    ''' </summary>
    Public Property Uketorigakka As String
        Get
            Return Me._Uketorigakka
        End Get
        Set(ByVal value As String)
            ' Each of these three setters copies its value into the matching Select field used for
            ' the drop-down lists. Only UketoriClass also calls Update1, so set the department and
            ' the year first and the class last, or Update1 runs with the old department and year.
            Me._Uketorigakka = value
            'ドロップリストセット用
            Me.SelectGakka = value
        End Set
    End Property
    Public Property Uketorigakunen As Integer
        Get
            Return Me._Uketorigakunen
        End Get
        Set(ByVal value As Integer)
            Me._Uketorigakunen = value
            'ドロップリストセット用
            Me.SelectGakunen = value
        End Set
    End Property

    Public Property UketoriClass As String
        Get
            Return Me._UketoriClass
        End Get
        Set(ByVal value As String)
            Me._UketoriClass = value
            'ドロップリストセット用
            Me.SelectClass = value
            ' Update1 receives the Select fields, not the backing fields, so it sees whatever
            ' department and year were last put into SelectGakka and SelectGakunen.
            Update1(Me.SelectGakka, Me.SelectGakunen, Me.SelectClass)
        End Set
    End Property
    ''' <summary>
    ''' Setting stores the colour and paints the form background through CColor. Reading returns the
    ''' stored colour, which does not follow later changes made to Me.BackColor by other means.
    ''' </summary>
    Public Property UBackColor() As Color
        Set(ByVal BackC As System.Drawing.Color)
            _UBackColor = BackC
            Call CColor(_UBackColor)
        End Set
        Get
            Return _UBackColor
        End Get
    End Property
    ''' <summary>
    ''' Only the form's own BackColor is set; child controls pick it up only where their own colour
    ''' is left unset.
    ''' </summary>
    Private Sub CColor(ByVal BackC As Color)
        Me.BackColor = BackC
        Dim ua As Color
    End Sub

    ''' <summary>
    ''' Stores the start-up mode in frm_WK. The Load handler recognises only "kasidasi", "henkyaku"
    ''' and the empty string; any other value skips all three focus and message branches at the end
    ''' of Load.
    ''' </summary>
    Public Property frm() As String
        Set(ByVal KeepWay As String)
            frm_WK = KeepWay
        End Set
        Get
            Return frm_WK
        End Get
    End Property

    ''' -------------------------------------------------------------
    ''' <summary>
    ''' 各種オブジェクトのインスタンス
    ''' </summary>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------------
    Private Sub clsInitialization()

        '-- データベースオブジェクト作成
        m_clsResql = New clsReSql
        ' The connection is created without a connection string, so it must be given one before
        ' Open is called, or Open throws.
        m_oleConn = New SqlConnection() ' データベース接続
    End Sub

#End Region

    ''' <summary>
    ''' Reads the first row of T＿基本情報. The five start/end date pairs go into txt_Date1 to txt_Date10
    ''' in the order start1, end1, start2, end2, and so on; WAVE1 to WAVE3 and 読書通帳 are copied too.
    ''' Any further rows are ignored.
    ''' </summary>
    Private Sub CreateNo2()
        Dim cnn As SqlClient.SqlConnection = New SqlClient.SqlConnection
        Dim cmd As New SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader = Nothing
        Dim SQL As String

        ' Every value is read back by column name, so the column order in this list does not
        ' matter.
        SQL = "SELECT 長期スタート1, "                  ' 01
        SQL = SQL & "長期エンド1, "                     ' 02
        SQL = SQL & "長期スタート2,"                    ' 03
        SQL = SQL & "長期エンド2, "                     ' 04
        SQL = SQL & "長期スタート3,"                    ' 05
        SQL = SQL & "長期エンド3, "                     ' 06
        SQL = SQL & "長期スタート4,"                    ' 07
        SQL = SQL & "長期エンド4, "                     ' 08
        SQL = SQL & "長期スタート5,"                    ' 09
        SQL = SQL & "長期エンド5, "                     ' 10
        SQL = SQL & "WAVE1, "                           ' 11
        SQL = SQL & "WAVE2,"                            ' 12
        SQL = SQL & "WAVE3,"
        SQL = SQL & "読書通帳 " '20201223追加
        SQL = SQL & "FROM T＿基本情報"                    ' 基本（固定）
        Try
            cnn.ConnectionString = m_Connection
            cmd.Connection = cnn
            cmd.CommandText = SQL

            ' If the table has no rows, Read returns False and the first column access throws. The
            ' Catch then shows that message and none of the fields are changed.
            cnn.Open()
            rd = cmd.ExecuteReader()
            rd.Read()

            ' A null date becomes the fixed value 1900/1/1 rather than keeping an earlier value,
            ' so 1900/1/1 in any txt_Date field means the column was empty. The literal is parsed
            ' using the current culture's date rules.
            If rd("長期スタート1") Is DBNull.Value Then
                '■[v2.0]：[厳守]：データベースに接続できる場合に限って、実行する
                txt_Date1 = CType("1900/1/1", Date)
            Else
                txt_Date1 = rd("長期スタート1")
            End If

            If rd("長期エンド1") Is DBNull.Value Then
                txt_Date2 = CType("1900/1/1", Date)
            Else
                txt_Date2 = rd("長期エンド1")
            End If

            If rd("長期スタート2") Is DBNull.Value Then
                txt_Date3 = CType("1900/1/1", Date)
            Else
                txt_Date3 = rd("長期スタート2")
            End If

            If rd("長期エンド2") Is DBNull.Value Then
                txt_Date4 = CType("1900/1/1", Date)
            Else
                txt_Date4 = rd("長期エンド2")
            End If

            If rd("長期スタート3") Is DBNull.Value Then
                txt_Date5 = CType("1900/1/1", Date)
            Else
                txt_Date5 = rd("長期スタート3")
            End If

            If rd("長期エンド3") Is DBNull.Value Then
                txt_Date6 = CType("1900/1/1", Date)
            Else
                txt_Date6 = rd("長期エンド3")
            End If

            If rd("長期スタート4") Is DBNull.Value Then
                txt_Date7 = CType("1900/1/1", Date)
            Else
                txt_Date7 = rd("長期スタート4")
            End If

            If rd("長期エンド4") Is DBNull.Value Then
                txt_Date8 = CType("1900/1/1", Date)
            Else
                txt_Date8 = rd("長期エンド4")
            End If

            If rd("長期スタート5") Is DBNull.Value Then
                txt_Date9 = CType("1900/1/1", Date)
            Else
                txt_Date9 = rd("長期スタート5")
            End If

            If rd("長期エンド5") Is DBNull.Value Then
                txt_Date10 = CType("1900/1/1", Date)
            Else
                txt_Date10 = rd("長期エンド5")
            End If

            ' Unlike the dates, a null WAVE column leaves WAV1 unchanged, so a value loaded
            ' earlier, for instance by GetConfigData, survives; the same holds for WAVE2 and
            ' WAVE3.
            If rd("WAVE1") Is DBNull.Value Then
            Else
                WAV1 = rd("WAVE1")
            End If

            If rd("WAVE2") Is DBNull.Value Then
            Else
                WAV2 = rd("WAVE2")
            End If


            If rd("WAVE3") Is DBNull.Value Then
            Else
                WAV3 = rd("WAVE3")
            End If

            ' BankbookCK is likewise overwritten only when the column holds a value.
            If rd("読書通帳") Is DBNull.Value Then
                '20201223
            Else
                BankbookCK = rd("読書通帳")
            End If


        Catch expExCep As Exception
            ' Any failure, including connection and SQL errors, is shown in a message box and not
            ' rethrown. The caller then continues with whatever values the fields already had.
            MsgBox(expExCep.Message)
        Finally
            ' rd is still Nothing if the failure came before ExecuteReader. The reader is closed
            ' before its connection.
            If rd IsNot Nothing Then
                rd.Close()
            End If

            If cnn IsNot Nothing Then
                cnn.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs when the form loads. It chooses the code-entry layout, starts the clear timer, and
    ''' fills both date pickers, today's counts and the mode-dependent labels. It then builds the
    ''' grid table and prepares focus and message according to frm_WK.
    ''' </summary>
    Private Sub frm_KH_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '''
        ''' 現在のイベントがDBバージョンで無い場合
        ''' 　バーコード入力後、図書バーコードにフォーカスを移す
        '''

        Dim base_kiriwake As Integer

        ' The combined single-box entry is used only when all four start and end numbers are set.
        ' If any of them is 0, the separate user and book boxes are kept; for example, BookStartNo
        ' 1 and BookEndNo 0 give base_kiriwake 0.
        If m_gBaseInfo.BookStartNo = 0 OrElse m_gBaseInfo.BookEndNo = 0 OrElse m_gBaseInfo.StudentStartNo = 0 OrElse m_gBaseInfo.StudentEndNo = 0 Then
            base_kiriwake = 0
        Else
            base_kiriwake = 1
        End If

        If base_kiriwake = 1 Then

            ' With the combined box shown, the user box and the search button are disabled. The
            ' branches at the end of Load then focus txt_AllCode.
            Group_Code.Visible = True

            '利用者バーコードを読ませないようにする
            txt_GuestCode.ReadOnly = True
            txt_GuestCode.Enabled = False
            txt_GuestCode.TabStop = False
            btn_Search.Enabled = False

            '図書バーコードを読ませるようにする
            txt_BooksCode.ReadOnly = True
            txt_BooksCode.Enabled = True
            txt_BooksCode.TabStop = True

        End If

        Call CreateNo()

        Dim ua As Color

        'クリアタイマーをセット(FormLoad内(InitializeComponent()の後ろに)いれるとｷｬｯｼｭしてしまう)
        If m_gBaseInfo.ClearTime = 0 Then
            Timer_Clear.Enabled = False
        Else
            ' ClearTime is used directly as the timer interval in milliseconds, and 0 turns the
            ' automatic clear off.
            Timer_Clear.Enabled = True
            Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If

        '　F5ボタンを使えるようにする
        Me.KeyPreview = True


        '他アプリ連動用にプロパティを設けるテスト 
        frm_21_RentalInstance = Me

        'プログレスメッセージ
        lbl_Progress.Visible = False

        lbl_Progress.Text = "現在集計中です。" & vbCrLf & vbCrLf & _
                            "しばらくお待ちください。"
        ' The label is centred on the form: with a form 800 wide and a label 200 wide, Left
        ' becomes 300. The division yields a Double, which is rounded when stored in the Integer
        ' property.
        lbl_Progress.Left = (Me.Width - lbl_Progress.Width) / 2
        lbl_Progress.Top = (Me.Height - lbl_Progress.Height) / 2


        '　イメージの取得先を決定
        ImagePath = Application.StartupPath & "\Images\"

        ' スクロールバー幅取得(スクロールバーの幅がデフォルトの0だと画面が崩れるため、スクロール幅を取得して設定)
        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth

        ' The cancel button is disabled here in every case. The later Flg_Cancel check can only
        ' disable it, so nothing in Load turns it back on.
        btu_Torikesi.Enabled = False

        ' InitForm is 1 only while the two date pickers below are filled, and it is reset to 0
        ' afterwards.
        InitForm = 1        '初期処理を行なう

        '-- 当日返却への対応
        STR_DATES_RENTAL = Format(Now, "yyyy/MM/dd")
        ' The label shows the date followed by the short weekday name in brackets. Any 元 is
        ' replaced by 1 before the text is parsed back as a date below.
        lbl_Kasidasi.Text = STR_DATES_RENTAL & Format(Now, "(ddd)")
        lbl_Kasidasi.Text = Replace(lbl_Kasidasi.Text, "元", "1")

        ' Year, month and day are taken from the label text to build a midnight value, so no time
        ' of day is carried into the picker or Nitiji_K.
        WK_Year = CType(lbl_Kasidasi.Text, Date).Year
        WK_Month = CType(lbl_Kasidasi.Text, Date).Month
        WK_Day = CType(lbl_Kasidasi.Text, Date).Day

        dtp_Now.Value = New Date(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
        ' The picker's CustomFormat is set to the text that GetWareki returns for the same date.
        dtp_Now.CustomFormat = main.MC.Str.GetWareki(dtp_Now.Value)
        Nitiji_K = dtp_Now.Value


        ' The due date is today plus IndRenPer_S01 days, counted from Now; a period of 14 puts the
        ' return date two weeks from today.
        STR_DATES_RETURN = Format(DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01, Now), "yyyy/MM/dd")

        lbl_Yotei.Text = main.MC.Str.GetWareki(CType(STR_DATES_RETURN, Date)) & Format(CType(STR_DATES_RETURN, Date), "(ddd)")
        WK_Year = CType(STR_DATES_RETURN, Date).Year
        WK_Month = CType(STR_DATES_RETURN, Date).Month
        WK_Day = CType(STR_DATES_RETURN, Date).Day

        ' Like dtp_Now, the due-date picker gets midnight of that day, and Nitiji_H keeps that
        ' value.
        dtp_HenkouYotei.Value = New Date(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
        dtp_HenkouYotei.CustomFormat = main.MC.Str.GetWareki(dtp_HenkouYotei.Value)
        Nitiji_H = dtp_HenkouYotei.Value


        InitForm = 0        '初期処理を行なわない

        no2.Enabled = False

        ' Today's lending count and the return count are shown with thousands separators, so 1234
        ' appears as 1,234.
        txt_Rental.Text = Format(getRentalDataCount_Today(), "#,##0")
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")


        '取消ボタンを使用不可
        If Flg_Cancel = 0 Then 'キャンセルを許可しない
            btu_Torikesi.Enabled = False
        End If

        ' Flg_YmdRep 0 disables both date-change buttons; any other value leaves them as they are.
        If Flg_YmdRep = 0 Then    '日付変更を許可しない
            btu_Henkou.Enabled = False
            Button1.Enabled = False
        End If

        ' Mode 0 gives the hiragana labels and any other value gives the 貸出返却 labels. The buttons
        ' with empty text are the same in both modes.
        If m_School_Mode = 0 Then   ' 通常モード
            Text = "かりる・かえす"                                             ' フォームタイトル
            lbl_Kasidasi_Etc.Text = "かりる日"                                  ' 貸出日                                上段
            lbl_Yotei_Etc.Text = "かえす日"                                     ' 返却予定日                            上段
            lbl_Rental.Text = "かりたかず"                                      ' 本日貸出数                            左下
            lbl_Return.Text = "かえしたかず"                                    ' 本日返却数                            左下
            Group_Riyousya.Text = "かりる人のばんごうをにゅうりょくしてください。" ' 利用者番号（利用者に対する指示）       利用者関連
            lbl_Riyousya.Text = "ばんごう"                                      ' 利用者ラベル                          利用者関連
            lbl_Gakunen_Etc.Text = "ねん"                                       ' 学年                                  利用者関連
            lbl_KojinKasidasi.Text = "かりたかず"                               ' 貸出数                                利用者関連
            Label6.Text = "とりおき"                                            ' ボタン下部Ｃ                          利用者関連
            lbl_KojinMihenkyaku.Text = "かりている"                             ' 未返却数                              利用者関連
            lbl_KojinEntai.Text = "かえしてない"                                      ' 延滞冊数（延滞にたいする指示）        利用者関連
            lbl_KojinYoyaku.Text = "よやくのかず"                               ' 予約冊数     利用者関連
            Group_Siryou.Text = "本のばんごうをにゅうりょくしてください。"      ' 資料番号（資料入力に関する指示）      資料番号関連
            lbl_Siryou.Text = "ばんごう"                                        ' 資料入力                              資料番号関連
            btu_Kasidasi.text = "かりる" & vbNewLine & "(F1)"                        ' 貸出ボタンラベル                          ' 左ボタン
            btu_Henkyaku.text = "かえす" & vbNewLine & "(F2)"                        ' 返却ボタンラベル                          ' 左ボタン
            btu_Yoyaku.text = ""                                                ' 予約ボタンラベル                          ' 左ボタン
            btu_Torikesi.text = "とりけし" & vbNewLine & "(F4)"                      ' 取消ボタンラベル                          ' 左ボタン
            btu_Henkou.text = "かえす日" & vbNewLine & "(F5)"                        ' 日付変更ボタンラベル                      ' 左ボタン
            btu_Class.text = ""                                                 ' ｸﾗｽ切り替えボタンラベル                    ' 左ボタン
            btu_Clear.text = "クリア" & vbNewLine & "(F7)"                           ' クリアボタンラベル                        ' 左ボタン
            btn_Rireki.text = ""                                                ' 個人履歴ボタンラベル                      ' 左ボタン
            no2.text = "-"                                                      ' No.2                                      ' 左ボタン
            btu_Close.text = "おわり" & vbNewLine & "(F1 0)"                         ' 終了ボタンラベル                          ' 左ボタン
            lbl_Proc.Text = "本をかりる"
        Else                        ' 学校モード
            Text = "貸出返却"
            lbl_Kasidasi_Etc.Text = "貸出日"
            lbl_Yotei_Etc.Text = "返却日"
            lbl_Rental.Text = "本日貸出冊数"
            lbl_Return.Text = "本日返却冊数"
            Group_Riyousya.Text = "借りる人の番号を入力して下さい。"
            lbl_Riyousya.Text = "番　号"
            lbl_Gakunen_Etc.Text = "学年"
            lbl_KojinKasidasi.Text = "貸出冊数"
            lbl_KojinMihenkyaku.Text = "未返却冊数"
            lbl_KojinEntai.Text = "延滞冊数"
            lbl_KojinYoyaku.Text = "予約冊数"
            Label6.Text = "取り置き"
            Group_Siryou.Text = "本の番号を入力してください。"
            lbl_Siryou.Text = "番　号"
            btu_Kasidasi.text = "貸出" & vbNewLine & "(F1)"
            btu_Henkyaku.text = "返却" & vbNewLine & "(F2)"

            btu_Yoyaku.text = ""                                                ' 予約ボタンラベル                          ' 左ボタン
            btu_Torikesi.text = "直前取消" & vbNewLine & "(F4)"                      ' 取消ボタンラベル                          ' 左ボタン

            btu_Henkou.text = "予定日変更" & vbNewLine & "(F5)"                      ' 日付変更ボタンラベル                      ' 左ボタン
            btu_Class.text = ""                                                 ' ｸﾗｽ切り替えボタンラベル                    ' 左ボタン
            btu_Clear.text = "画面クリア" & vbNewLine & "(F7)"                       ' クリアボタンラベル                        ' 左ボタン
            btn_Rireki.text = ""                                                ' 個人履歴ボタンラベル                      ' 左ボタン
            no2.text = "-"                                                      ' No.2                                      ' 左ボタン
            btu_Close.text = "終　了" & vbNewLine & "(F1 0)"                         ' 終了ボタンラベル                          ' 左ボタン
            lbl_Proc.Text = "貸出"
        End If

        '貸出返却データセットテーブル作成（貸出返却書込みデータの取得）

        Call CreateTable()

        '表示項目の書式設定
        Call CreateDGStyle()

        ' FormInfoClear runs here and again inside each start-up branch below.
        FormInfoClear(True)

        ' The three branches repeat the same steps and differ in three ways: the lbl_Proc message
        ' index, which box gets focus when the combined box is hidden, and whether
        ' T_LibraryMessage is fetched again. "kasidasi" focuses the user box, "henkyaku" the book
        ' box, and the empty string the user box.
        If frm_WK = "kasidasi" Then

            ' Any visible date picker gets focus and an ESC key to close its drop-down, and is
            ' then hidden.
            If dtp_HenkouYotei.Visible = True Then
                dtp_HenkouYotei.Focus()
                SendKeys.Send("{ESC}")
                dtp_HenkouYotei.Visible = False
            End If

            If dtp_Now.Visible = True Then
                dtp_Now.Focus()
                SendKeys.Send("{ESC}")
                dtp_Now.Visible = False
            End If

            Cls = 0

            ' This overwrites the mode-dependent lbl_Proc text set above with message 10; the
            ' return branch uses message 11.
            lbl_Proc.Text = m_LOCAL_MSG(10)

            Color_Chenge()


            FormInfoClear(True)

            ' 本の名前もクリアするように
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            'ラベルテキストのクリア
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            Mssage.Text = ""

            If Group_Code.Visible = True Then

                txt_AllCode.Focus()           '1つにまとめたテキストへ

                Mssage.BackColor = System.Drawing.Color.LightYellow

            Else
                txt_GuestCode.ReadOnly = False
                txt_GuestCode.Enabled = True
                txt_GuestCode.TabStop = True
                btn_Search.Enabled = True
                txt_GuestCode.Focus()

                Mssage.BackColor = System.Drawing.Color.LightYellow
            End If
            ' 次に何をするか ＵＩ表示とメッセージを再取得
            Mssage.Text = T_LibraryMessage
            ' The lending and return branches show T_LibraryMessage as it already stands; only the
            ' empty-string branch fetches it again through GetLibraryMessage.
            Call Chenge_Color(1)

        ElseIf frm_WK = "henkyaku" Then

            If dtp_HenkouYotei.Visible = True Then
                dtp_HenkouYotei.Focus()
                SendKeys.Send("{ESC}")
                dtp_HenkouYotei.Visible = False
            End If

            If dtp_Now.Visible = True Then
                dtp_Now.Focus()
                SendKeys.Send("{ESC}")
                dtp_Now.Visible = False
            End If

            Cls = 0

            lbl_Proc.Text = m_LOCAL_MSG(11)

            Color_Chenge()


            FormInfoClear(True)

            ' 本の名前もクリアするように
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            'ラベルテキストのクリア
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            Mssage.Text = ""

            If Group_Code.Visible = True Then

                txt_AllCode.Focus()           '1つにまとめたテキストへ

                Mssage.BackColor = System.Drawing.Color.LightYellow
            Else
                '図書バーコードへ
                txt_GuestCode.ReadOnly = True
                ' In return mode with separate boxes, the user box is locked and the book box is
                ' enabled and focused, so the first scan goes to the book box.
                txt_GuestCode.Enabled = False
                txt_GuestCode.TabStop = False
                btn_Search.Enabled = False

                txt_BooksCode.Enabled = True
                txt_BooksCode.TabStop = True
                txt_BooksCode.Focus()
            End If
            ' 次に何をするか ＵＩ表示とメッセージを再取得
            Mssage.Text = T_LibraryMessage
            Call Chenge_Color(1)


        ElseIf frm_WK = "" Then

            If dtp_HenkouYotei.Visible = True Then
                dtp_HenkouYotei.Focus()
                SendKeys.Send("{ESC}")
                dtp_HenkouYotei.Visible = False
            End If

            If dtp_Now.Visible = True Then
                dtp_Now.Focus()
                SendKeys.Send("{ESC}")
                dtp_Now.Visible = False
            End If

            Cls = 0

            lbl_Proc.Text = m_LOCAL_MSG(10)

            Color_Chenge()


            FormInfoClear(True)

            ' 本の名前もクリアするように
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            'ラベルテキストのクリア
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            Mssage.Text = ""

            If Group_Code.Visible = True Then

                txt_AllCode.Focus()           '1つにまとめたテキストへ

                Mssage.BackColor = System.Drawing.Color.LightYellow
            Else
                '利用者バーコードへ
                txt_GuestCode.ReadOnly = False
                txt_GuestCode.Enabled = True
                txt_GuestCode.TabStop = True
                btn_Search.Enabled = True
                txt_GuestCode.Focus()

                Mssage.BackColor = System.Drawing.Color.LightYellow
            End If
            '2015.10.10 ここでDBから取得する 
            T_LibraryMessage = GetLibraryMessage()

            ' 次に何をするか ＵＩ表示とメッセージを再取得
            Mssage.Text = T_LibraryMessage
            Call Chenge_Color(1)

        End If

        'バーコードMAX設定
        'コンフィグでフォーマット指定してある場合
        If m_bOthersBookNo1 Then
            ' A configured custom book-number format raises the limit to 20 characters for the
            ' book box and the combined box, and the guest check below does the same for user
            ' codes. When no flag applies, the existing MaxLength stays.
            txt_BooksCode.MaxLength = 20
            txt_AllCode.MaxLength = 20
        End If
        If m_bOthersGuestNo1 Then
            txt_GuestCode.MaxLength = 20
            txt_AllCode.MaxLength = 20
        End If
        CD_FLG = main.MC.Ctr.GetCD_FLG()
        CD_FLG2 = main.MC.Ctr.GetCute_CD_FLG()

        ' A true CD_FLG2, from GetCute_CD_FLG, also raises the book and combined limits to 20.
        If CD_FLG2 = True Then
            txt_BooksCode.MaxLength = 20
            txt_AllCode.MaxLength = 20
        End If

    End Sub


#Region " コンフィグデータの取得 "
    ''' <summary>
    ''' Reads the first three child elements of WaveHensyu.xml in the Wave folder beside the program
    ''' into WAV1, WAV2 and WAV3, in document order. A missing child leaves its WAV value unchanged.
    ''' CreateNo2 writes the same fields from the database when those columns are non-null, so
    ''' whichever of the two runs later decides the values.
    ''' </summary>
    Private Sub GetConfigData()

        Dim doc As New XML.XmlDocument
        Dim ELW As System.Xml.XmlElement
        Dim EL As System.Xml.XmlElement
        Dim i As Long
        ' With no resolver, external DTDs and entities are not fetched while loading.
        doc.XmlResolver = Nothing
        ' Load runs outside the Try, so a missing file or malformed XML raises an exception to the
        ' caller instead of showing the message box.
        doc.Load(Application.StartupPath & "\Wave\WaveHensyu.xml")
        Try
            EL = doc.DocumentElement
            ELW = CType(EL.FirstChild, System.Xml.XmlElement)
            ' The loop counts the root's children but walks ELW by NextSibling, and only the first
            ' three children are used. Every child must be an element; an empty one reads as empty
            ' text. A comment or whitespace node between elements makes the cast to XmlElement
            ' fail, and that failure is not an XmlException.
            For i = 0 To EL.ChildNodes.Count - 1
                Select Case i
                    Case 0
                        WAV1 = ELW.InnerText
                    Case 1
                        WAV2 = ELW.InnerText
                    Case 2
                        WAV3 = ELW.InnerText
                End Select
                ELW = CType(ELW.NextSibling, System.Xml.XmlElement)
            Next i

            doc = Nothing
        Catch exp As XML.XmlException
            MessageBox.Show(exp.Message)

        End Try

    End Sub
#End Region

#Region " ReadXml "
    ''' <summary>
    ''' Reads settings from the XML file whose path is in School. It streams through every node and
    ''' takes the text of each Mode, UseMstDir, Flg_Cancel, Flg_YmdRep and Flg_Yayakumei element
    ''' wherever it appears. If the file does not exist, these settings keep their previous values,
    ''' while the connection strings below are always set.
    ''' </summary>
    Private Sub ReadXml()
        Dim bResult As Boolean = False
        ' Cls and TC are reset to 0 whether or not the file exists.
        Cls = 0
        TC = 0
        If (IO.File.Exists(School)) Then
            Dim sKey As Integer = 1
            Using read As New XML.XmlTextReader(School)
            read.XmlResolver = Nothing
            While (read.Read())
                Dim value As String = read.LocalName

                ' ReadString returns the element's text and moves the reader past it. An empty or
                ' non-numeric Mode makes CType throw, and with no Try here the exception reaches
                ' the caller.
                If (value = "Mode") Then    '
                    m_School_Mode = CType(read.ReadString, Integer)
                End If
                If (read.LocalName = "UseMstDir") Then               ' 利用する台帳のタイプを取得
                    m_Strubg = read.ReadString
                End If

                ' The Load handler compares Flg_Cancel and Flg_YmdRep with 0 to decide whether to
                ' disable the cancel and date-change buttons.
                If (read.LocalName = "Flg_Cancel") Then               ' 取消処理を許可する（１）しない（０）
                    Flg_Cancel = read.ReadString
                End If

                If (read.LocalName = "Flg_YmdRep") Then               ' 日付の変更を許可する（１）しない（０）
                    Flg_YmdRep = read.ReadString
                End If

                If (read.LocalName = "Flg_Yayakumei") Then               ' 資料や名前に表示される数字の扱い(省略)（０）(０以外（１）)
                    Flg_Yayakumei = read.ReadString
                End If

            End While
            End Using
        End If

        ' Cn2 receives the connection string from GetKanendoConnection and m_Connection_Kanendo
        ' copies it, so both hold the same text. m_Connection, which CreateNo2 uses, comes from
        ' GetServerConnection.
        Cn2.ConnectionString = main.MC.Str.GetKanendoConnection()
        m_Connection = main.MC.Str.GetServerConnection()                ' 貸出しログ＝ローカル
        m_Connection_Kanendo = Cn2.ConnectionString

    End Sub

#End Region

End Class
