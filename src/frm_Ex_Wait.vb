''' <summary>
''' Wait message shown while data loads (frm_13_Search.getData). The caller sets Title, Max, Value
''' and Msg, shows it with Show(), and stops reading once キャンセル has set DialogResult to Cancel.
''' </summary>
Public Class frm_Ex_Wait

    'タイトル
    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal sValue As String)
            Me.Text = sValue
        End Set
    End Property

    '進捗の最大値
    Public Property Max() As Integer
        Get
            Return ProgressBar1.Maximum
        End Get
        Set(ByVal iValue As Integer)
            ProgressBar1.Maximum = iValue
        End Set
    End Property

    '進捗の現在値
    Public Property Value() As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(ByVal iValue As Integer)
            ProgressBar1.Value = iValue
        End Set
    End Property

    'メッセージ
    Public Property Msg() As String
        Get
            Return lbl_Msg.Text
        End Get
        Set(ByVal sValue As String)
            lbl_Msg.Text = sValue
        End Set
    End Property

End Class
