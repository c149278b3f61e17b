' Sets up the fields, controls, constructor and disposal of a Windows Forms form. The constructor
' creates a ClsSerchCute helper and gives it a connection string from
' MC.Str.GetServerConnection(). It then runs two record counts that decide two Boolean flags. Only
' after that does InitializeComponent build the controls. SQL connections, commands, data tables
' and column headers are kept as instance fields that live as long as the form. Dispose releases
' the designer component container first and then the base form.
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Cn and Cn2 are created with the parameterless constructor, so their ConnectionString is
    ''' empty. A connection string must be assigned before either is opened.
    ''' </summary>
    Dim Cn As New SqlClient.SqlConnection
    ''' <summary>
    ''' SQL and SQL2 are declared without New, so they stay Nothing until a command is assigned.
    ''' Using them earlier raises a NullReferenceException.
    ''' </summary>
    Dim SQL As System.Data.SqlClient.SqlCommand
    '''eisei.4.7.8.6.17.3
    Dim Cn2 As New SqlClient.SqlConnection
    Dim SQL2 As System.Data.SqlClient.SqlCommand

    Private YoyakuK As Integer
    Private School_Mode As Integer
    Private Strubg As String
    Private Flg_SeitoName As Integer
    Private Flg_Yayakumei As String
    ''' <summary>
    ''' The path is built once when the instance is created. Because it is taken from
    ''' Application.StartupPath, it points to the executable's folder whatever the current working
    ''' directory is.
    ''' </summary>
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"

    Public OwnerFormName As String

    '2015/06/24 ADD  検索文字列取得のためAdd
    Dim Connection As String
    ''' <summary>
    ''' oConn and oCommand exist from construction, but oDataReader stays Nothing until a reader is
    ''' assigned to it.
    ''' </summary>
    Dim oConn As New SqlConnection()
    Dim oCommand As New SqlCommand()
    Dim oDataReader As SqlClient.SqlDataReader
    '2015/06/24 ADD  end Add
    Private Id As Integer       'Temp Edit 2015/07/08 Add

    '画像パスの場所をグローバル宣言にする 2008/10/20 Ins Start --------------------------------
    Dim ImagePath As String
    '画像パスの場所をグローバル宣言にする 2008/10/20 Ins End   --------------------------------

    '-- 2015/02/12 START ----------
    Dim Ukeire_Syousai As Integer = 0

    ''' <summary>
    ''' These column headers are declared without New, so each is Nothing until it is created and
    ''' added to a ListView.
    ''' </summary>
    Private columnGakka As System.Windows.Forms.ColumnHeader            '学科
    Private columnGakunen As System.Windows.Forms.ColumnHeader          '学年
    Private columnClass As System.Windows.Forms.ColumnHeader            'クラス
    Private columnNo As System.Windows.Forms.ColumnHeader               '番号
    Private columnSex As System.Windows.Forms.ColumnHeader              '性別
    Private columnName As System.Windows.Forms.ColumnHeader             '生徒名
    '-- 2015/02/12 END ------------

    '2015/09/22 ADD Start ---
    Private column_R_No As System.Windows.Forms.ColumnHeader            '登録番号
    '2015/09/22 ADD End   ---

    '2015/09/18 ADD Start
    Private Ranking_Print As Boolean = False                '印刷制御
    ''' <summary>
    ''' An Integer field with no initializer, so it starts at 0 until a width is stored in it.
    ''' </summary>
    Private VerticalScrollBarWidth As Integer               'スクロールバー幅
    '2015/09/18 ADD End

    '2015/06/25 ADD  Start
    Private LOCAL_MSG(13) As String
    '2015/06/25 ADD  end

    Private m_ClsSerchCute As ClsSerchCute = Nothing        ''''2016.12.27
    ''' <summary>
    ''' Both flags start False. Each becomes True only when its matching count in the constructor is
    ''' greater than zero; a count of zero leaves it False.
    ''' </summary>
    Private m_bOthersBookNo1 As Boolean = False             ''''2016.12.27
    Private m_bOthersGuestNo1 As Boolean = False            ''''2016.12.27

    '2015/09/04 START
    Dim CD_FLG As Boolean
    Dim CD_FLG2 As Boolean
    Dim Cute_Len As Integer
    '2015/09/04 END

    Private Shared _frm_Etc_Yoyaku_Instance As frm_Etc_Yoyaku
    ''' <summary>
    ''' These are Shared fields, so one value is held for the whole type, not one per form instance.
    ''' </summary>
    Private Shared _frm_Etc_Yoyaku_Instance2 As frm_Etc_Yoyaku
    Public _UketoriTouroku As String

    Public Sub New()
        MyBase.New()

        ' The helper is created and queried before InitializeComponent. If the connection or a
        ' count call throws, New fails before any control exists.
        m_ClsSerchCute = New ClsSerchCute()                                                                 ''''2016.12.27
        '----------- '2016.12.27 -------------------------------------------------------------------start-
        ' CreateDate:2016.02.17
        ' Update_xx: 2016.02.16
        ' Instruct :      start-from-here
        '----------------------------------------------------------------------------------------------------------
        '接続文字列作成　SQLServer 用
        m_ClsSerchCute.Conn(MC.Str.GetServerConnection())                                                   ''''2016.12.27
        '他の図書情報室貸し出しを対象とするを1件でも上記が可能な場合は表示する
        If m_ClsSerchCute.GetRecCount_OthersBooksNo() > 0 Then m_bOthersBookNo1 = True                      ''''2016.12.27
        '他の学芸員、ゲスト貸し出しを対象とするを1件でも上記が可能な場合は表示する
        If m_ClsSerchCute.GetRecCount_OthersGestsNo() > 0 Then m_bOthersGuestNo1 = True                     ''''2016.12.27
        '----------------------------------------------------------------------------------------------------------
        ' Update_xx: 2016.02.16
        ' Instruct :       end-the-above
        '-------------------------------------------------------------------------------------------------------end-

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True on an explicit Dispose call. Only in that case are managed components
        ' released here.
        If disposing Then
            ' components may never have been assigned, so the Nothing check prevents a
            ' NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs whether disposing is True or False, and always after the
        ' components container.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The three DataTables are created with New at construction, so they exist before any data is
    ''' loaded. WithEvents lets Handles clauses subscribe to their events.
    ''' </summary>
    Friend WithEvents tblYoyaku As New System.Data.DataTable
    Friend WithEvents tblRank As New System.Data.DataTable      '2015/07/09 ADD
    Friend WithEvents tblRank_Print As New System.Data.DataTable  'ランキング印刷用
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Bangou As System.Windows.Forms.Label
    Friend WithEvents lbl_Bangou As System.Windows.Forms.Label
    Friend WithEvents txt_Class As System.Windows.Forms.Label
    Friend WithEvents lbl_Class As System.Windows.Forms.Label
    Friend WithEvents txt_Gakunen As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen As System.Windows.Forms.Label
    Friend WithEvents txt_Gakka As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakka As System.Windows.Forms.Label
    Friend WithEvents but_Search As System.Windows.Forms.Button
    Friend WithEvents lbl_Name As System.Windows.Forms.Label
    Friend WithEvents txt_Code As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Code As System.Windows.Forms.Label
    Friend WithEvents txt_Author As System.Windows.Forms.Label
    Friend WithEvents lbl_Author As System.Windows.Forms.Label
    Friend WithEvents txt_Series As System.Windows.Forms.Label
    Friend WithEvents lbl_Series As System.Windows.Forms.Label
    Friend WithEvents txt_Copy As System.Windows.Forms.Label
    Friend WithEvents lbl_Copy As System.Windows.Forms.Label
    Friend WithEvents txt_BookName As System.Windows.Forms.Label
    Friend WithEvents lbl_BookName As System.Windows.Forms.Label
    Friend WithEvents but_BookSearch As System.Windows.Forms.Button
    Friend WithEvents lbl_BookCode As System.Windows.Forms.Label
    Friend WithEvents but_Choice As System.Windows.Forms.Button
    Friend WithEvents lbl_Kigen As System.Windows.Forms.Label
    Friend WithEvents but_Print As System.Windows.Forms.Button
    Friend WithEvents but_Release As System.Windows.Forms.Button
    Friend WithEvents but_Ichiran As System.Windows.Forms.Button
    Friend WithEvents but_Close As System.Windows.Forms.Button
    Friend WithEvents Grid_Yoyaku As System.Windows.Forms.DataGrid
    Friend WithEvents DG_Ranking As System.Windows.Forms.DataGrid
    Friend WithEvents Gakkou As System.Windows.Forms.Label
    Friend WithEvents lbl_BookCode1 As System.Windows.Forms.Label
    Friend WithEvents txt_Name_OLD As System.Windows.Forms.Label
    Friend WithEvents txt_Name As System.Windows.Forms.TextBox
    Friend WithEvents Panel_User As System.Windows.Forms.Panel
    Friend WithEvents GB_User As System.Windows.Forms.GroupBox
    Friend WithEvents LV_User As System.Windows.Forms.ListView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txt_Kigen As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lbl_Message As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
#End Region

End Class
