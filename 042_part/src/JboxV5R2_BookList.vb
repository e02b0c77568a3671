' Keeps an in-memory, one-based list of collection codes and shows it as a fixed grid of label
' rows, with a vertical scroll bar choosing which slice of the list is visible. The rows are built
' once in code, sized from the designer's header labels. Each page redraw clears every row and
' fills it from its own parameterised query over one shared connection. Callers add or remove
' codes through the list routines and then call DispDataList to refresh. Clicking the first column
' of a row removes that entry, and clicking any other column copies its code into the text box
' handed over by Init1.
Imports Renveto.CvIME
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class JboxV5R2_BookList
    Private i_m30_code_disp As TextBox = Nothing

    '描画デフォルト
    Dim BackColor_Normal As System.Drawing.Color = Color.White                         '通常
    Dim BackColor_Disable As System.Drawing.Color = SystemColors.InactiveBorder       '禁帯

    ''' <summary>
    ''' Grid rows and list entries are both indexed from 1, so element 0 of each label array and of
    ''' d_m30_code is never used.
    ''' </summary>
    Friend Const DataListMax As Integer = 8                                             '一覧1ページ表示数
    ' 第１．６段階 一覧検索蔵書一覧追加機能用　追加項目
    Friend lst_i_can(DataListMax) As Label
    Friend lst_u_date(DataListMax) As Label
    Friend lst_kintai(DataListMax) As Label
    Friend lst_m30_code(DataListMax) As Label
    Friend lst_isbn10(DataListMax) As Label
    Friend lst_isbn13(DataListMax) As Label
    Friend lst_rname(DataListMax) As Label
    Friend lst_location(DataListMax) As Label

    ' 第１．６段階 一覧検索蔵書一覧追加機能用　追加項目
    Friend Const DataCountMax As Integer = 200000
    Public DataCountN As Integer = 0
    ''' <summary>
    ''' Display offset: grid row i shows list entry DataDispD + i, so 0 means the page starts at
    ''' entry 1.
    ''' </summary>
    Friend DataDispD As Integer = 0
    ''' <summary>
    ''' Only entries 1 to DataCountN are live; the routines below compare against DataCountN rather
    ''' than testing slots for empty text.
    ''' </summary>
    Friend d_m30_code(DataCountMax + 10) As String

    Private TipWin As New ToolTip

    '一覧表示関連項目

    Public Sub DispDataList()
        l_select_n.Text = "選択数 " + DataCountN.ToString + " 件"

        ' With Maximum = DataCountN - 1 and LargeChange = DataListMax, the highest value the user
        ' can reach is DataCountN - DataListMax. For example, 20 entries give values 0 to 12, and
        ' value 12 shows entries 13 to 20.
        If (DataCountN > DataListMax) Then
            VScrlBar_DataList.Location = New System.Drawing.Point(Pnl_DataList.Location.X + Pnl_DataList.Width, Pnl_DataList.Location.Y)
            VScrlBar_DataList.Enabled = True
            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            VScrlBar_DataList.Maximum = DataCountN - 1
        Else
            ' When everything fits on one page, the offset is forced back to 0 so rows 1 to
            ' DataCountN show the whole list.
            VScrlBar_DataList.Enabled = False
            VScrlBar_DataList.Value = 0
            DataDispD = 0
        End If

        DataList_DispPage()
        '***終わり
    End Sub
    Private Sub DataList_DispPage()
        Dim cn As SqlConnection
        Dim n_sql As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sel_m30_code As String

        Dim i As Integer
        ' One connection serves the whole page and is closed after the loop, while each visible
        ' row gets its own command and reader.
        cn = New SqlConnection(DB_Sql_Cons)
        cn.Open()
        '***画面更新
        For i = 1 To DataListMax
            ' Each row is cleared first, so a row past the list end, or one whose code no longer
            ' matches a record, is left blank with the default cursor.
            Call DataList_Clear1(i)
            Dim n As Integer = DataDispD + i
            Dim k As Integer
            sel_m30_code = d_m30_code(n)
            If (n <= DataCountN) Then
                ' 蔵書一覧テーブル修正
                'sql文の設定
                n_sql = "SELECT TOP 1 m30_code,m30_j23_code,m30_inputday,m30_receiveday,m30_stopflg,ISNULL(j23_rname,''),ISNULL(j23_isbn10,''),ISNULL(j23_isbn13,''),ISNULL(m05_name,''),ISNULL(m31_name,''),m30_valid " + _
                       "FROM m30_collection  LEFT JOIN j23_book1     ON m30_j23_code = j23_code LEFT JOIN m05_location  ON m30_m05_code = m05_code LEFT JOIN m31_bookshelf ON m30_m05_code = m31_m05_code AND m30_m31_code = m31_code  WHERE m30_code = @m30_code"
                'SqlCommandオブジェクトの作成
                cmd = New SqlCommand(n_sql, cn)
                ' The code goes in as a parameter, never spliced into the SQL text. The ISNULL
                ' wrappers turn missing joined values into empty strings, so the
                ' GetSqlString(...).Value reads below get text.
                cmd.Parameters.AddWithValue("@m30_code", sel_m30_code)
                dr = cmd.ExecuteReader()
                'データベース操作

                If (dr.Read()) Then
                    lst_i_can(i).Text = "除外"
                    ' The comparison is between yyyy/MM/dd strings, and that fixed-width format
                    ' sorts the same way as the dates. So a receive day of 1799/01/01 or earlier
                    ' shows as blank, while 2003/04/05 is shown.
                    If (dr.GetSqlDateTime(3).Value.ToString("yyyy/MM/dd") > "1799/01/01") Then
                        lst_u_date(i).Text = dr.GetSqlDateTime(3).Value.ToString("yyyy/MM/dd")
                    Else
                        lst_u_date(i).Text = ""
                    End If
                    ' Column 4 (m30_stopflg) decides the status text: 0 gives blank full-width
                    ' spaces, and anything else gives the 禁帯 marker.
                    k = dr.GetSqlInt16(4).Value

                    If (k = 0) Then
                        lst_kintai(i).Text = "　　"
                    Else
                        lst_kintai(i).Text = "禁帯"
                    End If
                    lst_m30_code(i).Text = dr.GetSqlString(0).Value
                    ' Column 10 (m30_valid) picks the code cell's background by copying it from
                    ' one of the two sample labels on the form, so restyling those labels restyles
                    ' the grid.
                    k = dr.GetSqlInt16(10).Value

                    If (k = 0) Then
                        lst_m30_code(i).BackColor = l_m30_code_valid0.BackColor
                    Else
                        lst_m30_code(i).BackColor = l_m30_code_valid1.BackColor
                    End If

                    lst_isbn10(i).Text = dr.GetSqlString(6).Value
                    lst_isbn13(i).Text = dr.GetSqlString(7).Value
                    lst_rname(i).Text = dr.GetSqlString(5).Value

                    ' Long titles shrink to fit the fixed-width cell: 30 or more characters use
                    ' 7pt, 24 to 29 use 7.75pt, and shorter titles take the isbn13 cell's font.
                    If (lst_rname(i).Text.Length >= 30) Then
                        lst_rname(i).Font = New System.Drawing.Font("MS UI Gothic", 7.0!, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(128, Byte))
                    ElseIf (lst_rname(i).Text.Length >= 24) Then
                        lst_rname(i).Font = New System.Drawing.Font("MS UI Gothic", 7.75!, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(128, Byte))
                    Else
                        lst_rname(i).Font = lst_isbn13(i).Font
                    End If

                    ' Location and shelf are joined with a colon whenever either is non-empty, so
                    ' a location with no shelf shows as "name:". The same shrink rule then
                    ' applies, with thresholds of 20 and 14 characters.
                    If (dr.GetSqlString(8).Value.Length > 0) Or (dr.GetSqlString(9).Value.Length > 0) Then
                        lst_location(i).Text = dr.GetSqlString(8).Value + ":" + dr.GetSqlString(9).Value
                    Else
                        lst_location(i).Text = ""
                    End If
                    If (lst_location(i).Text.Length >= 20) Then
                        lst_location(i).Font = New System.Drawing.Font("MS UI Gothic", 7.0!, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(128, Byte))
                    ElseIf (lst_location(i).Text.Length >= 14) Then
                        lst_location(i).Font = New System.Drawing.Font("MS UI Gothic", 7.75!, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(128, Byte))
                    Else
                        lst_location(i).Font = lst_isbn13(i).Font
                    End If

                    ' The hand cursor and the tooltips are set only on rows that received a
                    ' record, and DataList_Clear1 resets them on the next redraw.
                    lst_i_can(i).Cursor = Cursors.Hand
                    lst_u_date(i).Cursor = Cursors.Hand
                    lst_kintai(i).Cursor = Cursors.Hand
                    lst_m30_code(i).Cursor = Cursors.Hand
                    lst_isbn10(i).Cursor = Cursors.Hand
                    lst_isbn13(i).Cursor = Cursors.Hand
                    lst_rname(i).Cursor = Cursors.Hand
                    lst_location(i).Cursor = Cursors.Hand

                    TipWin.SetToolTip(lst_i_can(i), lst_i_can(i).Text)
                    TipWin.SetToolTip(lst_u_date(i), lst_u_date(i).Text)
                    TipWin.SetToolTip(lst_kintai(i), lst_kintai(i).Text)
                    TipWin.SetToolTip(lst_m30_code(i), lst_m30_code(i).Text)
                    TipWin.SetToolTip(lst_isbn10(i), lst_isbn10(i).Text)
                    TipWin.SetToolTip(lst_isbn13(i), lst_isbn13(i).Text)
                    TipWin.SetToolTip(lst_rname(i), lst_rname(i).Text)
                    TipWin.SetToolTip(lst_location(i), lst_location(i).Text)

                End If ' If (dr.Read()) Then

                dr.Close()
                cmd.Dispose()
            Else
                ' Rows beyond the list end get the valid0 sample colour on the code cell instead
                ' of the normal white background.
                lst_m30_code(i).BackColor = l_m30_code_valid0.BackColor
            End If
        Next i
        '***画面更新終わり
        cn.Close()
        cn.Dispose()
    End Sub
    ''' <summary>
    ''' Resets all eight cells of grid row i to empty text, normal background, default cursor and an
    ''' empty tooltip.
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Integer)
        lst_i_can(i).Cursor = Cursors.Default
        lst_i_can(i).Text = ""
        lst_i_can(i).BackColor = BackColor_Normal
        TipWin.SetToolTip(lst_i_can(i), lst_i_can(i).Text)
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
    ''' <summary>
    ''' Creates one cell label that remembers its grid row in Tag and adds it to the list panel. It
    ''' moves x past the new cell, so successive calls lay a row out left to right. This variant
    ''' wires the click to removal.
    ''' </summary>
    Private Sub MakeDispListarea_Label_can(ByRef lbp As Label, ByVal i As Integer, ByVal w As Integer, ByVal h As Integer, ByRef x As Integer, ByRef y As Integer)
        lbp = New Label
        lbp.Tag = i
        lbp.Size = New System.Drawing.Size(w, h)
        lbp.Location = New System.Drawing.Point(x, y)
        lbp.BackColor = BackColor_Normal
        lbp.TextAlign = ContentAlignment.MiddleCenter

        Pnl_DataList.Controls.Add(lbp)
        AddHandler lbp.Click, AddressOf bt_Can_click
        ' Each cell advances x by its width plus one, which leaves a one-pixel gap between
        ' columns.
        x = x + (1 + w)
    End Sub
    ''' <summary>
    ''' Same as the removal variant, except that clicking the cell copies the row's code out instead
    ''' of removing it.
    ''' </summary>
    Private Sub MakeDispListarea_Label_sel(ByRef lbp As Label, ByVal i As Integer, ByVal w As Integer, ByVal h As Integer, ByRef x As Integer, ByRef y As Integer)
        lbp = New Label
        lbp.Tag = i
        lbp.Size = New System.Drawing.Size(w, h)
        lbp.Location = New System.Drawing.Point(x, y)
        lbp.BackColor = BackColor_Normal
        lbp.TextAlign = ContentAlignment.MiddleCenter

        Pnl_DataList.Controls.Add(lbp)
        AddHandler lbp.Click, AddressOf bt_Edit_click
        x = x + (1 + w)

    End Sub
    Private Sub MakeDispListarea()
        Dim i As Integer
        Dim x, y As Integer
        For i = 1 To DataListMax
            x = 2
            ' Rows sit one pixel apart after a two-pixel top margin. With a header height of 20,
            ' row 1 is at y = 2 and row 2 at y = 23.
            y = 1 + (l_i_Can.Height + 1) * (i - 1) + 1
            Call MakeDispListarea_Label_can(lst_i_can(i), i, l_i_Can.Width, l_i_Can.Height, x, y)
            Call MakeDispListarea_Label_sel(lst_u_date(i), i, l_u_date.Width, l_i_Can.Height, x, y)
            Call MakeDispListarea_Label_sel(lst_kintai(i), i, l_kintai.Width, l_i_Can.Height, x, y)
            Call MakeDispListarea_Label_sel(lst_m30_code(i), i, l_m30_code_valid0.Width, l_i_Can.Height, x, y)
            Call MakeDispListarea_Label_sel(lst_isbn10(i), i, l_isbn10.Width, l_i_Can.Height, x, y)
            Call MakeDispListarea_Label_sel(lst_isbn13(i), i, l_isbn13.Width, l_i_Can.Height, x, y)
            Call MakeDispListarea_Label_sel(lst_rname(i), i, l_rname.Width, l_i_Can.Height, x, y)
            ' The last column takes whatever width remains of the title label after the scroll bar
            ' and a two-pixel margin.
            Call MakeDispListarea_Label_sel(lst_location(i), i, l_p_list_title.Width - x - VScrlBar_DataList.Width - 2, l_i_Can.Height, x, y)
        Next i
        Pnl_DataTitle.Location = New System.Drawing.Point(0, 0)
        Pnl_DataTitle.Height = t_i_Can.Height + 2
        ' Index 8 is the last grid row while DataListMax is 8, so both panel sizes follow the
        ' bottom-right cell.
        Pnl_DataTitle.Width = lst_location(8).Location.X + lst_location(8).Width + 1 + 1  ' 左右１ドットのスペース分を立てに加算
        Pnl_DataList.Location = New System.Drawing.Point(0, Pnl_DataTitle.Height)
        Pnl_DataList.Height = lst_i_can(8).Location.Y + lst_i_can(8).Height + 1 + 1       ' 上下１ドットのスペース分を立てに加算
        Pnl_DataList.Width = Pnl_DataTitle.Width

        ' The header labels take row 1's size and x position, which lines each heading up with its
        ' column.
        t_i_Can.Size = lst_i_can(1).Size
        t_i_Can.Location = lst_i_can(1).Location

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

        ' The scroll bar sits just right of the list panel and matches its height. DispDataList
        ' moves it beside the list panel again whenever the list needs scrolling.
        VScrlBar_DataList.Location = New System.Drawing.Point(Pnl_DataTitle.Width, Pnl_DataTitle.Height)
        VScrlBar_DataList.Height = Pnl_DataList.Height

        p_list.Height = Pnl_DataTitle.Height + Pnl_DataList.Height
        p_list.Width = l_p_list_title.Width + VScrlBar_DataList.Width


    End Sub
    ''' <summary>
    ''' Must run before any row is clicked, because the text box that receives a clicked code starts
    ''' as Nothing.
    ''' </summary>
    Sub Init1(ByVal Title As String, ByRef im30code As TextBox)
        'モード設定
        l_p_list_title.Text = Title
        i_m30_code_disp = im30code
    End Sub
    Private Sub Init2()
        'タイトルや見出し項目の位置移動などの処理をする

        Call MakeDispListarea()

    End Sub

    ''' <summary>
    ''' The grid is built only after InitializeComponent, because MakeDispListarea reads the sizes
    ''' of designer controls.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()

    End Sub

#Region "蔵書リスト関連処理"
    ''' <summary>
    ''' Appends a code unless it is already listed. It does a linear scan over the live entries, and
    ''' silently does nothing once DataCountMax is reached. It does not redraw, so the caller must
    ''' call DispDataList afterwards.
    ''' </summary>
    Sub zousyo_modlist_add(ByVal i_m30_code As String)
        '蔵書を蔵書リストバッファに追加
        Dim i As Integer
        For i = 1 To DataCountN
            If (d_m30_code(i) = i_m30_code) Then
                Exit Sub    ' 既に登録済みの蔵書番号があるものは登録しない
            End If
        Next i
        'データバッファに余裕があれば登録
        If (DataCountN < DataCountMax) Then
            DataCountN = DataCountN + 1
            d_m30_code(DataCountN) = i_m30_code
        End If
    End Sub
    ''' <summary>
    ''' Removes the first matching code and closes the gap. For example, with entries A, B, C, D and
    ''' B removed, the count drops to 3 and C and D shift down to slots 2 and 3. An unknown code
    ''' changes nothing.
    ''' </summary>
    Sub zousyo_modlist_del(ByVal i_m30_code As String)
        '蔵書を蔵書リストから削除
        Dim i As Integer
        Dim j As Integer
        '削除対象蔵書番号のエントリを探す
        For i = 1 To DataCountN
            If (d_m30_code(i) = i_m30_code) Then
                DataCountN = DataCountN - 1
                'レコード整理
                For j = i To DataCountN
                    d_m30_code(j) = d_m30_code(j + 1)
                Next j
                Exit Sub
            End If
        Next i
    End Sub
#End Region

#Region "一覧背景画面操作イベント"

    ''' <summary>
    ''' The label's Tag gives its grid row, and the row's code cell supplies the value. Empty rows
    ''' are ignored, so clicking a blank row leaves the target text box unchanged.
    ''' </summary>
    Private Sub bt_Edit_click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Y As Label = CType(sender, Label)
        Dim i As Integer = CType(Y.Tag, Integer)
        If (lst_m30_code(i).Text.Length > 0) Then
            i_m30_code_disp.Text = lst_m30_code(i).Text
        End If
    End Sub
    Private Sub bt_Can_click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Y As Label = CType(sender, Label)
        Dim i As Integer = CType(Y.Tag, Integer)
        If (lst_m30_code(i).Text.Length > 0) Then
            ' The form is disabled while the entry is removed and the grid is redrawn with its
            ' queries. This stops further clicks until the redraw ends.
            Me.Enabled = False
            zousyo_modlist_del(lst_m30_code(i).Text)
            Call DispDataList()
            Me.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Guards the scroll handler against re-entry while a page redraw is running.
    ''' </summary>
    Private VScrlBar_DataListtActive As Boolean = False

#End Region

    Private Sub VScrlBar_DataList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll
        ' Only EndScroll moves the page. Arrow, page and thumb events are ignored, so a drag
        ' queries the database once, when it finishes, rather than at every step.
        If (VScrlBar_DataListtActive = False) Then
            VScrlBar_DataListtActive = True
            Select Case e.Type
                Case System.Windows.Forms.ScrollEventType.LargeDecrement
                    Exit Select
                Case System.Windows.Forms.ScrollEventType.LargeIncrement
                    Exit Select
                Case System.Windows.Forms.ScrollEventType.SmallDecrement
                    Exit Select
                Case System.Windows.Forms.ScrollEventType.SmallIncrement
                    Exit Select
                Case System.Windows.Forms.ScrollEventType.ThumbPosition
                    Exit Select
                Case System.Windows.Forms.ScrollEventType.EndScroll
                    ' The scroll bar value becomes the offset, so value 5 shows entries 6 to 13.
                    DataDispD = VScrlBar_DataList.Value
                    Call DataList_DispPage()
                    Exit Select
            End Select
            VScrlBar_DataListtActive = False
        End If
    End Sub

End Class
