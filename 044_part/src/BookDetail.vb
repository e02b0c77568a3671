' A Windows Forms detail view of one book title that builds two label grids and fills them from
' SQL Server. The coded constructor stores the title keys and calls Init2. Init2 builds the
' caption/value grid (New_AddDalaPanel) and the copy list grid (New_AddZousyoPanel), then fills
' the bibliographic fields (ZousyoDataDisp) and the counts and copy rows (ZousyoListDisp). Both
' display methods index label arrays that only the panel builders create, so those builders must
' run first. When the title code is zero or less, the title is looked up by j23_ksno_code with sub
' code 0.
Option Strict Off
Option Explicit On

Imports JboxV5R2_Lib.SystemVarStruct
Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO

Public Class BookDetail

    ''' <summary>
    ''' Stores the keys, then builds and fills the whole form through Init2, so the form is
    ''' populated when construction returns.
    ''' </summary>
    Public Sub New(ByVal in_m23_code As String, ByVal in_j23_code As Integer, ByVal in_status_v As Integer)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します
        m23_code = in_m23_code
        j23_code = in_j23_code
        status_v = in_status_v
        Init2()


    End Sub

    ''' <summary>
    ''' Only runs the designer setup: BookData, BookDalaLine and the ZousyoLabel arrays stay
    ''' unallocated, and the display methods index them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Dim m23_code As String = "" '管理番号
    Dim j23_code As Integer = 0
    Dim status_v As Integer = 0

    ''' <summary>
    ''' Last counts written by ZousyoCountDisp; each is also copied into its count label.
    ''' </summary>
    Dim book_forlend As Integer = 0
    Dim book_lending As Integer = 0
    Dim book_keeping As Integer = 0
    Dim book_reserve As Integer = 0


    ''' <summary>
    ''' Caption/value pairs: each even index holds a caption and the next odd index holds its value.
    ''' ZousyoDataDisp writes only the odd entries.
    ''' </summary>
    Friend BookData() As Label
    ''' <summary>
    ''' Line count of each value label, stored at odd indices only and passed to CvIMEv1.SetLabel
    ''' with the text.
    ''' </summary>
    Dim BookDalaLine() As Integer
    Dim BookDataWidth As Integer
    ''' <summary>
    ''' Column widths of the copy list. The single -1 marks the column that takes the leftover panel
    ''' width. Because the array is Shared, the first form's computed width replaces the -1 for
    ''' every later instance.
    ''' </summary>
    Shared ZousyoLabelW() As Integer = {80, 80, -1, 150, 100, 80, 80}
    ''' <summary>
    ''' Header texts, indexed like ZousyoLabelW; ZousyoLabelP gives the matching cell alignment, so
    ''' all three arrays must stay the same length.
    ''' </summary>
    Shared ZousyoLabelT() As String = {"状態", "蔵書番号", "排架場所", "場所", "請求記号", "貸出日", "返却予定日"}
    Shared ZousyoLabelP() As ContentAlignment = {ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft, _
                                                ContentAlignment.MiddleLeft, ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter}

    ''' <summary>
    ''' Column index of the copy code; ZousyoListDisp writes m30_code into column 1.
    ''' </summary>
    Shared Zousyo_m30_code As Integer = 1 '蔵書コードの位地
    ''' <summary>
    ''' Number of data rows in the copy list; any copies beyond this are not shown.
    ''' </summary>
    Const ZousyoDispMax As Integer = 16

    ''' <summary>
    ''' Indexed (row, column): row 0 is the header and rows 1 to ZousyoDispMax hold copies. It is
    ''' allocated two rows and one column larger than those ranges use.
    ''' </summary>
    Dim ZousyoLabel(,) As Label
    ''' <summary>
    ''' Per-row overlay labels for the new-book and stock-check markers; both are hidden unless the
    ''' copy's flag is set.
    ''' </summary>
    Dim ZousyoLabelSt() As Label
    Dim ZousyoLabelNk() As Label

    '蔵書情報を詳細表示する
    Friend Sub ZousyoDataDisp(ByVal i_m23_code As String, ByVal i_j23_code As Integer)
        ' Fills the odd BookData labels from j23_book1, then uses the j23_code found there to read
        ' publisher data (j23_book2), the writer list (j23_book6) and content items (m27_item). It
        ' opens and closes its own connection.
        Dim cmd As SqlClient.SqlCommand
        Dim sql As String
        Dim SQL_Con As SqlClient.SqlConnection
        Dim ret As SqlClient.SqlDataReader
        Dim mstr As String

        Dim isbn10 As String
        Dim page As String
        Dim psize As String

        Dim j23_code As Integer
        '
        Dim s1() As String
        Dim ss As String
        Dim i As Integer

        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        ReDim s1(5)


        ' Clears every value label first, so a title with a missing subtable row does not keep
        ' text from an earlier display.
        BookData(1).Text = ""
        BookData(3).Text = ""
        BookData(5).Text = ""
        BookData(7).Text = ""
        BookData(9).Text = ""
        BookData(11).Text = ""
        BookData(13).Text = ""
        BookData(15).Text = ""
        BookData(17).Text = ""
        BookData(19).Text = ""
        BookData(21).Text = ""

        ' A positive code selects the row directly; otherwise the parameterised KSNO lookup is
        ' used, with a null code sent as an empty string.
        If i_j23_code > 0 Then

            sql = "SELECT j23_ksno_code,j23_rname,j23_fname,j23_nname,j23_cnote,j23_isbn10,j23_isbn13,j23_code " & _
                  "FROM j23_book1 WHERE j23_code=" & i_j23_code.ToString & " AND j23_ksno_code_sub=0"
        Else
            sql = "SELECT j23_ksno_code,j23_rname,j23_fname,j23_nname,j23_cnote,j23_isbn10,j23_isbn13,j23_code " & _
                  "FROM j23_book1 WHERE j23_ksno_code=@ksno_code AND j23_ksno_code_sub=0"

        End If

        cmd = New SqlClient.SqlCommand(sql, SQL_Con)
        If i_j23_code <= 0 Then
            cmd.Parameters.AddWithValue("@ksno_code", If(i_m23_code, ""))
        End If
        ret = cmd.ExecuteReader
        ' Only the first matching row is read. The local j23_code keys all later queries, and it
        ' stays 0 when no row is found, which skips them.
        If ret.Read Then
            j23_code = ret.GetSqlInt32(7).Value

            isbn10 = ret.GetSqlString(5).ToString
            ' Values longer than five characters show both ISBN forms on one line; otherwise only
            ' the 13-digit column is shown, e.g. an empty ISBN10 gives just the ISBN13 text.
            If isbn10.Length > 5 Then
                isbn10 = "ISBN10桁：" & isbn10 & "  ISBN13桁：" & ret.GetSqlString(6).ToString
            Else
                isbn10 = ret.GetSqlString(6).ToString
            End If

            ' Value labels follow the caption order in New_AddDalaPanel: 1 title, 5 subtitle, 7
            ' series, 9 content note, 19 ISBN, 21 KSNO.
            CvIMEv1.SetLabel(BookData(1), ret.GetSqlString(1).ToString, BookDalaLine(1))
            CvIMEv1.SetLabel(BookData(5), ret.GetSqlString(2).ToString, BookDalaLine(5))
            CvIMEv1.SetLabel(BookData(7), ret.GetSqlString(3).ToString, BookDalaLine(7))

            CvIMEv1.SetLabel(BookData(9), ret.GetSqlString(4).ToString, BookDalaLine(9))

            CvIMEv1.SetLabel(BookData(19), isbn10, BookDalaLine(19))
            CvIMEv1.SetLabel(BookData(21), ret.GetSqlString(0).ToString, BookDalaLine(21))

        Else
            j23_code = 0
        End If
        ret.Close()
        cmd.Dispose()


        If j23_code > 0 Then
            sql = "SELECT j23_pname,j23_pdate,j23_page,j23_size FROM j23_book2 WHERE j23_code=" & _
                  j23_code.ToString
            cmd = New SqlClient.SqlCommand(sql, SQL_Con)
            ret = cmd.ExecuteReader
            If ret.Read Then
                mstr = ""
                ' Page count and size are joined only when non-empty. For example, page "200" and
                ' size "21cm" give "ページ：200   大きさ：21cm" after Trim removes the leading spaces;
                ' both empty gives an empty label.
                page = ret.GetSqlString(2).ToString
                psize = ret.GetSqlString(3).ToString
                If page.Length > 0 Then
                    mstr &= "   ページ：" & page
                End If
                If psize.Length > 0 Then
                    mstr &= "   大きさ：" & psize
                End If
                mstr = mstr.Trim


                ' Fills 11 publisher, 13 publication year and 17 page/size.
                CvIMEv1.SetLabel(BookData(11), ret.GetSqlString(0).ToString, BookDalaLine(11))
                CvIMEv1.SetLabel(BookData(13), ret.GetSqlString(1).ToString, BookDalaLine(13))
                CvIMEv1.SetLabel(BookData(17), mstr, BookDalaLine(17))
            End If
            ret.Close()
        End If

        If j23_code > 0 Then
            ' Author label 3 is overwritten even when no j23_book6 row exists, and then shows
            ' empty.
            sql = "SELECT j23_writerlist FROM j23_book6 WHERE j23_code=" & j23_code.ToString
            cmd = New SqlClient.SqlCommand(sql, SQL_Con)
            ret = cmd.ExecuteReader
            mstr = ""
            If ret.Read Then
                mstr = ret.GetSqlString(0).ToString
            End If
            ret.Close()
            cmd.Dispose()
            CvIMEv1.SetLabel(BookData(3), mstr, BookDalaLine(3))
        End If
        '------------------------
        If j23_code > 0 Then
            ' Content items in m27_line order. Each is shortened by CutLabel to fit label 15, and
            ' only the first five are kept in s1, while i still counts every row.
            sql = "SELECT m27_bname,m27_line FROM m27_item WHERE m27_j23_code=" & j23_code.ToString & " ORDER BY m27_line"
            cmd = New SqlClient.SqlCommand(sql, SQL_Con)
            ret = cmd.ExecuteReader
            i = 0
            For i = 0 To 4
                s1(i) = ""
            Next
            i = 0
            Do While ret.Read
                ss = CvIMEv1.CutLabel(BookData(15), ret.GetSqlString(0).ToString)
                If i < 5 Then
                    s1(i) = ss
                End If
                i += 1
            Loop
            ret.Close()
            ss = ""
            ' Label 15 is five lines high. Five or fewer items show five lines padded with blanks.
            ' More items show four items and a ":" line; for example, seven items give items 1–4
            ' then ":".
            If i <= 5 Then
                For i = 0 To 4
                    ss &= s1(i) & vbCrLf
                Next
            Else
                For i = 0 To 3
                    ss &= s1(i) & vbCrLf
                Next
                ss &= "          :" & vbCrLf
            End If
            BookData(15).Text = ss
        End If

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    '蔵書数を取得して表示する
    Friend Sub ZousyoCountDisp(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code As Integer)
        ' Counts copies for the title on the caller's connection, which it leaves open. The search
        ' flag comes from system value m18_searchflg01 for menu_m18_code (0 → 1, otherwise 2), the
        ' same mapping ZousyoListDisp uses, so the counts and the list cover the same copies.
        Dim searchflg As String

        If Read_m18_library_SystemValue_int16(SQL_Con, "m18_searchflg01", menu_m18_code) = 0 Then
            searchflg = "1"
        Else
            searchflg = "2"
        End If
        '貸出可能冊数:貸出可能蔵書数
        '           lendflg 0:貸出可 1:貸出中 2:取置中
        book_forlend = ZousyoCountDisp_get_sql_COUNT0(SQL_Con, "SELECT COUNT(m30_code) FROM m30_collection" & _
                                                             " WHERE m30_search_flg1=" & searchflg & " And m30_j23_code = " & j23_code.ToString & " And m30_valid = 0" & _
                                                             " And m30_lendflg = 0 And m30_lossflg = 0 And m30_remove < 0")

        '貸出中冊数:貸出中蔵書数
        '           m30_code IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 And d01_j23_code=j23_code)
        book_lending = ZousyoCountDisp_get_sql_COUNT0(SQL_Con, "SELECT COUNT(m30_code) FROM m30_collection" & _
                                                             " WHERE m30_search_flg1=" & searchflg & " And m30_j23_code = " & j23_code.ToString & " And m30_valid = 0" & _
                                                             " And m30_lendflg = 0 And m30_lossflg = 0 And m30_remove < 0" & _
                                                             " AND m30_code IN ( SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0" & _
                                                             " AND d01_d02_code<1" & _
                                                             " AND d01_j23_code=" & j23_code.ToString & ")")

        '予約冊数:予約数
        'd03_valid = 0 And d03_j23_code = j23_code         '予約解除されていな予約中の予約データ
        book_reserve = ZousyoCountDisp_get_sql_COUNT0(SQL_Con, "SELECT COUNT(d03_code) FROM d03_reserve    WHERE d03_valid=0" & _
                                                                " AND d03_d01_code<=0 AND d03_j23_code=" & j23_code.ToString)

        '取置冊数:取置数
        book_keeping = ZousyoCountDisp_get_sql_COUNT0(SQL_Con, "SELECT COUNT(d03_code) FROM d03_reserve    WHERE d03_d02_code>0" & _
                                                                " AND d03_m30_code>' '" & _
                                                                " AND d03_j23_code=" & j23_code.ToString)

        ' A count of zero or less is shown as "0".
        If book_forlend > 0 Then
            j23_bk_n_forlend.Text = book_forlend.ToString
        Else
            j23_bk_n_forlend.Text = "0"
        End If
        If book_lending > 0 Then
            j23_bk_n_lending.Text = book_lending.ToString
        Else
            j23_bk_n_lending.Text = "0"
        End If
        If book_reserve > 0 Then
            j23_bk_n_reserve.Text = book_reserve.ToString
        Else
            j23_bk_n_reserve.Text = "0"
        End If
        If book_keeping > 0 Then
            j23_bk_n_keeping.Text = book_keeping.ToString
        Else
            j23_bk_n_keeping.Text = "0"
        End If
    End Sub
    ''' <summary>
    ''' Runs one COUNT query through the SQL_Con_* helpers and returns the first column of the first
    ''' row, or 0 when no row comes back.
    ''' </summary>
    Private Function ZousyoCountDisp_get_sql_COUNT0(ByRef SQL_Con As SqlClient.SqlConnection, ByVal sql As String) As Integer
        Dim ret As SqlClient.SqlDataReader
        Dim cmd As SqlClient.SqlCommand

        cmd = SQL_Con_NewSqlCommand(sql, SQL_Con)
        ret = SQL_Con_ExecuteReader(cmd)
        If SQL_Con_rdrRead(ret) Then
            ZousyoCountDisp_get_sql_COUNT0 = ret.GetSqlInt32(0).Value
        Else
            ZousyoCountDisp_get_sql_COUNT0 = 0
        End If
        SQL_Con_rdrClose(ret)
        cmd.Dispose()
    End Function
    ''' <summary>
    ''' Each caption/line-count pair becomes a caption label at even index i and a value label at
    ''' i+1. The label height is 4 + (ttlDef.Height - 4) * lines; for example, a height of 20 with 5
    ''' lines gives 84. Rows stack with a 1-pixel gap, and the panel is then resized to fit them.
    ''' </summary>
    Private Sub New_AddDalaPanel()
        Dim titles() As String = {"資料名", "1", "著者名", "1", "副書名", "1", _
                 "シリーズ名", "1", "内容注記", "2", "出版社名", "1", _
                 "出版年", "1", "内容細目", "5", "ページ等・大きさ", "1", _
                 "ＩＳＢＮ", "1", "ＫＳＮＯ", "1"}

        Dim tw As Integer = ttlDef.Width
        ' The value column width is the panel width minus the caption width and the margins and
        ' gaps.
        Dim dw As Integer = PanelBookData.Width - 1 - tw - 2 - 2
        Dim th As Integer = ttlDef.Height
        Dim x1 As Integer = 2
        Dim x2 As Integer = x1 + tw + 1
        Dim y As Integer = 2
        Dim d As Integer
        Dim c1 As Color = Color.FromArgb(&HDF, &HD9, &HCB)
        Dim i As Integer

        ' titles.Length is 22, so indices 0–21 are filled and index 22 stays unused.
        ReDim BookData(titles.Length)
        ReDim BookDalaLine(titles.Length)
        For i = 0 To titles.Length - 1 Step 2

            d = CInt(titles(i + 1))
            th = 4 + (ttlDef.Height - 4) * d

            BookData(i) = New Label
            BookData(i).Name = "BDT" & i.ToString
            BookData(i).TabIndex = 100 + i
            BookData(i).Size = New System.Drawing.Size(tw, th)
            BookData(i).Location = New System.Drawing.Point(x1, y)
            BookData(i).TextAlign = ContentAlignment.MiddleLeft
            BookData(i).BackColor = c1
            BookData(i).Text = titles(i)
            PanelBookData.Controls.Add(BookData(i))

            BookDalaLine(i + 1) = d
            BookData(i + 1) = New Label
            BookData(i + 1).Name = "BDV" & i.ToString
            BookData(i + 1).TabIndex = 101 + i
            BookData(i + 1).Size = New System.Drawing.Size(dw, th)
            BookData(i + 1).Location = New System.Drawing.Point(x2, y)
            BookData(i + 1).TextAlign = ContentAlignment.MiddleLeft
            BookData(i + 1).BackColor = c1
            ' Placeholder text only; ZousyoDataDisp clears every value label before filling it.
            BookData(i + 1).Text = "dummy"
            PanelBookData.Controls.Add(BookData(i + 1))
            y += th + 1
        Next
        PanelBookData.Size = New Size(PanelBookData.Width, y + 1)
    End Sub

    '蔵書一覧パネルの初期化
    Private Sub New_AddZousyoPanel()
        ' Sizes the columns, places the list under the data panel, and creates the header row plus
        ' ZousyoDispMax data rows with their marker overlays. It needs PanelBookData already sized
        ' by New_AddDalaPanel.
        Dim j As Integer
        Dim i As Integer
        Dim i_backColor(2) As Color
        Dim i_foreColor(2) As Color
        Dim c1 As Color
        Dim c2 As Color
        Dim temp1 As Integer
        Dim cy As Integer
        Dim x% = 0, y% = 0

        ReDim ZousyoLabel(ZousyoDispMax + 2, ZousyoLabelW.Length)
        ReDim ZousyoLabelSt(ZousyoDispMax + 2)
        ReDim ZousyoLabelNk(ZousyoDispMax + 2)

        c1 = Color.Silver
        c2 = Color.Black
        i_backColor(0) = Color.FromArgb(255, 255, 192)
        i_backColor(1) = Color.FromArgb(255, 224, 192)
        i_foreColor(0) = Color.Black
        i_foreColor(1) = Color.Black

        ' Sums the fixed widths plus 1-pixel separators, starting from 1. For example, widths
        ' 80+80+150+100+80+80 give y = 577; with a 900-pixel panel the -1 column becomes 900 - 577
        ' - 1 = 322.
        temp1 = -1
        y = 1
        For j = 0 To ZousyoLabelW.Length - 1
            If ZousyoLabelW(j) > 0 Then
                y += 1 + ZousyoLabelW(j)
            Else
                temp1 = j
            End If
        Next
        If temp1 >= 0 Then
            ZousyoLabelW(temp1) = PanelZousyoList.Width - y - 1
        End If

        ' Places the title directly below the data panel, with the status label at its right, the
        ' NotKeep panel bottom-aligned with it, and the list just under it.
        lbl_zousyo_title.Location = New Point(PanelBookData.Location.X, PanelBookData.Location.Y + PanelBookData.Height)
        l_status2.Location = New Point(lbl_zousyo_title.Location.X + lbl_zousyo_title.Width, lbl_zousyo_title.Location.Y)

        pnl_NotKeep.Location = New Point(pnl_NotKeep.Location.X, lbl_zousyo_title.Location.Y + lbl_zousyo_title.Height - pnl_NotKeep.Height)
        PanelZousyoList.Location = New Point(lbl_zousyo_title.Location.X, lbl_zousyo_title.Location.Y + lbl_zousyo_title.Height)

        cy = zousyoDef.Height


        x = 0
        y = 0

        y += 1
        x += 1

        For i = 0 To ZousyoLabelW.Length - 1
            ZousyoLabel(0, i) = New Label
            ' The Tag encodes the cell as 10000 + row*100 + column; the header row is row 0, and
            ' for example row 3, column 2 gives 10302.
            ZousyoLabel(0, i).Tag = 10000 + i
            ZousyoLabel(0, i).Location = New Point(x, y)
            ZousyoLabel(0, i).Size = New Size(ZousyoLabelW(i), cy)
            ZousyoLabel(0, i).BackColor = c1
            ZousyoLabel(0, i).ForeColor = c2
            ZousyoLabel(0, i).Font = zousyoDef.Font
            ZousyoLabel(0, i).TextAlign = ContentAlignment.MiddleCenter
            ZousyoLabel(0, i).Text = ZousyoLabelT(i)
            PanelZousyoList.Controls.Add(ZousyoLabel(0, i))
            x += 1 + ZousyoLabelW(i)
        Next


        For j = 1 To ZousyoDispMax
            x = 0
            x += 1
            y += 1 + cy
            For i = 0 To ZousyoLabelW.Length - 1
                ZousyoLabel(j, i) = New Label
                ZousyoLabel(j, i).Tag = 10000 + j * 100 + i
                ZousyoLabel(j, i).Location = New Point(x, y)
                ZousyoLabel(j, i).Size = New Size(ZousyoLabelW(i), cy)
                ' Rows alternate colours by j Mod 2, so odd rows use the second colour and even
                ' rows the first.
                ZousyoLabel(j, i).BackColor = i_backColor(j Mod 2)
                ZousyoLabel(j, i).ForeColor = i_foreColor(j Mod 2)
                ZousyoLabel(j, i).Font = zousyoDef.Font
                ZousyoLabel(j, i).TextAlign = ZousyoLabelP(i)
                ZousyoLabel(j, i).Text = ""
                PanelZousyoList.Controls.Add(ZousyoLabel(j, i))
                x += 1 + ZousyoLabelW(i)
            Next

            ' The new-book marker sits over the left of the status cell and copies its look from
            ' the lb_new_backcolor template. BringToFront keeps it above the cell.
            ZousyoLabelSt(j) = New Label
            ZousyoLabelSt(j).Location = ZousyoLabel(j, 0).Location
            ZousyoLabelSt(j).Size = lb_new_backcolor.Size
            ZousyoLabelSt(j).BackColor = lb_new_backcolor.BackColor
            ZousyoLabelSt(j).ForeColor = lb_new_backcolor.ForeColor
            ZousyoLabelSt(j).Font = lb_new_backcolor.Font
            ZousyoLabelSt(j).TextAlign = lb_new_backcolor.TextAlign
            ZousyoLabelSt(j).Text = lb_new_backcolor.Text
            ZousyoLabelSt(j).Visible = False
            PanelZousyoList.Controls.Add(ZousyoLabelSt(j))
            ZousyoLabelSt(j).BringToFront()

            ZousyoLabelNk(j) = New Label
            ' The stock-check marker is right-aligned inside the status cell and copies its look
            ' from lb_check_backcolor.
            ZousyoLabelNk(j).Location = New Point(ZousyoLabel(j, 0).Location.X + ZousyoLabel(j, 0).Width - lb_check_backcolor.Width, ZousyoLabel(j, 0).Location.Y)
            ZousyoLabelNk(j).Size = lb_check_backcolor.Size
            ZousyoLabelNk(j).BackColor = lb_check_backcolor.BackColor
            ZousyoLabelNk(j).ForeColor = lb_check_backcolor.ForeColor
            ZousyoLabelNk(j).Font = lb_check_backcolor.Font
            ZousyoLabelNk(j).TextAlign = lb_check_backcolor.TextAlign
            ZousyoLabelNk(j).Text = lb_check_backcolor.Text
            ZousyoLabelNk(j).Visible = False
            PanelZousyoList.Controls.Add(ZousyoLabelNk(j))
            ZousyoLabelNk(j).BringToFront()

        Next

        ' The height ends one pixel below the last row, since y holds the top of that row.
        PanelZousyoList.Size = New Size(PanelZousyoList.Width, y + 1 + cy)
        lend_status.Location = New Point(PanelZousyoList.Location.X + PanelZousyoList.Width - lend_status.Width, PanelZousyoList.Location.Y - lend_status.Height)

    End Sub
    ''' <summary>
    ''' Shows the counts (ZousyoCountDisp) and lists the title's copies, one per row up to
    ''' ZousyoDispMax: status, copy code, shelf, location, call number, and for a copy on loan its
    ''' lend and due dates. "新" marks a new book, "確" a copy checked in the stock check. The
    ''' copies are those the counts take (same m30_search_flg1), withdrawn copies left out.
    ''' </summary>
    Friend Sub ZousyoListDisp(ByVal i_m23_code As String, ByVal i_j23_code As Integer)
        Dim SQL_Con As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim ret As SqlClient.SqlDataReader
        Dim st As Label
        Dim i As Integer
        Dim j As Integer

        ' Resets every row. The status cell takes back its row colour from column 1 because a
        ' previous display may have recoloured it by state.
        For j = 1 To ZousyoDispMax
            For i = 0 To ZousyoLabelW.Length - 1
                ZousyoLabel(j, i).Text = ""
            Next
            ZousyoLabel(j, 0).BackColor = ZousyoLabel(j, 1).BackColor
            ZousyoLabelSt(j).Visible = False
            ZousyoLabelNk(j).Visible = False
        Next

        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        ' When the code is zero or less it is resolved from the KSNO. If nothing matches it stays
        ' the same, and the counts and list then find nothing for it.
        If i_j23_code <= 0 Then
            cmd = New SqlClient.SqlCommand("SELECT j23_code FROM j23_book1 WHERE j23_ksno_code=@ksno_code AND j23_ksno_code_sub=0", SQL_Con)
            cmd.Parameters.AddWithValue("@ksno_code", If(i_m23_code, ""))
            ret = cmd.ExecuteReader
            If ret.Read Then i_j23_code = ret.GetSqlInt32(0).Value
            ret.Close()
            cmd.Dispose()
        End If

        ZousyoCountDisp(SQL_Con, i_j23_code)

        cmd = New SqlClient.SqlCommand("SELECT m30_code,m31_name,m05_name,m30_askmarc_str,m30_lendflg,m30_lendingflg," & _
                                       "m30_lossflg,m30_unknownflg,m30_newbook,m30_checkflg,d01_lendflg,d01_lendday,d01_planday" & _
                                       " FROM m30_collection" & _
                                       " LEFT JOIN m05_location ON m05_code=m30_m05_code" & _
                                       " LEFT JOIN m31_bookshelf ON m31_m05_code=m30_m05_code AND m31_code=m30_m31_code" & _
                                       " LEFT JOIN d01_lend ON d01_m30_code=m30_code AND d01_valid=0 AND d01_d02_code<1" & _
                                       " WHERE m30_j23_code=@j23_code AND m30_valid=0 AND m30_remove<0 AND m30_search_flg1=@searchflg" & _
                                       " ORDER BY m30_code", SQL_Con)
        cmd.Parameters.AddWithValue("@j23_code", i_j23_code)
        cmd.Parameters.AddWithValue("@searchflg", If(Read_m18_library_SystemValue_int16(SQL_Con, "m18_searchflg01", menu_m18_code) = 0, 1, 2))
        ret = cmd.ExecuteReader
        j = 0
        ' Stops after ZousyoDispMax rows, so further copies are not listed.
        Do While ret.Read And j < ZousyoDispMax
            j += 1
            ' The state is chosen in priority order: lost, unknown, on loan (the stop form when
            ' the open loan's d01_lendflg is 1), kept (lendingflg 2), not lendable, normal. The
            ' chosen template label supplies the text and colours.
            If CInt(ret("m30_lossflg")) <> 0 Then
                st = zdf_Loss
            ElseIf CInt(ret("m30_unknownflg")) <> 0 Then
                st = zdf_Unknown
            ElseIf CInt(ret("m30_lendingflg")) = 1 Then
                st = If(Not IsDBNull(ret("d01_lendflg")) AndAlso CInt(ret("d01_lendflg")) = 1, zdf_LendStop, zdf_Lend)
            ElseIf CInt(ret("m30_lendingflg")) = 2 Then
                st = zdf_Keep
            ElseIf CInt(ret("m30_lendflg")) <> 0 Then
                st = zdf_NoLend
            Else
                st = zdf_Normal
            End If
            ZousyoLabel(j, 0).Text = st.Text
            ZousyoLabel(j, 0).BackColor = st.BackColor
            ZousyoLabel(j, 0).ForeColor = st.ForeColor
            ZousyoLabel(j, 1).Text = ret("m30_code").ToString
            ZousyoLabel(j, 2).Text = ret("m31_name").ToString
            ZousyoLabel(j, 3).Text = ret("m05_name").ToString
            ZousyoLabel(j, 4).Text = ret("m30_askmarc_str").ToString
            ' Dates appear only when the LEFT JOIN found an open loan; otherwise the cells keep
            ' the blank from the reset.
            If Not IsDBNull(ret("d01_lendday")) Then
                ZousyoLabel(j, 5).Text = MakeDispDateMin(CDate(ret("d01_lendday")))
                ZousyoLabel(j, 6).Text = MakeDispDateMin(CDate(ret("d01_planday")))
            End If
            ZousyoLabelSt(j).Visible = (CInt(ret("m30_newbook")) <> 0)
            ZousyoLabelNk(j).Visible = (CInt(ret("m30_checkflg")) <> 0)
        Loop
        ret.Close()
        cmd.Dispose()
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub
    ''' <summary>
    ''' The order matters: the data panel must be built and sized before the list panel is placed
    ''' under it, and both grids must exist before the display methods fill them.
    ''' </summary>
    Private Sub Init2()
        New_AddDalaPanel()
        New_AddZousyoPanel()

        ZousyoDataDisp(m23_code, j23_code)
        ZousyoListDisp(m23_code, j23_code)
        InitFin = True
    End Sub

    ''' <summary>
    ''' Set only by Init2 after both displays finish, so it stays False with the parameterless
    ''' constructor.
    ''' </summary>
    Dim InitFin As Boolean = False
End Class
