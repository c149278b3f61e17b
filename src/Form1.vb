' Holds part of a Windows Forms class: disposal, the constructor and the form's fields. The
' constructor first builds the designer controls, then stores the server connection string from
' MC.Str.GetServerConnection, and only then calls CreateNo. This order means CreateNo runs with
' the controls already created and Connection already set.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True; a finalizer call skips
        ' straight to the base cleanup.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' This field initializer runs before the constructor body, so the table exists before
    ''' InitializeComponent.
    ''' </summary>
    Friend WithEvents tblSearch As System.Data.DataTable = New System.Data.DataTable

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' This must stay after InitializeComponent and before CreateNo so that CreateNo sees the
        ' connection string.
        Connection = MC.Str.GetServerConnection '2014/9/10

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        CreateNo()

    End Sub

    'メモ : 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents M_Button1 As M_Button.M_Button
    Friend WithEvents M_Button2 As M_Button.M_Button
    Friend WithEvents M_Button3 As M_Button.M_Button
    Friend WithEvents M_Button4 As M_Button.M_Button
    Friend WithEvents M_Button5 As M_Button.M_Button
    Friend WithEvents M_Button6 As M_Button.M_Button
    Friend WithEvents M_Button7 As M_Button.M_Button
    Friend WithEvents M_Button8 As M_Button.M_Button
    Friend WithEvents M_Button9 As M_Button.M_Button
    Friend WithEvents M_Button10 As M_Button.M_Button
    Friend WithEvents M_Button11 As M_Button.M_Button

#End Region

    Private School_Mode As Integer           '0：旧方式  1:新方式
    Private Strubg As String
    Private Flg_Yoyaku As Integer            '0：作成時　１：予約登録時
    Private School As String = Application.StartupPath + "\SpJrConfig.xml"
    Private KensakuFILENAME As String
    Public OwnerFormName As String
    Private forcurs As Integer
    Private nMouseForcus As Integer        '0：なし　1：Naiyou, 2:Tyosyamei用
    ''' <summary>
    ''' VB array bounds give the upper index, so this holds nine entries, indices 0 to 8.
    ''' </summary>
    Friend SearchKey(8) As Rec_Search
    Private Connection As String
    Private VerticalScrollBarWidth As Integer
    Private dtSet As DataSet = New DataSet
    ''' <summary>
    ''' Starts at -1, below the first valid row index of 0.
    ''' </summary>
    Private lastRow As Integer = -1
    Private ImagePath As String
    Private ImagePath2 As String
    Private tblStyle As DataGridTableStyle
    ''' <summary>
    ''' Fifteen entries, indices 0 to 14.
    ''' </summary>
    Private LOCAL_MSG(14) As String

    '検索結果レコード数
    Dim Rec_Count As Integer

    Private S_serch(2) As Object
    Private objSerach As ClsSerach = New ClsSerach


End Class
