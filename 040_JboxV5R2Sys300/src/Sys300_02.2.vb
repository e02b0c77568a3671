' Builds a scrolling grid of labels on a user control and pages record data through it. The
' constructor runs the designer setup and then Init2. Init2 opens one SQL connection, passes it to
' six read routines in turn, closes it, and then calls MakeDispListarea. MakeDispListarea lays out
' a header row and DataListMax rows of labels across two side-by-side panels, with a vertical
' scrollbar to their right. Scrolling is acted on only when it ends: the bar's value becomes the
' first displayed record for either the error-only view or the full view. Large fixed arrays
' indexed by record hold each field's values, and InitFin keeps the scroll handler idle until
' setup has finished.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Imports JboxV5R2_Lib.DB_Sql
Imports JboxV5R2_Lib.EncryptClass
Imports JboxV5R2_Lib.FuncIO
Imports JboxV5R2_Lib.Func
Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Config.Config
Imports JboxV5R2_ConstIO
Imports JboxV5R2_Sys300_Lib

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' InitializeComponent must run before Init2, because the layout code moves and measures
    ''' designer-created labels, panels and the scrollbar; in the other order those references would
    ''' still be Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'このコールは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub

    'UserControl1 はコンポーネント デザイナで必要です。

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        ' Owned components are released only when disposing is True, that is, when Dispose is
        ' called explicitly rather than from finalization; the base class call runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

    '''<summary>
    '''表示域を作る
    '''</summary>
    '''<remarks>表示域を作る</remarks>
    Private Sub MakeDispListarea()
        ' 32767 ms is the longest the native tooltip keeps a tip up. It appears 0.1 s after hovering
        ' and 0.2 s when moving between controls.
        TipWin.AutoPopDelay = 32767 '表示が消えるまでの時間 ミリ秒
        TipWin.InitialDelay = 100 'カーソル位置からラベルまでの時間 ミリ秒
        TipWin.ReshowDelay = 200
        TipWin.ShowAlways = True

        Dim i As Integer
        Dim lb As Label
        Dim x As Integer
        Dim x2 As Integer
        Dim y As Integer
        Dim pos1 As New System.Drawing.Point

        ' x tracks the next column's left edge in the left panel, x2 does the same in the right
        ' panel, and y is the top of the row being built; each column starts one pixel after the
        ' previous one ends.
        x = 1
        x2 = 1
        y = 1

        pos1 = New Point(x, y)
        l_LineNo.Location = pos1
        ' Each header label is placed at x, and then x moves past its width plus a one-pixel gap.
        ' For example, if l_LineNo is 40 wide at x=1, the next column starts at 42.
        x = x + 1 + l_LineNo.Width

        pos1 = New Point(x, y)
        l_m30_code.Location = pos1
        x = x + 1 + l_m30_code.Width

        pos1 = New Point(x, y)
        l_j23_bname.Location = pos1
        x = x + 1 + l_j23_bname.Width

        ' The left panel ends exactly where a fourth column would begin, so it holds just the line
        ' number, m30_code and j23_bname columns and their gaps.
        Pnl_DataList1.Width = x

        pos1 = New Point(0, 0)
        Pnl_DataList1.Location = pos1

        ' The right panel takes the rest of p_list's width minus the scrollbar, so the two panels
        ' and the bar fill p_list across. For example, p_list 800, left panel 300 and bar 17 give
        ' 483.
        Pnl_DataList2.Width = p_list.Width - Pnl_DataList1.Width - VScrBar1.Width

        pos1 = New Point(Pnl_DataList1.Width, 0)
        Pnl_DataList2.Location = pos1

        '
        '1行目
        '
        MakeDispListarea_t2(l_j23_nname, x2, y)
        MakeDispListarea_t2(l_j23_cnote, x2, y)
        MakeDispListarea_t2(l_m30_receiveday, x2, y)
        MakeDispListarea_t2(l_m30_m04_code, x2, y)
        MakeDispListarea_t2(l_m30_m03_code, x2, y)
        MakeDispListarea_t2(l_m30_m05_code, x2, y)
        MakeDispListarea_t2(l_m30_m31_code, x2, y)
        MakeDispListarea_t2(l_j23_ksno_code, x2, y)

        MakeDispListarea_t2(l_j23_bnamey, x2, y)

        MakeDispListarea_t2(l_m30_stopflg, x2, y)
        MakeDispListarea_t2(l_j23_ndc, x2, y)
        MakeDispListarea_t2(l_m30_libmarc, x2, y)
        MakeDispListarea_t2(l_m30_volmarc, x2, y)

        MakeDispListarea_t2(l_j23_isbn13, x2, y)

        MakeDispListarea_t2(l_m24_m25_name, x2, y)
        MakeDispListarea_t2(l_m24_m25_namey, x2, y)
        MakeDispListarea_t2(l_j23_pname, x2, y)
        MakeDispListarea_t2(l_j23_pnamey, x2, y)
        MakeDispListarea_t2(l_j23_pdate, x2, y)
        MakeDispListarea_t2(l_j23_price, x2, y)
        MakeDispListarea_t2(l_j23_size, x2, y)
        MakeDispListarea_t2(l_j23_page, x2, y)
        MakeDispListarea_t2(l_j23_note, x2, y)

        MakeDispListarea_t2(l_j23_fnamey, x2, y)
        MakeDispListarea_t2(l_j23_cnotey, x2, y)
        MakeDispListarea_t2(l_j23_keyword, x2, y)
        MakeDispListarea_t2(l_j23_keywordy, x2, y)
        MakeDispListarea_t2(l_j23_m15_code, x2, y)
        MakeDispListarea_t2(l_reserve1, x2, y)
        MakeDispListarea_t2(l_reserve2, x2, y)

        ' l_dummy2 goes at the x2 left after the last header call, on the header row.
        pos1 = New Point(x2, y)
        l_dummy2.Location = pos1

        '
        '2行目～
        '
        For i = 1 To DataListMax
            x = 1
            x2 = 1
            ' The row top steps by the header height plus one. With a header height of 20, row 1
            ' is at 22 and row 2 at 43.
            y = 1 + (l_LineNo.Height + 1) * i

            ' The line-number cell is built here rather than by the helpers, because it takes its
            ' colours from l_LineNo_Color instead of l_m30_code_Color.
            lb = New Label
            lst_LineNo(i) = lb

            lb.Size = l_LineNo.Size
            pos1 = New Point(x, y)
            lb.Location = pos1
            lb.ForeColor = l_LineNo_Color.ForeColor
            lb.BackColor = l_LineNo_Color.BackColor

            Pnl_DataList1.Controls.Add(lb)
            x = x + 1 + l_LineNo.Width

            ' The helpers write each new label into the caller's array slot and advance x through
            ' ByRef, so each call starts where the previous cell ended.
            MakeDispListarea1_Pnl_DataList1(lst_m30_code(i), l_m30_code, x, y)
            MakeDispListarea1_Pnl_DataList1(lst_j23_bname(i), l_j23_bname, x, y)


            ' x2 was reset to 1 for this row, so the right-panel cells restart at that panel's
            ' left edge, just as the headers did.
            MakeDispListarea1_Pnl_DataList2(lst_j23_nname(i), l_j23_nname, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_cnote(i), l_j23_cnote, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_m30_receiveday(i), l_m30_receiveday, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_m30_m04_code(i), l_m30_m04_code, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_m30_m03_code(i), l_m30_m03_code, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_m30_m05_code(i), l_m30_m05_code, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_m30_m31_code(i), l_m30_m31_code, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_ksno_code(i), l_j23_ksno_code, x2, y)

            MakeDispListarea1_Pnl_DataList2(lst_j23_bnamey(i), l_j23_bnamey, x2, y)

            MakeDispListarea1_Pnl_DataList2(lst_m30_stopflg(i), l_m30_stopflg, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_ndc(i), l_j23_ndc, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_m30_libmarc(i), l_m30_libmarc, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_m30_volmarc(i), l_m30_volmarc, x2, y)

            MakeDispListarea1_Pnl_DataList2(lst_j23_isbn13(i), l_j23_isbn13, x2, y)

            MakeDispListarea1_Pnl_DataList2(lst_m24_m25_name(i), l_m24_m25_name, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_m24_m25_namey(i), l_m24_m25_namey, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_pname(i), l_j23_pname, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_pnamey(i), l_j23_pnamey, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_pdate(i), l_j23_pdate, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_price(i), l_j23_price, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_size(i), l_j23_size, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_page(i), l_j23_page, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_note(i), l_j23_note, x2, y)

            MakeDispListarea1_Pnl_DataList2(lst_j23_fnamey(i), l_j23_fnamey, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_cnotey(i), l_j23_cnotey, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_keyword(i), l_j23_keyword, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_keywordy(i), l_j23_keywordy, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_j23_m15_code(i), l_j23_m15_code, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_reserve1(i), l_reserve1, x2, y)
            MakeDispListarea1_Pnl_DataList2(lst_reserve2(i), l_reserve2, x2, y)
        Next

        ' The panel ends one pixel below the last row. With DataListMax 25 and a height of 20, the
        ' last row is at 1+21*25=526, so the panel height is 547.
        Pnl_DataList1.Height = lst_LineNo(DataListMax).Location.Y + lst_LineNo(DataListMax).Height + 1
        ' The right panel gets extra height equal to the scrollbar's width below the last row, so
        ' it is taller than the left panel by that amount.
        Pnl_DataList2.Height = lst_LineNo(DataListMax).Location.Y + lst_LineNo(DataListMax).Height + 1 + VScrBar1.Width

        ' The bar sits right of the right panel and starts at l_LineNo.Height+2, which is the top
        ' of row 1, so it spans the data rows and not the header.
        pos1 = New Point(Pnl_DataList2.Location.X + Pnl_DataList2.Width, l_LineNo.Height + 2)
        VScrBar1.Location = pos1
        ' The bar's height is the left panel's height minus the bar's width.
        VScrBar1.Height = Pnl_DataList1.Height - VScrBar1.Width

        VScrBar1.Enabled = False

        ' p_list takes the right panel's height, the taller of the two panels.
        p_list.Height = Pnl_DataList2.Height

    End Sub

    ''' <summary>
    ''' Creates a fresh Label and stores it back through lb, so the array element passed in is
    ''' replaced. The label is sized like the header lbl, placed at (x, y) in the left panel, and
    ''' then x is advanced by the header width plus one; y is not changed.
    ''' </summary>
    Private Sub MakeDispListarea1_Pnl_DataList1(ByRef lb As Label, ByRef lbl As Label, ByRef x As Integer, ByRef y As Integer)
        lb = New Label

        Dim pos1 As New System.Drawing.Point

        lb.Size = lbl.Size
        pos1 = New Point(x, y)
        lb.Location = pos1
        lb.ForeColor = l_m30_code_Color.ForeColor
        lb.BackColor = l_m30_code_Color.BackColor

        Pnl_DataList1.Controls.Add(lb)
        x = x + 1 + lbl.Width

    End Sub

    ''' <summary>
    ''' Works like the left-panel helper and uses the same colour sample; the only difference is
    ''' that the label is added to Pnl_DataList2.
    ''' </summary>
    Private Sub MakeDispListarea1_Pnl_DataList2(ByRef lb As Label, ByRef lbl As Label, ByRef x As Integer, ByRef y As Integer)
        lb = New Label

        Dim pos1 As New System.Drawing.Point
        lb.Size = lbl.Size
        pos1 = New Point(x, y)
        lb.Location = pos1
        lb.ForeColor = l_m30_code_Color.ForeColor
        lb.BackColor = l_m30_code_Color.BackColor

        Pnl_DataList2.Controls.Add(lb)
        x = x + 1 + lbl.Width

    End Sub

    ''' <summary>
    ''' Events raised before Init2 finishes are ignored, and the active flag drops any event that
    ''' arrives while a page refresh is still running. Every scroll type except EndScroll falls
    ''' through with no action, so the page is redrawn once, when the user lets go. The bar value
    ''' goes to DataDispDe or DataDispDa depending on the checkbox, so the error-only view and the
    ''' full view each keep their own position.
    ''' </summary>
    Private Sub VScrBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrBar1.Scroll
        If InitFin = False Then Exit Sub
        If VScrBar1_DataListtActive = True Then Exit Sub
        VScrBar1_DataListtActive = True

        Select Case e.Type
            Case ScrollEventType.LargeDecrement '2
            Case ScrollEventType.LargeIncrement '3
            Case ScrollEventType.SmallDecrement '0
            Case ScrollEventType.SmallIncrement '1
            Case ScrollEventType.ThumbPosition '4

            Case ScrollEventType.EndScroll '8
                If cb_OnlyErrorDisp.Checked = True Then
                    DataDispDe = VScrBar1.Value
                    DataList_DispPage_err()
                Else

                    DataDispDa = VScrBar1.Value
                    DataList_DispPage_all()
                End If
        End Select

        VScrBar1_DataListtActive = False
    End Sub

    '''<summary>
    '''初期処理２
    '''</summary>
    '''<remarks>初期処理２</remarks>
    Private Sub Init2()
        ' One connection serves all six reads, in this order. Finally closes and disposes it even
        ' if a read throws; in that case the exception leaves Init2, the layout is not built and
        ' InitFin stays False.
        Dim SqlConnectionClass_ As New SqlConnection(DB_Sql_Cons)

        Try
            SqlConnectionClass_.Open()

            Read_SystemValue(SqlConnectionClass_)
            Read_m15_media(SqlConnectionClass_)
            Read_m03_code(SqlConnectionClass_)
            Read_m04_code_m37_code(SqlConnectionClass_)
            Read_m05_code_m31_code(SqlConnectionClass_)
            Read_m36_writerdiv(SqlConnectionClass_)
        Finally
            SqlConnectionClass_.Close()
            Call SqlConnectionClass_.Dispose()
        End Try

        ' The layout is built after the reads, and InitFin is set last, so the scroll handler only
        ' acts once every row label exists.
        MakeDispListarea()

        InitFin = True
    End Sub

    'ライン№
    Public lst_LineNo(25) As Label
    ''' <summary>
    ''' Each lst_ array holds the labels for one column, indexed by row from 0 to 25;
    ''' MakeDispListarea fills indexes 1 to DataListMax with new labels.
    ''' </summary>
    Public lst_m30_code(25) As Label
    Public lst_m30_receiveday(25) As Label
    Public lst_j23_m15_code(25) As Label
    Public lst_j23_bname(25) As Label
    Public lst_j23_bnamey(25) As Label
    Public lst_j23_fname(25) As Label
    Public lst_j23_nname(25) As Label
    Public lst_j23_nnamey(25) As Label
    Public lst_j23_volume(25) As Label
    Public lst_j23_ndc(25) As Label
    Public lst_m30_libmarc(25) As Label
    Public lst_m30_volmarc(25) As Label
    Public lst_j23_isbn13(25) As Label
    Public lst_m24_m25_name(25) As Label
    Public lst_m24_m25_namey(25) As Label
    Public lst_j23_pname(25) As Label
    Public lst_j23_pnamey(25) As Label
    Public lst_m30_m05_code(25) As Label
    Public lst_m30_m04_code(25) As Label
    Public lst_m30_m03_code(25) As Label
    Public lst_j23_pdate(25) As Label
    Public lst_j23_price(25) As Label
    Public lst_j23_size(25) As Label
    Public lst_j23_page(25) As Label
    Public lst_j23_ksno_code(25) As Label
    Public lst_m30_stopflg(25) As Label
    Public lst_j23_cnote(25) As Label
    Public lst_j23_note(25) As Label
    Public lst_j23_fnamey(25) As Label
    Public lst_j23_cnotey(25) As Label
    Public lst_j23_keyword(25) As Label
    Public lst_j23_keywordy(25) As Label
    Public lst_reserve1(25) As Label
    Public lst_reserve2(25) As Label

    Public lst_m30_m31_code(25) As Label

    ''' <summary>
    ''' DataDispDa and DataDispDe receive the scrollbar value in VScrBar1_Scroll for the full and
    ''' error-only views before the matching page routine is called.
    ''' </summary>
    Public DataCountNa As Integer = 0
    Public DataCountNe As Integer = 0
    Public DataDispDa As Integer = 0
    Public DataDispDe As Integer = 0

    ''' <summary>
    ''' Each per-record array has 201 001 elements (indexes 0 to 200000) and is allocated when the
    ''' control is constructed. Fields are grouped as c_, d_ and v_ arrays that share the same
    ''' record index.
    ''' </summary>
    Dim c_type(200000) As Integer
    Dim v_m20_name(200000) As String
    Dim v_m20_namekey(200000) As String
    Dim v_m20_namey(200000) As String
    Dim v_m20_nameykey(200000) As String
    'ライン№
    Dim c_LineNo(200000) As Integer '列位置
    Dim d_LineNo(200000) As String '文字列
    Dim e_LineNo(200000) As Integer '項目レングス
    '管理№(m30_code)
    Dim c_m30_code(200000) As Integer '列位置
    Dim d_m30_code(200000) As String
    Dim v_m30_code(200000) As String
    '受入日(m30_receiveday)
    Dim c_m30_receiveday(200000) As Integer
    Dim d_m30_receiveday(200000) As String
    Dim v_m30_receiveday(200000) As String
    '資料種別(m30_m15_code)
    Dim c_j23_m15_code(200000) As Integer
    Dim d_j23_m15_code(200000) As String
    Dim v_j23_m15_code(200000) As Integer
    '書名(j23_bname)
    Dim c_j23_bname(200000) As Integer
    Dim d_j23_bname(200000) As String
    Dim v_j23_bname(200000) As String
    '書名ヨミ(j23_bnamey)
    Dim c_j23_bnamey(200000) As Integer
    Dim d_j23_bnamey(200000) As String
    Dim v_j23_bnamey(200000) As String
    '巻次(j23_fname)
    Dim c_j23_fname(200000) As Integer
    Dim d_j23_fname(200000) As String
    Dim v_j23_fname(200000) As String
    '著者名(j23_nname)
    Dim c_j23_nname(200000) As Integer
    Dim d_j23_nname(200000) As String
    Dim v_j23_nname(200000) As String
    '著者名読み(j23_nnamey)
    Dim c_j23_nnamey(200000) As Integer
    Dim d_j23_nnamey(200000) As String
    Dim v_j23_nnamey(200000) As String
    '全集巻次(j23_volume)
    Dim c_j23_volume(200000) As Integer
    Dim d_j23_volume(200000) As String
    Dim v_j23_volume(200000) As String
    'ndc(j23_ndc)
    Dim c_j23_ndc(200000) As Integer
    Dim d_j23_ndc(200000) As String
    Dim v_j23_ndc(200000) As String
    '自館MARC(m30_libmarc)
    Dim c_m30_libmarc(200000) As Integer
    Dim d_m30_libmarc(200000) As String
    Dim v_m30_libmarc(200000) As String
    '他館MARC(m30_volmarc)
    Dim c_m30_volmarc(200000) As Integer
    Dim d_m30_volmarc(200000) As String
    Dim v_m30_volmarc(200000) As String
    'isbn(j23_isbn13)
    Dim c_j23_isbn13(200000) As Integer
    Dim d_j23_isbn13(200000) As String
    Dim v_j23_isbn13(200000) As String
    Dim v_j23_isbn10(200000) As String
    '出版者名(m24_m25_name)
    Dim c_m24_m25_name(200000) As Integer
    Dim d_m24_m25_name(200000) As String
    Dim v_m24_m25_name(200000) As String
    '出版者ヨミ(m24_m25_namey)
    Dim c_m24_m25_namey(200000) As Integer
    Dim d_m24_m25_namey(200000) As String
    Dim v_m24_m25_namey(200000) As String
    '発行地(j23_pname)
    Dim c_j23_pname(200000) As Integer
    Dim d_j23_pname(200000) As String
    Dim v_j23_pname(200000) As String
    '発行地ヨミ(j23_pnamey)
    Dim c_j23_pnamey(200000) As Integer
    Dim d_j23_pnamey(200000) As String
    Dim v_j23_pnamey(200000) As String
    '受入(m30_m05_code)
    Dim c_m30_m05_code(200000) As Integer
    Dim d_m30_m05_code(200000) As String
    Dim v_m30_m05_code(200000) As Integer
    '区分(m30_m04_code)
    Dim c_m30_m04_code(200000) As Integer
    Dim d_m30_m04_code(200000) As String
    Dim v_m30_m04_code(200000) As Integer

    '配置(m30_m03_code)
    Dim c_m30_m03_code(200000) As Integer
    Dim d_m30_m03_code(200000) As String
    Dim v_m30_m03_code(200000) As Integer

    '発行日(j23_pdate)
    Dim c_j23_pdate(200000) As Integer
    Dim d_j23_pdate(200000) As String
    Dim v_j23_pdate(200000) As String
    '価格(j23_price)
    Dim c_j23_price(200000) As Integer
    Dim d_j23_price(200000) As String
    Dim v_j23_price(200000) As String
    'ｻｲｽﾞ(j23_size)
    Dim c_j23_size(200000) As Integer
    Dim d_j23_size(200000) As String
    Dim v_j23_size(200000) As String
    'ﾍﾟｰｼﾞ(j23_page)
    Dim c_j23_page(200000) As Integer
    Dim d_j23_page(200000) As String
    Dim v_j23_page(200000) As String
    '図書記号(j23_ksno_code)
    Dim c_j23_ksno_code(200000) As Integer
    Dim d_j23_ksno_code(200000) As String
    Dim v_j23_ksno_code(200000) As String
    '利用区分(m30_stopflg)
    Dim c_m30_stopflg(200000) As Integer
    Dim d_m30_stopflg(200000) As String
    Dim v_m30_stopflg(200000) As Integer
    '注記
    Dim c_j23_cnote(200000) As Integer
    Dim d_j23_cnote(200000) As String
    Dim v_j23_cnote(200000) As String
    'ノート
    Dim c_j23_note(200000) As Integer
    Dim d_j23_note(200000) As String
    Dim v_j23_note(200000) As String
    '翻訳巻次
    Dim c_j23_fnamey(200000) As Integer
    Dim d_j23_fnamey(200000) As String
    Dim v_j23_fnamey(200000) As String
    'ノート読み
    Dim c_j23_cnotey(200000) As Integer
    Dim d_j23_cnotey(200000) As String
    Dim v_j23_cnotey(200000) As String
    '件名
    Dim c_j23_keyword(200000) As Integer
    Dim d_j23_keyword(200000) As String
    Dim v_j23_keyword(200000) As String
    '件名読み
    Dim c_j23_keywordy(200000) As Integer
    Dim d_j23_keywordy(200000) As String
    Dim v_j23_keywordy(200000) As String
    '予備1
    Dim c_reserve1(200000) As Integer
    Dim d_reserve1(200000) As String
    Dim v_reserve1(200000) As String
    '予備2
    Dim c_reserve2(200000) As Integer
    Dim d_reserve2(200000) As String
    Dim v_reserve2(200000) As String

    '特殊分類項目(m30_m31_code)
    Dim c_m30_m31_code(200000) As Integer
    Dim d_m30_m31_code(200000) As String
    Dim v_m30_m31_code(200000) As Integer

    ''' <summary>
    ''' Created along with the control; its delays are set at the start of MakeDispListarea.
    ''' </summary>
    Dim TipWin As New ToolTip 'メニューバー内の次行_である、という説明とか、停止スイッチとか
    ''' <summary>
    ''' True only while VScrBar1_Scroll is handling an event, including the page refresh it
    ''' triggers.
    ''' </summary>
    Dim VScrBar1_DataListtActive As Boolean = False

    ''' <summary>
    ''' Stays False until Init2 has loaded its data and built the layout.
    ''' </summary>
    Dim InitFin As Boolean = False
    Dim TagFileName As String = ""

    '入力ファイル
    'ファイル読込文字列
    Dim rd_buf As String = ""
    Dim rd_moji_code As String = "Shift_JIS"
    Dim DataCountMaxError As Boolean = False 'データオーバーがあるかどうか(True:あり/False:なし)

    Dim last_m30_code As String = ""
    Dim last_l As Integer = -1

    Dim m05_name_default As String = "" 'defaultの種類
    Dim m31_name_default As String = ""
    Dim m04_name_default As String = "" '資料区分
    Dim m03_name_default As String = "" '貸出区分

    Dim ConvertNow As Boolean = False 'convert処理中

    Dim ResFileOut_none As Boolean = True
    Dim ResFileOut_error As Boolean = False
    Dim ResFileOut_both As Boolean = False

    '貸出前チェックをする(貸出中は入力できない)
    Dim Lend_Check_on As Boolean = True 'ｵﾝﾗｲﾝ貸出から来たときのチェック情報_貸出中_Aflgがたっている
    Dim Lend_Check_Error_File As String = ""
    Dim Lend_Check_Error_Data As String = ""

    '重複エラー項目
    '
    '  4.登録限度数オーバー
    '  3.資料DB2重登録行が存在します
    '　2.資料DB内登録行が存在します
    '　1.既に登録されている管理No
    '
    Dim Reserve1_res As Integer = 0

    'ライターテーブル
    Dim WiterTermChar As Integer = 0

    Dim OptPlandayDays As Integer = 7
    Dim OPtDelayDays As Integer = 7

    Dim msg_m20_keyword_ksno As String = ""

    ''' <summary>
    ''' Holds 401 elements, indexes 0 to 400.
    ''' </summary>
    Dim lnd_m01_validflg() As Integer = New Integer(400) {}

    Dim Reserve1_res_n As Integer = 0

End Class
