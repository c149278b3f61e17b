' Lets the user pick a class (department, grade, class) from the student table and hands the
' parsed choice back to the shared rental form instance, which it switches into lending mode. On
' load it reads mode flags from an XML settings file beside the executable, stores two connection
' strings, then fills the class combo box. Find parses the combo text back into its parts before
' closing. A form-level key handler also builds typed characters into a barcode buffer, so that
' two fixed ten-character codes switch the rental form between lending and returning.
Imports System.Data.SqlClient
Imports System.Windows.Forms


Public Class frm_ClassRental
    Private Cn As New SqlConnection
    Private SQL As SqlCommand
    Private Cn2 As New SqlConnection
    Private SQL2 As SqlCommand

    Private School_Mode As Integer '1:サーバー 2:スタンドアロン
    Private Strubg As String
    ''' <summary>
    ''' Settings file in the executable's startup folder; when it is absent, the mode and flag
    ''' fields keep their default of zero.
    ''' </summary>
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"

    Private LOCAL_MSG(33) As String

    Private Flg_Cancel As Integer   '0:キャンセル時非請求 1:キャンセル時請求
    Private Flg_YmdRep As Integer   '0:積み残し非請求 1:積み残し請求

    Public OwnerFormName As String
    Private Connection As String
    Private Connection_Kanendo As String

    Private Sub frm_ClassRental_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.KeyPreview = True
        ' SpJr.XML 内部パス取得 Start
        If System.IO.File.Exists(School) Then
            Dim i As Integer = 1
            Dim xmlCon As New System.Xml.XmlTextReader(School)
            ' Clearing the resolver stops the reader from fetching external DTDs or entities named
            ' in the settings file.
            xmlCon.XmlResolver = Nothing
            While xmlCon.Read()
                Dim NodeName As String = xmlCon.LocalName
                If NodeName = "Mode" Then
                    ' Each matching element's text goes through CInt, so a non-numeric value
                    ' raises an exception and aborts the load.
                    School_Mode = CInt(xmlCon.ReadString())
                End If
                If xmlCon.LocalName = "UseMstDir" Then
                    Strubg = xmlCon.ReadString()
                End If

                If xmlCon.LocalName = "Flg_Cancel" Then
                    Flg_Cancel = CInt(xmlCon.ReadString())
                End If

                If xmlCon.LocalName = "Flg_YmdRep" Then
                    Flg_YmdRep = CInt(xmlCon.ReadString())
                End If

            End While
            xmlCon.Close()
        End If
        ' SpJr.XML 内部パス取得 End

        ' DB実体パス
        Cn.ConnectionString = MC.Str.GetServerConnection()
        Cn2.ConnectionString = MC.Str.GetKanendoConnection()
        ' The strings are kept apart from the connection objects so CreateComboBox can set them
        ' again before opening.
        Connection = Cn.ConnectionString
        Connection_Kanendo = Cn2.ConnectionString

        Call CreateComboBox()                       'クラス選択コンボボックス作成
    End Sub

    '------------------------------------------------------------------------------------------
    '機能：クラス選択コンボボックス作成
    '------------------------------------------------------------------------------------------
    Private Sub CreateComboBox()
        Dim S As String
        Dim r As SqlDataReader

        'レコードセットオープン
        S = "SELECT ISNULL(学科,'') AS 学科グループ,"
        S = S & "ISNULL(学年,'') AS 学年グループ,"
        S = S & " ISNULL(クラス,'') AS クラスグループ "
        S = S & " FROM T＿生徒 "
        ' Grouping on the ISNULL'd columns yields one row per distinct department/grade/class
        ' triple, with nulls folded into empty strings, and HAVING then drops rows whose class is
        ' empty.
        S = S & "GROUP BY ISNULL(学科,''), ISNULL(学年,''), ISNULL(クラス,'') "
        S = S & "HAVING (ISNULL(クラス,'')<>'')"                                     'SQL文追加  20170209
        Cn.ConnectionString = Connection
        SQL = Cn.CreateCommand
        SQL.CommandText = S
        If Cn.State = ConnectionState.Closed Then
            Cn.ConnectionString = Connection
            SQL.Connection = Cn
            Cn.Open()
        End If
        r = SQL.ExecuteReader
        cmb_Class.Items.Clear()
        ' The blank first entry is what index 0 selects, so an untouched box reaches Find as empty
        ' text and is rejected there.
        cmb_Class.Items.Add("")
        '学科名、学年名、組名取得
        Do Until r.Read = False
            ' Rows whose department is "学科指定なし" drop the department prefix, so grade 1 class 10
            ' shows as "1 年 10 組 ", while other departments show as "X - 1 年 10 組 ".
            If CStr(r("学科グループ")) = "学科指定なし" Then
                cmb_Class.Items.AddRange(New Object() {"" & CStr(r("学年グループ")) & " 年 " & CStr(r("クラスグループ")) & " 組 "})
            Else
                cmb_Class.Items.AddRange(New Object() {CStr(r("学科グループ")) & " - " & CStr(r("学年グループ")) & " 年 " & CStr(r("クラスグループ")) & " 組 "})
            End If
        Loop
        r.Close()
        Cn.Close()
        cmb_Class.SelectedIndex = 0 'コンボボックス初期表示
    End Sub

    Private Sub btn_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Find.Click
        Dim Wk_Class As String = ""
        Dim Setsu_Cls As String = ""
        Dim Setsu_Grade As String = ""
        Dim Setsu_Gakka As String = ""

        Wk_Class = cmb_Class.Text
        If Len(Wk_Class) = 0 Then
            MsgBox("貸出対象のクラスが選択されていません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, Me.Text)
            Me.cmb_Class.Focus()
            Exit Sub
        End If

        '学科名、学年名、組名取得 "0 - 1 年 10 組"パターン
        If InStr(Wk_Class, " - ") > 0 Then
            ' Tracing "X - 1 年 10 組 ": the department is "X", leaving "1 年 10 組 ", then the grade
            ' is "1", leaving "10 組 ", then the class is "10".
            Setsu_Gakka = Mid(Wk_Class, 1, InStr(Wk_Class, " - ") - 1)
            Wk_Class = Replace(Wk_Class, Setsu_Gakka & " - ", "")
            If InStr(Wk_Class, " 年 ") > 0 Then
                Setsu_Grade = Mid(Wk_Class, 1, InStr(Wk_Class, " 年 ") - 1)
                Wk_Class = Replace(Wk_Class, Setsu_Grade & " 年 ", "")
            End If
            If InStr(Wk_Class, " 組") > 0 Then
                Setsu_Cls = Mid(Wk_Class, 1, InStr(Wk_Class, " 組") - 1)
                Wk_Class = Replace(Wk_Class, Setsu_Cls & " 組", "")
            End If
        ElseIf InStr(Wk_Class, " 年 ") > 0 Then         '学科設定なしパターン
            Setsu_Grade = Mid(Wk_Class, 1, InStr(Wk_Class, " 年 ") - 1)
            Wk_Class = Replace(Wk_Class, Setsu_Grade & " 年 ", "")
            If InStr(Wk_Class, " 組") > 0 Then
                Setsu_Cls = Mid(Wk_Class, 1, InStr(Wk_Class, " 組") - 1)
                Wk_Class = Replace(Wk_Class, Setsu_Cls & " 組", "")
            End If
        End If

        frm_21_Rental.frm_21_RentalInstance.Uketorigakka = Setsu_Gakka
        ' CInt raises an exception when the parsed grade is empty or non-numeric, and that happens
        ' before any other value is handed over.
        frm_21_Rental.frm_21_RentalInstance.Uketorigakunen = CInt(Setsu_Grade)
        frm_21_Rental.frm_21_RentalInstance.UketoriClass = Setsu_Cls
        frm_21_Rental.frm_21_RentalInstance.Cls = 1   '0:返却 1:貸出
        ' Focus goes to the guest code box when the group code control is hidden, otherwise to the
        ' combined code box.
        If frm_21_Rental.frm_21_RentalInstance.Group_Code.Visible = False Then
            frm_21_Rental.frm_21_RentalInstance.txt_GuestCode.Focus()
        Else
            frm_21_Rental.frm_21_RentalInstance.txt_AllCode.Focus()
        End If
        ' The Honeydew background marks that a class was chosen for lending; closing through Exit
        ' sets AliceBlue instead.
        frm_21_Rental.frm_21_RentalInstance.UBackColor = Color.Honeydew
        Me.Close()
    End Sub

    Private Sub btn_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
        frm_21_Rental.frm_21_RentalInstance.UBackColor = Color.AliceBlue
        Me.Close()
    End Sub

    Private Sub frm_ClassRental_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' KeyPreview, set on load, routes every keystroke here before the focused control sees it.
        If e.KeyChar = Chr(Keys.Enter) Then            'Enterキー
            ' Only a buffer of exactly ten characters is compared with the two mode codes. Enter
            ' with any other length moves focus to the next control and empties the buffer.
            If txt_BarCode.Text.Length = 10 Then       'Ver0.10 バーコードが10文字かどうか調べる
                '貸出・返却モードの設定
                If txt_BarCode.Text = "F000000001" Then
                    frm_21_Rental.frm_21_RentalInstance.Cls = 1
                    frm_21_Rental.frm_21_RentalInstance.lbl_Proc.Text = frm_21_Rental.frm_21_RentalInstance.m_LOCAL_MSG(10)
                    Me.Close()
                ElseIf txt_BarCode.Text = "F000000002" Then
                    frm_21_Rental.frm_21_RentalInstance.Cls = 0
                    frm_21_Rental.frm_21_RentalInstance.lbl_Proc.Text = frm_21_Rental.frm_21_RentalInstance.m_LOCAL_MSG(11)
                    Me.Close()
                End If
                ' The buffer is cleared whether or not the code matched, so a wrong scan starts
                ' over from empty.
                txt_BarCode.Text = ""
                e.Handled = True
                Exit Sub
            Else
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                txt_BarCode.Text = ""
                e.Handled = True
            End If
        Else
            '文字入力された場合
            txt_BarCode.Text = txt_BarCode.Text & e.KeyChar()
        End If
    End Sub
End Class
