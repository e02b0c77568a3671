''' <summary>
''' A user control that lays out a list area from controls made by InitializeComponent: a header row
''' with the line number, book number and title labels, two panels below it, and a vertical scroll
''' bar on the right. The constructor calls InitializeComponent before Init2 because the layout
''' reads the sizes of those controls. Init2_Listarea works out how many rows fit and trims the
''' control's Height to exactly that many. It then places the parts left to right, using a running x
''' coordinate.
''' </summary>
Public Class SelectBookList

    '----------------------------------------------------------------------------
    '
    '   Ccontrol 表示データ
    '
    '----------------------------------------------------------------------------

    '蔵書番号一覧 m30_code_list
    '内容：w_dsp_form.m30_ln_flg = 1 の蔵書番号（排他された蔵書はセットしない）
    '　　：データなしは　空文字　""　をセットし、最後のカウントした蔵書番号の下
    '----------------------------------------------
    Const m30_code_list_max As Integer = 30000 '蔵書最大数 
    ''' <summary>
    ''' Because the upper bound is m30_code_list_max, VB allocates 30001 slots, indexed 0 through
    ''' 30000.
    ''' </summary>
    Dim m30_code_list(m30_code_list_max) As String      '蔵書番号
    '----------------------------------------------

    '各種表示データ用ラベルコントロール配列（データラベル）Controls(0) ～ Controls(n）（ListBox代わり）
    'ページング（スクロールバー操作）の時に、カレントレコードが動くので、　配列コントロールの先頭からデータをセットする
    '（例：１ページ目の１レコード目がカレントの時には　Controls(0)に　２ページ目にスクロールバー操作して１レコード目がカレントの時には
    '　Controls(目的のページを表示するために先頭のレコードとのレコード数の差) から セットする ）
    'データ表示用ラベルコントロール（１ライン）の配列の配列　（配列の配列として作成）
    '            ＜データラベル１行目配列(0)  ＞   <データラベル配列２行目(1) > ・・・　<データラベル配列(0)  n > 　　　：出力順
    'lst_datas(0)（データラベル１行目配列(0)  ＞   <データラベル配列２行目(1) > ・・・　<データラベル配列(0)  n　> 　：出力順
    'lst_datas(1)	      （データラベル１行目配列(2)  ＞   <データラベル配列２行目(3) > ・・・　<データラベル配列(1)  n　> 	
    'lst_datas(2)	      （データラベル１行目配列(4)  ＞   <データラベル配列２行目(5) > ・・・　<データラベル配列(2)  n　> 
    'lst_datas(n)	      （データラベル１行目配列( n+n) ＞   <データラベル配列２行目(n+1) > ・・・　<データラベル配列(n)  n　> 
    '   注）データラベル配列(x)：見た目は 1 データラベル　左端からデータ表示順　多ラインデータの時　これらを含めて一枠を表す　
    '   　　<データラベル配列（一枠）１行目(0)　>    <データラベル配列（一枠）２行目(1)	>  <データラベル配列（一枠）３行目(2)	>  ・・・<> 
    '   　　　lin_datas(0)(0)         　lin_datas(0)(1)                　     lin_datas(0)(2)      
    '   　　　lin_titles(0)(0)         　lin_titles(0)(1)                　     lin_datas(0)(2)      
    '----------------------------------------------------------------------------
    '   １行目　（初期設定順）　(0)　<データラベル配列(0) 0  >;<データラベル配列(1) 0 >;<データラベル配列(2) 0  > ; ・・・  <データラベル配列( n ) 0 >;
    '   ２行目　（初期設定順）　(1)	  <データラベル配列(0) 1  >;<データラベル配列(1) 1 >;<データラベル配列(2) 1  > ; ・・・  <データラベル配列( n ) 1 >;
    '   n行目　（初期設定順）　(2) <データラベル配列(0) n >;<データラベル配列(1) 1 >;<データラベル配列(2) 1  > ; ・・・  <データラベル配列( n ) n >;
    Dim lst_datas()() As Label '２次元配列

    '一覧表示最大数(配列要素カウンタ用【０～】)
    Dim listMax As Integer = 1


    '推薦図書一覧の項目
    Dim lst_title_init() As String = { _
                               "20,m30_j23_ksno_code,ＫＳＮＯ" _
                                , "20,m30_isbn_inp,ＩＳＢＮ" _
                                , " 8,m30_stopflg,禁帯出" _
                                , "12,m30_furnishingsflg,備品" _
                                , " 8,m30_taxflg,消費税" _
                                , "20,m30_m05_code,場所" _
                                , "20,m30_m31_code,排架場所" _
                                , "10,m30_m15_code:j23_m15_code,メディア" _
                                , " 8,m30_ndc:j23_ndc,ＮＤＣ" _
                                , "10,,入力日" _
                                , ",,受入日" _
                                , ",,財源" _
                                , ",,受入先" _
                                , ",,寄贈者" _
                                , ",,購入価格" _
                                , ",,備品番号" _
                                , ",,出版年月日" _
                                , ",,版表示" _
                                , ",,別置記号" _
                                , ",,著者記号" _
                                , ",,図書記号" _
                                , ",,巻記号" _
                                , ",,備考" _
                                , ",,貸出可能フラグ" _
                                , ",,貸出中フラグ" _
                                , ",,点検フラグ" _
                                , ",,修理フラグ" _
                                , ",,展示フラグ" _
                                , ",,展示場所" _
                                , ",,展示排架場所" _
                                , ",,有効フラグ" _
                                , ",,最終点検日" _
                                , ",,新着本である期日" _
                                , ",,新着中" _
                                , ",,不明フラグ" _
                                , ",,不明日" _
                                , ",,紛失フラグ" _
                                , ",,紛失日" _
                                , ",,不明／紛失者コード" _
                                , ",,除籍事由" _
                                , ",,除籍日" _
                                , ",,書名" _
                                , ",,書名ヨミ" _
                                , ",,書名ヨミ候補（誤読候補）" _
                                , ",,蔵書名" _
                                , ",,蔵書名ヨミ" _
                                , ",,副書名" _
                                , ",,副書名ヨミ" _
                                , ",,双書名" _
                                , ",,双書名ヨミ" _
                                , ",,下位の双書名" _
                                , ",,下位の双書名ヨミ" _
                                , ",,下位の双書番号" _
                                , ",,下位の双書番号ヨミ" _
                                , ",,内容注記" _
                                , ",,内容注記ヨミ" _
                                , ",,個人件名標目" _
                                , ",,個人件名標目ヨミ" _
                                , ",,原書名" _
                                , ",,一般注記" _
                                , ",,出版社" _
                                , ",,出版社ヨミ" _
                                , ",,発売者" _
                                , ",,発売者ヨミ" _
                                , ",,出版年" _
                                , ",,ページ数" _
                                , ",,大きさ" _
                                , ",,巻次" _
                                , ",,版表示" _
                                , ",j23_MARC_ndc,ＭＡＲＣ ＮＤＣ" _
                                , ",j23_price,定価" _
                              }


    '----------------------------------------------------------------------------
    '   データコントロールの　配置、初期設定
    '----------------------------------------------------------------------------
    Private Sub Init2_Listarea()
        ' The row count comes from integer division. With a Height of 200, a scroll bar Width of
        ' 17 and a line number label Height of 20, listMax = (200 - 1 - 17) \ 21 = 8. Height is
        ' then reset to 21 * 8 + 1 + 2 + 17 = 188, so no partial row remains.
        Dim lbl_temp As Label
        ' wint is the running x coordinate. Each header label is placed at wint, and wint then
        ' moves on by that label's Width plus one pixel.
        Dim wint As Integer = 1 '先頭のLabelコントロールに複製したテンプレートLabelの位置をセットするとラベルがネストするので、　１をセット

        '最大行数の算出
        '-1+1:余り +今のHEIGHT -ScrollBar.Width
        listMax = (Me.Height - 1 - VScrBar1.Width) \ (l_LineNo.Height + 1)
        '上記の整数値と、　テンプレートの大きさからユーザコントロールの大きさを変更
        Me.Height = (l_LineNo.Height + 1) * listMax + 1 + 2 + VScrBar1.Width

        '行番号
        lbl_temp = l_LineNo
        ' The header labels sit at y = 1, one row above the point where the panels start.
        lbl_temp.Location = New Point(wint, 1)
        Me.Controls.Add(lbl_temp)
        wint = wint + lbl_temp.Width + 1


        '蔵書番号
        lbl_temp = l_m30_code
        lbl_temp.Location = New Point(wint, 1)
        Me.Controls.Add(lbl_temp)
        wint = wint + lbl_temp.Width + 1


        '書名
        lbl_temp = l_j23_bname
        lbl_temp.Location = New Point(wint, 1)
        Me.Controls.Add(lbl_temp)
        ' Here wint is one past the right edge of the last header label. For example, widths of
        ' 30, 80 and 200 move wint from 1 to 32, then 113, then 314.
        wint = wint + lbl_temp.Width + 1


        '左枠
        Pnl_DataList1.Location = New Point(1, l_LineNo.Height + 2)
        ' The left panel starts just under the header. Its height covers listMax - 1 rows because
        ' the header uses one of the listMax rows, which gives 21 * 7 + 1 = 148 in the example
        ' above.
        Pnl_DataList1.Height = (l_LineNo.Height + 1) * (listMax - 1) + 1
        ' wint - 1 is the right edge of the last header label, so the left panel spans exactly the
        ' three header columns (313 in the example).
        Pnl_DataList1.Width = wint - 1
        '右枠　ラベルのHIGHTを超える空きは出されないので最終行はすっきりする
        Pnl_DataList2.Height = (l_LineNo.Height + 1) * (listMax - 1) + 1 + VScrBar1.Width
        '右枠　ラベルのWIDTHを超える空きは出されないので最右列はすっきりする
        Pnl_DataList2.Width = Me.Width - 1 - 1 - Pnl_DataList1.Width - VScrBar1.Width
        ' The right panel starts two pixels past the left panel's right edge. It fills the Width
        ' that is left after two border pixels, the left panel and the scroll bar.
        Pnl_DataList2.Location = New Point(wint + 1, Pnl_DataList1.Location.Y)

        ' After wint moves on by the right panel's width, the scroll bar's x coordinate (wint + 1)
        ' equals the right panel's right edge.
        wint = wint + Pnl_DataList2.Width


        'スクロールバー
        VScrBar1.Location = New Point(wint + 1, Pnl_DataList1.Location.Y)
        ' The scroll bar takes its top and height from the left panel, not from the taller right
        ' panel.
        VScrBar1.Height = Pnl_DataList1.Height


    End Sub

    ''' <summary>
    ''' Init2 only calls Init2_Listarea. Each call works out listMax and the positions again from
    ''' the current Height and Width.
    ''' </summary>
    Public Sub Init2()
        Init2_Listarea()
    End Sub

    '----------------------------------------------------------------------------
    '   コンストラクタ　初期処理
    '----------------------------------------------------------------------------
    Public Sub New()

        'InitializeComponent()呼び出し　何らかのコントロールを作る
        InitializeComponent()

        '一覧表示領域の配置
        Init2()
    End Sub

End Class
