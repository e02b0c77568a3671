' Shows library collection records in a fixed grid of eight label rows, and opens a book editor
' when a row is clicked. Init2 runs once from the constructor: it reads system settings over one
' connection, creates the selection windows, builds the label grid with MakeDispListarea, and
' calls ReadDispData. d_m30_code holds the record codes, DataCountN holds their count, and
' DataDispD holds the scroll offset. DataList_DispPage uses these three to query the database and
' fill the eight rows. The scroll handler and the click handler each use a Boolean flag to stop
' re-entry while they run.
Imports Microsoft.win32
Imports VB = Microsoft.VisualBasic

Imports System.Drawing
Imports System.Windows.Forms
Imports AdvBarCodeCtrl

Imports JboxV5R2_Config.ConfigIO
Imports System.Data.SqlClient
Imports JboxV5R2_Lib
Imports JboxV5R2_Lib.V5_action_write
Imports JboxV5R2_Lib.Common_Define
Imports JboxV5R2_Lib.Class_GLIBMATCH_list
Imports XlsReportCtrl

Partial Public Class Sys300_01
    Inherits System.Windows.Forms.UserControl

#Region "変数"
    Dim ISBN_ok As Boolean = False

    ''' <summary>
    ''' Each list cell is created with this colour, and DataList_Clear1 resets every cell to it.
    ''' </summary>
    Dim BackColor_Normal As Color = Color.White
    Dim BackColor_Disable As Color = SystemColors.InactiveBorder
    'データリスト用変数
    Dim lst_i_date(8) As Label
    '１９文字(yyyy/MM/dd HH:mm）

    Dim lst_u_date(8) As Label
    '１９文字(yyyy/MM/dd HH:mm）

    Dim lst_kintai(8) As Label
    '禁帯資料の場合、「禁帯帳票」
    '禁帯資料でない場合、「在架資料」
    '「貸出済」

    Dim lst_m30_code(8) As Label
    '11文字固定

    Dim lst_isbn10(8) As Label
    '10文字

    Dim lst_isbn13(8) As Label
    '13文字

    Dim lst_rname(8) As Label
    'XX文字

    Dim lst_location(8) As Label
    '書架情報

    Dim DataCountN As Integer = 0
    'データ件数

    Dim DataPageN As Integer
    '全データのページ数

    Dim DataDispD As Integer = 0
    'データ表示開始位置とデータ表示中のPageNo

    Dim d_m30_code(210) As String
    '11文字固定

    'DBデータのマッピング名変数
    Dim TipWin As New ToolTip

    ''' <summary>
    ''' Set while bt_Edit_click runs, so a second click that arrives during that time is ignored.
    ''' </summary>
    Dim bt_job_executing As Boolean = False

    ''' <summary>
    ''' Set while the scroll handler runs, so a nested Scroll event returns at once.
    ''' </summary>
    Dim VScrlBar_DataListtActive As Boolean = False

    ''' <summary>
    ''' Set to True only as the last step of Init2, after the grid and the first data load are done.
    ''' </summary>
    Dim InitFin As Boolean = False
    '1=初期化処理完了

    Dim in_ISBN10 As String = ""

    Dim in_ISBN13 As String = ""



    Dim i_m30_m05_code As New TextBox
    Dim i_m30_m31_code As New TextBox
    Dim i_m30_m03_code As New TextBox
    Dim i_m30_m04_code As New TextBox
    Dim i_m30_m37_code As New TextBox
    Dim i_m30_furnishingsflg_code As New TextBox

    Dim i_BackFocusN As Integer = 1

    Dim i_j23_ndc_w As Boolean = True
    '次回用にテキストボックスのデータを保存するための指示

    Dim i_m30_ndc_w As Boolean = True
    '次回用にテキストボックスのデータを保存するための指示


    Dim old_marc_search_bname As String = ""
    Dim old_marc_search_writer As String = ""
    Dim old_marc_search_keyword As String = ""
    Dim old_local_search_bname As String = ""
    Dim old_local_search_writer As String = ""
    Dim old_local_search_keyword As String = ""

#End Region

    Public Sub New()
        InitializeComponent()
        ' Init2 must come after InitializeComponent because it sizes and fills designer controls
        ' such as Pnl_DataList and l_i_date.
        Init2()
    End Sub

    'UserControl1 はコンポーネント クラスのオーバーライドを上書きします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose releases the designer components; the base class is called in
        ' both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "所属状況一覧表示"

    ''' <summary>
    ''' Fills the eight visible rows from the database. The codes come from the window of d_m30_code
    ''' that starts after DataDispD.
    ''' </summary>
    Private Sub DataList_DispPage()
        Dim SendSyukkouCommand As SqlClient.SqlCommand

        Dim wherecon As String
        Dim SQL_Str As String
        Dim Sql_Cnct As SqlClient.SqlConnection
        Dim SyukkouReader As SqlClient.SqlDataReader

        Dim w_int As Integer
        Dim w_str As Integer
        wherecon = ""

        For w_int = 1 To 8
            DataList_Clear1(w_int)
            ' d_m30_code is 1-based. For example, with DataDispD = 16 and DataCountN = 20, rows 1
            ' to 4 take codes 17 to 20, and rows 5 to 8 stay cleared.
            w_str = w_int + DataDispD
            If w_str <= DataCountN Then
                ' Doubling each single quote keeps a code that contains ' a valid SQL string
                ' literal inside the IN list.
                wherecon = wherecon + ",'" + Replace(d_m30_code(w_str), "'", "''") + "'"
            End If
        Next
        ' When the offset is past every code, nothing is queried and all eight rows stay blank.
        If wherecon.Length <= 0 Then
            Exit Sub
        End If
        wherecon = VB.Mid(wherecon, 2) '最初の,を取り除く
        ' The rows come back newest input date first, with ties broken by m30_instime. Rows are
        ' therefore placed in query order, not in the order of d_m30_code.
        SQL_Str = "" + _
            "SELECT TOP " + DataCountMax.ToString + " " + _
            "m30_code,m30_j23_code,m30_inputday,m30_receiveday,m30_stopflg" + _
            ",ISNULL(j23_rname,''),ISNULL(j23_isbn10,''),ISNULL(j23_isbn13,'')" + _
            ",ISNULL(m05_name,''),ISNULL(m31_name,'')" + _
            ",m30_updtime" + _
            " FROM m30_collection " + _
            " LEFT JOIN j23_book1     ON m30_j23_code = j23_code" + _
            " LEFT JOIN m05_location  ON m30_m05_code = m05_code" + _
            " LEFT JOIN m31_bookshelf ON m30_m05_code = m31_m05_code AND m30_m31_code = m31_code " + _
            " WHERE m30_code IN (" + _
            wherecon + _
            ")" + _
            " ORDER BY YEAR(m30_inputday) DESC,MONTH(m30_inputday) DESC,DAY(m30_inputday) DESC,m30_instime DESC"

        Sql_Cnct = New SqlClient.SqlConnection(DB_Sql_Cons)
        SendSyukkouCommand = Nothing
        SyukkouReader = Nothing
        Try
        Sql_Cnct.Open()
        SendSyukkouCommand = New SqlClient.SqlCommand(SQL_Str, Sql_Cnct)
        SyukkouReader = SendSyukkouCommand.ExecuteReader()
        w_int = 1
        While SyukkouReader.Read = True '１データ読み込み
            ' Only the first eight result rows are shown; any more rows are read and skipped.
            If w_int <= 8 Then
                ' Both sides are fixed-width yyyy/MM/dd strings, so string order matches date
                ' order. A date on or before 1799/01/01 shows as blank.
                If SyukkouReader.GetSqlDateTime(2).Value.ToString("yyyy/MM/dd") > "1799/01/01" Then
                    lst_i_date(w_int).Text = SyukkouReader.GetSqlDateTime(2).Value.ToString("MM/dd")
                Else
                    lst_i_date(w_int).Text = ""
                End If
                If SyukkouReader.GetSqlDateTime(3).Value.ToString("yyyy/MM/dd") > "1799/01/01" Then
                    lst_u_date(w_int).Text = SyukkouReader.GetSqlDateTime(3).Value.ToString("MM/dd")
                Else
                    lst_u_date(w_int).Text = ""
                End If
                ' A stop flag of 0 shows two full-width spaces so the cell keeps its width; any
                ' other value shows 禁帯.
                If SyukkouReader.GetSqlInt16(4).Value = 0 Then
                    lst_kintai(w_int).Text = "　　"
                Else
                    lst_kintai(w_int).Text = "禁帯"
                End If

                ' The reader columns follow the SELECT list: 0 is the code, 5 the name, 6 and 7
                ' the ISBNs, and 8 and 9 the location and shelf names.
                lst_m30_code(w_int).Text = SyukkouReader.GetSqlString(0).Value
                lst_isbn10(w_int).Text = SyukkouReader.GetSqlString(6).Value
                lst_isbn13(w_int).Text = SyukkouReader.GetSqlString(7).Value
                lst_rname(w_int).Text = SyukkouReader.GetSqlString(5).Value
                ' Long names get a smaller font: 30 or more characters use 7pt, 24 to 29 use
                ' 7.75pt, and shorter names use the ISBN-13 cell's font. For example, a
                ' 26-character name gets 7.75pt.
                If lst_rname(w_int).Text.Length >= 30 Then
                    lst_rname(w_int).Font = New Font("MS UI Gothic", 7, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                ElseIf lst_rname(w_int).Text.Length >= 24 Then
                    lst_rname(w_int).Font = New Font("MS UI Gothic", 7.75, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                Else
                    lst_rname(w_int).Font = lst_isbn13(w_int).Font
                End If

                ' The cell shows location:shelf when either part is present. For example, "A" and
                ' "" give "A:".
                If SyukkouReader.GetSqlString(8).Value.Length > 0 Or SyukkouReader.GetSqlString(9).Value.Length > 0 Then
                    lst_location(w_int).Text = SyukkouReader.GetSqlString(8).Value + ":" + SyukkouReader.GetSqlString(9).Value
                Else
                    lst_location(w_int).Text = ""
                End If
                ' The location cell shrinks at lower limits than the name: 20 characters give 7pt
                ' and 14 to 19 give 7.75pt.
                If lst_location(w_int).Text.Length >= 20 Then
                    lst_location(w_int).Font = New Font("MS UI Gothic", 7, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                ElseIf lst_location(w_int).Text.Length >= 14 Then
                    lst_location(w_int).Font = New Font("MS UI Gothic", 7.75, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                Else
                    lst_location(w_int).Font = lst_isbn13(w_int).Font
                End If

                ' The hand cursor marks filled rows as clickable. DataList_Clear1 puts back the
                ' default cursor on empty rows.
                lst_i_date(w_int).Cursor = Cursors.Hand
                lst_u_date(w_int).Cursor = Cursors.Hand
                lst_kintai(w_int).Cursor = Cursors.Hand
                lst_m30_code(w_int).Cursor = Cursors.Hand
                lst_isbn10(w_int).Cursor = Cursors.Hand
                lst_isbn13(w_int).Cursor = Cursors.Hand
                lst_rname(w_int).Cursor = Cursors.Hand
                lst_location(w_int).Cursor = Cursors.Hand

                ' Each tooltip repeats the cell text, so text clipped by a narrow label can still
                ' be read.
                TipWin.SetToolTip(lst_i_date(w_int), lst_i_date(w_int).Text)
                TipWin.SetToolTip(lst_u_date(w_int), lst_u_date(w_int).Text)
                TipWin.SetToolTip(lst_kintai(w_int), lst_kintai(w_int).Text)
                TipWin.SetToolTip(lst_m30_code(w_int), lst_m30_code(w_int).Text)
                TipWin.SetToolTip(lst_isbn10(w_int), lst_isbn10(w_int).Text)
                TipWin.SetToolTip(lst_isbn13(w_int), lst_isbn13(w_int).Text)
                TipWin.SetToolTip(lst_rname(w_int), lst_rname(w_int).Text)
                TipWin.SetToolTip(lst_location(w_int), lst_location(w_int).Text)
            End If
            w_int = w_int + 1
        End While '１データ読込
        Finally
        ' This runs even if the query throws, so the reader, command and connection are always
        ' released. Any exception still passes to the caller.
        If SyukkouReader IsNot Nothing Then SyukkouReader.Close()
        If SendSyukkouCommand IsNot Nothing Then SendSyukkouCommand.Dispose()
        Sql_Cnct.Close()
        Sql_Cnct.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Blanks every cell of row i and resets its cursor, back colour and tooltip. DataList_DispPage
    ''' calls it for each row before refilling.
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
    ''' <summary>
    ''' Reloads the list by calling ReadDispData_SqlOpen and then DispDataList.
    ''' </summary>
    Private Sub shift_new_book(ByVal dbw_m30_code As String)
        ReadDispData_SqlOpen()
        DispDataList()
    End Sub

    ''' <summary>
    ''' Creates one cell and adds it to Pnl_DataList. Tag holds the row number, which bt_Edit_click
    ''' reads to find the row. x is passed ByRef and moves past the cell plus a 1-pixel gap, so each
    ''' call places the next column.
    ''' </summary>
    Private Sub MakeDispListarea_Label(ByRef lbp As Label, ByVal i As Integer, w As Integer, h As Integer, ByRef x As Integer, ByRef y As Integer)
        lbp = New Label
        lbp.Tag = i
        lbp.Size = New Size(w, h)
        lbp.Location = New Point(x, y)
        lbp.BackColor = BackColor_Normal
        lbp.TextAlign = ContentAlignment.MiddleLeft
        Pnl_DataList.Controls.Add(lbp)
        AddHandler lbp.Click, AddressOf bt_Edit_click
        x = x + w + 1
    End Sub

    ''' <summary>
    ''' Lays out 8 rows by 8 columns of labels. Column widths come from the l_* labels, and every
    ''' row uses l_i_date.Height.
    ''' </summary>
    Private Sub MakeDispListarea()
        Dim w_i As Integer
        Dim w_x As Integer
        Dim w_y As Integer


        For w_i = 1 To 8
            w_x = 2
            ' Row n starts at y = 2 + (h + 1) * (n - 1). For example, with h = 20, row 1 is at y =
            ' 2 and row 2 is at y = 23.
            w_y = 1 + (l_i_date.Height + 1) * (w_i - 1) + 1
            MakeDispListarea_Label(lst_i_date(w_i), w_i, l_i_date.Width, l_i_date.Height, w_x, w_y)
            MakeDispListarea_Label(lst_u_date(w_i), w_i, l_u_date.Width, l_i_date.Height, w_x, w_y)
            MakeDispListarea_Label(lst_kintai(w_i), w_i, l_kintai.Width, l_i_date.Height, w_x, w_y)
            MakeDispListarea_Label(lst_m30_code(w_i), w_i, l_m30_code.Width, l_i_date.Height, w_x, w_y)
            MakeDispListarea_Label(lst_isbn10(w_i), w_i, l_isbn10.Width, l_i_date.Height, w_x, w_y)
            MakeDispListarea_Label(lst_isbn13(w_i), w_i, l_isbn13.Width, l_i_date.Height, w_x, w_y)
            MakeDispListarea_Label(lst_rname(w_i), w_i, l_rname.Width, l_i_date.Height, w_x, w_y)
            MakeDispListarea_Label(lst_location(w_i), w_i, l_location.Width, l_i_date.Height, w_x, w_y)
        Next

        Pnl_DataTitle.Location = New Point(0, 0)
        Pnl_DataTitle.Height = t_i_date.Height + 2
        ' The width is the right edge of the last column plus 2, so the title panel and the list
        ' panel match the grid exactly.
        Pnl_DataTitle.Width = lst_location(8).Location.X + lst_location(8).Width + 1 + 1

        Pnl_DataList.Location = New Point(0, Pnl_DataTitle.Height)
        Pnl_DataList.Height = lst_i_date(8).Location.Y + lst_i_date(8).Height + 1 + 1
        Pnl_DataList.Width = Pnl_DataTitle.Width

        ' The header labels copy the size and position of the row-1 cells, so each header lines up
        ' with its column.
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

        ' The scroll bar sits to the right of the grid, starts below the title panel and is as
        ' tall as the list.
        VScrlBar_DataList.Location = New Point(Pnl_DataTitle.Width, Pnl_DataTitle.Height)
        VScrlBar_DataList.Height = Pnl_DataList.Height

        p_list.Height = Pnl_DataTitle.Height + Pnl_DataList.Height
        p_list.Width = l_p_list_title.Width + VScrlBar_DataList.Width
    End Sub

    ''' <summary>
    ''' Opens the book editor for the clicked row's code. The editor is embedded in this control
    ''' rather than shown as a separate window.
    ''' </summary>
    Private Sub bt_Edit_click(sender As Object, e As EventArgs)
        If bt_job_executing = True Then
            Exit Sub
        End If

        bt_job_executing = True
        Dim bt As Label = CType(sender, Label)
        ' Tag holds the row number 1 to 8 that MakeDispListarea_Label stored.
        Dim w_p As Integer = CInt(bt.Tag)

        Dim w_win As EditBook_main
        ' A click on an empty row does nothing.
        If lst_m30_code(w_p).Text.Length <= 0 Then '入力チェックエラー
            bt_job_executing = False
            Exit Sub
        End If
        w_win = New EditBook_main(lst_m30_code(w_p).Text, RedrawFlag, Me.Size)

        Me.Controls.Add(w_win)
        w_win.BringToFront()

        w_win.i_rname.Focus()
        w_win.i_rname.SelectionStart = 0
        w_win.i_rname.SelectionLength = 0

        ' The flag is cleared once the editor is added, so it only blocks clicks during setup, not
        ' while the editor is open.
        bt_job_executing = False

    End Sub

    ''' <summary>
    ''' Only EndScroll reloads the list. The other scroll types do nothing, so the rows change once,
    ''' when scrolling stops.
    ''' </summary>
    Private Sub VScrlBar_DataList_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrlBar_DataList.Scroll
        If VScrlBar_DataListtActive = True Then
            Exit Sub
        End If

        VScrlBar_DataListtActive = True
        Try
        Select Case e.Type
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.ThumbPosition
            Case ScrollEventType.EndScroll
                ' The scroll bar value becomes the offset into d_m30_code that DataList_DispPage
                ' uses.
                DataDispD = VScrlBar_DataList.Value
                DataList_DispPage()
            Case Else
        End Select
        Finally
        ' Clearing the flag in Finally means a failed query does not leave the handler blocked for
        ' good.
        VScrlBar_DataListtActive = False
        End Try
    End Sub
#End Region

    Private Sub Init2()
        ' Tooltips stay up for 32767 ms, the longest the native tooltip allows.
        TipWin.AutoPopDelay = 32767
        TipWin.InitialDelay = 100
        TipWin.ReshowDelay = DataCountMax
        TipWin.ShowAlways = True

        Dim Sql_Cnct As SqlClient.SqlConnection
        Sql_Cnct = New SqlClient.SqlConnection(DB_Sql_Cons)
        ' One connection serves the settings reads and the first data load, and is closed after
        ' ReadDispData.
        Sql_Cnct.Open()
        Read_SystemValue(Sql_Cnct)
        Read_m38_label_prm(Sql_Cnct, SystemVarStruct.m13_m38_code)
        Read_m39_askmarcl_prm(Sql_Cnct, SystemVarStruct.m13_m39_code)

        ' The rate, tax and calculation settings just loaded are copied into the *_org fields.
        SystemVarStruct.m13_rate_org = SystemVarStruct.m13_rate
        SystemVarStruct.m13_tax_org = SystemVarStruct.m13_tax
        SystemVarStruct.m13_tax2_org = SystemVarStruct.m13_tax2
        SystemVarStruct.m13_cal_flg_org = SystemVarStruct.m13_cal_flg

        ' The selection windows are created once, here, before the screen is set up.
        NdcSelectWin1 = New Sys300_01_NdcSelect
        NdcSelectWin2 = New Sys300_01_NdcSelect
        LocSelectWin1 = New Sys300_01_LocSelect
        LocSelectWin2 = New Sys300_01_SheSelect
        ZaiSelectWin1 = New Sys300_01_ZaiSelect
        KizSelectWin1 = New Sys300_01_KizSelect
        UkeSelectWin1 = New Sys300_01_UkeSelect
        FrnSelectWin1 = New Sys300_01_FrnSelect
        Setup_Disp()
        ' The list labels are built before ReadDispData is called.
        MakeDispListarea()
        ReadDispData(Sql_Cnct)
        Sql_Cnct.Close()
        Sql_Cnct.Dispose()
        ' The access search-mode label is shown only when the configuration enables use_accessDB.
        If ConfigVar.use_accessDB = True Then
            l_SearchModeAccess.Visible = True
        End If
        InitFin = True
    End Sub

    ''' <summary>
    ''' Adds the control returned by DebugVerDisp and puts input focus on the ISBN box.
    ''' </summary>
    Private Sub Sys300_01_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Controls.Add(DebugVerDisp())
        i_isbn.Focus()
    End Sub
End Class
