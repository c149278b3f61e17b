' Holds the state of a search form: SQL Server connections and commands, a search result table and
' dataset, and a fixed array of search key records. The constructor builds the designer controls
' first, then stores the server connection string and only after that calls CreateNo.
Imports System.Data.SqlClient

Partial Public Class frm_14_Search

    Inherits System.Windows.Forms.Form
    'クラス変数の宣言  2007.04.12
    Private Cn As New System.Data.SqlClient.SqlConnection
    Private SQL As SqlClient.SqlCommand
    '2008.02.18 初回変数
    Private Cn2 As New System.Data.SqlClient.SqlConnection

    Private SQL2 As SqlClient.SqlCommand

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Disposes the designer container only when disposing is true and the container exists; the
    ''' base form is disposed in every case.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents tblSearch As New System.Data.DataTable

    '学校コード
    Private School_Mode As Integer
    'str_bb=PCNAME 2006/11/07 Dtal設定を追加
    Private Strubg As String 'データーベースログオン時のログインネーム
    Private Flg_Yoyaku As Integer
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"
    Private KensakuFILENAME As String

    Public OwnerFormName As String 'frm_14_Searchを呼んだフォーム名

    ''' <summary>
    ''' Bounds 0 to 3 give four search key records.
    ''' </summary>
    Friend SearchKey(3) As Rec_Search


    '----------データセット作成用------------
    '2006.11.30
    Private Connection As String
    Private VerticalScrollBarWidth As Integer
    Private oConn As New SqlClient.SqlConnection()
    Private oCommand As New SqlClient.SqlCommand()
    Private oDataReader As SqlClient.SqlDataReader
    Private strSQL As String
    Private oDa As SqlClient.SqlDataAdapter
    Private dtSet As New DataSet("検索")
    Private lastRow As Integer = -1
    Private ImagePath As String '2007.09.21
    Private ImagePath2 As String '2007.09.21
    Private tblStyle As DataGridTableStyle '2007.09.21
    ''' <summary>
    ''' Bounds 0 to 13 give fourteen message slots.
    ''' </summary>
    Private LOCAL_MSG(13) As String
    Private Rec_Count As Integer '2012/05/21
    ''' <summary>
    ''' Bounds 0 to 2 give three slots.
    ''' </summary>
    Private S_serch(2) As Object  '画面を表示する度に調べる必要があるので変数に保存(2008.1.25)
    Private objSerach As New ClsSerach

    Private Shared _frm_14_Search_Instance As frm_14_Search

    Public Sub New()
        '
        ' Windows フォーム デザイナ (※ "InitializeComponent" を呼び出すのに必要です。）
        InitializeComponent()
        '
        'SQLServer接続文字列2006/11/29
        Connection = main.MC.Str.GetServerConnection()
        CreateNo()

    End Sub
    Public Id As Integer

End Class
