' Declares the controls and fields of a partial WinForms UserControl: a grid of labels for record
' fields, check boxes and radio buttons for check options, buttons, panels and a vertical scroll
' bar. It also holds two size constants, a string array for one record's fields, and a layout
' helper that places labels left to right along a row. The helper keeps a running x position in
' the caller's variable, so successive calls with the same variables tile labels across one row in
' call order.
Imports JBOXV5.V5R1.JBUserRegist
Imports JBOXV5.V5R1.V5RCalendar
Imports JBOXV5.V5R1.JBCOMKUM01
Imports JBOXV5.V5R1.Sys_002_02
Imports JBOXV5.V5R1.Sys300_001
Imports JBOXV5.V5R1.Sys300_Work
Imports JBOXV5.V5R1.Excel_IO

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' WithEvents lets handlers declared with a Handles clause attach to whatever control is
    ''' assigned to each field, so replacing a field's control moves those handlers to the new
    ''' instance.
    ''' </summary>
    Friend WithEvents l_m30_receiveday As System.Windows.Forms.Label
    Friend WithEvents p_list As System.Windows.Forms.Panel
    Friend WithEvents SelDir As System.Windows.Forms.Label
    Friend WithEvents bt_OptOther As System.Windows.Forms.Button
    Friend WithEvents cb_NDC_err_delete As System.Windows.Forms.CheckBox
    Friend WithEvents cb_date_err_to_today As System.Windows.Forms.CheckBox
    Friend WithEvents cb_m30_code_With_Digit As System.Windows.Forms.CheckBox
    Friend WithEvents l_CheckWarning As System.Windows.Forms.Label
    Friend WithEvents pnl_CheckWarning As System.Windows.Forms.Panel
    Friend WithEvents l_m30_m05_code As System.Windows.Forms.Label
    Friend WithEvents l_m30_m03_code As System.Windows.Forms.Label
    Friend WithEvents l_m30_m04_code As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cb_KSNO_NN_Check As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' These three radio buttons act as mutually exclusive choices only when they share the same
    ''' parent container.
    ''' </summary>
    Friend WithEvents rb_KSNO_Only_Check1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_KSNO_Only_Check2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_KSNO_Only_Check3 As System.Windows.Forms.RadioButton
    Friend WithEvents cb_m30_code_Check As System.Windows.Forms.CheckBox
    Friend WithEvents l_m30_code_Color_Error2 As System.Windows.Forms.Label
    Friend WithEvents l_m30_code_Color_Error1 As System.Windows.Forms.Label
    Friend WithEvents bt_ReadGo As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents l_j23_m15_code As System.Windows.Forms.Label
    Friend WithEvents l_m30_libmarc As System.Windows.Forms.Label
    Friend WithEvents l_m30_volmarc As System.Windows.Forms.Label
    Friend WithEvents l_j23_isbn13 As System.Windows.Forms.Label
    Friend WithEvents l_m24_m25_name As System.Windows.Forms.Label
    Friend WithEvents l_m24_m25_namey As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents l_j23_pname As System.Windows.Forms.Label
    Friend WithEvents l_j23_pnamey As System.Windows.Forms.Label
    Friend WithEvents l_j23_pdate As System.Windows.Forms.Label
    Friend WithEvents l_j23_price As System.Windows.Forms.Label
    Friend WithEvents l_j23_size As System.Windows.Forms.Label
    Friend WithEvents l_j23_page As System.Windows.Forms.Label
    Friend WithEvents l_j23_bnamey As System.Windows.Forms.Label
    Friend WithEvents l_j23_note As System.Windows.Forms.Label
    Friend WithEvents l_j23_cnote As System.Windows.Forms.Label
    Friend WithEvents l_j23_nname As System.Windows.Forms.Label
    ''' <summary>
    ''' The scroll bar sits beside a display area limited to DataListMax rows, so its value can
    ''' select which slice of records is shown when there are more records than rows.
    ''' </summary>
    Friend WithEvents VScrBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents l_j23_fnamey As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents l_m30_stopflg As System.Windows.Forms.Label
    Friend WithEvents l_j23_ndc As System.Windows.Forms.Label
    Friend WithEvents l_dummy2 As System.Windows.Forms.Label
    Friend WithEvents l_j23_cnotey As System.Windows.Forms.Label
    Friend WithEvents Sys302Menu08 As System.Windows.Forms.Label
    Friend WithEvents l_j23_ksno_code As System.Windows.Forms.Label
    Friend WithEvents l_LineNo_Color_Error As System.Windows.Forms.Label
    Friend WithEvents cb_ISBN_Check As System.Windows.Forms.CheckBox
    Friend WithEvents cb_m05_code_Check As System.Windows.Forms.CheckBox
    Friend WithEvents cb_m04_code_Check As System.Windows.Forms.CheckBox
    Friend WithEvents l_j23_keyword As System.Windows.Forms.Label
    Friend WithEvents bt_ReadTest As System.Windows.Forms.Button
    Friend WithEvents Pnl_DataList1 As System.Windows.Forms.Panel
    Friend WithEvents l_LineNo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cb_m03_code_Check As System.Windows.Forms.CheckBox
    Friend WithEvents l_m30_m31_code As System.Windows.Forms.Label
    Friend WithEvents l_j23_keywordy As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents l_LineNo_Color As System.Windows.Forms.Label
    Friend WithEvents l_m30_code_Color As System.Windows.Forms.Label
    Friend WithEvents l_j23_bname As System.Windows.Forms.Label
    Friend WithEvents Pnl_DataList2 As System.Windows.Forms.Panel
    Friend WithEvents cb_KSNO_ZZ_Check As System.Windows.Forms.CheckBox
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents l_res_err As System.Windows.Forms.Label
    Friend WithEvents cb_OnlyErrorDisp As System.Windows.Forms.CheckBox
    Friend WithEvents l_res_all As System.Windows.Forms.Label

#Region " データ表示領域関係"

    ''' <summary>
    ''' Number of display rows, 25. A result set larger than this needs scrolling to be seen in
    ''' full.
    ''' </summary>
    Private Const DataListMax As Integer = 25       'データ表示行数

#End Region

    ''' <summary>
    ''' Capacity limit of the data arrays, 200000 entries. Declared without an access modifier, so
    ''' it is Private to the class.
    ''' </summary>
    Const DataCountMax As Integer = 200000     'データ配列数

    '本日処理エントリー数・処理済数

    'サーバーからのデータ取得分エントリー数・処理済数


    'データ型(1:文字　2:日付　3:数字）

    '出版社名検索用

    'システムID=000

    '受入日=m30_receiveday

    'マスター区分=j23_m15_code                      マスター区分(1:図書,2:地図,3:印刷資料)

    '書名=bname

    '書名読み=bnamey

    '巻次=fname

    '注記（旧 固有名詞1）

    '注記読み(旧 固有名詞2)=nnamey

    '巻=volume

    'NDC(第4区分)=

    '図書館コード対応マーク=m30_libmarc

    '巻番号対応マーク=m30_volmarc

    'isbn13=j23_isbn13

    '本来ここに入るはずのISBN13を計算するためのISBN10の値を一時保管



    '出版者カナ=m25_vname

    '発行場所=pname

    '発行場所カナ=pnamey

    '予算費目I=m30_m05_code          予算費目C

    '予算費目J=m30_m04_code          予算費目C

    '予算費目K=m30_m03_code          予算費目K



    '出版年月日=j23_pdate

    '定価=j23_price

    'サイズ　J23_size

    'ページ数　j23_page


    '第4分類=j23_ksno_code

    '中止=m30_stopflg

    '巻様態事項=j23_cnote

    '特定資料固有事項=j23_note

    '巻次よみ=j23_fnamey

    '巻様態カナ=j23_cnotey

    '件名=j23_keyword

    '件名よみ=j23_keywordy

    '予備＝Reserve1

    '予備＝Reserve2


    '図書室固定=m30_m31_code

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Fields of the current data record, one string per element. It is declared without bounds, so
    ''' it is Nothing until it is assigned or ReDim'd, and indexing it before then throws.
    ''' </summary>
    Dim rd_dat() As String                      '// データレコード(各データの配列)

    '運用オプション　延着月・延着年齢オーバー１年['半年、'１年、'それ以上

#Region "貸出中データ"

#End Region

#Region " データ表示領域関係"

    '------------------------------------------------------------------------
    '机能説明(Function)：データLableを設定する

    '参数(Argument)   　：lb    .....対象コントロール
    '　　            　：x    
    '                    ：y
    '------------------------------------------------------------------------
    Private Sub MakeDispListarea_t2(ByRef lb As Label, ByRef x As Integer, ByRef y As Integer)

        ' Places label lb at (x, y) and then advances the caller's x past it. Point is a
        ' structure, so xy starts at (0,0), and assigning it to Location copies the value into the
        ' label. The position is then fixed even if xy changes afterward.
        Dim xy As Point
        xy.X = x
        xy.Y = y
        ' Setting Location moves the label within its parent, so x and y are in the parent's
        ' client coordinates.
        lb.Location = xy
        ' Because x is ByRef, the caller's variable is advanced and the next call starts after
        ' this label with a one-pixel gap. For example, x = 10 with a label Width of 80 leaves x =
        ' 91. The next label then spans 91 onward. y is never changed here, so labels stay on one
        ' row until the caller moves y itself.
        x = x + 1 + lb.Width
    End Sub
#End Region


End Class
