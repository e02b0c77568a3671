' Shows collection records as a list of eight rows on a user control, one label per column, and
' opens an editor when a row is clicked. The constructor calls Init2, which reads shared settings
' over one connection, builds the row labels with MakeDispListarea and lines the header labels up
' with them. When scrolling ends, the scroll bar's value goes into DataDispD and DataList_DispPage
' refills the rows from the codes in d_m30_code, counting up to DataCountN. Each label's Tag holds
' its row number, which bt_Edit_click uses to find the record code for that row.
Imports System

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Drawing.Printing

Imports SoltatroV5R2_Lib.SoltatroV5R2_Lib

Imports SoltatroV5R2_Constants
Imports ValreVik_lib.ValreVik
Imports SoltatroV5R2_Sys600_10_Label.SoltatroV5R2_Sys600_10
Imports ValreVik_Search.ValreVik_Search
Imports ValreVik_Work.ValreVik_WorkCls
Imports ValreVik_Work.ValreVik_WorkLib
Imports ValreVik_EditBook.ValreVik_EditBook

Partial Public Class Sys300_01

    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Redraws the eight visible rows for the page that starts after DataDispD, with one query per
    ''' call on a connection of its own.
    ''' </summary>
    Private Sub DataList_DispPage()

        Dim cmd As SqlCommand
        Dim rd As SqlDataReader
        Dim sqlstring As String

        Dim in_str As String
        Dim in_cnt As Integer
        Dim in_vals As New List(Of String)

        in_str = ""
        ' Each row is cleared first, so rows past the end of the data stay blank. For example,
        ' with DataDispD = 16 and DataCountN = 20, only rows 17 to 20 get parameters @m30_code1 to
        ' @m30_code4, and display rows 5 to 8 stay empty.
        For in_cnt = 1 To 8
            DataList_Clear1(in_cnt)
            Dim gyo As Integer = DataDispD + in_cnt
            If gyo <= DataCountN Then
                in_vals.Add(d_m30_code(gyo) & "")
                in_str &= ",@m30_code" & in_vals.Count.ToString
            End If
        Next

        ' If no row fell within DataCountN, nothing is queried and all eight rows stay cleared.
        If in_str.Length > 0 Then
            ' Drops the leading comma, so ",@m30_code1,@m30_code2" becomes
            ' "@m30_code1,@m30_code2".
            in_str = Mid(in_str, 2)

            ' Rows come back in this ORDER BY (newest input day first, then newest m30_instime),
            ' not in the order of d_m30_code. The reader's column numbers below follow this SELECT
            ' list: 0 code, 2 input day, 3 receive day, 4 stop flag, 5 title, 6 and 7 ISBNs, 8 and
            ' 9 place names.
            sqlstring = _
            "SELECT TOP " & DataCountMax.ToString & " " & _
            "m30_code,m30_j23_code,m30_inputday,m30_receiveday,m30_stopflg" & _
            ",ISNULL(j23_rname,''),ISNULL(j23_isbn10,''),ISNULL(j23_isbn13,''),ISNULL(m05_name,''),ISNULL(m31_name,'')" & _
            " FROM m30_collection " & _
            " LEFT JOIN j23_book1     ON m30_j23_code = j23_code" & _
            " LEFT JOIN m05_location  ON m30_m05_code = m05_code" & _
            " LEFT JOIN m31_bookshelf ON m30_m05_code = m31_m05_code AND m30_m31_code = m31_code " & _
            " WHERE m30_code IN (" & in_str & ")" & _
            " ORDER BY YEAR(m30_inputday) DESC,MONTH(m30_inputday) DESC,DAY(m30_inputday) DESC,m30_instime DESC"

            Dim Sys_Sql_Conn As New SqlConnection(SoltatroV5R2_ConfigIO.DB_Sql_Cons)
            Sys_Sql_Conn.Open()

            cmd = New SqlCommand(sqlstring, Sys_Sql_Conn)
            ' Parameter n gets in_vals(n-1), which matches the numbering built into in_str above.
            For in_cnt = 1 To in_vals.Count
                cmd.Parameters.AddWithValue("@m30_code" & in_cnt.ToString, in_vals(in_cnt - 1))
            Next

            rd = cmd.ExecuteReader

            ' in_cnt is reused as the display row. Rows past the eighth are still read but not
            ' shown.
            in_cnt = 1
            Do While rd.Read
                If in_cnt <= 8 Then

                    ' The fixed-width yyyy/MM/dd text makes this string comparison follow date
                    ' order. A date on or before 1799/01/01 shows as blank; any later date shows
                    ' as MM/dd.
                    If rd.GetSqlDateTime(2).Value.ToString("yyyy/MM/dd") > "1799/01/01" Then
                        lst_i_date(in_cnt).Text = rd.GetSqlDateTime(2).Value.ToString("MM/dd")
                    Else
                        lst_i_date(in_cnt).Text = ""
                    End If

                    If rd.GetSqlDateTime(3).Value.ToString("yyyy/MM/dd") > "1799/01/01" Then
                        lst_u_date(in_cnt).Text = rd.GetSqlDateTime(3).Value.ToString("MM/dd")
                    Else
                        lst_u_date(in_cnt).Text = ""
                    End If


                    ' A stop flag of zero shows two full-width spaces; any other value shows the
                    ' marker text.
                    If rd.GetSqlInt16(4).Value = 0 Then
                        lst_kintai(in_cnt).Text = "　　"
                    Else
                        lst_kintai(in_cnt).Text = "禁帯"
                    End If

                    lst_m30_code(in_cnt).Text = rd.GetSqlString(0).Value
                    lst_isbn10(in_cnt).Text = rd.GetSqlString(6).Value
                    lst_isbn13(in_cnt).Text = rd.GetSqlString(7).Value
                    lst_rname(in_cnt).Text = rd.GetSqlString(5).Value

                    '標題
                    If lst_rname(in_cnt).Text.Length >= 30 Then
                        lst_rname(in_cnt).Font = New Font("MS UI Gothic", 7, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    ElseIf lst_rname(in_cnt).Text.Length >= 24 Then
                        lst_rname(in_cnt).Font = New Font("MS UI Gothic", 7.75, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    Else
                        lst_rname(in_cnt).Font = lst_isbn13(in_cnt).Font
                    End If

                    ' The place is shown as "location:shelf". It is blank only when both names are
                    ' empty, so a location with no shelf shows as "name:".
                    If rd.GetSqlString(8).Value.Length > 0 Or rd.GetSqlString(9).Value.Length > 0 Then
                        lst_location(in_cnt).Text = rd.GetSqlString(8).Value & ":" & rd.GetSqlString(9).Value
                    Else
                        lst_location(in_cnt).Text = ""
                    End If

                    '場所
                    If lst_location(in_cnt).Text.Length >= 20 Then
                        lst_location(in_cnt).Font = New Font("MS UI Gothic", 7, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    ElseIf lst_location(in_cnt).Text.Length >= 14 Then
                        lst_location(in_cnt).Font = New Font("MS UI Gothic", 7.75, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    Else
                        lst_location(in_cnt).Font = lst_isbn13(in_cnt).Font
                    End If

                    ' The hand cursor marks a filled row as clickable. DataList_Clear1 sets it
                    ' back to the default for empty rows.
                    lst_i_date(in_cnt).Cursor = Cursors.Hand
                    lst_u_date(in_cnt).Cursor = Cursors.Hand
                    lst_kintai(in_cnt).Cursor = Cursors.Hand
                    lst_m30_code(in_cnt).Cursor = Cursors.Hand
                    lst_isbn10(in_cnt).Cursor = Cursors.Hand
                    lst_isbn13(in_cnt).Cursor = Cursors.Hand
                    lst_rname(in_cnt).Cursor = Cursors.Hand
                    lst_location(in_cnt).Cursor = Cursors.Hand

                    TipWin.SetToolTip(lst_i_date(in_cnt), lst_i_date(in_cnt).Text)
                    TipWin.SetToolTip(lst_u_date(in_cnt), lst_u_date(in_cnt).Text)
                    TipWin.SetToolTip(lst_kintai(in_cnt), lst_kintai(in_cnt).Text)
                    TipWin.SetToolTip(lst_m30_code(in_cnt), lst_m30_code(in_cnt).Text)
                    TipWin.SetToolTip(lst_isbn10(in_cnt), lst_isbn10(in_cnt).Text)
                    TipWin.SetToolTip(lst_isbn13(in_cnt), lst_isbn13(in_cnt).Text)
                    TipWin.SetToolTip(lst_rname(in_cnt), lst_rname(in_cnt).Text)
                    TipWin.SetToolTip(lst_location(in_cnt), lst_location(in_cnt).Text)

                End If
                in_cnt = in_cnt + 1
            Loop
            rd.Close()
            cmd.Dispose()

            Sys_Sql_Conn.Close()
            Sys_Sql_Conn.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Resets all eight labels of row i: default cursor, empty text, normal colour and empty
    ''' tooltip. bt_Edit_click ignores a row whose code label is empty, so a cleared row does
    ''' nothing when clicked.
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Integer)

        lst_i_date(i).Cursor = Cursors.Default
        lst_i_date(i).Text = ""
        lst_i_date(i).BackColor = BackColor_Normal
        TipWin.SetToolTip(lst_i_date(i), lst_i_date(i).Text)

        lst_u_date(i).Cursor = Cursors.Default
        lst_u_date(i).Text = ""
        lst_u_date(i).BackColor = BackColor_Normal
        TipWin.SetToolTip(lst_u_date(i), lst_u_date(i).Text)

        lst_kintai(i).Cursor = Cursors.Default
        lst_kintai(i).Text = ""
        lst_kintai(i).BackColor = BackColor_Normal
        TipWin.SetToolTip(lst_kintai(i), lst_kintai(i).Text)

        lst_m30_code(i).Cursor = Cursors.Default
        lst_m30_code(i).Text = ""
        lst_m30_code(i).BackColor = BackColor_Normal
        TipWin.SetToolTip(lst_m30_code(i), lst_m30_code(i).Text)

        lst_isbn10(i).Cursor = Cursors.Default
        lst_isbn10(i).Text = ""
        lst_isbn10(i).BackColor = BackColor_Normal
        TipWin.SetToolTip(lst_isbn10(i), lst_isbn10(i).Text)

        lst_isbn13(i).Cursor = Cursors.Default
        lst_isbn13(i).Text = ""
        lst_isbn13(i).BackColor = BackColor_Normal
        TipWin.SetToolTip(lst_isbn13(i), lst_isbn13(i).Text)

        lst_rname(i).Cursor = Cursors.Default
        lst_rname(i).Text = ""
        lst_rname(i).BackColor = BackColor_Normal
        TipWin.SetToolTip(lst_rname(i), lst_rname(i).Text)

        lst_location(i).Cursor = Cursors.Default
        lst_location(i).Text = ""
        lst_location(i).BackColor = BackColor_Normal
        TipWin.SetToolTip(lst_location(i), lst_location(i).Text)


    End Sub

    '検索された時のtableを呼び直す
    Private Sub shift_new_book(ByVal dbw_m30_code As String)
        ' Rereads the data with ReadDispData_SqlOpen, then redraws with DispDataList, in that
        ' order.
        ReadDispData_SqlOpen()
        DispDataList()
    End Sub


    ''' <summary>
    ''' Creates one cell label, puts it into the variable passed ByRef (an element of a lst_ array),
    ''' tags it with row i and adds it to the list panel.
    ''' </summary>
    Private Sub MakeDispListarea_Label( _
    ByRef lbp As Label, _
    ByVal i As Integer, _
    ByVal w As Integer, _
    ByVal h As Integer, _
    ByRef x As Integer, _
    ByRef y As Integer)

        lbp = New Label

        lbp.Tag = i
        lbp.Size = New System.Drawing.Size(w, h)
        lbp.Location = New System.Drawing.Point(x, y)
        lbp.BackColor = BackColor_Normal
        lbp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Pnl_DataList.Controls.Add(lbp)

        ' Every cell, whatever its column, goes to the same click handler, which tells rows apart
        ' only by Tag.
        AddHandler lbp.Click, AddressOf bt_Edit_click

        ' Moves x past this label plus a 1-pixel gap, so successive calls place the columns left
        ' to right. y is not changed.
        x = x + (1 + w)

    End Sub


    ''' <summary>
    ''' Builds the 8 by 8 label grid and sizes the panels, the header and the scroll bar around it.
    ''' </summary>
    Private Sub MakeDispListarea()

        Dim i As Integer

        Dim x, y As Integer

        For i = 1 To 8

            ' Row y is 2 + (h+1)*(i-1), where h is l_i_date's height. For h = 20, row 1 is at y 2,
            ' row 2 at 23 and row 8 at 149.
            x = 2
            y = 1 + (l_i_date.Height + 1) * (i - 1) + 1

            '入力日
            MakeDispListarea_Label(lst_i_date(i), i, l_i_date.Width, l_i_date.Height, x, y)
            ' Column widths come from the l_ labels, but every cell uses l_i_date's height so the
            ' rows stay even.
            MakeDispListarea_Label(lst_u_date(i), i, l_u_date.Width, l_i_date.Height, x, y)
            MakeDispListarea_Label(lst_kintai(i), i, l_kintai.Width, l_i_date.Height, x, y)
            MakeDispListarea_Label(lst_m30_code(i), i, l_m30_code.Width, l_i_date.Height, x, y)
            MakeDispListarea_Label(lst_isbn10(i), i, l_isbn10.Width, l_i_date.Height, x, y)
            MakeDispListarea_Label(lst_isbn13(i), i, l_isbn13.Width, l_i_date.Height, x, y)
            MakeDispListarea_Label(lst_rname(i), i, l_rname.Width, l_i_date.Height, x, y)
            MakeDispListarea_Label(lst_location(i), i, l_location.Width, l_i_date.Height, x, y)

        Next

        '------------------

        'タイトル部 
        Pnl_DataTitle.Location = New System.Drawing.Point(0, 0)
        Pnl_DataTitle.Height = t_i_date.Height + 2
        ' The width reaches the right edge of the last column plus 2 pixels, and the list panel
        ' below uses the same width.
        Pnl_DataTitle.Width = lst_location(8).Location.X + lst_location(8).Width + 1 + 1

        Pnl_DataList.Location = New System.Drawing.Point(0, Pnl_DataTitle.Height)
        Pnl_DataList.Height = lst_i_date(8).Location.Y + lst_i_date(8).Height + 1 + 1
        Pnl_DataList.Width = Pnl_DataTitle.Width


        ' Each header label takes the size and position of its row-1 cell. The header sits in its
        ' own panel at the top, so this lines up header and columns horizontally.
        t_i_date.Size = lst_i_date(1).Size
        t_i_date.Location = lst_i_date(1).Location

        t_u_date.Size = lst_u_date(1).Size
        t_u_date.Location = lst_u_date(1).Location

        t_kintai.Size = lst_kintai(1).Size
        t_kintai.Location = lst_kintai(1).Location

        t_m30_code.Size = lst_m30_code(1).Size
        t_m30_code.Location = lst_m30_code(1).Location

        t_isbn10.Size = lst_isbn10(1).Size
        t_isbn10.Location = lst_isbn10(1).Location

        t_isbn13.Size = lst_isbn13(1).Size
        t_isbn13.Location = lst_isbn13(1).Location

        t_rname.Size = lst_rname(1).Size
        t_rname.Location = lst_rname(1).Location

        t_location.Size = lst_location(1).Size
        t_location.Location = lst_location(1).Location


        ' The scroll bar sits just right of the columns and starts below the header, spanning only
        ' the data rows.
        VScrlBar_DataList.Location = New System.Drawing.Point(Pnl_DataTitle.Width, Pnl_DataTitle.Height)
        VScrlBar_DataList.Height = Pnl_DataList.Height

        p_list.Height = Pnl_DataTitle.Height + Pnl_DataList.Height
        p_list.Width = l_p_list_title.Width + VScrlBar_DataList.Width

    End Sub


    ''' <summary>
    ''' The bt_job_executing flag ignores a click that arrives while this handler is already
    ''' running. The flag is cleared again once the editor has been added, not when the editor
    ''' closes.
    ''' </summary>
    Private Sub bt_Edit_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If bt_job_executing = False Then
            bt_job_executing = True
            Dim lp As System.Windows.Forms.Label = CType(sender, Label)
            ' Tag holds the row number set in MakeDispListarea_Label, so any cell in a row opens
            ' the same record.
            Dim i As Integer = lp.Tag

            Dim EditBook1 As EditBook_main

            If lst_m30_code(i).Text.Length > 0 Then
                ' The editor is given the record code, RedrawFlag and this control's size, then is
                ' placed on top of this control as a child.
                EditBook1 = New EditBook_main(lst_m30_code(i).Text, RedrawFlag, Me.Size)

                Me.Controls.Add(EditBook1)
                EditBook1.BringToFront()

                ' Moves focus to the editor's title box with the caret at the start and no text
                ' selected.
                EditBook1.i_rname.Focus()
                EditBook1.i_rname.SelectionStart = 0
                EditBook1.i_rname.SelectionLength = 0

            End If
            bt_job_executing = False

        End If
    End Sub


    Private Sub VScrlBar_DataList_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll
        ' The flag keeps a scroll event raised during the redraw from starting a second redraw.
        If VScrlBar_DataListtActive = False Then
            VScrlBar_DataListtActive = True

            ' VB Case branches do not fall through, so every event type other than EndScroll does
            ' nothing. The list is redrawn once, when scrolling stops, not on every thumb
            ' movement.
            Select Case e.Type
                Case ScrollEventType.First               'スクロールを一番上にに移動しました (Ctrl + Home)。
                Case ScrollEventType.LargeDecrement      'スクロールのスクロールハンドルを逆方向にブロック分移動しました (ページアップ)。
                Case ScrollEventType.LargeIncrement      'スクロールのスクロールハンドルを順方向にブロック分移動しました (ページダウン)。
                Case ScrollEventType.Last                'スクロールを一番下に移動しました (Ctrl + End)。
                Case ScrollEventType.SmallDecrement      'スクロールのスクロールルボックスを逆方向に 1 単位分移動しました。
                Case ScrollEventType.SmallIncrement      'スクロールのスクロールルボックスを順方向に 1 単位分移動しました。
                Case ScrollEventType.ThumbPosition       'スクロールのスクロールボックスを手ぎめで新しい位置に移動しました。
                Case ScrollEventType.ThumbTrack          'スクロールのスクロールボックスをドラッグしています。
                Case ScrollEventType.EndScroll           'スクロールが終了しました。
                    ' The scroll value is the offset of the first shown row, so display row n
                    ' shows data row value + n.
                    DataDispD = VScrlBar_DataList.Value
                    DataList_DispPage()
            End Select
            VScrlBar_DataListtActive = False
        End If

    End Sub

    ''' <summary>
    ''' One-time setup: tooltip settings, shared settings read over one connection (cn0), the
    ''' selection windows, the screen layout and the first data read.
    ''' </summary>
    Private Sub Init2()

        Dim cn0 As SqlConnection

        ' Tooltips stay up for 32767 ms, the native tooltip's longest, and appear after 100 ms.
        TipWin.AutoPopDelay = 32767
        TipWin.InitialDelay = 100
        TipWin.ReshowDelay = DataCountMax
        TipWin.ShowAlways = True

        '共通で必要な情報取得
        cn0 = New SqlConnection(SoltatroV5R2_ConfigIO.DB_Sql_Cons)
        cn0.Open()
        'システムマスタを読む
        Read_SystemValue(cn0)

        '管理マスタラベル関連
        Read_m38_label_prm(cn0, SystemVarStruct.m13_m38_code)

        '自動発注関連
        Read_m39_askmarcl_prm(cn0, SystemVarStruct.m13_m39_code)

        '消込み処理のとき使うことがある
        SystemVarStruct.m13_rate_org = SystemVarStruct.m13_rate
        SystemVarStruct.m13_tax_org = SystemVarStruct.m13_tax
        SystemVarStruct.m13_tax2_org = SystemVarStruct.m13_tax2
        SystemVarStruct.m13_cal_flg_org = SystemVarStruct.m13_cal_flg

        NdcSelectWin1 = New Sys300_01_NdcSelect
        NdcSelectWin2 = New Sys300_01_NdcSelect
        LocSelectWin1 = New Sys300_01_LocSelect
        LocSelectWin2 = New Sys300_01_SheSelect
        ZaiSelectWin1 = New Sys300_01_ZaiSelect
        KizSelectWin1 = New Sys300_01_KizSelect
        UkeSelectWin1 = New Sys300_01_UkeSelect

        ' The row labels are built here, ahead of ReadDispData, so DataList_DispPage and
        ' DataList_Clear1 have labels to index whenever a page is drawn.
        Call Setup_Disp()

        MakeDispListarea()

        Call ReadDispData(cn0)

        'クローズ
        cn0.Close()
        cn0.Dispose()

        If SoltatroV5R2_ConfigIO.ConfigVar.use_accessDB Then
            l_SearchModeAccess.Visible = True
        End If


        ' InitFin is set only after every step above has finished.
        InitFin = True


    End Sub



    Public Sub New()
        InitializeComponent()
        ' InitializeComponent must run first, because Init2 uses designer controls such as TipWin,
        ' the l_ and t_ labels and the panels.
        Init2()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the designer's components container only on explicit disposal, then always lets
        ' the base control release its own resources.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
