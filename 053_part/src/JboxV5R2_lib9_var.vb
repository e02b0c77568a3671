''' <summary>
''' Module-wide state for lending limits, holdings, bibliographic records, loans, users and
''' reservations. The ret_ fields hold values shared across the program. The list arrays have fixed
''' capacities set by the two constants, and each list has an _n counter that starts at 0.
''' </summary>
Public Module JboxV5R2_lib9_var
    ''' <summary>
    ''' VB array bounds are upper indexes, so lists declared with these constants have 3001 and 1001
    ''' slots, indexes 0 to the constant.
    ''' </summary>
    Public Const d03_code_list_max As Integer = 3000
    Public Const d01_code_list_max As Integer = 1000

    '**** 貸出限度数 ****
    '貸出可能冊数
    Public ret_m22_lendable As Integer = 0
    '***限度設定***
    'm17　特別貸出
    Public ret_m05_code As Integer = -1 '図書館グループ

    'm30 資料
    '分館情報
    Public ret_m11b_code As Integer = 0
    Public ret_m11b_name As String = ""
    'SS1管理    0:単組織  1~:複数組織
    Public ret_m11_code As Integer = 0

    ''' <summary>
    ''' New Date is DateTime.MinValue, the value these dates hold until assigned.
    ''' </summary>
    Public ret_m11b_startday As Date = New Date
    Public ret_m11b_endday As Date = New Date
    Public ret_m11b_priority As Integer = -1
    Public ret_m11b_returnflg As Integer = 0
    Public ret_m11b_planday1 As Date = New Date
    Public ret_m11b_planday2 As Date = New Date
    Public ret_m11b_planday3 As Date = New Date

    ''' <summary>
    ''' Fields without an initializer start as Nothing for String and 0 for numbers, so an unset
    ''' string reads as Nothing rather than an empty string.
    ''' </summary>
    Public ret_m30_j23_ksno_code As String

    Public ret_m30_j23_code As Integer

    Public ret_m30_stopflg As Integer          '停止フラグ
    Public ret_m30_ownflg As Integer          '自己所有
    Public ret_m30_unknownflg As Integer          '未確認
    Public ret_m30_lossflg As Integer          '紛失

    Public ret_m30_m22_code As String       '現在の所在者ID//SS2

    Public ret_m30_remove As Integer            '除籍日

    Public ret_m30_repairflg As Integer          '修理中
    Public ret_m30_exhibitionflg As Integer          '展示中
    Public ret_m30_checkflg As Integer          'チェック中

    Public ret_m30_newbookday As Date          '新着日付
    Public ret_m30_newbookFlag As Integer        '新着フラグ


    'm23 書誌
    Public ret_m23_bname As String       '書誌名
    Public ret_m23_m15_code As Integer       '資料区分コード

    'd01 貸出データ
    Public ret_d01_code As Long
    Public ret_d01_m22_code As String
    Public ret_d01_d03_code As Long
    Public ret_d01_m15_code As Integer
    Public ret_d01_extension As Integer
    Public ret_BookLeft As Integer

    'm22 利用者
    Public ret_m22_code As String
    Public ret_m22_name As String
    Public ret_m22_namey As String
    Public ret_m22_m01_code As Integer
    Public ret_m22_m02_code As Integer
    Public ret_m22_number As Integer
    Public ret_m22_sex As Integer
    Public ret_m22_graduationflg As Integer
    Public ret_m22_update As Date
    Public ret_m22_m14_code As Integer
    Public ret_m14_sumflg As Integer

    Public ret_media_count As Integer = 0       '資料区分の種類数
    ''' <summary>
    ''' These per-material-category arrays are declared without bounds and stay Nothing until
    ''' resized; ret_media_count holds the number of categories.
    ''' </summary>
    Public ret_media_m15_code() As Integer       '資料区分コード
    Public ret_media_m15_name() As String       '資料区分名
    Public ret_media_m17_normal_day() As Integer
    Public ret_media_m17_normal_max() As Integer
    Public ret_media_m17_normal_ext() As Integer
    Public ret_media_m17_normal_res() As Integer
    Public ret_media_m17_normalnew_day() As Integer
    Public ret_media_m17_normalnew_max() As Integer
    Public ret_media_m17_normalnew_ext() As Integer
    Public ret_media_m17_normalnew_res() As Integer
    Public ret_media_m17_temporary_day() As Integer
    Public ret_media_m17_temporary_max() As Integer
    Public ret_media_m17_temporary_ext() As Integer
    Public ret_media_m17_temporary_res() As Integer


    ''' <summary>
    ''' These reservation lists are parallel arrays of equal capacity, indexes 0 to
    ''' d03_code_list_max.
    ''' </summary>
    Public ret_d03_code_list(d03_code_list_max) As Long    '予約番号
    Public ret_d03_m22_code(d03_code_list_max) As String   '利用者番号

    Public ret_d03_m22_name(d03_code_list_max) As String   '利用者名

    Public ret_d03_j23_code_list(d03_code_list_max) As Integer    '書誌ＩＤ
    Public ret_d03_m30_mediatype(d01_code_list_max) As Integer    '資料種別ID

    ''' <summary>
    ''' Starts at 0, meaning no reservation entries are filled yet.
    ''' </summary>
    Public ret_d03_code_list_n As Integer = 0

    '利用者情報（貸出禁止数）
    ''d01_貸出データ
    Public ret_d01_code_list(d01_code_list_max) As Long  'd01_code  
    Public ret_d01_planday_list(d01_code_list_max) As Date '返却予定日  d01_day2 

    Public ret_d01_delayday_list(d01_code_list_max) As Date
    Public ret_d01_m30_code_list(d01_code_list_max) As String  '資料ID
    Public ret_d01_j23_code_list(d01_code_list_max) As Integer '書誌ＩＤ
    Public ret_d01_m30_mediatype(d01_code_list_max) As Integer
    Public ret_d01_code_list_n As Integer = 0

    Public ret_d01_media_1_count As Integer = 0
    Public ret_d01_media_1_limit As Integer = 0
    Public ret_d01_media_1_count_all As Integer = 0
    Public ret_d01_media_1_count_month As Integer = 0

End Module
