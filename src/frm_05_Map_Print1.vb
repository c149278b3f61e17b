' Builds a multi-page Excel report from an XML settings file when the form loads, then shows it in
' the viewer. The School_Mode and World_Travel flags come from the /MAP element and choose one of
' four template workbooks. Each /MAP/MAP2 entry becomes one page: its map_image value picks the
' sheet and map picture, and its other values fill named cells. The report is started once before
' the first page and ended after the last one, and only then is the document handed to the viewer.
' The fields hold the values of the entry currently being written and are overwritten on each
' pass.
Imports System.Xml


Public Class frm_05_Map_Print1

    Dim drawing As AdvanceSoftware.VBReport7.Xls.Drawing
    ''' <summary>
    ''' Read from School_Mode; 0 selects the Jｒ.xls or Jｒ3.xls template and allows the kana name on
    ''' the page, and any other value selects the kanji templates.
    ''' </summary>
    Dim Txt_School_Mode As Integer                       'Txt_学校モード
    ''' <summary>
    ''' Read from map_image; "1" through "20" each pick a sheet and a picture, "0" is treated as
    ''' "20", and any other text matches no case, so no sheet or picture is chosen.
    ''' </summary>
    Dim txt_WK_Point As String                           '表示したいチャプター”のxmlファイルからのデータ（ｘｘｘポイント）
    Dim txt_WK_Kaisu As String                           '何回目の旅かを表す
    Dim lbl_Gakunen As String                            'lbl_学年
    Dim lbl_Class As String                              'lbl_クラス
    Dim lbl_Name As String                               'lbl_生徒氏名
    Dim lbl_NameKana As String                           'lbl_生徒氏名よみ
    Dim txt_Count As String
    Dim txt_WorldCount As String
    ''' <summary>
    ''' Read from World_Travel; 0 selects the Jｒ.xls or Jｒ2.xls template and the 0 titles, and any
    ''' other value selects Jｒ3.xls or Jｒ4.xls.
    ''' </summary>
    Dim txt_World_Travel As Integer

    Private Sub frm_05_Map_Print1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim xmlDoc As New XmlDocument()
        ' With no resolver, external resources the file refers to, such as DTDs or entities, are
        ' not fetched while loading.
        xmlDoc.XmlResolver = Nothing

        ' Any previous report is cleared from the viewer before the new one is built.
        ViewerControl1.Clear()


        ' A missing or malformed file throws here, before any report is started.
        xmlDoc.Load(Application.StartupPath & "\Database\Map_Print.xml")             'ﾁｬﾌﾟﾀｰ選択ファイル

        '読み込んだ設定ファイルのDOMTree形式の読込み
        Dim root As XmlNodeList = xmlDoc.SelectNodes("/MAP")
        ' Lets Report.Start and Report.File run only for the first entry, so every later entry
        ' adds a page to the same report.
        Dim reportStarted As Boolean = False

        'ルート下のノードをコレクションに取り出し
        For Each root1 As XmlNode In root

            '値の取得
            Txt_School_Mode = root1.SelectSingleNode("./School_Mode").InnerText    'Txt_学校モード
            ' InnerText is converted implicitly to Integer, so text that is not a number throws,
            ' and a missing node gives Nothing from SelectSingleNode, so the InnerText call
            ' throws.
            txt_World_Travel = root1.SelectSingleNode("./World_Travel").InnerText    'txt_世界旅行

            'ルート下のノードをコレクションに取り出し
            Dim _child As XmlNodeList = xmlDoc.SelectNodes("/MAP/MAP2")

            ' An XML document has a single root, so the outer loop runs at most once, and this
            ' loop writes one page per MAP2 element in document order.
            For Each _child1 As XmlNode In _child

                '値の取得
                txt_WK_Point = _child1.SelectSingleNode("./map_image").InnerText    '以下複数
                lbl_Gakunen = _child1.SelectSingleNode("./学年").InnerText
                lbl_Class = _child1.SelectSingleNode("./クラス").InnerText
                lbl_Name = _child1.SelectSingleNode("./生徒氏名1").InnerText
                lbl_NameKana = _child1.SelectSingleNode("./生徒氏名1").InnerText
                txt_WorldCount = _child1.SelectSingleNode("./周目").InnerText      'txt_周目
                txt_Count = _child1.SelectSingleNode("./冊数").InnerText  'frm_TPワードリスト作成印刷.txt_冊数

                ' Both flags are read once outside this loop, so the same template is chosen for
                ' every entry; for example, World_Travel 1 with School_Mode 0 gives Jｒ3.xls.
                If txt_World_Travel = 0 Then                            '０ならば旅行
                    If Txt_School_Mode = 0 Then                         '０ならば"ひらがな"
                        XlsReport1.FileName = (Application.StartupPath & "\Report\Jｒ.xls") 'EXCELファイル設定　パスは本日の値読込後の設定
                    Else                                                'ならば"漢字"
                        XlsReport1.FileName = (Application.StartupPath & "\Report\Jｒ2.xls") 'EXCELファイル設定　パスは本日の値読込後の設定
                    End If
                Else                                                    '１ならば冒険
                    If Txt_School_Mode = 0 Then                         '０ならば"ひらがな"
                        XlsReport1.FileName = (Application.StartupPath & "\Report\Jｒ3.xls") 'EXCELファイル設定　パスは本日の値読込後の設定
                    Else                                                'ならば"漢字"
                        XlsReport1.FileName = (Application.StartupPath & "\Report\Jｒ4.xls") 'EXCELファイル設定　パスは本日の値読込後の設定
                    End If
                End If
                XlsReport1.ScaleMode = AdvanceSoftware.VBReport7.ScaleMode.ReductionMode

                ' Start and File have to come before the first Page.Start, and running them only
                ' once keeps all pages in one document.
                If Not reportStarted Then
                    XlsReport1.Report.Start()      '■レポート開始

                    XlsReport1.Report.File()
                    reportStarted = True
                End If

                '表示したいチャプターのxmlファイルからのデータでファイル選択
                Select Case txt_WK_Point
                    Case "1"
                        XlsReport1.Page.Start("世界旅行1", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map01.jpg", 0, 0, 0, 0)
                    Case "2"
                        XlsReport1.Page.Start("世界旅行2", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map02.jpg", 0, 0, 0, 0)
                    Case "3"
                        XlsReport1.Page.Start("世界旅行3", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map03.jpg", 0, 0, 0, 0)
                    Case "4"
                        XlsReport1.Page.Start("世界旅行4", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map04.jpg", 0, 0, 0, 0)
                    Case "5"
                        XlsReport1.Page.Start("世界旅行5", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map05.jpg", 0, 0, 0, 0)
                    Case "6"
                        XlsReport1.Page.Start("世界旅行6", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map06.jpg", 0, 0, 0, 0)
                    Case "7"
                        XlsReport1.Page.Start("世界旅行7", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map07.jpg", 0, 0, 0, 0)
                    Case "8"
                        XlsReport1.Page.Start("世界旅行8", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map08.jpg", 0, 0, 0, 0)
                    Case "9"
                        XlsReport1.Page.Start("世界旅行9", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map09.jpg", 0, 0, 0, 0)
                    Case "10"
                        XlsReport1.Page.Start("世界旅行10", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map10.jpg", 0, 0, 0, 0)
                    Case "11"
                        XlsReport1.Page.Start("世界旅行11", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map11.jpg", 0, 0, 0, 0)
                    Case "12"
                        XlsReport1.Page.Start("世界旅行12", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map12.jpg", 0, 0, 0, 0)
                    Case "13"
                        XlsReport1.Page.Start("世界旅行13", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map13.jpg", 0, 0, 0, 0)
                    Case "14"
                        XlsReport1.Page.Start("世界旅行14", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map14.jpg", 0, 0, 0, 0)
                    Case "15"
                        XlsReport1.Page.Start("世界旅行15", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map15.jpg", 0, 0, 0, 0)
                    Case "16"
                        XlsReport1.Page.Start("世界旅行16", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map16.jpg", 0, 0, 0, 0)
                    Case "17"
                        XlsReport1.Page.Start("世界旅行17", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map17.jpg", 0, 0, 0, 0)
                    Case "18"
                        XlsReport1.Page.Start("世界旅行18", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map18.jpg", 0, 0, 0, 0)
                    Case "19"
                        XlsReport1.Page.Start("世界旅行19", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map19.jpg", 0, 0, 0, 0)
                    ' "0" shares the twentieth sheet and picture.
                    Case "20", "0"
                        XlsReport1.Page.Start("世界旅行20", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map20.jpg", 0, 0, 0, 0)

                End Select

                '●マップページ本日の値読込後の設定

                XlsReport1.Cell("**日付").Value = MC.Str.GetWareki(Now)      'XlsReport中の日付をセット
                ' This value is read straight from the entry rather than from a field, and a
                ' missing node throws.
                XlsReport1.Cell("**おめでとう").Value = _child1.SelectSingleNode("./おめでとう").InnerText 'XlsReport中のおめでとうをセット

                XlsReport1.Cell("**学年").Value = lbl_Gakunen   'XlsReport中の学年をセット
                XlsReport1.Cell("**クラス").Value = lbl_Class   'XlsReport中のクラスをセット
                '学校モードが’漢字’の場合、学校モードが"ひらがな”かつ 読み上げ方が漢字
                If Txt_School_Mode = 1 Then                         '１ならば"漢字"
                    XlsReport1.Cell("**生徒氏名1").Value = lbl_Name
                Else
                    If lbl_NameKana = "" Then
                        XlsReport1.Cell("**生徒氏名1").Value = lbl_Name
                    Else
                        XlsReport1.Cell("**生徒氏名1").Value = lbl_NameKana
                    End If
                End If
                XlsReport1.Cell("**冊数").Value = txt_Count   '本日の値読込後のＸＬＳRにセット
                XlsReport1.Cell("**周目").Value = txt_WorldCount   '本日の値読込後のＸＬＳRにセット
                ' Each entry's page is closed here so the next entry can open its own sheet.
                XlsReport1.Page.End()

            Next
        Next


        ' The title follows the flag values left by the last /MAP node; if there was none, both
        ' Integer fields keep their default of 0 and the first title is used.
        If txt_World_Travel = 0 Then
            If Txt_School_Mode = 0 Then
                Me.Text = "せかいぼうけんりょこう"
            Else
                Me.Text = "世界冒険旅行"
            End If
        Else
            If Txt_School_Mode = 0 Then
                Me.Text = "せかいいさんのたび"
            Else
                Me.Text = "世界遺産の旅"
            End If
        End If

        ' The viewer gets the document only after Report.End closes the report.
        XlsReport1.Report.End()         '■レポート終了

        ViewerControl1.ViewZoom = 100
        ' The viewer receives every page written by the loop as one document.
        ViewerControl1.Document = XlsReport1.Document

    End Sub



End Class
