<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form21
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form21))
        Me.lbl_NameKana = New System.Windows.Forms.Label()
        Me.PB_Map = New System.Windows.Forms.PictureBox()
        CType(Me.PB_Map, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_NameKana
        '
        Me.lbl_NameKana.BackColor = System.Drawing.Color.White
        Me.lbl_NameKana.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_NameKana.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_NameKana.Location = New System.Drawing.Point(22, 288)
        Me.lbl_NameKana.Name = "lbl_NameKana"
        Me.lbl_NameKana.Size = New System.Drawing.Size(780, 368)
        Me.lbl_NameKana.TabIndex = 45
        Me.lbl_NameKana.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PB_Map
        '
        Me.PB_Map.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PB_Map.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PB_Map.Image = CType(resources.GetObject("PB_Map.Image"), System.Drawing.Image)
        Me.PB_Map.Location = New System.Drawing.Point(0, 0)
        Me.PB_Map.Name = "PB_Map"
        Me.PB_Map.Size = New System.Drawing.Size(863, 750)
        Me.PB_Map.TabIndex = 46
        Me.PB_Map.TabStop = False
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(863, 750)
        Me.Controls.Add(Me.lbl_NameKana)
        Me.Controls.Add(Me.PB_Map)
        Me.Name = "Form2"
        Me.Text = "Form2"
        CType(Me.PB_Map, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_NameKana As System.Windows.Forms.Label
    Friend WithEvents PB_Map As System.Windows.Forms.PictureBox
End Class
