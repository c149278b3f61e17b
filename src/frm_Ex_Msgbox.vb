''' <summary>
''' Shows a message dialog with a text, a message type and OK/Quit buttons. Load records the open
''' form in a shared property and replaces the button images with files from the images folder under
''' the startup path. Setting SetMsg writes the text into txt_Msg. Setting SetMsgType to 1 starts
''' Timer1, whose ticks alternate PB_1 and PB_2 every 500 ms so that they blink. OK closes the
''' dialog with DialogResult OK, and Quit closes it with Abort.
''' </summary>
Public Class frm_Ex_Msgbox
    Private Shared _frm_Ex_Msgbox_Instance As frm_Ex_Msgbox

    Private MsgType As Integer
    Private StrMsg As String

    Private ImgFlg As Integer               '*** ビットマップ交互表示（点滅）制御フラグ ***

    Public Shared Property frm_Ex_MsgboxInstance() As frm_Ex_Msgbox
        Get
            Return _frm_Ex_Msgbox_Instance
        End Get
        Set(ByVal value As frm_Ex_Msgbox)
            _frm_Ex_Msgbox_Instance = value
        End Set
    End Property

    Public Property SetMsg() As String
        Get
            Return StrMsg
        End Get
        Set(ByVal MsgSet As String)
            StrMsg = MsgSet
            txt_Msg.Text = StrMsg.ToString
        End Set
    End Property

    Public Property SetMsgType() As Integer
        Get
            Return MsgType
        End Get
        Set(ByVal MsgTypeSet As Integer)
            MsgType = MsgTypeSet
            Call SetImg()
        End Set
    End Property

    Private Sub frm_Ex_Msgbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        frm_Ex_MsgboxInstance = Me

        Dim OldImg As System.Drawing.Image = Btn_OK.Image
        ' Each new image is assigned before the old one is disposed, so the button never holds a
        ' disposed image.
        Btn_OK.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath & "\images\Button_OK.bmp")
        If OldImg IsNot Nothing Then OldImg.Dispose()
        OldImg = Btn_Quit.Image
        Btn_Quit.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath & "\images\Button_Cancel.bmp")
        If OldImg IsNot Nothing Then OldImg.Dispose()

    End Sub

    Private Sub frm_Ex_Msgbox_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Disposes the images loaded in Load, since Image.FromFile keeps its file locked until the
        ' image is disposed.
        If Btn_OK.Image IsNot Nothing Then Btn_OK.Image.Dispose()
        If Btn_Quit.Image IsNot Nothing Then Btn_Quit.Image.Dispose()
    End Sub

    Private Sub SetImg()

        Select Case MsgType
            ' Only type 1 starts the blinking; types 2 and 3 and any other value leave the timer
            ' as it is.
            Case 1
                Timer1.Interval = 500
                Timer1.Enabled = True
            Case 2

            Case 3

        End Select

        ' Resetting the flag to 1 makes the next tick show PB_1 first.
        ImgFlg = 1

    End Sub

    '*** タイマーイベントにて 交互にビットマップ表示 ***
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Select Case ImgFlg
            Case 1
                PB_1.Visible = True
                PB_2.Visible = False
                ImgFlg = 2
            Case 2
                PB_1.Visible = False
                PB_2.Visible = True
                ImgFlg = 1
        End Select

    End Sub

    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        ' Setting DialogResult closes a form shown with ShowDialog and returns this value to the
        ' caller.
        DialogResult = DialogResult.OK

    End Sub

    Private Sub Btn_Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Quit.Click

        DialogResult = DialogResult.Abort
    End Sub
End Class
