' Declares a designer-generated Windows Forms class that holds a data grid, buttons, combo boxes,
' text boxes, radio buttons, labels, panels and picture boxes, along with SQL Server data-access
' objects, two XML file paths, paging-related counters and a shared slot for an instance of the
' form. The constructor calls InitializeComponent, the designer routine that creates and places
' the controls. Dispose releases the components container before handing off to the base form's
' cleanup.
Imports System
Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Odbc


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Grid_Search As System.Windows.Forms.DataGrid
    Friend WithEvents but_Close As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike the control fields, which stay Nothing until assigned, this table is created as a
    ''' field initializer, so it already exists before the constructor body runs.
    ''' </summary>
    Friend WithEvents tblSearch As New DataTable
    Friend WithEvents lbl_item As System.Windows.Forms.Label
    Friend WithEvents lbl_start As System.Windows.Forms.Label
    Friend WithEvents grp_Search As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_1 As System.Windows.Forms.Label
    Friend WithEvents lbl_3 As System.Windows.Forms.Label
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents cob_item2 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_4 As System.Windows.Forms.Label
    Friend WithEvents lbl_and As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_or As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_and2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_or2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_5 As System.Windows.Forms.Label
    Friend WithEvents cob_item3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_6 As System.Windows.Forms.Label
    Friend WithEvents but_search As System.Windows.Forms.Button
    Friend WithEvents but_Clear As System.Windows.Forms.Button
    Friend WithEvents but_first As System.Windows.Forms.Button
    Friend WithEvents but_proceed As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents but_Next As System.Windows.Forms.Button
    Friend WithEvents but_last As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_start3 As System.Windows.Forms.TextBox
    Friend WithEvents cob_start1 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start2 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start3 As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

    Private School_Mode As Integer
    Private Strubg As String
    Private Flg_Yoyaku As Integer

    '*学校別
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"
    ''' <summary>
    ''' Both paths are built from Application.StartupPath, so they follow the executable's folder
    ''' rather than the working directory: a program started from folder X reads
    ''' X\Database\NarabikaeKensaku.xml.
    ''' </summary>
    Private KensakuFILENAME As String = Application.StartupPath & "\Database\NarabikaeKensaku.xml"
    Public OwnerFormName As String
    ''' <summary>
    ''' VB array bounds are upper bounds, so this holds four elements, indexes 0 through 3.
    ''' </summary>
    Friend SearchKey(3) As Rec_Search
    Private Connection As String

    Private VerticalScrollBarWidth As Integer
    ''' <summary>
    ''' The connection and command are created with the form instance, while the reader and adapter
    ''' fields stay Nothing until assigned.
    ''' </summary>
    Private oConn As New SqlConnection
    Private oCommand As New SqlCommand
    Private oDataReader As SqlDataReader
    Private strSQL As String
    Private oDa As SqlDataAdapter
    Private dtSet As New DataSet("検索")

    ''' <summary>
    ''' Starts at -1, outside the range of grid row indexes, so no real row matches it before a
    ''' value is stored.
    ''' </summary>
    Private lastRow As Integer = -1 'ボタン制御用
    Dim ImagePath As String
    Dim ImagePath2 As String
    Dim tblStyle As DataGridTableStyle

    ''' <summary>
    ''' Holds fourteen strings, indexes 0 to 13.
    ''' </summary>
    Dim LOCAL_MSG(13) As String

    '検索レコード件数
    Dim Rec_Count As Integer


    ''' <summary>
    ''' Being Shared, this one slot is common to every frm_13_Search instance.
    ''' </summary>
    Private Shared _frm_13_Search_Instance As frm_13_Search
    Public Id As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, meaning Dispose was called
        ' from code rather than from the finalizer; the Nothing check covers a form with no
        ' container. MyBase.Dispose runs in both cases so the base form always does its own
        ' cleanup.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
