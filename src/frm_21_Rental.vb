' Sets up a Windows Forms screen whose state is held in fields: SQL Server connections, commands
' and readers, DataTables, per-medium code arrays, work values for the current item, and saved
' values of the previous operation. The constructor runs in a fixed order. ReadXml runs first,
' then ClsSerchCute is connected with m_Connection and asked for two record counts. Configuration,
' CreateNo2 and clsInitialization follow, and the connection is handed over again. The designer
' controls are then built, the BaseInfo is stored, and m_clsResql.Bai fills the medium arrays
' last. Dispose releases the designer's component container before the base form.
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two independent connection and command pairs; a SqlConnection without multiple active result
    ''' sets allows only one open reader at a time, so a second pair can run another query while a
    ''' reader holds the first.
    ''' </summary>
    Private Cn As New SqlClient.SqlConnection
    Private SQL As SqlClient.SqlCommand
    Private Cn2 As New SqlClient.SqlConnection
    Private SQL2 As SqlClient.SqlCommand
    ''' <summary>
    ''' Year, month and day are kept as separate integers, and all three are 0 until code assigns
    ''' them.
    ''' </summary>
    Private WK_Year As Integer                  '2006/10/17 追加（年）
    Private WK_Month As Integer                 '2006/10/17 追加（月）
    Private WK_Day As Integer                   '2006/10/17 追加（日）
    Private WAV1 As String
    Private WAV2 As String
    Private WAV3 As String
    Private BankbookCK As String                '2012/02/17 追加
    ''' <summary>
    ''' oCommand, oCmd and m_oCommand are created with the form, while oDataReader and dr stay
    ''' Nothing until an ExecuteReader result is assigned to them.
    ''' </summary>
    Private oCommand As New SqlClient.SqlCommand
    Private oDataReader As SqlClient.SqlDataReader
    Private oCmd As New SqlClient.SqlCommand
    Private dr As SqlClient.SqlDataReader
    Private Yoyaku_f As Integer = 0
    Private Y_cnt As Integer = 0
    ''' <summary>
    ''' Work values for one item; the initializers set them to empty strings and zeros when the form
    ''' object is created.
    ''' </summary>
    Private W_ISBN As String = ""
    Private W_本体価格 As Integer = 0
    Private W_著者名 As String = ""
    Private W_出版社 As String = ""
    Private W_頁数 As Integer = 0
    Private W_分類記号 As String = ""
    Private W_書名 As String = ""
    ''' <summary>
    ''' Set once to the clock time when the form object is constructed and never advanced on its
    ''' own, so code reading dt sees that moment unless it reassigns the field.
    ''' </summary>
    Private dt As DateTime = Now
    Private BankBookClass As String = ""
    Private BankBookName As String = ""

    Private m_oCommand As New SqlClient.SqlCommand
    Private CD_FLG As Boolean
    Private CD_FLG2 As Boolean
    Private Cute_Len As Integer
    Private Riyousya_Ck As Double
    Private MaxRental_S As Integer                         ' 2008/06/30 追加　冊数
    Private MaxRentalCountFlag_S As Integer                '2008/06/30 追加　印け無し
    Private IndRenPer_S As Integer                    '2008/07/26 
    Private RentalPeriodFlag_S As Integer             '2008/07/26 

    Private ERR_F As Integer = 0

    Private hForm5 As Form2

    ''' <summary>
    ''' WithEvents lets handlers attach to this table's events through Handles clauses; it and the
    ''' tables below start out empty when the form is created.
    ''' </summary>
    Friend WithEvents m_tblRental As New DataTable
#Region "do"

    Friend WithEvents m_tblRental_WK1 As New DataTable
    Friend WithEvents m_tblRental_WK2 As New DataTable
    Friend WithEvents m_tblRental_WK3 As New DataTable
    Friend WithEvents m_tblRental_WK4 As New DataTable
    Friend WithEvents m_tblRental_Kanendo As New DataTable
    Friend WithEvents DataTable_WK As New DataTable
#End Region

    Private m_gBaseInfo As BaseInfo

    Private m_School_Mode As Integer                        '機能制御 0が通常　1はキャンセル無し
    Private m_Strubg As String
    ''' <summary>
    ''' Path of the XML settings file in the folder the executable started from; a startup folder X
    ''' gives X\SpJrConfig.xml.
    ''' </summary>
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"

    ''' <summary>
    ''' Declared with upper bound 33, so it holds 34 message strings at indices 0 through 33.
    ''' </summary>
    Friend m_LOCAL_MSG(33) As String
    Private Flg_Cancel As Integer
    Private Flg_YmdRep As Integer                           '貸出最終日
    Private Flg_Yayakumei As String                         '枠外の予約席名
    Private m_Connection_Kanendo As String
    Private ImagePath As String
    Private VerticalScrollBarWidth As Integer

    Private STR_DATES_RENTAL As String = ""
    Private STR_DATES_RETURN As String = ""
    Private STR_DATES_RETURN2 As String = ""
    Private STR_DATEW_RENTAL As String = ""
    Private STR_DATEW_RETURN As String = ""
    Private T_LibraryMessage As String = ""
    Private U_LibraryMessage As String = ""
    Private m_strGuestType As String = "0"

    Private m_clsResql As clsReSql = Nothing
    Private m_oleConn As SqlClient.SqlConnection = Nothing
    Private m_Connection As String

    '利用可能媒体区分一覧
    Private m_strMedium() As String                     '媒体名
    ''' <summary>
    ''' These ten pairs of arrays are unsized. The constructor's last step passes them to
    ''' m_clsResql.Bai along with m_strMedium and m_iMediumCount, so they are Nothing until that
    ''' call or other code assigns them.
    ''' </summary>
    Private m_ikMedium1() As Integer                    '媒体区分1
    Private m_isMedium1() As Integer                    '資料状態1(その媒体の資料としての状態)
    Private m_ikMedium2() As Integer                    '媒体区分2
    Private m_isMedium2() As Integer                    '資料状態2(その媒体の資料としての状態)
    Private m_ikMedium3() As Integer                    '媒体区分3
    Private m_isMedium3() As Integer                    '資料状態3(その媒体の資料としての状態)
    Private m_ikMedium4() As Integer                    '媒体区分4
    Private m_isMedium4() As Integer                    '資料状態4(その媒体の資料としての状態)
    Private m_ikMedium5() As Integer                    '媒体区分5
    Private m_isMedium5() As Integer                    '資料状態5(その媒体の資料としての状態)
    Private m_ikMedium6() As Integer                    '媒体区分6
    Private m_isMedium6() As Integer                    '資料状態6(その媒体の資料としての状態)
    Private m_ikMedium7() As Integer                    '媒体区分7
    Private m_isMedium7() As Integer                    '資料状態7(その媒体の資料としての状態)
    Private m_ikMedium8() As Integer                    '媒体区分8
    Private m_isMedium8() As Integer                    '資料状態8(その媒体の資料としての状態)
    Private m_ikMedium9() As Integer                    '媒体区分9
    Private m_isMedium9() As Integer                    '資料状態9(その媒体の資料としての状態)
    Private m_ikMedium10() As Integer                    '媒体区分10
    Private m_isMedium10() As Integer                    '資料状態10(その媒体の資料としての状態)

    '資料の利用可不可判定用
    Private m_ikMedium(50) As Integer                     '媒体区分
    Private m_isMedium(50) As Integer                     '資料状態
    Private m_iMediumCount As Integer
    Private Id As Integer

    Private chk_baitai As Integer = 0
    Private ClearTime As Integer
    Private BOOKID As Double
    Private VW As String



    Private m_strBeforeGuest As String                              '戻るボタン用貸出/返却利用者番号
    Private m_strBeforeGakka As String                              '戻るボタン用学科
    Private m_strBeforeGakunen As String                            '戻るボタン用学年
    '*** 2005.09.17 追加ココカラ *****************************
    Private m_strBeforeClass As String                              '戻るボタン用クラス
    Private m_strBeforeSimei As String                              '戻るボタン用生徒名
    Private m_strBeforeSyoribi As String                            '戻るボタン用処理日時
    Private m_strBeforeBookNo As String                             '戻るボタン用利用図書番号
    Private m_strBeforeBookName As String                           '戻るボタン用図書名
    Private m_strBeforeSeikyu As String                             '戻るボタン用請求/不要利用者番号
    Private m_strBeforeSyori As String                              '戻るボタン用処理
    Private m_strBeforeTime As String                               '戻るボタン用処理時刻
    '*** 2005.09.17 追加ココマデ *****************************
    Private Nitiji_K As String                                      '待ち組の期間終了日
    Private Nitiji_H As String                                      '待ち組みの貸出終了日
    Public Cls As Integer
    Private TC As Integer
    Private Jyoseki As Boolean
    Private cFumei As Boolean

    Private Baitai() As String
    ''' <summary>
    ''' Unsized arrays; baitaiCount is a separate integer and is not derived from their lengths.
    ''' </summary>
    Private kBaitai1() As Integer                                   '媒体区分1                     2006/10/23
    Private sBaitai1() As Integer                                   '資料状態1(その媒体の資料としての状態)　　2006/10/23
    Private kBaitai2() As Integer                                   '媒体区分2                     2006/10/23
    Private sBaitai2() As Integer                                   '資料状態2(その媒体の資料としての状態)　　2006/10/23
    Private baitaiCount As Integer
    Private S_baitai As String
    Private m_iKojinKasidasi As Integer = 0                         ' 利用者個人貸出制限数　2010/02/08 追加
    Private m_iKojinMihenkyaku As Integer = 0                       ' 利用者個人返却期限延長数　2010/02/08 追加
    Private m_iEntai As Integer = 0                                 ' 利用者個人返却期限延長回数　2010/02/08 追加
    Private m_strStart As String = "Start"                          ' スタート  2010/02/08 追加
    Private m_strEnd As String = "End"                              '　終わり　 2010/02/08 追加
    Private m_ClsSerchCute As ClsSerchCute = Nothing

    Private m_bOthersBookNo1 As Boolean = False
    Private m_bOthersGuestNo1 As Boolean = False

    Private txt_Date1 As DateTime
    Private txt_Date2 As DateTime
    Private txt_Date3 As DateTime
    Private txt_Date4 As DateTime
    Private txt_Date5 As DateTime
    Private txt_Date6 As DateTime
    Private txt_Date7 As DateTime
    Private txt_Date8 As DateTime
    Private txt_Date9 As DateTime
    Private txt_Date10 As DateTime
    Private Yoyaku_Before As Type_Yoyaku
    Private YOYAKU_CNT As Long
    Private RentalOK_CNT As Long

    ''' <summary>
    ''' ANSI entry point of the Windows MCI command interface in winmm.dll. A command string goes
    ''' in, and up to uReturnLength characters of reply come back in lpstrReturnString.
    ''' </summary>
    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer

    ''' <summary>
    ''' PlaySound plays a named sound; passing SND_ASYNC (1) in dwFlags makes the call return at
    ''' once while the sound keeps playing.
    ''' </summary>
    Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
    Private Const SND_ASYNC As Integer = &H1

    ''' <summary>
    ''' Shared, so this one reference is common to every frm_21_Rental object instead of being kept
    ''' per form.
    ''' </summary>
    Private Shared _frm_21_Rental_Instance As frm_21_Rental

    Private Flg_CuteLibrary As Long
    Private Cl_StartPos As Long
    Private Cl_WordCnt As Long
    '2007/09/11 学科情報追加
    Private SelectGakka As String
    Private SelectGakunen As Integer
    Private SelectClass As String
    Private InitForm As Long

    ''' <summary>
    ''' Public fields, so code outside the form can read or set these values directly.
    ''' </summary>
    Public _Uketorigakka As String
    Public _Uketorigakunen As Integer
    Public _UketoriClass As String
    Public _UBackColor As Color

    Private frm_WK As String = ""

    Private INSTUDENTNO As Double
    ''' <summary>
    ''' A separate connection and command pair, created empty with the form and independent of Cn
    ''' and Cn2.
    ''' </summary>
    Private ThroConn As New SqlClient.SqlConnection()
    Private ThroCommand As New SqlClient.SqlCommand()
    Private fMessage As Integer = 0                     ' 0:メッセージ表示　1:非表示　2011/04/20 追加
    Private delRiyousya As Double
    Private delId As Integer

    ''' <summary>
    ''' Everything before InitializeComponent runs while every designer control field is still
    ''' Nothing, so ReadXml through the second Conn call cannot touch any control.
    ''' </summary>
    Public Sub New(ByVal gBaseInfo As BaseInfo)
        MyBase.New()

        ' Created before ReadXml so that it exists when the connection string read from the file
        ' is handed to it.
        m_ClsSerchCute = New ClsSerchCute
        'ファイルの読み込み
        Call Me.ReadXml()

        ' Uses m_Connection as it stands after ReadXml; the two counts below are then taken over
        ' this connection.
        m_ClsSerchCute.Conn(m_Connection)
        ' Each flag becomes True only when its count is above 0; a count of 0 or less leaves the
        ' False set by the field initializer.
        If m_ClsSerchCute.GetRecCount_OthersBooksNo > 0 Then
            Me.m_bOthersBookNo1 = True
        End If
        If m_ClsSerchCute.GetRecCount_OthersGestsNo > 0 Then
            Me.m_bOthersGuestNo1 = True
        End If
        ' The sounds chosen in the sound settings; CreateNo2 keeps them where Ｔ＿基本情報 names none.
        Call Me.GetConfigData()
        Call Me.CreateNo2()
        Call Me.clsInitialization()
        ' Connects again, using whatever m_Connection holds after the three setup calls above.
        m_ClsSerchCute.Conn(m_Connection)

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Stored only after the setup calls and InitializeComponent, so m_gBaseInfo is still
        ' Nothing while those steps run and none of them can use it.
        m_gBaseInfo = gBaseInfo

        ' m_clsResql starts as Nothing, so this call depends on an earlier step in the constructor
        ' having assigned it; otherwise it throws NullReferenceException.
        m_clsResql.Bai(m_strMedium, m_ikMedium1, m_isMedium1, m_ikMedium2, m_isMedium2, m_ikMedium3, _
                            m_isMedium3, m_ikMedium4, m_isMedium4, m_ikMedium5, m_isMedium5, m_ikMedium6, _
                            m_isMedium6, m_ikMedium7, m_isMedium7, m_ikMedium8, m_isMedium8, m_ikMedium9, _
                            m_isMedium9, m_ikMedium10, m_isMedium10, m_iMediumCount)

    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True; the base Dispose runs in
        ' both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls built by InitializeComponent; each is Nothing until that call, and WithEvents lets
    ''' their events be handled through Handles clauses.
    ''' </summary>
    Friend WithEvents btn_Search2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_Torioki As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lbl_Simei2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Group_Code As System.Windows.Forms.GroupBox
    Friend WithEvents txt_AllCode As System.Windows.Forms.TextBox
    Friend WithEvents Group_Riyousya As System.Windows.Forms.GroupBox
    Friend WithEvents Group_Siryou As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Code As System.Windows.Forms.Label
    Friend WithEvents lbl_Riyousya As System.Windows.Forms.Label
    Friend WithEvents lbl_Siryou As System.Windows.Forms.Label
    Friend WithEvents lbl_Kasidasi As System.Windows.Forms.Label
    Friend WithEvents lbl_Rental As System.Windows.Forms.Label

End Class
