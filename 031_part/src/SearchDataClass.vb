''' <summary>
''' 検索ウィンドウ描画クラス
''' </summary>
''' <remarks></remarks>
Public Class SearchDataClass
    Implements IDisposable

    ''' <summary>
    ''' キーワード最大数
    ''' </summary>
    ''' <remarks></remarks>
    Public Const j_m20_keyword_max As Int32 = 128
    ''' <summary>
    ''' 分類最大数
    ''' </summary>
    ''' <remarks></remarks>
    Public Const j_m24_m25_max As Int32 = 64
    ''' <summary>
    ''' 書誌-所蔵最大数
    ''' </summary>
    ''' <remarks></remarks>
    Public Const j_m27_item_max As Int32 = 64

    ''' <summary> ローカルコード </summary>
    Public j23_code_local As String = ""
    ''' <summary> 書名読みガナ </summary>
    Public i_m23_bnamey As String = ""
    ''' <summary> 書誌idコード1 </summary>
    Public i_j23_code As Int32 = 0
    ''' <summary> コメント </summary>
    Public i_j23_ksno_code As String = ""
    ''' <summary> 書誌idコード1 (Sys300_01_lib1.SearchLocalData_* が設定) </summary>
    Public j23_code As Int32 = 0
    Public j23_ksno_code As String = ""
    Public j23_bnamey2 As String = ""
    Public j23_rname As String = ""
    Public j23_rnamey As String = ""
    ''' <summary> 書名 </summary>
    Public j23_bname As String = ""
    ''' <summary> 書名読みガナ </summary>
    Public j23_bnamey As String = ""
    ''' <summary> 副書名 </summary>
    Public j23_fname As String = ""
    ''' <summary> 抄録 </summary>
    Public j23_cnote As String = ""
    ''' <summary> 出版社 </summary>
    Public j23_pname As String = ""
    ''' <summary> ＮＤＣ </summary>
    Public j23_ndc As String = ""
    ''' <summary> ＭＡＲＣ上のＮＤＣ </summary>
    Public j23_MARC_ndc As String = ""
    ''' <summary> 定価 </summary>
    Public j23_price As String = ""
    ''' <summary> 出版年 </summary>
    Public j23_pdate As String = ""
    'キーワード
    ''' <summary> キーワード一覧 </summary>
    Public m24_m25_name_all As String = ""
    ''' <summary> キーワード読みがな1 </summary>
    Public m24_m25_namey1 As String = ""
    ''' <summary> キーワード読みがな一覧 </summary>
    Public m24_m25_namey_all As String = ""
    ''' <summary> キーワード名[j20m03_max] </summary>
    Public j_m20_name(j_m20_keyword_max) As String
    ''' <summary> キーワード読み [j20m03_max] </summary>
    Public j_m20_namey(j_m20_keyword_max) As String
    '分類記号
    ''' <summary> 分類記号[j_m24_m25_max] </summary>
    Public j_m24_m25_name(j_m24_m25_max) As String
    ''' <summary> 分類記号読み[j_m24_m25_max] </summary>
    Public j_m24_m25_namey(j_m24_m25_max) As String
    ''' <summary> ＮＤＣコード日本語[j24m25_max] </summary>
    Public j_m24_m36_code(j_m24_m25_max) As Int32
    '所蔵
    ''' <summary> 書名1行目[j_m27_item_max] </summary>
    Public j_m27_bname(j_m27_item_max) As String
    ''' <summary> 書名1行目 読みガナ[j27m14_max] </summary>
    Public j_m27_bnamey(j_m27_item_max) As String
    ''' <summary> 副書名1行目[j27m15_max] </summary>
    Public j_m27_fname(j_m27_item_max) As String
    ''' <summary>  副書名1行目 読みガナ[j27m16_max] </summary>
    Public j_m27_fnamey(j_m27_item_max) As String
    ''' <summary>  記号/その他[j_m27_item_max]           </summary>
    Public j_m27_wname(j_m27_item_max) As String
    ''' <summary>  記号/その他 読み[j_m27_item_max]         </summary>
    Public j_m27_wnamey(j_m27_item_max) As String
    ''' <summary>  所蔵区分コード(j37items.j36m36_code分類名) [j_m27_item_max] </summary>
    Public j_m27_m36_code(j_m27_item_max) As Int32


#Region "IDisposable Support"
    ''' <summary>
    ''' Set by the first Dispose call so that later calls skip the cleanup block, which releases
    ''' nothing at present.
    ''' </summary>
    Private disposedValue As Boolean = False                    ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        ' Set outside the check, so repeated calls leave it True and do no further work.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを、上の Dispose(disposing As Boolean) に記述してください。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Each array is declared with its maximum as upper bound, so it holds max+1 slots (0 to
        ' 128 for keywords, 0 to 64 for classification and holdings), and the loops below run
        ' inclusively to reach the last slot. Until Clear runs, string slots are Nothing rather
        ' than "" and code slots are 0 rather than -1.
        Dim n As Int32

        '書誌-共通情報領域
        j23_code_local = ""                                   'ローカルコード(j21item.j21i09_codeの検索キー) 
        i_m23_bnamey = ""                                     '(j23item.j23m21_bnamey) 
        i_j23_code = 0                                        'コメント(j23item.j23i06_code) 
        i_j23_ksno_code = ""                                  'コメント(j23item.j23i07_code) 
        j23_code = 0
        j23_ksno_code = ""
        j23_bnamey2 = ""
        j23_rname = ""
        j23_rnamey = ""
        j23_bname = ""                                        '書名(j37items.j21m21_bname、j23item.j23m21_bname) 
        j23_bnamey = ""                                       '書名読みガナ(j37items.j21m21_bnamey、j23item.j23m21_bnamey) 
        j23_fname = ""                                        '副書名(j37items.j21m22_bname、j23item.j23m21_bname) 
        j23_cnote = ""                                        '抄録(j24item.j24i9_note) 
        j23_pname = ""                                        '出版社(j23item.j23m24_name) 
        j23_ndc = ""                                          '分類記号(j23item.j23m25_namey) 
        j23_MARC_ndc = ""                                     'MARC上の分類記号(j23item.j23m36_name) 
        j23_price = ""                                        '定価(j23item.j23i09_value) 
        j23_pdate = ""                                        '出版年(j23item.j23i04_value) 

        'キーワードリスト
        m24_m25_name_all = ""                                 'キーワード一覧
        m24_m25_namey1 = ""

        '関連キーワードリスト
        For n = 0 To UBound(j_m24_m25_name)
            ' UBound returns 64 here, the same as j_m24_m25_max, so this loop covers all 65
            ' declared slots.
            j_m24_m25_name(n) = ""                            'キーワード名[j_m24_m25_max] 
            j_m24_m25_namey(n) = ""                           'キーワード読み[j_m24_m25_max] 
            ' -1 marks an empty slot. An unset Int32 is 0, so code that tests for -1 depends on
            ' Clear having run.
            j_m24_m36_code(n) = -1                            'ＮＤＣコード日本語[j_m24_m36_max] 
        Next n

        'キーワード1-20個(j20master3.j20m03_name、j20master3.j20m03_namey)
        For n = 0 To j_m20_keyword_max
            ' All 129 slots, 0 to j_m20_keyword_max inclusive, are reset, not only those that were
            ' filled.
            j_m20_name(n) = ""                                'キーワード名 
            j_m20_namey(n) = ""                               'キーワード読み
        Next n

        '書誌所蔵
        For n = 0 To j_m27_item_max
            j_m27_bname(n) = ""                               '書名1行目
            j_m27_bnamey(n) = ""                              '書名1行目 読みガナ
            j_m27_fname(n) = ""                               '副書名1行目
            j_m27_fnamey(n) = ""                              ' 副書名1行目 読みガナ
            j_m27_wname(n) = ""                               '記号/その他 
            j_m27_wnamey(n) = ""                              ' 記号/その他 読み
            ' Uses the same -1 empty marker as j_m24_m36_code.
            j_m27_m36_code(n) = -1                            ' 所蔵区分コード(j37items.j36m36_code分類名) 
        Next
    End Sub


End Class
