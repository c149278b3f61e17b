' Decides whether a date is a Japanese public holiday using fixed dates, "nth Monday" rules and an
' autumn equinox formula. It also lays out the form's buttons on resize and builds and fills the
' rental history grid. CreateTable gives m_tblRental, m_tblRental_Kanendo and m_tblRental_WK1 the
' same ordered columns, and CreateDGStyle maps grid column styles onto those column names.
' CreateRentalHistory copies the rows of the second and third tables into DataTable_WK, sorts
' them, and imports them into m_tblRental, which is bound to dgHistory. Both the tables and the
' grid style read Flg_Cancel to decide whether the 取消 column exists.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form


    '#4007:2011/09/08 add start '================================
    Private Function CreateSyukujitu(ByVal Kyukan As DateTime) As Boolean
        Dim homeNo As Integer
        Dim Work_Date As String

        ' Dates before 1948-07-20 leave without setting the result, so they return the Boolean
        ' default False. Months with no matching branch (March's empty case, June) fall out of the
        ' Select and also return False.
        If Kyukan < #7/20/1948# Then Exit Function
        Select Case Kyukan.Month
            Case 1
                ' January 1 is a holiday in every year from 1948 on.
                If Kyukan.Day = 1 Then CreateSyukujitu = True : Exit Function
                If Kyukan.Year >= 2000 Then
                    ' Builds a two-character key: the week of the month ((Day-1)\7+1) followed by
                    ' VB Weekday (Sunday=1, Monday=2). For example, 2011-01-10 gives (9\7)+1 = 2
                    ' and Monday = 2, so the key is "22", the second Monday.
                    Work_Date = (Kyukan.Day - 1) \ 7 + 1 & Weekday(Kyukan)
                    If Work_Date = "22" Then
                        CreateSyukujitu = True : Exit Function        '成人の日　「1月第2月曜日」
                    Else
                        CreateSyukujitu = False : Exit Function
                    End If
                Else
                    If Kyukan.Day = 15 Then CreateSyukujitu = True : Exit Function        '成人の日　「1月15日」
                    CreateSyukujitu = False : Exit Function
                End If
            Case 2
                If Kyukan.Day = 11 Then CreateSyukujitu = True : Exit Function        '紀元節　「2月11日」
                CreateSyukujitu = False : Exit Function
            Case 3
            Case 4
                If Kyukan.Day = 29 Then CreateSyukujitu = True : Exit Function        'みどりの日　「4月29日」
                CreateSyukujitu = False : Exit Function
            Case 5
                If Kyukan.Day = 3 Then CreateSyukujitu = True : Exit Function        '憲法記念日　「5月3日」
                ' May 4 is always a holiday from 2007. From 1986 to 2006 it counts only when
                ' Weekday is above Monday (Tuesday to Saturday). A Sunday or Monday May 4 in those
                ' years drops through to the later day checks and ends as False.
                If Kyukan.Day = 4 Then
                    If Kyukan.Year >= 2007 Then
                        CreateSyukujitu = True : Exit Function
                    ElseIf Kyukan.Year >= 1986 Then
                        '1986年から施行
                        If Weekday(Kyukan) > vbMonday Then CreateSyukujitu = True : Exit Function    '国民の休日　「5月4日（その日が日曜日・月曜日以外の場合」
                    Else
                        '施行前2010年変更
                        CreateSyukujitu = False
                        Exit Function
                    End If
                End If
                If Kyukan.Day = 5 Then CreateSyukujitu = True : Exit Function        'こどもの日　「5月5日」
                ' From 2007, May 6 counts only on Monday, Tuesday or Wednesday. Any other weekday
                ' leaves the Select and returns False.
                If Kyukan.Day = 6 Then                        '振り替え　2007年から
                    If Kyukan.Year >= 2007 Then
                        Select Case Weekday(Kyukan)
                            Case vbMonday, vbTuesday, vbWednesday
                                CreateSyukujitu = True : Exit Function
                        End Select
                    Else
                        '施行前2010年変更
                        CreateSyukujitu = False
                        Exit Function
                    End If
                End If
            Case 7
                If Kyukan.Year >= 2003 Then
                    ' Same week/weekday key as in January; "32" means the third Monday of July
                    ' from 2003.
                    Work_Date = (Kyukan.Day - 1) \ 7 + 1 & Weekday(Kyukan)
                    If Work_Date = "32" Then CreateSyukujitu = True : Exit Function             '海の日　「7月第3月曜日」
                    CreateSyukujitu = False : Exit Function
                ElseIf Kyukan.Year >= 1996 Then
                    '1996年から施行
                    If Kyukan.Day = 20 Then CreateSyukujitu = True : Exit Function        '海の日　「7月20日」
                    CreateSyukujitu = False : Exit Function
                Else
                    '施行前2010年変更
                    CreateSyukujitu = False
                    Exit Function
                End If
            Case 8
                If Kyukan.Day = 11 Then
                    ' August 11 counts only from 2016; every other August day is False.
                    If Kyukan.Year >= 2016 Then
                        CreateSyukujitu = True : Exit Function        '国民の祝日　「8月11日（2016年施行）
                    Else
                        CreateSyukujitu = False : Exit Function
                    End If
                End If
                CreateSyukujitu = False : Exit Function
            Case 9
                ' homeNo is the computed day of the autumn equinox, truncated twice by Int. For
                ' 2011: 23.2488 + 0.242194*31 = 30.7568, minus Int(31/4) = 7, gives 23.7568, so
                ' homeNo = 23 (September 23). Years before 1980 use the second formula.
                If Kyukan.Year >= 1980 Then homeNo = Int(23.2488 + 0.242194 * (Kyukan.Year - 1980) - Int((Kyukan.Year - 1980) / 4)) Else homeNo = Int(23.2588 + 0.242194 * (Kyukan.Year - 1980) - Int((Kyukan.Year - 1983) / 4))
                If Kyukan.Day = homeNo Then CreateSyukujitu = True : Exit Function        '秋分の日　「9月23または24日」
                If Kyukan.Year >= 2003 Then
                    Work_Date = (Kyukan.Day - 1) \ 7 + 1 & Weekday(Kyukan)
                    If Work_Date = "32" Then CreateSyukujitu = True : Exit Function             '敬老の日　「9月第3月曜日」
                    ' A Tuesday that falls on the day before the equinox counts as a holiday. For
                    ' 2015, homeNo = Int(23.2488 + 8.47679 - 8) = 23, so Tuesday 2015-09-22
                    ' returns True.
                    If Weekday(Kyukan) = vbTuesday Then         '国民の休日　「9月22または23日」
                        If Kyukan.Day = homeNo - 1 Then CreateSyukujitu = True : Exit Function
                    End If
                    CreateSyukujitu = False : Exit Function
                ElseIf Kyukan.Year >= 1966 Then
                    '1966年から施行
                    If Kyukan.Day = 15 Then CreateSyukujitu = True : Exit Function        '敬老の日　「9月15日」
                    CreateSyukujitu = False : Exit Function
                Else
                    '施行前2010年変更
                    CreateSyukujitu = False
                    Exit Function
                End If
            Case 10
                ' From 2000 the October holiday is the second Monday (key "22"). From 1966 to 1999
                ' it is October 10, and before 1966 there is none.
                If Kyukan.Year >= 2000 Then
                    Work_Date = (Kyukan.Day - 1) \ 7 + 1 & Weekday(Kyukan)
                    If Work_Date = "22" Then CreateSyukujitu = True : Exit Function             '体育の日　「10月第2月曜日」
                    CreateSyukujitu = False : Exit Function
                ElseIf Kyukan.Year >= 1966 Then
                    '1966年から施行
                    If Kyukan.Day = 10 Then CreateSyukujitu = True : Exit Function        '体育の日　「10月10日」
                    CreateSyukujitu = False : Exit Function
                Else
                    '施行前2010年変更
                    CreateSyukujitu = False
                    Exit Function
                End If
            Case 11
                If Kyukan.Day = 3 Then CreateSyukujitu = True : Exit Function        '文化の日　「11月3日」
                If Kyukan.Day = 23 Then CreateSyukujitu = True : Exit Function        '勤労感謝の日　「11月23日」
                CreateSyukujitu = False : Exit Function
            Case 12
                If Kyukan.Day = 23 Then                    '天皇誕生日　「12月23日」
                    ' December 23 counts only from 1989 onward.
                    If Kyukan.Year >= 1989 Then
                        CreateSyukujitu = True : Exit Function
                    Else
                        CreateSyukujitu = False : Exit Function
                    End If
                End If
                CreateSyukujitu = False : Exit Function
        End Select

    End Function

    ''' <summary>
    ''' Does nothing but call LOCAL_MSG_Set.
    ''' </summary>
    Private Sub CreateNo()

        LOCAL_MSG_Set()
    End Sub

    Private Sub frm_21_Rental_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Every resize recomputes the button layout from the new form width.
        ObjResize()
    End Sub

    Private Sub ObjResize()
        Dim buCount As Double
        Dim buWidth As Double
        Dim FormWidth As Long
        FormWidth = Me.Width                                    ' フォームの幅を得る
        '----------------------------------------------
        buCount = 0                                             ' ボタン数
        buWidth = 0
        '----------------------------------------------
        buWidth = (Me.Width - 78) / 10                           ' ボタン幅はフォームの（幅 - 78）/ 10
        btu_Kasidasi.Left = 5
        ' buWidth is a Double; under Option Strict Off, assigning it to Width and Left rounds to
        ' an Integer.
        btu_Kasidasi.Width = buWidth
        btu_Henkyaku.Left = btu_Kasidasi.Left + buWidth + 2
        btu_Henkyaku.Width = buWidth
        btu_Yoyaku.Left = btu_Henkyaku.Left + buWidth + 2
        btu_Yoyaku.Width = buWidth
        btu_Torikesi.Left = btu_Yoyaku.Left + buWidth + 2
        btu_Torikesi.Width = buWidth
        ' The 20-pixel gap here, and the one before no2, separate the buttons into three visual
        ' groups.
        btu_Henkou.Left = btu_Torikesi.Left + buWidth + 20
        btu_Henkou.Width = buWidth
        btu_Class.Left = btu_Henkou.Left + buWidth + 2
        btu_Class.Width = buWidth
        btu_Clear.Left = btu_Class.Left + buWidth + 2
        btu_Clear.Width = buWidth
        btn_Rireki.Left = btu_Clear.Left + buWidth + 2
        btn_Rireki.Width = buWidth
        no2.Left = btn_Rireki.Left + buWidth + 20
        no2.Width = buWidth
        btu_Close.Left = no2.Left + buWidth + 2
        btu_Close.Width = buWidth
    End Sub

    ''' <summary>
    ''' Builds one DataGridTableStyle whose column MappingNames must match the column names created
    ''' in CreateTable, or those columns will not show. Header texts come from m_LOCAL_MSG, so that
    ''' array must be filled before this runs.
    ''' </summary>
    Private Function CreateDGStyle() As Long
        Dim tS As New DataGridTableStyle

        tS.PreferredRowHeight = 24
        tS.RowHeadersVisible = True
        tS.AllowSorting = False


        'データグリッドテーブルスタイル
        Dim styColumn1 As New DataGridTextAlignColumn
        '...見出しの設定
        styColumn1.HeaderText = m_LOCAL_MSG(0)
        styColumn1.MappingName = "登録番号"
        styColumn1.Width = 100
        styColumn1.NullText = ""
        styColumn1.Alignment = HorizontalAlignment.Center
        styColumn1.TextAlign = HorizontalAlignment.Center
        ' Ten-digit zero-padded display format for the registration number column.
        styColumn1.Format = "0000000000"
        styColumn1.TextBox.BackColor = Me.dgHistory.SelectionBackColor
        styColumn1.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        styColumn1.TextBox.Font = Me.dgHistory.Font

        tS.GridColumnStyles.Add(styColumn1)

        Dim styColumn2 As New DataGridTextAlignColumn
        '...見出しの設定
        styColumn2.HeaderText = m_LOCAL_MSG(1)
        styColumn2.MappingName = "書名"
        styColumn2.Width = 280
        styColumn2.NullText = ""
        styColumn2.Alignment = HorizontalAlignment.Center
        styColumn2.TextAlign = HorizontalAlignment.Left
        styColumn2.TextBox.BackColor = Me.dgHistory.SelectionBackColor
        styColumn2.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        styColumn2.TextBox.Font = Me.dgHistory.Font
        tS.GridColumnStyles.Add(styColumn2)
        Dim styColumn9 As New DataGridTextAlignColumn

        '...見出しの設定
        styColumn9.HeaderText = m_LOCAL_MSG(2)
        styColumn9.MappingName = "請求番号"
        styColumn9.Width = 100
        styColumn9.NullText = ""

        styColumn9.Alignment = HorizontalAlignment.Center
        styColumn9.TextAlign = HorizontalAlignment.Left
        styColumn9.TextBox.BackColor = Me.dgHistory.SelectionBackColor
        styColumn9.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        styColumn9.TextBox.Font = Me.dgHistory.Font

        tS.GridColumnStyles.Add(styColumn9)

        Dim styColumn3 As New DataGridTextAlignColumn
        '...見出しの設定
        styColumn3.HeaderText = m_LOCAL_MSG(3)
        styColumn3.MappingName = "貸出年月日"
        styColumn3.Width = 100
        styColumn3.NullText = ""
        ' The three date columns share the same "yyyy/MM/dd" display format.
        styColumn3.Format = "yyyy/MM/dd"
        styColumn3.Alignment = HorizontalAlignment.Center
        styColumn3.TextAlign = HorizontalAlignment.Center
        styColumn3.TextBox.BackColor = Me.dgHistory.SelectionBackColor
        styColumn3.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        styColumn3.TextBox.Font = Me.dgHistory.Font

        tS.GridColumnStyles.Add(styColumn3)

        Dim styColumn5 As New DataGridTextAlignColumn
        '...見出しの設定
        styColumn5.HeaderText = m_LOCAL_MSG(5)
        styColumn5.MappingName = "返却年月日"
        styColumn5.Width = 100
        styColumn5.NullText = ""
        styColumn5.Format = "yyyy/MM/dd"
        styColumn5.Alignment = HorizontalAlignment.Center
        styColumn5.TextAlign = HorizontalAlignment.Center
        styColumn5.TextBox.BackColor = Me.dgHistory.SelectionBackColor
        styColumn5.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        styColumn5.TextBox.Font = Me.dgHistory.Font

        tS.GridColumnStyles.Add(styColumn5)

        '貸出中フラグ	'#4002:2011/09/02 add start
        Dim styColumn7 As New DataGridTextAlignColumn
        '...見出しの設定
        styColumn7.HeaderText = m_LOCAL_MSG(6)
        styColumn7.MappingName = "貸出中フラグ"
        styColumn7.Width = 50
        styColumn7.NullText = ""
        styColumn7.Alignment = HorizontalAlignment.Center
        styColumn7.TextAlign = HorizontalAlignment.Center
        styColumn7.TextBox.BackColor = Me.dgHistory.SelectionBackColor
        styColumn7.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        styColumn7.TextBox.Font = Me.dgHistory.Font

        tS.GridColumnStyles.Add(styColumn7)	 '#4002:2011/09/02 add end

        Dim styColumn8 As New DataGridTextAlignColumn
        '...見出しの設定
        styColumn8.HeaderText = m_LOCAL_MSG(7) '"返却予定日"###１１１　固定文字
        styColumn8.MappingName = "返却予定日"
        styColumn8.Width = 100
        styColumn8.NullText = ""
        styColumn8.Format = "yyyy/MM/dd"
        styColumn8.Alignment = HorizontalAlignment.Center
        styColumn8.TextAlign = HorizontalAlignment.Center
        styColumn8.TextBox.BackColor = Me.dgHistory.SelectionBackColor
        styColumn8.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        styColumn8.TextBox.Font = Me.dgHistory.Font
        tS.GridColumnStyles.Add(styColumn8)


        ' The 延長 and 取消 image columns appear only when Group_Code is visible. 取消 also needs
        ' Flg_Cancel = 1, the same condition under which CreateTable adds that column to the data
        ' tables.
        If Me.Group_Code.Visible = True Then
            Dim styColumn11 As New DataGridImageTextBoxColumn
            '...見出しの設定
            styColumn11.HeaderText = m_LOCAL_MSG(8) '"延長"###１１１　固定文字
            styColumn11.MappingName = "延長"
            styColumn11.Alignment = HorizontalAlignment.Center
            styColumn11.Width = 60
            tS.GridColumnStyles.Add(styColumn11)

            If Flg_Cancel = 1 Then
                Dim styColumn6 As New DataGridImageTextBoxColumn
                styColumn6.HeaderText = m_LOCAL_MSG(9) '"取消"###１１１　固定文字 
                styColumn6.MappingName = "取消"
                styColumn6.Alignment = HorizontalAlignment.Center
                styColumn6.Width = 60
                tS.GridColumnStyles.Add(styColumn6)
            End If
        End If

        tS.AlternatingBackColor = Color.Lavender
        tS.GridLineColor = Color.SlateGray

        ' The style is added before the indexed settings below. TableStyles(0) refers to tS only
        ' while tS is the first style in the collection.
        Me.dgHistory.TableStyles.Add(tS)
        dgHistory.CaptionVisible = True
        dgHistory.ParentRowsVisible = False
        dgHistory.GridLineColor = Color.SlateGray
        dgHistory.TableStyles(0).RowHeaderWidth = 29
        dgHistory.TableStyles(0).AllowSorting = False
        Me.dgHistory.PreferredRowHeight = 15
        dgHistory.CaptionVisible = True
        dgHistory.ReadOnly = True
        ' No new-row slot in the read-only history: Mono's DataGrid would try to edit it when an
        ' empty grid gets the focus, and throw.
        m_tblRental.DefaultView.AllowNew = False
        ' Out of the tab order: under Mono, Enter after a scan would move into the grid, and its
        ' next key throws in DataGrid.
        dgHistory.TabStop = False

        ' Binding happens last, so the grid picks up the style and the AllowNew setting as soon as
        ' it shows m_tblRental.
        dgHistory.DataSource = m_tblRental
    End Function


    ''' <summary>
    ''' Gives the three working tables the same column names in the same order. The order matters
    ''' because CreateRentalHistory copies rows by ItemArray, which is matched by position, into
    ''' DataTable_WK, and that table declares the same order. The optional 取消 column keeps the
    ''' positions aligned only when Flg_Cancel has the same value in both places.
    ''' </summary>
    Private Sub CreateTable()
        ' Rows are cleared before the columns are dropped, so each table is rebuilt empty.
        m_tblRental.Clear()
        m_tblRental.Columns.Clear()

        m_tblRental.Columns.Add(New DataColumn("書名", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("登録番号", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("返却予定日", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))	'#4002:2011/09/02 add
        m_tblRental.Columns.Add(New DataColumn("返却年月日", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("請求番号", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("延長", GetType(String)))
        '#4007:2011/09/08 add start'==========================
        If Flg_Cancel = 1 Then
            m_tblRental.Columns.Add(New DataColumn("取消", GetType(String)))
        End If

        ' 状況_LONG is the only numeric column and is kept last in every table.
        m_tblRental.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        m_tblRental_Kanendo.Clear()
        m_tblRental_Kanendo.Columns.Clear()

        m_tblRental_Kanendo.Columns.Add(New DataColumn("書名", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("登録番号", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("返却予定日", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))	'#4002:2011/09/02 add
        m_tblRental_Kanendo.Columns.Add(New DataColumn("返却年月日", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("請求番号", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("延長", GetType(String)))
        '#4007:2011/09/08 add start'==========================
        If Flg_Cancel = 1 Then
            m_tblRental_Kanendo.Columns.Add(New DataColumn("取消", GetType(String)))
        End If

        m_tblRental_Kanendo.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))


        m_tblRental_WK1.Clear()
        m_tblRental_WK1.Columns.Clear()

        m_tblRental_WK1.Columns.Add(New DataColumn("書名", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("登録番号", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("返却予定日", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))	'#4002:2011/09/02 add
        m_tblRental_WK1.Columns.Add(New DataColumn("返却年月日", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("請求番号", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("延長", GetType(String)))
        '#4007:2011/09/08 add start'==========================
        If Flg_Cancel = 1 Then
            m_tblRental_WK1.Columns.Add(New DataColumn("取消", GetType(String)))
        End If

        m_tblRental_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

    End Sub


    ''' <summary>
    ''' Stores the student number in INSTUDENTNO, rebuilds the rental rows, and binds them to
    ''' dgHistory. It returns True when the grid shows rows or when the display setting clears them.
    ''' It returns False when there are no rows or when an exception is caught.
    ''' </summary>
    Public Function CreateRentalHistory(ByVal IN_STUDENT_NO As Double) As Boolean

        INSTUDENTNO = IN_STUDENT_NO

        Dim I As Integer = 0
        Dim J As Integer = 0

        Dim StTime As Integer
        Dim StTime1 As Integer
        Dim Cn_Flag As Boolean

        StTime = Environment.TickCount
        Cn_Flag = False


        ' DataTable_WK gets its schema only on the first call, so a later change to Flg_Cancel
        ' does not alter its columns. 登録番号 is Double here, while the source tables hold it as a
        ' String. Copying a row therefore converts the value, and a registration number that is
        ' not numeric makes Rows.Add throw.
        If DataTable_WK.Columns.Count = 0 Then
            DataTable_WK.Clear()
            DataTable_WK.Columns.Clear()

            DataTable_WK.Columns.Add(New DataColumn("書名", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            DataTable_WK.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("請求番号", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("延長", GetType(String)))
            If Flg_Cancel = 1 Then
                DataTable_WK.Columns.Add(New DataColumn("取消", GetType(String)))
            End If
            DataTable_WK.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        End If

        ' The grid is unbound while the tables are emptied and refilled, and it is bound again
        ' only at the end.
        m_tblRental.Rows.Clear()
        m_tblRental_WK1.Rows.Clear()
        m_tblRental_Kanendo.Rows.Clear()
        DataTable_WK.Rows.Clear()
        dgHistory.DataSource = Nothing

        ' These counters are zeroed here and read below to fill the personal count text boxes.
        m_iKojinKasidasi = 0
        m_iKojinMihenkyaku = 0
        m_iEntai = 0

        ' A missing connection is opened here and Cn_Flag stays False, which marks it as owned by
        ' this call so the Catch and Finally blocks close it. An existing connection (Cn_Flag
        ' True) is left open for its owner.
        If Cn Is Nothing Then			'2006/9/22
            Cn = New SqlConnection
            Cn.ConnectionString = m_Connection
            Cn.Open()
            Cn_Flag = False
        Else
            Cn_Flag = True
        End If

        StTime1 = Environment.TickCount

        ' CreateRental_WK1 runs on the open connection before the rows of m_tblRental_Kanendo and
        ' m_tblRental_WK1 are merged below.
        CreateRental_WK1()
        Debug.WriteLine("CreateRental_History1：" & (Environment.TickCount - StTime1).ToString & "ミリ秒")

        StTime1 = Environment.TickCount
        Debug.WriteLine("CreateRental_History2：" & (Environment.TickCount - StTime1).ToString & "ミリ秒")
        StTime1 = Environment.TickCount


        Try
            Dim Dataview1 As DataView
            Dim DataTable1 As DataTable
            Dim GuestDrview1 As DataRowView

            ' Rows of m_tblRental_Kanendo are appended first, then those of m_tblRental_WK1. The
            ' order of appending does not matter, because the DataView sort below decides the
            ' final order.
            For J = 0 To m_tblRental_Kanendo.Rows.Count - 1
                DataTable_WK.Rows.Add(m_tblRental_Kanendo.Rows(J).ItemArray)
                DataTable_WK.AcceptChanges()
            Next J
            For J = 0 To m_tblRental_WK1.Rows.Count - 1

                DataTable_WK.Rows.Add(m_tblRental_WK1.Rows(J).ItemArray)
                DataTable_WK.AcceptChanges()

            Next J

            '貸出中フラグ、返却年月日で並び替えた情報を貸出データグリッドに転送する。
            DataTable1 = DataTable_WK.Clone
            Dataview1 = New DataView(DataTable_WK)
            ' The sort is ascending on 貸出中フラグ, then descending on 返却年月日 compared as strings. DESC
            ' applies only to the second key.
            Dataview1.Sort = "貸出中フラグ,返却年月日 DESC"

            For Each GuestDrview1 In Dataview1

                ' ImportRow matches columns by name, so each 登録番号 is converted back to a String in
                ' m_tblRental.
                m_tblRental.ImportRow(GuestDrview1.Row)

            Next
            Debug.WriteLine("CreateRental_History3：" & (Environment.TickCount - StTime1).ToString & "ミリ秒")
            StTime1 = Environment.TickCount


            ' The counts are filled in only when a guest code has been entered; otherwise all five
            ' boxes are blanked.
            If Len(txt_GuestCode.Text) > 0 Then
                txt_KojinKasidasi.Text = m_iKojinKasidasi.ToString
                txt_KojinMihenkyaku.Text = I + m_iKojinMihenkyaku.ToString + m_iEntai.ToString
                txt_KojinEntai.Text = m_iEntai.ToString
                ' The reservation count is fetched with a separate call that uses the connection
                ' string rather than Cn.
                txt_KojinYoyaku.Text = m_clsResql.getYayakuDataCount(IN_STUDENT_NO, m_Connection)
                txt_Torioki.Text = ""
            Else
                txt_KojinKasidasi.Text = ""
                txt_KojinMihenkyaku.Text = ""
                txt_KojinEntai.Text = ""
                txt_KojinYoyaku.Text = ""
                txt_Torioki.Text = ""
            End If

            ' Setting 2 empties the grid but still returns True, after the count boxes above have
            ' already been filled.
            If m_gBaseInfo.RentalResultsIndication = 2 Then	'#3035:2010/03/15　表示_返却済_ 0:行わない 1:行う 2:データクリア
                m_tblRental.Rows.Clear()
                dgHistory.DataSource = m_tblRental
                dgHistory.CaptionText = ""
                Debug.WriteLine("CreateRental_History4：" & (Environment.TickCount - StTime1).ToString & "ミリ秒")
                Debug.WriteLine("CreaterentalHistory：" & (Environment.TickCount - StTime).ToString & "ミリ秒")
                Return True
            Else
                dgHistory.DataSource = m_tblRental
                ' An empty result returns False with a blank caption; Finally still closes an
                ' owned connection.
                If m_tblRental.Rows.Count = 0 Then
                    dgHistory.CaptionText = ""
                    Return False
                Else
                    ' Selects the grid's current row. The caption notes that only 40 returned
                    ' rental records are shown.
                    dgHistory.Select(dgHistory.CurrentCell.RowNumber)
                    dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。"
                    Debug.WriteLine("CreateRental_History4：" & (Environment.TickCount - StTime1).ToString & "ミリ秒")
                    Debug.WriteLine("CreaterentalHistory：" & (Environment.TickCount - StTime).ToString & "ミリ秒")
                    Return True
                End If

            End If

        Catch ex As Exception
            ' The error is shown to the user, and the function then falls out with the default
            ' result False.
            MessageBox.Show(ex.ToString + ex.Message)
            If Cn_Flag = False Then
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End If
        Finally
            ' The connection state is checked before closing, so a connection already closed in
            ' Catch is not closed a second time.
            If Cn_Flag = False Then
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End If
        End Try

    End Function

#Region " Windows フォーム デザイナで生成されたコントロール "

#End Region

End Class
