' Supplies column styles for the Windows Forms DataGrid, plus ClsData, which only fills a private
' list of captions. Each column style is a DataGridTextBoxColumn subclass that overrides Paint,
' and in most cases Edit, to change how a cell is drawn or edited. The grid calls Paint for each
' visible cell with its row number and bounds. The text-drawing overrides read the row's value
' through GetColumnValueAtRow, turn it into text with their own GetText, and draw it with a
' StringFormat built from an alignment setting. Edit runs when a cell is entered and decides
' whether the inherited TextBox shows and how it aligns. The classes share no state.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports System.Drawing

Public Class ClsData
    Private DataA() As String


    Sub New()
        ' Element 0 is an empty string, so the first caption sits at index 1.
        DataA = {"", "資料名", "資料名ヨミ", "登録番号", "受入日", "媒体種別", "分類記号", "図書記号", "巻冊記号", _
                 "著者名", "著者名ヨミ", "出版社", "出版年", "頁数", "大きさ", "本体価格", "ISBN", "TRCMARCNO", _
                 "内容", "件名", "財源", "受入先", "受入金額", "保管場所", "別置記号", "備考", "付記", _
                 "除籍本", "除籍日", "除籍番号", "除籍理由", "不明本", "不明日", "不明理由", "未点検回数", "持ち出し禁止", "バーコード印刷済フラグ"}
    End Sub


End Class

''' <summary>
''' Display-only column that paints the value as text over alternating row backgrounds. Its Edit
''' hides the inherited text box, so the cell never shows an editor.
''' </summary>
Public Class DataGridLabelColumn
    Inherits DataGridTextBoxColumn 'DataGridLabelColumn

    ''' <summary>
    ''' Applied as an inset on every side in Paint, which shrinks the text area by twice each
    ''' component. For example, a margin of (2,1) turns a 100x20 cell into a 96x18 area.
    ''' </summary>
    Private _margin As Point
    Private _labelAlign As HorizontalAlignment
    Private _Label As Label

    ''' <summary>
    ''' Chooses the StringAlignment used in Paint only. Edit sets the hidden box to Right regardless
    ''' of this value.
    ''' </summary>
    Public Property TextAlign() As HorizontalAlignment
        Get
            Return _labelAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            _labelAlign = Value
        End Set
    End Property

    Public ReadOnly Property Label() As Label
        Get
            Return _Label
        End Get
    End Property

    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)

        ' The base call positions and shows the inherited TextBox. Hiding it afterwards leaves
        ' only the painted text visible in the cell.
        MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)
        '//テキストボックスは使わないのでｌセルを表示しない
        Me.TextBox.Visible = False
        Dim sty As DataGridTableStyle = Me.DataGridTableStyle
        Me.TextBox.TextAlign = HorizontalAlignment.Right

    End Sub

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)

        ' Uses the GetText below, so DBNull shows as NullText and Format is applied to numeric
        ' values.
        Dim val As String = Me.GetText(GetColumnValueAtRow(source, rowNum))

        Dim format As New StringFormat
        ' Only the three HorizontalAlignment values are matched. A new StringFormat starts at
        ' Near, so any other value draws left-aligned.
        Select Case Me.TextAlign
            Case HorizontalAlignment.Left
                format.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Center
                format.Alignment = StringAlignment.Center
            Case HorizontalAlignment.Right
                format.Alignment = StringAlignment.Far
        End Select
        ' NoWrap keeps the text on one line, and text wider than the cell is cut off at its edge.
        format.FormatFlags = StringFormatFlags.NoWrap
        If alignToRight Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.DirectionRightToLeft
        End If

        ' Whatever backBrush the grid passed in is replaced. Even rows (0, 2, ...) are white and
        ' odd rows are sandy brown; for example, row 5 gives 5 Mod 2 = 1 and is shaded.
        If (rowNum Mod 2 = 1) Then
            backBrush = System.Drawing.Brushes.SandyBrown
        Else
            backBrush = System.Drawing.Brushes.White
        End If

        ' Fills the whole cell before the text is drawn, so nothing painted earlier shows through.
        g.FillRectangle(backBrush, bounds)

        '//余白を追加して描画範囲を決める
        Dim drawRect As New RectangleF( _
            bounds.X, bounds.Y, bounds.Width, bounds.Height)
        drawRect.Inflate(-1 * _margin.X, -1 * _margin.Y)

        g.DrawString(val, Me.DataGridTableStyle.DataGrid.Font, _
            foreBrush, drawRect, format)

        format.Dispose()
    End Sub

    '指定されたオブジェクトを文字列に変換する
    Private Function GetText(ByVal val As Object) As String
        ' DBNull maps to the column's NullText rather than to the empty string that
        ' DBNull.ToString would give.
        If TypeOf val Is System.DBNull Then Return NullText

        '//値がIFormattable（数値型）で書式が指定されているか調べる
        If Not Format Is Nothing AndAlso Format.Length > 0 _
        AndAlso TypeOf val Is IFormattable Then
            ' A format the value rejects throws inside ToString, and the empty Catch falls through
            ' to plain ToString. For example, Format "N0" on 1234 gives "1,234" under
            ' comma-grouping cultures, while an invalid format string gives "1234".
            Try
                '//書式変換できればその値を返す
                Return CType(val, IFormattable).ToString(Format, FormatInfo)
            Catch
            End Try
        End If

        If Not val Is Nothing Then
            Return val.ToString()
        End If

        ' Reached only for Nothing, which draws as an empty cell.
        Return ""
    End Function
 End Class

'*********************************************************************
'DataGridTextAlignColumnクラス
'テキストの文字揃えを指定できるようにしたDataGridTextBoxColumn
'*********************************************************************
Public Class DataGridTextAlignColumn
    Inherits DataGridTextBoxColumn

    Private _margin As Point
    Private _textAlign As HorizontalAlignment

    ''' <summary>
    ''' Read by both Paint and Edit, so the painted text and the edit box line up the same way.
    ''' </summary>
    Public Property TextAlign() As HorizontalAlignment
        Get
            Return _textAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            _textAlign = Value
        End Set
    End Property

    '編集時に呼ばれる
    Protected Overrides Sub Edit( _
        ByVal source As CurrencyManager, _
        ByVal rowNum As Integer, _
        ByVal bounds As Rectangle, _
        ByVal [readOnly] As Boolean, _
        ByVal instantText As String, _
        ByVal cellIsVisible As Boolean)

        ' Shortens the editor by _margin before the base call places the TextBox, keeping the box
        ' that far short of the cell's right and bottom edges.
        bounds.Width -= _margin.X
        bounds.Height -= _margin.Y

        MyBase.Edit(source, rowNum, bounds, [readOnly], _
            instantText, cellIsVisible)

        'テキストボックスのときのみ配置を変更できる
        Me.TextBox.TextAlign = TextAlign
    End Sub

    '描画時に呼ばれる
    Protected Overrides Sub Paint( _
        ByVal g As Graphics, _
        ByVal bounds As Rectangle, _
        ByVal source As CurrencyManager, _
        ByVal rowNum As Integer, _
        ByVal backBrush As Brush, _
        ByVal foreBrush As Brush, _
        ByVal alignToRight As Boolean)

        '現在値を取得
        Dim val As String = Me.GetText( _
           GetColumnValueAtRow(source, rowNum))

        '文字揃えをStringAlignmentに変換
        Dim format As New StringFormat
        ' Same mapping as in DataGridLabelColumn: anything other than the three values stays at
        ' Near.
        Select Case Me.TextAlign
            Case HorizontalAlignment.Left
                format.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Center
                format.Alignment = StringAlignment.Center
            Case HorizontalAlignment.Right
                format.Alignment = StringAlignment.Far
        End Select
        ' Text that does not fit stays on one line and is cut off at the cell edge.
        format.FormatFlags = StringFormatFlags.NoWrap
        If alignToRight Then
            format.FormatFlags = format.FormatFlags Or _
                StringFormatFlags.DirectionRightToLeft
        End If


        '背景を塗りつぶす
        g.FillRectangle(backBrush, bounds)

        '余白を追加して描画範囲を決める
        Dim drawRect As New RectangleF( _
            bounds.X, bounds.Y, bounds.Width, bounds.Height)
        drawRect.Inflate( _
            -1 * _margin.X, -1 * _margin.Y)

        '描画する
        g.DrawString(val, Me.DataGridTableStyle.DataGrid.Font, _
            foreBrush, drawRect, format)

        format.Dispose()
    End Sub

    '指定されたオブジェクトを文字列に変換する
    Private Function GetText(ByVal val As Object) As String
        ' This is the same conversion as DataGridLabelColumn.GetText and
        ' DataGridTextBoxColumnEx.GetText. A change to how values become text must be made in all
        ' three copies.
        If TypeOf val Is System.DBNull Then Return NullText

        '値がIFormattable（数値型）で書式が指定されているか調べる
        If Not Format Is Nothing AndAlso Format.Length > 0 _
        AndAlso TypeOf val Is IFormattable Then
            Try
                '書式変換できればその値を返す
                Return CType(val, IFormattable).ToString(Format, FormatInfo)
            Catch
            End Try
        End If

        If Not val Is Nothing Then
            Return val.ToString()
        End If

        Return ""
    End Function
    

End Class

''' <summary>
''' Changes only the brushes. Text conversion, alignment and editing all stay with the base
''' DataGridTextBoxColumn.
''' </summary>
Public Class MyDataGridTextBoxColumn
    Inherits DataGridTextBoxColumn

    '値が"0"のセルは白黒反転して描画する
    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, _
                                  ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, _
                                  ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, _
                                  ByVal alignToRight As Boolean)

        Dim val As Object = GetColumnValueAtRow(source, rowNum)
        ' Nothing and DBNull are tested first because CStr cannot convert DBNull. The comparison
        ' is on text, so an Integer 0 and the string "0" both match, while "00" and " 0" do not.
        If Not val Is Nothing AndAlso Not IsDBNull(val) AndAlso CStr(val) = "0" Then
            foreBrush = New SolidBrush(Color.White)
            backBrush = New SolidBrush(Color.Black)
        End If

        ' The substituted brushes go to the base Paint, which does both the fill and the text
        ' drawing.
        MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
    End Sub
End Class

''' <summary>
''' Works like DataGridTextAlignColumn, but Paint takes its alignment from the inherited Alignment
''' property while Edit applies TextAlign. The painted text and the edit box therefore each follow
''' their own setting.
''' </summary>
Public Class DataGridTextBoxColumnEx
    Inherits DataGridTextBoxColumn


    '--------------------------------------------------------------------------------------------------------------------------
    '　機能：表示文字列の配置
    '--------------------------------------------------------------------------------------------------------------------------
    Private _margin As Point
    Private _textAlign As HorizontalAlignment

    Public Property TextAlign() As HorizontalAlignment
        Get
            Return _textAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            _textAlign = Value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------------
    '　機能：描画時に呼ばれる
    '--------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, _
                                  ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, _
                                  ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, _
                                  ByVal alignToRight As Boolean)

        '現在値を取得
        Dim val As String = Me.GetText(GetColumnValueAtRow(source, rowNum))

        '文字揃えをStringAlignmentに変換
        Dim format As New StringFormat
        ' Alignment here is the inherited DataGridColumnStyle property, not TextAlign. Setting
        ' only TextAlign leaves painted cells aligned as Alignment says.
        Select Case Me.Alignment
            Case HorizontalAlignment.Left
                format.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Center
                format.Alignment = StringAlignment.Center
            Case HorizontalAlignment.Right
                format.Alignment = StringAlignment.Far
        End Select
        ' FormatFlags starts without NoWrap in this class, so text wider than the cell wraps onto
        ' further lines inside drawRect.
        If alignToRight Then
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.DirectionRightToLeft
        End If

        '背景を塗りつぶす
        g.FillRectangle(backBrush, bounds)

        '余白を追加して描画範囲を決める
        Dim drawRect As New RectangleF(bounds.X, bounds.Y, bounds.Width, bounds.Height)
        drawRect.Inflate(-1 * _margin.X, -1 * _margin.Y)

        '描画する
        g.DrawString(val, Me.DataGridTableStyle.DataGrid.Font, foreBrush, drawRect, format)

        format.Dispose()
    End Sub

    '--------------------------------------------------------------------------------------------------------------------------
    '　機能：編集時に呼ばれる
    '--------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, _
                                 ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, _
                                 ByVal instantText As String, ByVal cellIsVisible As Boolean)
        ' Like DataGridTextAlignColumn.Edit, this keeps the editor _margin short of the cell's
        ' right and bottom edges.
        bounds.Width -= _margin.X
        bounds.Height -= _margin.Y

        MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)

        'テキストボックスのときのみ配置を変更できる
        Me.TextBox.TextAlign = TextAlign
    End Sub

    '--------------------------------------------------------------------------------------------------------------------------
    '　機能：指定されたオブジェクトを文字列に変換する
    '--------------------------------------------------------------------------------------------------------------------------
    Private Function GetText(ByVal val As Object) As String
        ' Third copy of the same DBNull, Format and ToString conversion used by the two alignment
        ' columns above.
        If TypeOf val Is System.DBNull Then Return NullText

        '値がIFormattable（数値型）で書式が指定されているか調べる
        If Not Format Is Nothing AndAlso Format.Length > 0 AndAlso TypeOf val Is IFormattable Then
            Try
                '書式変換できればその値を返す
                Return CType(val, IFormattable).ToString(Format, FormatInfo)
            Catch
            End Try
        End If

        If Not val Is Nothing Then
            Return val.ToString()
        End If

        Return ""
    End Function
End Class

''' <summary>
''' Image column. Paint loads a bitmap named by the cell's value and stretches it over the cell,
''' falling back to text painting when loading fails. Edit is empty, so the cell never enters edit
''' mode.
''' </summary>
Public Class DataGridImageTextBoxColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)

        Dim rect As System.Drawing.Rectangle = bounds
        rect.Offset(10, 10)

        '現在値を取得
        Dim val As Object = Me.GetColumnValueAtRow(source, rowNum)
        '値がnullの時は描画しない
        If val Is Nothing OrElse TypeOf val Is DBNull Then
            ' A Nothing or DBNull value paints nothing at all, not even the background.
            Return
        End If

        Dim path As String = CStr(val)

        '描画しようとしているセルの値は、描画するべき画像を示す文字列です
        Try
            ' Backslashes become forward slashes before loading, and Windows accepts either
            ' separator. The Bitmap constructor throws for a missing file or a file that is not an
            ' image, and the Catch below handles that.
            Dim bmp As New System.Drawing.Bitmap(path.Replace("\", "/"))

            ' DrawImage with the full bounds scales the image to the cell size regardless of its
            ' aspect ratio. No background is filled first.
            g.DrawImage(bmp, bounds)
        Catch ex As System.Exception

            ' Falls back to the base painting, which shows the path itself as text with the grid's
            ' brushes.
            MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
        End Try
    End Sub 'Paint

    '編集モードに移行する時に呼ばれます
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        '何もしない
    End Sub 'Edit

End Class
