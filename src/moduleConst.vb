' Holds the user-facing Japanese texts for the lending and return screens: status notices, error
' messages and button captions, kept as constants so every form shows the same wording. Several
' names carry identical text, so a wording change may have to be made under each of them.
Option Strict Off
Option Explicit On
Module moduleConst '#2009/10/27

    ''' <summary>
    ''' Notices shown while lending and returning. Msg_MaxDisplayCount and Msg_Rental1 hold the same
    ''' text about showing only 40 returned loans.
    ''' </summary>
    Public Const Msg_Reservation_Book As String = "この資料は、予約されています。"
    Public Const Msg_MaxDisplayCount As String = "※返却処理済貸出データは40件のみ表示されます。"
    Public Const Msg_Err_Barcode As String = "このバーコードは、利用者番号・資料登録番号にありません。"
    Public Const Msg_Removing_Book As String = "除籍資料のため、貸し出せません。"
    Public Const Msg_Uncertainty_Book As String = "不明資料のため、貸し出せません。"
    Public Const Msg_Return_processing As String = "返却処理を行います。"
    Public Const Msg_Return_No_processing As String = "この資料の返却処理ができていないため、貸出すことができません。"
    Public Const Msg_Rental1 As String = "※返却処理済貸出データは40件のみ表示されます。"


    ''' <summary>
    ''' Error texts. ErrMsg_NotGuestData and ErrMsg_No_Guest are identical, as are
    ''' ErrMsg_Reservation and Msg_Reservation_Book.
    ''' </summary>
    Public Const ErrMsg_inputErr As String = "入力エラー"
    Public Const ErrMsg_TodayReturn As String = "今日返却された資料を貸し出す事は出来ません。"
    Public Const ErrMsg_NotBookData As String = "該当する資料がありません。"
    Public Const ErrMsg_NotBookNo As String = "資料では数値を入力してください。"
    Public Const ErrMsg_input_different As String = "入力形式が違います。"
    Public Const ErrMsg_Reservation As String = "この資料は、予約されています。"
    Public Const ErrMsg_NotGuestData As String = "該当する利用者がいません。"
    Public Const ErrMsg_Taking_Out_Prohibition As String = "この資料は帯出禁止ですので、貸し出せません。"
    '#2015/11/19 START
    Public Const ErrMsg_No_Guest As String = "該当する利用者がいません。"
    Public Const ErrMsg_No_RentalHis As String = "貸出履歴の表示が出来ませんでした。"
    Public Const ErrMsg_No_Rental As String = "読まれたバーコードの資料は貸し出されていません。"
    '#2015/11/19 START

    'Add 2010/07/27
    'ボタンキャプション#2010/08/02更新
    Public Const butText_Rental As String = "貸出"
    Public Const butText_Return As String = "返却"
    Public Const butText_Reservation As String = "予約"
    Public Const butText_Cancel As String = "直前取消"
    Public Const butText_Expected_change As String = "期限日変更"
    Public Const butText_Class_Rental As String = "クラス貸出"
    Public Const butText_Disply_Clear As String = "画面クリア"
    Public Const butText_Close As String = "終了"

End Module
