' Keeps a list of up to 200000 collection codes in a 1-based array and shows it eight rows at a
' time, reading each visible row's details from the database. Callers add or remove codes with
' zousyo_modlist_add and zousyo_modlist_del, then call DispDataList to refresh the count, the
' scrollbar and the visible page. A click on a row copies its code into the text box passed to
' Init1. A click on the first column removes that entry and redraws the list. Scrolling sets the
' start offset DataDispD and reloads the page.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Public Class JboxV5R2_BookList2

    ''' <summary>
    ''' Target text box for a clicked row's code. It is set only by Init1 and stays Nothing until
    ''' then, so Init1 must run before any row is clicked.
    ''' </summary>
    Dim i_m30_code_disp As Windows.Forms.TextBox = Nothing

    'データ表示関係
    Dim BackColor_Normal As Color = Color.White
    Dim BackColor_Disable As Color = System.Drawing.SystemColors.InactiveBorder
    ''' <summary>
    ''' Arrays declared with this bound have indices 0 to 8. Only 1 to 8 are used, one per visible
    ''' row.
    ''' </summary>
    Friend Const DataListMax As Integer = 8      '一度に表示するデータ数
    Friend lst_i_can(DataListMax) As Label       '除外チェックリスト
    Friend lst_u_date(DataListMax) As Label      '受入日リスト
    Friend lst_status(DataListMax) As Label      '状態
    Friend lst_m30_code(DataListMax) As Label    '蔵書番号
    Friend lst_last_lendday(DataListMax) As Label  ' 最終貸出日
    Friend lst_returnday(DataListMax) As Label     '返却日
    Friend lst_rname(DataListMax) As Label         '書名
    Friend lst_location(DataListMax) As Label      '場所

    Friend Const DataCountMax As Integer = 200000   '処理データ件数
    Public DataCountN As Integer = 0                '処理データ件数
    ''' <summary>
    ''' Zero-based offset into the list: visible row i shows entry DataDispD + i.
    ''' </summary>
    Friend DataDispD As Integer = 0                 '表示開始データ開始位置
    ''' <summary>
    ''' Codes live at indices 1 to DataCountN, and index 0 is unused. The spare slots at the end
    ''' keep the shift in zousyo_modlist_del, which reads index f + 1, inside the array.
    ''' </summary>
    Friend d_m30_code(DataCountMax + 10) As String

    ''' <summary>
    ''' Updates the count caption and sets the scrollbar range before redrawing. It does not change
    ''' the list itself.
    ''' </summary>
    Sub DispDataList()

        l_select_n.Text = "選択数 " & DataCountN.ToString & " 件"

        ' With Maximum N - 1 and LargeChange 8, the highest Value the user can reach is N - 8. For
        ' example, N = 20 gives a top offset of 12, which shows entries 13 to 20.
        If DataCountN > DataListMax Then
            VScrlBar_DataList.Location = New Point(Pnl_DataList.Location.X + Pnl_DataList.Width, Pnl_DataList.Location.Y)
            VScrlBar_DataList.Enabled = True
            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            VScrlBar_DataList.Maximum = DataCountN - 1
        Else
            VScrlBar_DataList.Enabled = False
            VScrlBar_DataList.Value = 0
            ' With eight or fewer entries everything fits, so the offset goes back to the first
            ' entry.
            DataDispD = 0
        End If
        DataList_DispPage()

    End Sub

    ''' <summary>
    ''' Opens one connection for the whole page and runs one query per visible row. Each row is
    ''' cleared first, so rows past the end of the list, or whose code finds no record, stay blank.
    ''' </summary>
    Private Sub DataList_DispPage()

        Dim SQLrd1 As SqlDataReader
        Dim p_date As DateTime

        Dim conDB As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons) : conDB.Open()

        For i As Integer = 1 To DataListMax

            DataList_Clear1(i)

            Dim DataPos As Integer = DataDispD + i
            ' For example, with DataDispD = 12 and DataCountN = 15, rows 1 to 3 show entries 13 to
            ' 15 and rows 4 to 8 stay cleared.
            If DataPos <= DataCountN Then

                Dim Sql As String = _
                    "SELECT TOP 1" & _
                    " m30_code,m30_j23_code,m30_inputday,m30_receiveday,m30_stopflg,m30_lendingflg,m30_repairflg,m30_exhibitionflg,m30_unknownflg,m30_lossflg,m30_remove" & _
                    ",ISNULL(j23_rname,''),ISNULL(j23_isbn10,''),ISNULL(j23_isbn13,'')" & _
                    ",ISNULL(m05_name,''),ISNULL(m31_name,'')" & _
                    ",m30_lendday,m30_returnday,m30_valid " & _
                    "FROM m30_collection " & _
                    " LEFT JOIN j23_book1     ON m30_j23_code = j23_code" & _
                    " LEFT JOIN m05_location  ON m30_m05_code = m05_code" & _
                    " LEFT JOIN m31_bookshelf ON m30_m05_code = m31_m05_code AND m30_m31_code = m31_code " & _
                    " WHERE m30_code = @m30_code"
                Dim myCmd1 As New SqlCommand(Sql, conDB)
                myCmd1.Parameters.AddWithValue("@m30_code", If(d_m30_code(DataPos), ""))
                SQLrd1 = myCmd1.ExecuteReader

                If SQLrd1.Read Then

                    lst_i_can(i).Text = "除外"
                    ' Column 3 is m30_receiveday. The date is compared as formatted text, which
                    ' orders correctly only because the format is fixed-width with zero-padded
                    ' year, month and day.
                    p_date = SQLrd1.GetSqlDateTime(3).Value
                    If p_date.ToString("yyyy/MM/dd") > "1799/01/01" Then
                        lst_u_date(i).Text = SQLrd1.GetSqlDateTime(3).Value.ToString("yyyy/MM/dd")
                    Else
                        lst_u_date(i).Text = ""
                    End If

                    ' Later checks overwrite earlier ones, so the status follows a priority order.
                    ' From lowest to highest it is stop flag, unknown, lost, repair, exhibition,
                    ' lent (1) or held (2), and finally the column 10 check.
                    lst_status(i).Text = "在架"
                    If SQLrd1.GetSqlInt16(4).Value > 0 Then lst_status(i).Text = "禁帯"
                    If SQLrd1.GetSqlInt16(8).Value > 0 Then lst_status(i).Text = "不明"
                    If SQLrd1.GetSqlInt16(9).Value > 0 Then lst_status(i).Text = "紛失"
                    If SQLrd1.GetSqlInt16(6).Value > 0 Then lst_status(i).Text = "修理"
                    If SQLrd1.GetSqlInt16(7).Value > 0 Then lst_status(i).Text = "展示"
                    If SQLrd1.GetSqlInt16(5).Value = 1 Then lst_status(i).Text = "貸出"
                    If SQLrd1.GetSqlInt16(5).Value = 2 Then lst_status(i).Text = "取置"
                    If SQLrd1.GetSqlInt16(10).Value >= 0 Then lst_status(i).Text = "除籍"

                    lst_m30_code(i).Text = SQLrd1.GetSqlString(0).Value
                    ' Columns 16 and 17 are m30_lendday and m30_returnday, formatted as text so
                    ' they can be compared as strings below.
                    Dim l_day As String = SQLrd1.GetSqlDateTime(16).Value.ToString("yyyy/MM/dd")
                    Dim r_day As String = SQLrd1.GetSqlDateTime(17).Value.ToString("yyyy/MM/dd")
                    If l_day < "1800/01/01" Then l_day = ""
                    If r_day < "1800/01/01" Then r_day = ""
                    ' A return date earlier than the last lend date belongs to an earlier loan, so
                    ' it is blanked and only the current lend date shows.
                    If r_day < l_day Then r_day = ""
                    lst_last_lendday(i).Text = l_day
                    lst_returnday(i).Text = r_day

                    lst_rname(i).Text = SQLrd1.GetSqlString(11).Value
                    ' Long titles get a smaller font so they fit the fixed column width. Thirty or
                    ' more characters use 7 pt, 24 to 29 use 7.75 pt, and shorter titles copy the
                    ' return-day label's font. For example, a 26-character title gets 7.75 pt.
                    If lst_rname(i).Text.Length >= 30 Then
                        lst_rname(i).Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                    Else
                        If lst_rname(i).Text.Length >= 24 Then
                            lst_rname(i).Font = New System.Drawing.Font("MS UI Gothic", 7.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                        Else
                            lst_rname(i).Font = lst_returnday(i).Font
                        End If
                    End If
                    ' Shown as "location:shelf" when either part is present. A row with only a
                    ' shelf name shows ":shelf".
                    If SQLrd1.GetSqlString(14).Value.Length > 0 Or SQLrd1.GetSqlString(15).Value.Length > 0 Then
                        lst_location(i).Text = SQLrd1.GetSqlString(14).Value & ":" & SQLrd1.GetSqlString(15).Value
                    Else
                        lst_location(i).Text = ""
                    End If
                    ' Same shrinking as the title but with lower limits. Fourteen or more
                    ' characters use 7 pt, and 8 to 13 use 7.75 pt.
                    If lst_location(i).Text.Length >= 14 Then
                        lst_location(i).Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                    Else
                        If lst_location(i).Text.Length >= 8 Then
                            lst_location(i).Font = New System.Drawing.Font("MS UI Gothic", 7.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                        Else
                            lst_location(i).Font = lst_returnday(i).Font
                        End If
                    End If

                    ' Only filled rows get the hand cursor. DataList_Clear1 resets it, which
                    ' signals that empty rows do nothing on click.
                    lst_i_can(i).Cursor = Cursors.Hand

                    lst_u_date(i).Cursor = Cursors.Hand
                    lst_status(i).Cursor = Cursors.Hand

                    lst_m30_code(i).Cursor = Cursors.Hand
                    lst_last_lendday(i).Cursor = Cursors.Hand
                    lst_returnday(i).Cursor = Cursors.Hand

                    lst_rname(i).Cursor = Cursors.Hand
                    lst_location(i).Cursor = Cursors.Hand

                End If
                ' The reader must be closed before the next row's command runs on the same
                ' connection, because a connection can have only one open reader unless multiple
                ' active result sets are enabled.
                SQLrd1.Close()

                myCmd1.Dispose()
            End If
        Next i
        conDB.Close()
        conDB.Dispose()
    End Sub

    ''' <summary>
    ''' Resets text, cursor and background for row i but not the font. A filled row sets the font
    ''' again anyway.
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Integer)

        lst_i_can(i).Cursor = Cursors.Default
        lst_i_can(i).Text = ""
        lst_i_can(i).BackColor = BackColor_Normal

        lst_u_date(i).Cursor = Cursors.Default
        lst_u_date(i).Text = ""
        lst_u_date(i).BackColor = BackColor_Normal

        lst_status(i).Cursor = Cursors.Default
        lst_status(i).Text = ""
        lst_status(i).BackColor = BackColor_Normal

        lst_m30_code(i).Cursor = Cursors.Default
        lst_m30_code(i).Text = ""
        lst_m30_code(i).BackColor = BackColor_Normal

        lst_last_lendday(i).Cursor = Cursors.Default
        lst_last_lendday(i).Text = ""
        lst_last_lendday(i).BackColor = BackColor_Normal

        lst_returnday(i).Cursor = Cursors.Default
        lst_returnday(i).Text = ""
        lst_returnday(i).BackColor = BackColor_Normal

        lst_rname(i).Cursor = Cursors.Default
        lst_rname(i).Text = ""
        lst_rname(i).BackColor = BackColor_Normal

        lst_location(i).Cursor = Cursors.Default
        lst_location(i).Text = ""
        lst_location(i).BackColor = BackColor_Normal

    End Sub

    'データリスト表示領域
    Private Sub MakeDispListarea_Label_can(ByRef lbp As Label, ByVal i As Integer, ByVal w As Integer, ByVal h As Integer, ByRef x As Integer, ByRef y As Integer)

        ' Tag stores the row number that the click handlers read back. Adding w + 1 to the
        ' caller's x leaves a 1-pixel gap and positions the next column. y is passed ByRef but not
        ' changed.
        lbp = New Label
        lbp.Tag = i
        lbp.Size = New Size(w, h)
        lbp.Location = New Point(x, y)
        lbp.BackColor = BackColor_Normal
        lbp.TextAlign = ContentAlignment.MiddleLeft
        Pnl_DataList.Controls.Add(lbp)
        AddHandler lbp.Click, AddressOf bt_Can_click
        x += 1 + w
    End Sub
    ''' <summary>
    ''' Same layout as the exclusion-column label, but clicks go to bt_Edit_click instead of
    ''' bt_Can_click.
    ''' </summary>
    Private Sub MakeDispListarea_Label_sel(ByRef lbp As Label, ByVal i As Integer, ByVal w As Integer, ByVal h As Integer, ByRef x As Integer, ByRef y As Integer)

        lbp = New Label
        lbp.Tag = i
        lbp.Size = New Size(w, h)
        lbp.Location = New Point(x, y)
        lbp.BackColor = BackColor_Normal
        lbp.TextAlign = ContentAlignment.MiddleLeft
        Pnl_DataList.Controls.Add(lbp)
        AddHandler lbp.Click, AddressOf bt_Edit_click
        x += 1 + w
    End Sub

    ''' <summary>
    ''' Column widths are copied from the header labels, and every row uses the exclusion header's
    ''' height. Rows are spaced height + 1 apart, so row i sits at y = 2 + (h + 1) × (i - 1). With h
    ''' = 20, row 3 is at 44. The last column takes whatever width remains of the title label after
    ''' the scrollbar and a 2-pixel margin.
    ''' </summary>
    Private Sub MakeDispListarea()
        For i As Integer = 1 To DataListMax

            '除外チェックリスト 
            Dim x As Integer = 2
            Dim y As Integer = 1 + (l_i_Can.Height + 1) * (i - 1) + 1
            MakeDispListarea_Label_can(lst_i_can(i), i, l_i_Can.Width, l_i_Can.Height, x, y)
            MakeDispListarea_Label_sel(lst_u_date(i), i, l_u_date.Width, l_i_Can.Height, x, y)
            MakeDispListarea_Label_sel(lst_status(i), i, l_status.Width, l_i_Can.Height, x, y)
            MakeDispListarea_Label_sel(lst_m30_code(i), i, l_m30_code.Width, l_i_Can.Height, x, y)
            MakeDispListarea_Label_sel(lst_last_lendday(i), i, l_last_lendday.Width, l_i_Can.Height, x, y)
            MakeDispListarea_Label_sel(lst_returnday(i), i, l_returnday.Width, l_i_Can.Height, x, y)
            MakeDispListarea_Label_sel(lst_rname(i), i, l_rname.Width, l_i_Can.Height, x, y)
            MakeDispListarea_Label_sel(lst_location(i), i, l_p_list_title.Width - x - VScrlBar_DataList.Width - 2, l_i_Can.Height, x, y)
        Next i

        ' The panel sizes come from the position of the last row's labels, so MakeDispListarea
        ' must create all the labels before this point.
        Pnl_DataTitle.Location = New Point(0, 0)
        Pnl_DataTitle.Height = t_i_Can.Height + 2
        Pnl_DataTitle.Width = lst_location(DataListMax).Location.X + lst_location(DataListMax).Width + 1 + 1

        Pnl_DataList.Location = New Point(0, Pnl_DataTitle.Height)
        Pnl_DataList.Height = lst_i_can(DataListMax).Location.Y + lst_i_can(DataListMax).Height + 1 + 1
        Pnl_DataList.Width = Pnl_DataTitle.Width

        ' Each header label takes the size and position of row 1's label in its column, so header
        ' and data columns line up.
        t_i_Can.Size = lst_i_can(1).Size
        t_i_Can.Location = lst_i_can(1).Location
        t_u_date.Size = lst_u_date(1).Size
        t_u_date.Location = lst_u_date(1).Location
        t_status.Size = lst_status(1).Size
        t_status.Location = lst_status(1).Location
        t_m30_code.Size = lst_m30_code(1).Size
        t_m30_code.Location = lst_m30_code(1).Location
        t_last_lendday.Size = lst_last_lendday(1).Size
        t_last_lendday.Location = lst_last_lendday(1).Location
        t_returnday.Size = lst_returnday(1).Size
        t_returnday.Location = lst_returnday(1).Location
        t_rname.Size = lst_rname(1).Size
        t_rname.Location = lst_rname(1).Location
        t_location.Size = lst_location(1).Size
        t_location.Location = lst_location(1).Location

        VScrlBar_DataList.Location = New Point(Pnl_DataTitle.Width, Pnl_DataTitle.Height)
        VScrlBar_DataList.Height = Pnl_DataList.Height

        p_list.Height = Pnl_DataTitle.Height + Pnl_DataList.Height
        p_list.Width = l_p_list_title.Width + VScrlBar_DataList.Width

    End Sub

    ''' <summary>
    ''' Sets the list caption and the text box that row clicks write into.
    ''' </summary>
    Sub Init1(ByVal Title As String, ByRef im30code As Windows.Forms.TextBox)

        l_p_list_title.Text = Title
        i_m30_code_disp = im30code
    End Sub

    Private Sub Init2()
        MakeDispListarea()
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub

    ''' <summary>
    ''' Skips codes already present using a linear search, and silently ignores new codes once the
    ''' list holds DataCountMax entries. The display is not refreshed here.
    ''' </summary>
    Public Sub zousyo_modlist_add(ByVal i_m30_code As String)

        Dim i As Integer

        For i = 1 To DataCountN                             '指定した蔵書番号が存在すれば即復帰
            If d_m30_code(i) = i_m30_code Then Exit Sub
        Next i

        If DataCountN < DataCountMax Then
            DataCountN = DataCountN + 1
            d_m30_code(DataCountN) = i_m30_code
        End If
    End Sub

    ''' <summary>
    ''' Removes the first matching entry and shifts later entries down one place. For example, with
    ''' N = 5 and a match at 2, N becomes 4 and entries 3 to 5 move to 2 to 4. Slot 5 keeps a stale
    ''' copy beyond the new count.
    ''' </summary>
    Public Sub zousyo_modlist_del(ByVal i_m30_code As String)

        Dim i, f As Integer

        For i = 1 To DataCountN
            If d_m30_code(i) = i_m30_code Then
                DataCountN = DataCountN - 1
                For f = i To DataCountN
                    d_m30_code(f) = d_m30_code(f + 1)
                Next
                Exit Sub
            End If
        Next i

    End Sub

    ''' <summary>
    ''' The copy code of list entry i (1 to DataCountN); "" outside the list.
    ''' </summary>
    Public Function zousyo_modlist_get_m30_code(ByVal i As Integer) As String
        If i < 1 Or i > DataCountN Then Return ""
        Return d_m30_code(i)
    End Function

    ''' <summary>
    ''' The label's Tag gives the visible row number. Clicking an empty row changes nothing.
    ''' </summary>
    Private Sub bt_Edit_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim prs As Label
        Dim i As Integer

        prs = DirectCast(sender, Label)
        i = CInt(prs.Tag)

        If lst_m30_code(i).Text.Length > 0 Then
            i_m30_code_disp.Text = lst_m30_code(i).Text
        End If
    End Sub


    Private Sub bt_Can_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim prs As Label
        Dim i As Integer

        prs = DirectCast(sender, Label)
        i = CInt(prs.Tag)

        If lst_m30_code(i).Text.Length > 0 Then
            ' The form is disabled while the entry is removed and the page is re-queried, so no
            ' further clicks are handled until the redraw finishes.
            Me.Enabled = False
            zousyo_modlist_del(lst_m30_code(i).Text)
            DispDataList()
            Me.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Guards against handling a new scroll event while one is still being processed.
    ''' </summary>
    Private VScrlBar_DataListtActive As Boolean = False
    Private Sub VScrlBar_DataList_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll
        If VScrlBar_DataListtActive = False Then
            VScrlBar_DataListtActive = True
            Select Case (e.Type)
                Case ScrollEventType.LargeDecrement

                Case ScrollEventType.LargeIncrement

                Case ScrollEventType.SmallDecrement

                Case ScrollEventType.SmallIncrement

                Case ScrollEventType.ThumbPosition

                ' Only the end of a scroll reloads the page, so dragging the thumb does not query
                ' the database at every step. The scrollbar Value becomes the new zero-based start
                ' offset.
                Case ScrollEventType.EndScroll
                    DataDispD = VScrlBar_DataList.Value
                    DataList_DispPage()

            End Select
            VScrlBar_DataListtActive = False
        End If
    End Sub

End Class
