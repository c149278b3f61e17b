Partial Class frm_Etc_UserSearch
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbl_Tel As System.Windows.Forms.Label
    Friend WithEvents txt_Tel11 As System.Windows.Forms.TextBox
    Friend WithEvents cmb_Gakka As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_NameKubun As System.Windows.Forms.Label
    Friend WithEvents btn_Search As System.Windows.Forms.Button
    Friend WithEvents txt_NameMeibo As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Name As System.Windows.Forms.Label
    Friend WithEvents cmb_Riyousya1 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_NameMeibo As System.Windows.Forms.Label
    Friend WithEvents btn_Find As System.Windows.Forms.Button
    Friend WithEvents btn_Exit As System.Windows.Forms.Button

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents tblMeibo As System.Data.DataTable = New System.Data.DataTable
    Friend WithEvents DG_User As System.Windows.Forms.DataGrid
    Friend WithEvents cmb_ClassMeibo As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DG_User = New System.Windows.Forms.DataGrid
        Me.lbl_Tel = New System.Windows.Forms.Label
        Me.txt_Tel11 = New System.Windows.Forms.TextBox
        Me.cmb_Gakka = New System.Windows.Forms.ComboBox
        Me.lbl_NameKubun = New System.Windows.Forms.Label
        Me.btn_Search = New System.Windows.Forms.Button
        Me.txt_NameMeibo = New System.Windows.Forms.TextBox
        Me.lbl_Name = New System.Windows.Forms.Label
        Me.cmb_Riyousya1 = New System.Windows.Forms.ComboBox
        Me.lbl_NameMeibo = New System.Windows.Forms.Label
        Me.btn_Find = New System.Windows.Forms.Button
        Me.btn_Exit = New System.Windows.Forms.Button
        CType(Me.DG_User, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DG_User
        '
        Me.DG_User.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG_User.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DG_User.CaptionBackColor = System.Drawing.Color.AliceBlue
        Me.DG_User.DataMember = ""
        Me.DG_User.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DG_User.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DG_User.Location = New System.Drawing.Point(8, 137)
        Me.DG_User.Name = "DG_User"
        Me.DG_User.Size = New System.Drawing.Size(916, 278)
        Me.DG_User.TabIndex = 3
        Me.DG_User.TabStop = False
        '
        'lbl_Tel
        '
        Me.lbl_Tel.BackColor = System.Drawing.Color.Blue
        Me.lbl_Tel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Tel.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Tel.ForeColor = System.Drawing.Color.White
        Me.lbl_Tel.Location = New System.Drawing.Point(29, 90)
        Me.lbl_Tel.Name = "lbl_Tel"
        Me.lbl_Tel.Size = New System.Drawing.Size(136, 24)
        Me.lbl_Tel.TabIndex = 60
        Me.lbl_Tel.Text = "電話番号"
        Me.lbl_Tel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Tel11
        '
        Me.txt_Tel11.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Tel11.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt_Tel11.Location = New System.Drawing.Point(173, 90)
        Me.txt_Tel11.Name = "txt_Tel11"
        Me.txt_Tel11.Size = New System.Drawing.Size(256, 26)
        Me.txt_Tel11.TabIndex = 59
        '
        'cmb_Gakka
        '
        Me.cmb_Gakka.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Gakka.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmb_Gakka.Location = New System.Drawing.Point(543, 26)
        Me.cmb_Gakka.Name = "cmb_Gakka"
        Me.cmb_Gakka.Size = New System.Drawing.Size(192, 27)
        Me.cmb_Gakka.TabIndex = 57
        Me.cmb_Gakka.TabStop = False
        '
        'lbl_NameKubun
        '
        Me.lbl_NameKubun.BackColor = System.Drawing.Color.Blue
        Me.lbl_NameKubun.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_NameKubun.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_NameKubun.ForeColor = System.Drawing.Color.White
        Me.lbl_NameKubun.Location = New System.Drawing.Point(399, 26)
        Me.lbl_NameKubun.Name = "lbl_NameKubun"
        Me.lbl_NameKubun.Size = New System.Drawing.Size(136, 24)
        Me.lbl_NameKubun.TabIndex = 58
        Me.lbl_NameKubun.Text = "利用者区分"
        Me.lbl_NameKubun.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_Search
        '
        Me.btn_Search.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Search.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Search.Location = New System.Drawing.Point(759, 58)
        Me.btn_Search.Name = "btn_Search"
        Me.btn_Search.Size = New System.Drawing.Size(120, 27)
        Me.btn_Search.TabIndex = 54
        Me.btn_Search.TabStop = False
        Me.btn_Search.Text = "検索開始"
        '
        'txt_NameMeibo
        '
        Me.txt_NameMeibo.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_NameMeibo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_NameMeibo.Location = New System.Drawing.Point(173, 58)
        Me.txt_NameMeibo.Name = "txt_NameMeibo"
        Me.txt_NameMeibo.Size = New System.Drawing.Size(312, 26)
        Me.txt_NameMeibo.TabIndex = 53
        '
        'lbl_Name
        '
        Me.lbl_Name.BackColor = System.Drawing.Color.Blue
        Me.lbl_Name.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Name.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Name.ForeColor = System.Drawing.Color.White
        Me.lbl_Name.Location = New System.Drawing.Point(29, 58)
        Me.lbl_Name.Name = "lbl_Name"
        Me.lbl_Name.Size = New System.Drawing.Size(136, 24)
        Me.lbl_Name.TabIndex = 56
        Me.lbl_Name.Text = "利用者名"
        Me.lbl_Name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmb_Riyousya1
        '
        Me.cmb_Riyousya1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Riyousya1.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmb_Riyousya1.Items.AddRange(New Object() {"", "個人", "団体"})
        Me.cmb_Riyousya1.Location = New System.Drawing.Point(173, 26)
        Me.cmb_Riyousya1.Name = "cmb_Riyousya1"
        Me.cmb_Riyousya1.Size = New System.Drawing.Size(192, 27)
        Me.cmb_Riyousya1.TabIndex = 52
        '
        'lbl_NameMeibo
        '
        Me.lbl_NameMeibo.BackColor = System.Drawing.Color.Blue
        Me.lbl_NameMeibo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_NameMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_NameMeibo.ForeColor = System.Drawing.Color.White
        Me.lbl_NameMeibo.Location = New System.Drawing.Point(29, 26)
        Me.lbl_NameMeibo.Name = "lbl_NameMeibo"
        Me.lbl_NameMeibo.Size = New System.Drawing.Size(136, 24)
        Me.lbl_NameMeibo.TabIndex = 55
        Me.lbl_NameMeibo.Text = "利用者"
        Me.lbl_NameMeibo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_Find
        '
        Me.btn_Find.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Find.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Find.Location = New System.Drawing.Point(288, 432)
        Me.btn_Find.Name = "btn_Find"
        Me.btn_Find.Size = New System.Drawing.Size(152, 56)
        Me.btn_Find.TabIndex = 61
        Me.btn_Find.TabStop = False
        Me.btn_Find.Text = "決　定"
        '
        'btn_Exit
        '
        Me.btn_Exit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Exit.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Exit.Location = New System.Drawing.Point(448, 432)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(152, 56)
        Me.btn_Exit.TabIndex = 62
        Me.btn_Exit.TabStop = False
        Me.btn_Exit.Text = "戻　る"
        '
        'frm_Etc_UserSearch
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(932, 496)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_Find)
        Me.Controls.Add(Me.btn_Exit)
        Me.Controls.Add(Me.lbl_Tel)
        Me.Controls.Add(Me.txt_Tel11)
        Me.Controls.Add(Me.cmb_Gakka)
        Me.Controls.Add(Me.lbl_NameKubun)
        Me.Controls.Add(Me.btn_Search)
        Me.Controls.Add(Me.txt_NameMeibo)
        Me.Controls.Add(Me.lbl_Name)
        Me.Controls.Add(Me.cmb_Riyousya1)
        Me.Controls.Add(Me.lbl_NameMeibo)
        Me.Controls.Add(Me.DG_User)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.Name = "frm_Etc_UserSearch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "利用者検索"
        CType(Me.DG_User, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
