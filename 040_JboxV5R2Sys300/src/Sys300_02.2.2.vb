' Sets up a list view as a user control, with a fixed left panel and a scrollable right panel. The
' constructor runs the designer setup and then Init2. Init2 loads several lookup tables over one
' SQL connection, builds the label grid and finally sets InitFin. MakeDispListarea positions the
' header labels and creates DataListMax rows of cell labels that copy each header's size and
' column position. The scrollbar handler acts only once a scroll ends: it stores the bar value as
' the first row to show and redraws either the error-only view or the full view.
Imports System.Resources
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib.clsLib
Imports JboxV5R2_Const.ModuleConst
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports vbReportCtrl
Imports vbAdvBarCode

Imports JboxV5R2_Sys600_10_Label.ModuleLabel10

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' InitializeComponent must run first, because MakeDispListarea reads the sizes of designer
    ''' labels and panels that exist only after it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Init2()
    End Sub

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose, not during finalization; the
        ' base call runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub MakeDispListarea()
        Dim i As Integer
        Dim lb As Label
        Dim x, x2, y As Integer


        ' 32767 ms is the longest the native tooltip keeps a tip visible.
        TipWin.AutoPopDelay = 32767
        TipWin.InitialDelay = 100  'Delay
        TipWin.ReshowDelay = 200   'Delay
        ' Tips are shown even when the parent form is not the active window.
        TipWin.ShowAlways = True


        ' x is the next left edge in the fixed panel and x2 the next left edge in the scrolling
        ' panel; each column moves it right by its width plus a 1-pixel gap. For example, if
        ' l_LineNo is 40 wide, l_m30_code starts at 1 + 1 + 40 = 42.
        x = 1
        x2 = 1
        y = 1


        Me.l_LineNo.Location = New System.Drawing.Point(x, y)
        x = x + 1 + Me.l_LineNo.Width

        Me.l_m30_code.Location = New System.Drawing.Point(x, y)
        x = x + 1 + Me.l_m30_code.Width

        Me.l_j23_bname.Location = New System.Drawing.Point(x, y)
        x = x + 1 + Me.l_j23_bname.Width

        ' The fixed panel is exactly as wide as its three columns, so the scrolling panel starts
        ' at its right edge and takes the rest of p_list minus room for the vertical scrollbar.
        Me.Pnl_DataList1.Width = x

        Me.Pnl_DataList1.Location = New System.Drawing.Point(0, 0)
        Me.Pnl_DataList2.Width = Me.p_list.Width - Me.Pnl_DataList1.Width - Me.VScrBar1.Width
        Me.Pnl_DataList2.Location = New System.Drawing.Point(Me.Pnl_DataList1.Width, 0)

        ' The order of these header columns must match the order of the
        ' MakeDispListarea1_Pnl_DataList2 calls in the row loop, or the cells will sit under the
        ' wrong headings.
        MakeDispListarea_t2(Me.l_j23_nname, x2, y)
        MakeDispListarea_t2(Me.l_j23_cnote, x2, y)
        MakeDispListarea_t2(Me.l_m30_receiveday, x2, y)
        MakeDispListarea_t2(Me.l_m30_m04_code, x2, y)
        MakeDispListarea_t2(Me.l_m30_m03_code, x2, y)
        MakeDispListarea_t2(Me.l_m30_m05_code, x2, y)
        MakeDispListarea_t2(Me.l_m30_m31_code, x2, y)
        MakeDispListarea_t2(Me.l_j23_ksno_code, x2, y)
        MakeDispListarea_t2(Me.l_j23_bnamey, x2, y)
        MakeDispListarea_t2(Me.l_m30_stopflg, x2, y)
        MakeDispListarea_t2(Me.l_j23_ndc, x2, y)
        MakeDispListarea_t2(Me.l_m30_libmarc, x2, y)
        MakeDispListarea_t2(Me.l_m30_volmarc, x2, y)
        MakeDispListarea_t2(Me.l_j23_isbn13, x2, y)
        MakeDispListarea_t2(Me.l_m24_m25_name, x2, y)
        MakeDispListarea_t2(Me.l_m24_m25_namey, x2, y)
        MakeDispListarea_t2(Me.l_j23_pname, x2, y)
        MakeDispListarea_t2(Me.l_j23_pnamey, x2, y)
        MakeDispListarea_t2(Me.l_j23_pdate, x2, y)
        MakeDispListarea_t2(Me.l_j23_price, x2, y)
        MakeDispListarea_t2(Me.l_j23_size, x2, y)
        MakeDispListarea_t2(Me.l_j23_page, x2, y)
        MakeDispListarea_t2(Me.l_j23_note, x2, y)
        MakeDispListarea_t2(Me.l_j23_fnamey, x2, y)
        MakeDispListarea_t2(Me.l_j23_cnotey, x2, y)
        MakeDispListarea_t2(Me.l_j23_keyword, x2, y)
        MakeDispListarea_t2(Me.l_j23_keywordy, x2, y)
        MakeDispListarea_t2(Me.l_j23_m15_code, x2, y)
        MakeDispListarea_t2(Me.l_reserve1, x2, y)
        MakeDispListarea_t2(Me.l_reserve2, x2, y)

        Me.l_dummy2.Location = New System.Drawing.Point(x2, y)

        ' The header row takes the top slot, so row i sits at y = 1 + (header height + 1) * i.
        ' With a header height of 20, row 1 is at 22 and row 2 at 43.
        For i = 1 To DataListMax   'データリスト行数

            x = 1
            x2 = 1

            y = 1 + (1 + Me.l_LineNo.Height) * i

            ' Line-number cells are built inline rather than through the helpers because they take
            ' the l_LineNo_Color colors instead of the data cell colors.
            lst_LineNo(i) = New Label
            lst_LineNo(i).Size = Me.l_LineNo.Size
            lst_LineNo(i).Location = New System.Drawing.Point(x, y)
            lst_LineNo(i).ForeColor = Me.l_LineNo_Color.ForeColor
            lst_LineNo(i).BackColor = Me.l_LineNo_Color.BackColor

            Me.Pnl_DataList1.Controls.Add(lst_LineNo(i))
            x = x + 1 + Me.l_LineNo.Width
            ' The helpers advance x or x2 by reference, so the call order alone decides each
            ' cell's left edge.
            MakeDispListarea1_Pnl_DataList1(lst_m30_code(i), l_m30_code, x, y)

            MakeDispListarea1_Pnl_DataList1(lst_j23_bname(i), l_j23_bname, x, y)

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

        Next i

        ' Both panels end 1 pixel below the last row; the scrolling panel gets an extra band as
        ' tall as the scrollbar's width.
        Me.Pnl_DataList1.Height = lst_LineNo(DataListMax).Location.Y + lst_LineNo(DataListMax).Height + 1
        Me.Pnl_DataList2.Height = lst_LineNo(DataListMax).Location.Y + lst_LineNo(DataListMax).Height + 1 + Me.VScrBar1.Width


        ' The bar sits right of the scrolling panel and starts just below the header row, so its
        ' travel covers only the data rows.
        Me.VScrBar1.Location = New System.Drawing.Point(Me.Pnl_DataList2.Location.X + Me.Pnl_DataList2.Width, Me.l_LineNo.Height + 2)

        Me.VScrBar1.Height = Me.Pnl_DataList1.Height - Me.VScrBar1.Width

        Me.VScrBar1.Enabled = False

        Me.p_list.Height = Me.Pnl_DataList2.Height

    End Sub

    ''' <summary>
    ''' lb is ByRef so the new Label is stored straight into the caller's array element. This helper
    ''' and the next differ only in the target panel, and both give every data cell the
    ''' l_m30_code_Color colors.
    ''' </summary>
    Private Sub MakeDispListarea1_Pnl_DataList1(ByRef lb As Label, ByRef lbl As Label, ByRef x As Integer, ByRef y As Integer)

        lb = New Label
        lb.Size = lbl.Size
        lb.Location = New System.Drawing.Point(x, y)
        lb.ForeColor = Me.l_m30_code_Color.ForeColor
        lb.BackColor = Me.l_m30_code_Color.BackColor
        Me.Pnl_DataList1.Controls.Add(lb)
        x = x + 1 + lbl.Width
    End Sub

    Private Sub MakeDispListarea1_Pnl_DataList2(ByRef lb As Label, ByRef lbl As Label, ByRef x As Integer, ByRef y As Integer)

        lb = New Label
        lb.Size = lbl.Size
        lb.Location = New System.Drawing.Point(x, y)
        lb.ForeColor = Me.l_m30_code_Color.ForeColor
        lb.BackColor = Me.l_m30_code_Color.BackColor
        Me.Pnl_DataList2.Controls.Add(lb)
        x = x + 1 + lbl.Width
    End Sub

    ''' <summary>
    ''' Events that arrive before Init2 has finished are ignored.
    ''' </summary>
    Private Sub VScrBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrBar1.Scroll

        '初期設定中は中断
        If InitFin = False Then Exit Sub

        ' Re-entrancy guard: a scroll event raised while a page is being redrawn returns at once
        ' instead of starting a nested redraw.
        If VScrBar1_DataListtActive = False Then
        Else
            Exit Sub
        End If
        VScrBar1_DataListtActive = True

        Select Case e.Type
            ' Only EndScroll triggers a redraw, so dragging the thumb does not repaint on every
            ' step; the other event types are deliberately left empty.
            Case ScrollEventType.EndScroll

                ' Each view keeps its starting row in its own variable, DataDispDe for error-only
                ' and DataDispDa for all.
                If cb_OnlyErrorDisp.Checked = True Then

                    '(再)表示開始行位置取得
                    DataDispDe = VScrBar1.Value

                    DataList_DispPage_err()

                Else

                    '(再)表示開始行位置取得
                    DataDispDa = VScrBar1.Value

                    DataList_DispPage_all()
                End If

            Case ScrollEventType.First
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.Last
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.ThumbPosition
            Case ScrollEventType.ThumbTrack

        End Select

        ' Clearing the flag lets the next scroll event be handled.
        VScrBar1_DataListtActive = False

    End Sub

    Private Sub Init2()
        Dim SqlCn As System.Data.SqlClient.SqlConnection

        ' One connection serves every table read, and the Finally block closes and disposes it
        ' even if a read throws.
        SqlCn = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        Try
        SqlCn.Open()

        'テーブルデータ読込
        Call Read_SystemValue(SqlCn) 'システムテーブル
        Call Read_m15_media(SqlCn) 'メディアテーブルデータ
        Call Read_m03_code(SqlCn) '所属テーブル
        Call Read_m04_code_m37_code(SqlCn) '主資料コードテーブル
        Call Read_m05_code_m31_code(SqlCn) '帯区テーブル
        Call Read_m36_writerdiv(SqlCn) '役割区分テーブル

        Finally
        SqlCn.Close()
        SqlCn.Dispose()
        End Try

        ' The grid is built only after the tables are loaded. InitFin is set last, so scroll
        ' events that fire during setup are ignored.
        Call MakeDispListarea()   'データリストの項目横位置決定

        InitFin = True


    End Sub


End Class
