' Collects barcode number ranges that the user types or scans and keeps them in two forms: a
' sorted flat array of numbers (ZousyoNo) and a list of runs, each a start and a count
' (ZousyoNoListSt/ZousyoNoListCn). Every add or delete expands the runs to the flat array, edits
' it, sorts it and collapses it back to runs, which then fill a 30-row label grid. Printing puts 4
' labels across and 9 down per page into a report built from an Excel template. It then logs the
' printed ranges to d98_msglog, whose latest entries seed the next start number. Digit width,
' colours, margins, layout style and paper type are read from the database at construction, and
' buttons write them back.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Public Class Sys300_03
    Inherits System.Windows.Forms.UserControl

    Public Shared ib_m13_code_sc As String = ""          'バーコード 接頭記号保持
    Public Shared ib_m13_code_start_org As String = ""   'バーコード 開始予定が指しているコード
    Public Shared ib_m13_code_start As String = ""       'バーコード 開始蔵書番号

    ''' <summary>
    ''' Labels per page: 9 rows down and 4 columns across. PrintSheet wraps on these, and
    ''' bt_tuika_r_Click multiplies by them to turn a sheet count into a label count.
    ''' </summary>
    Dim SheetTateMaxC As Integer = 9
    Dim SheetYokoMaxC As Integer = 4

    Dim m13_lftmargin01 As Integer = 0
    Dim m13_topmargin01 As Integer = 0
    ''' <summary>
    ''' Output and template folders both come from the shared library. Each template path is the
    ''' folder joined directly to a file name from Check_1_Fn.
    ''' </summary>
    Dim XlsPathOutput As String = JboxV5R2_Lib.GetUserDataPath()
    Dim XlsPathTemplate As String = JboxV5R2_Lib.GetXlsDataPath()
    ''' <summary>
    ''' Indexed by the paper-type combo index, so its four entries line up with the four items added
    ''' in Setup_PaperType; the first three items share one template.
    ''' </summary>
    Dim Check_1_Fn() As String = {"list020.xls", "list020.xls", "list020.xls", "list021.xls"}
    Dim Check_1_Sh As String = "list020"

    ''' <summary>
    ''' ZousyoNoListStep is the number of visible grid rows. ZousyoNoPrintMax caps the flat array,
    ''' and ZousyoNoListMax caps the run list at 30 × 1000 = 30000 runs.
    ''' </summary>
    Const ZousyoNoListStep As Integer = 30
    Const ZousyoNoPrintMax As Integer = 200000
    Const ZousyoNoListMax As Integer = ZousyoNoListStep * 1000
    ''' <summary>
    ''' Flat list of label numbers. Only indices 0 to ZousyoNoCount-1 are live, and after every edit
    ''' they are sorted and free of duplicates. The array has one more slot than ZousyoNoPrintMax
    ''' because VB bounds are upper indices.
    ''' </summary>
    Dim ZousyoNo(ZousyoNoPrintMax) As Long
    Dim ZousyoNoCount As Integer = 0
    Dim ZousyoNoListCount As Integer = 0
    Dim ZousyoNoListBase As Integer = 0
    Dim ZousyoNoListSc As String
    ''' <summary>
    ''' Run list, used from index 1 to ZousyoNoListCount: run k covers ZousyoNoListSt(k) through
    ''' ZousyoNoListSt(k)+ZousyoNoListCn(k)-1.
    ''' </summary>
    Dim ZousyoNoListSt(ZousyoNoListMax) As Long
    Dim ZousyoNoListCn(ZousyoNoListMax) As Integer
    ''' <summary>
    ''' One label per visible row, for the code, the count and the delete link. Make_PnlList fills
    ''' indices 1 to 30; index 0 stays empty.
    ''' </summary>
    Dim lb_st(ZousyoNoListStep) As Label
    Dim lb_cn(ZousyoNoListStep) As Label
    Dim lb_dl(ZousyoNoListStep) As Label
    Dim ib_left As Integer = 0
    Dim ib_top As Integer = 0
    Dim ib_width_x As Integer = 0
    Dim ib_width_y As Integer = 0
    Dim ib_start_x As Integer = 0
    Dim ib_start_y As Integer = 0
    ''' <summary>
    ''' Labels per sheet across and down, used by bt_tuika_r_Click to turn a sheet count into a
    ''' number of codes.
    ''' </summary>
    Dim ib_size_xn As Integer = SheetYokoMaxC
    Dim ib_size_yn As Integer = SheetTateMaxC
    ''' <summary>
    ''' Set at the end of Init2, so that the paper combo's change event, which fires while the combo
    ''' is set up, does not overwrite the stored paper type.
    ''' </summary>
    Dim InitFin As Boolean = False
    ''' <summary>
    ''' Layout style and paper type as they were loaded or last saved. Check_SaveImageType compares
    ''' the radio choice with the saved style to decide whether an unsaved change blocks printing.
    ''' </summary>
    Dim o_m13_equipflg24 As Integer
    Dim o_m13_equipflg25 As Integer

    Private Sub lb_xx_click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only the delete labels have this handler. Their Tag is the grid row (1–30), so the same
        ' row's code and count labels give the range to remove. The code text still carries any
        ' prefix, which m30_code_check strips.
        Dim x1 = CType(sender, Label)
        Dim x2 As Integer = CType(x1.Tag, Integer)
        ' Str() gave the count text a leading space; CInt accepts it.
        Dim size As Integer = CInt(lb_cn(x2).Text)
        bt_sakujyo_br(lb_st(x2).Text, size)
        ' bt_sakujyo_br has already rebuilt the runs and redrawn. These calls collapse the runs
        ' again and show the list from its first row.
        Call ZousyoNo_comp()
        Call DispListRedraw(1)
    End Sub

    Private Sub DispPrintLog(ByRef SQL_Con As SqlConnection)

        ' Fills the log list with up to 20 of the newest 'Sys303' JOB rows, newest first, as
        ' "yyyy/MM/dd HH:mm | message". The caller opens and closes the connection.
        Dim SQL_Com As SqlCommand
        Dim SQL_DR As SqlDataReader
        Dim SQLstr As String
        Dim i4 As Integer

        Dim m98_time As DateTime
        Dim m98_data As SqlString
        Dim m98_string As String

        i4 = 0
        LBx_PrintLog.Items.Clear()

        SQLstr = "SELECT TOP 20 d98_id,d98_class,d98_time,d98_data FROM d98_msglog WHERE d98_id='Sys303' AND d98_class='JOB' ORDER BY d98_time DESC "
        SQL_Com = New SqlCommand(SQLstr, SQL_Con)
        SQL_DR = SQL_Com.ExecuteReader()
        While SQL_DR.Read()
            m98_time = SQL_DR.GetSqlDateTime(2).Value
            m98_string = m98_time.ToString("yyyy/MM/dd HH:mm")
            m98_data = SQL_DR.GetSqlString(3)
            Me.LBx_PrintLog.Items.Add(m98_string & " | " & m98_data.Value)
        End While
        SQL_DR.Close()
        SQL_Com.Dispose()
    End Sub

    Private Function PrintLog_add_makeMsg(ByVal ns As Long, ByVal ne As Long) As String
        ' Left-pads with zeros and keeps the rightmost m13_equipflg01 characters. With a width of
        ' 6, ns=123 and ne=130 give "000123 - 000130". When ns >= ne, for example the -1 passed
        ' for a lone number, only the start is written.
        PrintLog_add_makeMsg = VB.Right("0000000000000" & ns.ToString, SystemVarStruct.m13_equipflg01)
        If ns < ne Then
            PrintLog_add_makeMsg &= " - " & VB.Right("0000000000000" & ne.ToString, SystemVarStruct.m13_equipflg01)
        End If
    End Function

    Private Sub PrintLog_add()
        Dim SQL_Con As SqlConnection
        Dim SQL_Com As SqlCommand
        Dim SQLstr As String
        Dim i1 As Integer
        Dim y0 As Long
        Dim y1 As Long

        ' y1 is the start of the current run and y0 the previous number. Both start at -2 so the
        ' first number never counts as a continuation.
        y1 = -2
        y0 = -2

        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        ' Scans the sorted flat list and writes one log row each time a gap ends a run. For
        ' 5,6,7,10 the gap before 10 writes "印刷 5 - 7" with each number zero-padded; the final run
        ' is written after the loop.
        For i1 = 0 To ZousyoNoCount - 1
            If (y0 + 1) <> ZousyoNo(i1) Then
                If y1 >= 0 Then
                    SQLstr = "INSERT INTO d98_msglog (d98_id,d98_class,d98_n,d98_data)" & _
                             "VALUES('Sys303','JOB',@n,@data)"

                    SQL_Com = New SqlCommand(SQLstr, SQL_Con)
                    ' @n is the loop position, which gives the rows of one job increasing sequence
                    ' values.
                    SQL_Com.Parameters.AddWithValue("@n", i1)
                    SQL_Com.Parameters.AddWithValue("@data", "印刷 " & PrintLog_add_makeMsg(y1, y0))
                    SQL_Com.ExecuteNonQuery()
                    SQL_Com.Dispose()
                End If
                y1 = ZousyoNo(i1)
            End If
            y0 = ZousyoNo(i1)
        Next

        ' After a VB For loop the counter is ZousyoNoCount, so the last run gets @n = count + 1.
        ' Its end is the last flat number; a one-number run prints only its start.
        If y1 >= 0 Then
            SQLstr = "INSERT INTO d98_msglog (d98_id,d98_class,d98_n,d98_data)" & _
                     "VALUES('Sys303','JOB',@n,@data)"
            SQL_Com = New SqlCommand(SQLstr, SQL_Con)
            SQL_Com.Parameters.AddWithValue("@n", i1 + 1)
            SQL_Com.Parameters.AddWithValue("@data", "印刷 " & PrintLog_add_makeMsg(y1, ZousyoNo(ZousyoNoCount - 1)))
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        ElseIf ZousyoNo(ZousyoNoCount - 1) >= 0 Then
            SQLstr = "INSERT INTO d98_msglog (d98_id,d98_class,d98_n,d98_data)" & _
                     "VALUES('Sys303','JOB',@n,@data)"
            SQL_Com = New SqlCommand(SQLstr, SQL_Con)
            SQL_Com.Parameters.AddWithValue("@n", i1 + 2)
            SQL_Com.Parameters.AddWithValue("@data", "印刷 " & PrintLog_add_makeMsg(ZousyoNo(ZousyoNoCount - 1), -1))
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
        ' Reloads the visible log on the same open connection so the new entries show at once.
        Call DispPrintLog(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    'バーコード出力パネル
    Private Sub Make_PnlList()
        Dim PnSize_y As Integer = 16
        Dim DirectionRight As Integer = 1
        Dim DirectionDown As Integer = 1
        Dim lb As Label
        Dim i1 As Integer
        Dim c_right As ContentAlignment = ContentAlignment.MiddleRight
        Dim c_down As ContentAlignment = ContentAlignment.MiddleLeft
        Dim c_title As ContentAlignment = ContentAlignment.MiddleCenter
        Dim margin_x_max As Integer = 1

        ' The count column takes whatever width is left after the scroll bar, the code and cancel
        ' columns and their 1-pixel gaps. The headers are then placed left to right, with the
        ' scroll bar under the header row.
        lb_m30_count_title.Width = PnlList.Width - VScrlBr.Width - 1 - lb_m30_cancel_title.Width - 1 - lb_m30_code_title.Width - 1
        lb_m30_code_title.Location = New System.Drawing.Point(DirectionRight, DirectionDown)
        DirectionRight += lb_m30_code_title.Width + 1
        lb_m30_count_title.Location = New System.Drawing.Point(DirectionRight, DirectionDown)
        DirectionRight += lb_m30_count_title.Width + 1
        lb_m30_cancel_title.Location = New System.Drawing.Point(DirectionRight, DirectionDown)
        DirectionRight += lb_m30_cancel_title.Width + 1
        VScrlBr.Location = New System.Drawing.Point(DirectionRight, DirectionDown + lb_m30_code_title.Height)

        ' Builds 30 rows of three labels, each row one header height plus 1 pixel below the last,
        ' with Tag holding the row number 1–30. The labels stay hidden until DispList fills them.
        ' Only the delete label gets a click handler.
        For i1 = 1 To ZousyoNoListStep
            DirectionDown += lb_m30_code_title.Height + 1
            '蔵書番号
            lb = New Label
            lb.Tag = i1
            lb.Text = ""
            lb.Visible = False
            lb.BackColor = lb_bk1.BackColor
            lb.TextAlign = ContentAlignment.MiddleCenter
            lb.Size = lb_m30_code_title.Size
            lb.Location = New System.Drawing.Point(lb_m30_code_title.Location.X, DirectionDown)
            PnlList.Controls.Add(lb)
            lb.BringToFront()
            lb_st(i1) = lb
            '枚数
            lb = New Label
            lb.Tag = i1
            lb.Text = ""
            lb.Visible = False
            lb.BackColor = lb_bk1.BackColor
            lb.TextAlign = ContentAlignment.MiddleCenter
            lb.Size = lb_m30_count_title.Size
            lb.Location = New System.Drawing.Point(lb_m30_count_title.Location.X, DirectionDown)
            PnlList.Controls.Add(lb)
            lb.BringToFront()
            lb_cn(i1) = lb
            '削除
            lb = New Label
            lb.Tag = i1
            lb.Text = ""
            lb.Visible = False
            lb.BackColor = lb_bk1.BackColor
            lb.TextAlign = ContentAlignment.MiddleCenter
            lb.Size = lb_m30_cancel_title.Size
            lb.Location = New System.Drawing.Point(lb_m30_cancel_title.Location.X, DirectionDown)
            PnlList.Controls.Add(lb)
            lb.BringToFront()
            lb_dl(i1) = lb
            AddHandler lb.Click, AddressOf lb_xx_click
        Next i1
        ' The scroll bar spans the rows and the panel grows to hold the last row plus one header
        ' height.
        VScrlBr.Height = DirectionDown
        PnlList.Height = DirectionDown + lb_m30_code_title.Height + 1
    End Sub

    Private Sub Setup_PaperType()
        Me.cb_PaperType.Items.Clear()
        ' Four paper choices in the same order as the templates in Check_1_Fn. The stored index is
        ' used when it falls in 0–3; otherwise the first item stays selected.
        Me.cb_PaperType.Items.AddRange(New String() {"教育システム「図書・児童　バーコードラベル」", "ヒサゴ「ＯＰ８７１／ＧＢ８７１／ＳＢ８７１」", "ヒサゴ「ＦＳＣＯＰ８７１／ＦＳＣＧＢ８７１」", "キハラ「６０６９０－６」"})
        Me.cb_PaperType.SelectedIndex = 0
        If (0 <= SystemVarStruct.m13_equipflg25) And (SystemVarStruct.m13_equipflg25 < Me.cb_PaperType.Items.Count) Then
            Me.cb_PaperType.SelectedIndex = SystemVarStruct.m13_equipflg25
        End If
    End Sub

    Private Sub Init2()
        ' The grid labels must exist before anything calls DispList.
        Call Make_PnlList()

        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        SystemVarStruct.m13_libname = JboxV5R2_Lib.Read_m13_library_SystemValue_string(SQL_Con, "m13_libname")
        SystemVarStruct.m13_equipflg11b_w = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg11")
        SystemVarStruct.m13_equipflg11m_w = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg11m")
        SystemVarStruct.m13_equipflg01 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg01")
        SystemVarStruct.m13_equipflg12 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg12")
        SystemVarStruct.m13_equipflg13 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg13")
        SystemVarStruct.m13_equipflg21 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg21")
        SystemVarStruct.m13_equipflg24 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg24")
        SystemVarStruct.m13_equipflg25 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg25")

        ' Margins are stored in hundredths, and integer division turns them into the whole numbers
        ' shown in the text boxes; a stored 1250 shows as 12. bt_ChangeLibMarginKeep_Click
        ' multiplies by 100 on the way back.
        m13_lftmargin01 = JboxV5R2_Lib.Read_m13_library_SystemValue_int32(SQL_Con, "m13_lftmargin01") \ 100
        m13_topmargin01 = JboxV5R2_Lib.Read_m13_library_SystemValue_int32(SQL_Con, "m13_topmargin01") \ 100
        ' Fills the colour tables that DispBarColor searches, so it must run before DispBarColor
        ' below.
        Call ReadColors(SQL_Con)

        DispPrintLog(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()

        DispBarColor()

        i_left.Text = m13_lftmargin01.ToString
        i_top.Text = m13_topmargin01.ToString
        CmTateNum.SelectedIndex = 0
        CmYokoNum.SelectedIndex = 0

        ' Saved before the radio buttons are set so the CheckedChanged handlers compare against
        ' the loaded style.
        o_m13_equipflg24 = SystemVarStruct.m13_equipflg24
        o_m13_equipflg25 = SystemVarStruct.m13_equipflg25

        ' Values 1 to 3 select their radio button; any other stored value is reset to 0 with the
        ' default button checked.
        Select Case SystemVarStruct.m13_equipflg24
            Case 1
                rb_ImgJboxV5R1.Checked = True
            Case 2
                rb_Imgshisyo.Checked = True
            Case 3
                rb_ImgHonya.Checked = True
            Case Else
                SystemVarStruct.m13_equipflg24 = 0
                rb_ImgJboxV5R2.Checked = True
        End Select
        Setup_PaperType()
        ' From here on, paper combo changes update the shared paper type.
        InitFin = True
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub

    Private Sub DispList(ByVal st As Integer)
        Dim i1 As Integer
        Dim y1 As Integer

        ' Clamps the first shown run to 1 … ZousyoNoListCount. With 45 runs and st = 100, the list
        ' starts at run 45 and shows one row.
        If st > ZousyoNoListCount Then
            ZousyoNoListBase = ZousyoNoListCount
        Else
            ZousyoNoListBase = st
        End If
        If ZousyoNoListBase < 1 Then
            ZousyoNoListBase = 1
        End If

        ' The scroll bar is used only when there are at least 30 runs; its large change equals one
        ' screen of rows.
        If ZousyoNoListCount < ZousyoNoListStep Then
            VScrlBr.Enabled = False
        Else
            VScrlBr.Enabled = True
            VScrlBr.Maximum = ZousyoNoListCount
            VScrlBr.Minimum = 1
            VScrlBr.LargeChange = ZousyoNoListStep
            VScrlBr.Value = ZousyoNoListBase
        End If

        ' Row i1 shows run ZousyoNoListBase+i1-1. Rows past the last run are hidden, so a short
        ' list leaves the lower rows empty.
        For i1 = 1 To ZousyoNoListStep
            y1 = ZousyoNoListBase + i1 - 1
            If y1 <= ZousyoNoListCount Then
                'バーコード番号
                lb_st(i1).Text = m30_code_makestring(ib_m13_code_sc, ZousyoNoListSt(y1))
                lb_st(i1).Visible = True
                '枚数
                lb_cn(i1).Text = Str(ZousyoNoListCn(y1))
                lb_cn(i1).Visible = True
                '削除
                lb_dl(i1).Text = "削除" : lb_dl(i1).Visible = True
                '再描画
                lb_st(i1).Visible = True
                lb_cn(i1).Visible = True
                lb_dl(i1).Visible = True
            Else
                lb_st(i1).Visible = False
                lb_cn(i1).Visible = False
                lb_dl(i1).Visible = False
            End If
        Next

        ' Printing is allowed only when there is at least one run and no unsaved layout-style
        ' change (the save button is hidden).
        If ZousyoNoListCount > 0 And bt_SaveImageType.Visible = False Then
            Me.bt_print_go.Enabled = True
        Else
            Me.bt_print_go.Enabled = False
        End If

    End Sub

    Private Sub DispListRedraw(ByVal base As Integer)
        Call DispList(base)
        ' Lets the grid repaint at once while a long add or delete is still running.
        Application.DoEvents()
    End Sub

    Private Function m30_code_makestring(ByVal m13_code_sc As String, ByVal m13_code_sn As Long) As String
        Dim my1 As Integer
        Dim my2 As String
        ' Pads with 20 zeros, drops any spaces and keeps the last m13_equipflg01 digits after the
        ' prefix. With prefix "-", number 42 and width 6 the result is "-000042". Longer numbers
        ' keep only their low digits.
        my2 = New System.Text.RegularExpressions.Regex(" ").Replace("00000000000000000000" & m13_code_sn.ToString, "")
        my1 = my2.Length
        my2 = m13_code_sc & my2.Substring(my1 - SystemVarStruct.m13_equipflg01, SystemVarStruct.m13_equipflg01)
        m30_code_makestring = my2
    End Function

    Private Function KeyGetLong2(ByVal str As String) As Long
        Dim y1 As String

        ' The first pass collects every character that is not a digit or space. If there are any,
        ' they are shown to the user and only the digits of the input are kept. Leading zeros are
        ' then removed and an empty result becomes 0. "A0012" warns about "A" and returns 12.
        y1 = New System.Text.RegularExpressions.Regex("[ 1234567890]").Replace(str, "")
        If y1 <> "" Then
            MsgBox("不適様な文字「" & y1 & "」が入っています削除しました。")
            y1 = New System.Text.RegularExpressions.Regex("[^1234567890]").Replace(str, "")
        Else
            y1 = str
        End If
        y1 = New System.Text.RegularExpressions.Regex("^ +").Replace(y1, "")
        y1 = New System.Text.RegularExpressions.Regex("^0+").Replace(y1, "")
        If y1 = "" Then y1 = "0"
        ' Val skips embedded spaces, so input such as "1 2" still reads as 12.
        KeyGetLong2 = Val(y1)
    End Function

    Private Function KeyGetInt2(ByVal str As String) As Integer
        Dim y1 As String

        ' Same cleaning as KeyGetLong2, but the result is returned as an Integer; it is used for
        ' counts.
        y1 = New System.Text.RegularExpressions.Regex("[ 1234567890]").Replace(str, "")
        If y1 <> "" Then
            MsgBox("不適様な文字「" & y1 & "」が入っています削除しました。")
            y1 = New System.Text.RegularExpressions.Regex("[^1234567890]").Replace(str, "")
        Else
            y1 = str
        End If
        y1 = New System.Text.RegularExpressions.Regex("^ +").Replace(y1, "")
        y1 = New System.Text.RegularExpressions.Regex("^0+").Replace(y1, "")
        If y1 = "" Then y1 = "0"
        KeyGetInt2 = Val(y1)
    End Function

    Private Sub m30_code_check(ByVal m30_code As String, ByRef m30_code_sc As String, ByRef m30_code_sn As Long)
        Dim my1 As String
        Dim my2 As String
        ' A leading -, ;, $, + or / is treated as a prefix and removed before the digits are
        ' parsed, so "-000123" gives number 123. Empty input parses as 0.
        If m30_code.Length > 0 Then
            my1 = m30_code.Substring(0, 1)
        Else
            my1 = ""
        End If
        If my1 = "-" Or my1 = ";" Or my1 = "$" Or my1 = "+" Or my1 = "/" Then
            my2 = m30_code.Substring(1)
        Else
            my2 = m30_code
        End If
        m30_code_sc = my1
        m30_code_sn = KeyGetLong2(my2)
    End Sub

    'メモリー内の使用用ＢＡＲＣＯＤ・リスト生成（ 1列 )
    Private Sub ZousyoNo_extend()
        ' Rebuilds the flat list from the runs in order. Numbers with more digits than
        ' m13_equipflg01 are skipped and the total is capped at ZousyoNoPrintMax. With a width of
        ' 2, a run starting at 98 with count 5 keeps only 98 and 99.
        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Long
        Dim i4 As Integer
        Dim y1 As Long

        i4 = 0
        For i1 = 1 To ZousyoNoListCount
            y1 = ZousyoNoListSt(i1)
            For i2 = 1 To ZousyoNoListCn(i1)
                i3 = y1 + i2 - 1
                If i3.ToString.Length <= SystemVarStruct.m13_equipflg01 Then
                    If i4 < ZousyoNoPrintMax Then
                        ZousyoNo(i4) = i3
                        i4 += 1
                    End If
                End If
            Next
        Next
        ZousyoNoCount = i4
    End Sub

    'メモリー内の使用用ＢＡＲＣＯＤ・リスト生成（連番化）
    Private Sub ZousyoNo_comp()
        ' Collapses the sorted flat list into runs. Values not above the last one kept are
        ' skipped, which removes duplicates and the -2 delete markers that sorting moved to the
        ' front. 3,4,4,5,9 becomes runs (3,3) and (9,1). No new run starts once ZousyoNoListMax
        ' runs exist.
        Dim i1 As Integer
        Dim i4 As Integer
        Dim y2 As Long

        i4 = 0
        ZousyoNoListCount = 0
        y2 = -2
        For i1 = 0 To ZousyoNoCount - 1
            If ZousyoNo(i1) > y2 Then
                If ZousyoNo(i1) = (y2 + 1) Then
                    y2 = ZousyoNo(i1)
                    ZousyoNoListCn(ZousyoNoListCount) += 1
                Else
                    y2 = ZousyoNo(i1)
                    If ZousyoNoListCount < ZousyoNoListMax Then
                        ZousyoNoListCount += 1
                        ZousyoNoListSt(ZousyoNoListCount) = y2
                        ZousyoNoListCn(ZousyoNoListCount) = 1
                    End If
                End If
            End If
        Next

    End Sub

    Private Sub bt_tuika_br(ByVal m30_code_start As String, ByVal code_size As Integer)
        Dim i2 As Long
        Dim i3 As Long
        Dim y1 As Long
        Dim y2 As Long

        ' Exclusive upper limit for a number of the configured width; a width of 6 allows at most
        ' 999999.
        y1 = 10 ^ SystemVarStruct.m13_equipflg01

        'ＢＡＲＣＯＤデーター
        Call ZousyoNo_extend()
        m30_code_check(m30_code_start, ZousyoNoListSc, i2)
        i3 = i2 + code_size - 1
        ' Appends code_size numbers from the parsed start, skipping those too wide or past the
        ' cap. The sort, the collapse and the rebuild then merge overlaps and adjacent ranges:
        ' 1–10 plus "8" with count 5 becomes the single run 1–12.
        For y2 = i2 To i3
            If ZousyoNoCount < ZousyoNoPrintMax Then
                If y2 < y1 Then
                    ZousyoNo(ZousyoNoCount) = y2
                    ZousyoNoCount += 1
                End If
            End If
        Next y2
        Array.Sort(ZousyoNo, 0, ZousyoNoCount)
        Call ZousyoNo_comp()
        ' Rebuilds the flat list from the merged runs so it holds no duplicates and ZousyoNoCount
        ' matches what the grid shows.
        Call ZousyoNo_extend()
        Call DispListRedraw(1)
    End Sub

    Private Sub bt_sakujyo_br(ByVal m30_code_start As String, ByVal code_size As Integer)
        Dim i1 As Integer
        Dim i2 As Long
        Dim i3 As Long
        Dim y1 As Long

        'ＢＡＲＣＯＤデーター
        Call ZousyoNo_extend()
        m30_code_check(m30_code_start, ZousyoNoListSc, i2)
        i3 = i2 + code_size - 1
        ' Each live number inside the range is set to -2. Sorting moves these markers to the
        ' front, and ZousyoNo_comp never keeps a value that is not above -2, so they drop out.
        ' This takes ZousyoNoCount × code_size comparisons.
        For i1 = 0 To ZousyoNoCount - 1
            For y1 = i2 To i3
                If ZousyoNo(i1) = y1 Then
                    ZousyoNo(i1) = -2
                End If
            Next
        Next
        Array.Sort(ZousyoNo, 0, ZousyoNoCount)
        Call ZousyoNo_comp()
        Call ZousyoNo_extend()
        Call DispListRedraw(1)
    End Sub

    Private Sub bt_tuika_r_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_tuika_r.Click
        Dim code_size As Integer

        '印刷枚数
        code_size = KeyGetInt2(i_sheet.Text)
        'ＢＡＲＣＯＤデーター
        Call bt_tuika_br(i_m30_code_start_r.Text, (ib_size_xn * ib_size_yn * code_size))
    End Sub

    Private Sub bt_tuika_b_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_tuika_b.Click
        Dim code_size As Integer
        '印刷枚数
        code_size = KeyGetInt2(i_m30_code_count.Text)
        'ＢＡＲＣＯＤデーター
        Call bt_tuika_br(i_m30_code_start_b.Text, code_size)
    End Sub

    Private Sub bt_sakyjyo_b_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sakyjyo_b.Click
        Dim code_size As Integer
        '印刷枚数
        code_size = KeyGetInt2(i_m30_code_count.Text)
        'ＢＡＲＣＯＤデーター
        Call bt_sakujyo_br(i_m30_code_start_b.Text, code_size)
    End Sub

    Private Sub i_m30_code_start_b_Text_KeyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_m30_code_start_b.KeyPress
        Dim code_start As String
        Dim code_next As String = Nothing
        Dim code_size As Integer
        ' Only Enter acts, for example at the end of a scan. When cal_Zousyono returns True, its
        ' output replaces the typed code before the range is added. The field is then cleared and
        ' refocused for the next entry.
        If VB.StrComp(ex.KeyChar, Chr(13)) = 0 Then

            code_start = i_m30_code_start_b.Text
            If JboxV5R2_Lib.cal_Zousyono(code_start, code_next, True) = True Then
                i_m30_code_start_b.Text = code_next
            End If
            '印刷枚数
            code_size = KeyGetInt2(i_m30_code_count.Text)
            Call bt_tuika_br(i_m30_code_start_b.Text, code_size)
            i_m30_code_start_b.Text = ""
            Call i_m30_code_start_b.Focus() 'テキストフォーカス設定
        End If
    End Sub

    Private Sub i_m30_code_start_b_Text_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_code_start_b.GotFocus
        ' The entry field is pink while it has focus and white otherwise, so the user can see
        ' where a scan will go.
        i_m30_code_start_b.BackColor = System.Drawing.Color.LightPink
    End Sub

    Private Sub i_m30_code_start_b_Text_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_code_start_b.LostFocus
        i_m30_code_start_b.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub Sys303Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys303Menu08.Click
        ' Closes this screen by disposing the control.
        Me.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F12 closes the screen; returning True marks the key as handled. Other keys go to the
        ' normal dialog-key handling.
        If keyData = Keys.F12 Then
            '終了
            Me.Dispose()
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

#Region "  色被せ  "
    Const Color_X As Integer = 6
    Const Color_Y As Integer = 4
    ''' <summary>
    ''' Each colour table has 25 slots, but the counters stop at 24, so any rows beyond that keep
    ''' overwriting the last slot.
    ''' </summary>
    Const ColorMx As Integer = 24
    Dim BackClr_N As Integer = 0
    ''' <summary>
    ''' In the background table, RGBv is the colour itself and RGBm is a contrasting text colour. In
    ''' the text-colour table it is the reverse: RGBm is the colour itself and RGBv a grey backdrop.
    ''' </summary>
    Dim BackClr_RGBv(ColorMx) As System.Drawing.Color
    Dim BackClr_Name(ColorMx) As String
    Dim BackClr_Code(ColorMx) As Integer
    Dim BackClr_RGBm(ColorMx) As System.Drawing.Color
    Dim MojiClr_N As Integer = 0
    Dim MojiClr_RGBv(ColorMx) As System.Drawing.Color
    Dim MojiClr_Name(ColorMx) As String
    Dim MojiClr_Code(ColorMx) As Integer
    Dim MojiClr_RGBm(ColorMx) As System.Drawing.Color

    Private Sub DispBarColor()
        Dim c_1 As Integer
        ' Paints the sample label with the background entry whose code matches the stored
        ' background code, and colours its text with the matching text entry. Without a match the
        ' label keeps its current look; PrintSheet takes its label colours from this sample.
        For c_1 = 0 To BackClr_N - 1
            If BackClr_Code(c_1) = SystemVarStruct.m13_equipflg11b_w Then
                Me.i_m13_bar_color.BackColor = BackClr_RGBv(c_1)
                Me.i_m13_bar_color.Text = BackClr_Name(c_1)
            End If
        Next
        For c_1 = 0 To MojiClr_N - 1
            If MojiClr_Code(c_1) = SystemVarStruct.m13_equipflg11m_w Then
                Me.i_m13_bar_color.ForeColor = MojiClr_RGBm(c_1)
            End If
        Next
    End Sub

    Private Sub ReadColors(ByRef SQL_con As SqlConnection)
        Dim SQL_Com As SqlCommand
        Dim SQL_DR As SqlDataReader
        Dim SQLstr As String

        ' m09_colorflg2 chooses the tables: 1 adds the row to both, 2 to the background table only
        ' and 3 to the text table only; rows with other values are ignored.
        SQLstr = "SELECT m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_moji_color,m09_colorflg2 FROM m09_color ORDER BY m09_code"
        SQL_Com = New SqlCommand(SQLstr, SQL_con)
        SQL_DR = SQL_Com.ExecuteReader()

        BackClr_N = 0 : MojiClr_N = 0

        While SQL_DR.Read()

            Select Case SQL_DR.GetSqlInt16(6).Value
                Case 1
                    BackClr_Code(BackClr_N) = SQL_DR.GetSqlInt16(0).Value
                    BackClr_Name(BackClr_N) = SQL_DR.GetSqlString(1).Value
                    BackClr_RGBv(BackClr_N) = System.Drawing.Color.FromArgb(CType(SQL_DR.GetSqlInt16(2).Value, Byte), CType(SQL_DR.GetSqlInt16(3).Value, Byte), CType(SQL_DR.GetSqlInt16(4).Value, Byte))
                    ' A colour counts as dark only when all three components are below 160.
                    ' (200,50,50) is not dark, so it gets black text and a dark grey backdrop;
                    ' (100,100,100) gets white text and light grey.
                    If (SQL_DR.GetSqlInt16(2).Value < 160) And (SQL_DR.GetSqlInt16(3).Value < 160) And (SQL_DR.GetSqlInt16(4).Value < 160) Then
                        BackClr_RGBm(BackClr_N) = Color.White
                    Else
                        BackClr_RGBm(BackClr_N) = Color.Black
                    End If

                    MojiClr_Code(MojiClr_N) = SQL_DR.GetSqlInt16(0).Value
                    MojiClr_Name(MojiClr_N) = SQL_DR.GetSqlString(1).Value
                    MojiClr_RGBm(MojiClr_N) = BackClr_RGBv(BackClr_N)
                    If (SQL_DR.GetSqlInt16(2).Value < 160) And (SQL_DR.GetSqlInt16(3).Value < 160) And (SQL_DR.GetSqlInt16(4).Value < 160) Then
                        MojiClr_RGBv(MojiClr_N) = Color.LightGray
                    Else
                        MojiClr_RGBv(MojiClr_N) = Color.DarkGray
                    End If

                    If BackClr_N < ColorMx Then
                        BackClr_N += 1
                    End If

                    If MojiClr_N < ColorMx Then
                        MojiClr_N += 1
                    End If
                Case 2
                    BackClr_Code(BackClr_N) = SQL_DR.GetSqlInt16(0).Value
                    BackClr_Name(BackClr_N) = SQL_DR.GetSqlString(1).Value
                    BackClr_RGBv(BackClr_N) = System.Drawing.Color.FromArgb(CType(SQL_DR.GetSqlInt16(2).Value, Byte), CType(SQL_DR.GetSqlInt16(3).Value, Byte), CType(SQL_DR.GetSqlInt16(4).Value, Byte))
                    If (SQL_DR.GetSqlInt16(2).Value < 160) And (SQL_DR.GetSqlInt16(3).Value < 160) And (SQL_DR.GetSqlInt16(4).Value < 160) Then
                        BackClr_RGBm(BackClr_N) = Color.White
                    Else
                        BackClr_RGBm(BackClr_N) = Color.Black
                    End If
                    If BackClr_N < ColorMx Then
                        BackClr_N += 1
                    End If
                Case 3
                    MojiClr_Code(MojiClr_N) = SQL_DR.GetSqlInt16(0).Value
                    MojiClr_Name(MojiClr_N) = SQL_DR.GetSqlString(1).Value
                    MojiClr_RGBm(MojiClr_N) = System.Drawing.Color.FromArgb(CType(SQL_DR.GetSqlInt16(2).Value, Byte), CType(SQL_DR.GetSqlInt16(3).Value, Byte), CType(SQL_DR.GetSqlInt16(4).Value, Byte))
                    If (SQL_DR.GetSqlInt16(2).Value < 160) And (SQL_DR.GetSqlInt16(3).Value < 160) And (SQL_DR.GetSqlInt16(4).Value < 160) Then
                        MojiClr_RGBv(MojiClr_N) = Color.LightGray
                    Else
                        MojiClr_RGBv(MojiClr_N) = Color.DarkGray
                    End If
                    If MojiClr_N < ColorMx Then
                        MojiClr_N += 1
                    End If
            End Select
        End While
        SQL_DR.Close()
    End Sub

    Private m13_equipflg11_BackName As String = ""
    Private m13_equipflg11_MojiName As String = ""
    Private m13_equipflg11_BackColor As Color
    Private m13_equipflg11_MojiColor As Color
    ''' <summary>
    ''' Set to False while the colour dialog is open, so that clicks on the button or the sample
    ''' label cannot open a second one.
    ''' </summary>
    Private ChangeLibColor_w As Boolean = True

    Private Sub ChangeLibColor()
        ' Opens the colour picker seeded with the current codes. Its results are used only when
        ' ModFlg is set. The save button appears if either code changed, and the new codes then
        ' take effect in memory and on the sample label.
        Dim newForm As New SelectBarColor(SystemVarStruct.m13_equipflg11b_w, SystemVarStruct.m13_equipflg11m_w, SystemVarStruct.m13_libname)
        newForm.BackCode = SystemVarStruct.m13_equipflg11b_w
        newForm.MojiCode = SystemVarStruct.m13_equipflg11m_w
        newForm.ShowInTaskbar = False
        newForm.StartPosition = FormStartPosition.CenterParent
        newForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        newForm.ShowDialog()

        If newForm.ModFlg Then
            If (SystemVarStruct.m13_equipflg11b_w <> newForm.BackCode) Or (SystemVarStruct.m13_equipflg11m_w <> newForm.MojiCode) Then
                Me.bt_ChangeLibColorKeep.Visible = True
            End If
            SystemVarStruct.m13_equipflg11b_w = newForm.BackCode
            SystemVarStruct.m13_equipflg11m_w = newForm.MojiCode
            m13_equipflg11_BackName = newForm.BackName
            m13_equipflg11_BackColor = newForm.BackRGB
            m13_equipflg11_MojiColor = newForm.MojiRGB

            DispBarColor()
        End If

        newForm.Dispose()
        ' Lets the screen repaint after the modal dialog closes.
        Application.DoEvents()

    End Sub

    Private Sub bt_ChangeLibColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ChangeLibColor.Click
        If ChangeLibColor_w Then
            ChangeLibColor_w = False
            ChangeLibColor()
            ChangeLibColor_w = True
        End If
    End Sub

    Private Sub i_m13_bar_color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m13_bar_color.Click
        If ChangeLibColor_w Then
            ChangeLibColor_w = False
            ChangeLibColor()
            ChangeLibColor_w = True
        End If
    End Sub

    Private Sub bt_ChangeLibColorKeep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ChangeLibColorKeep.Click
        ' Saves the chosen background and text codes and hides the save button again.
        Me.bt_ChangeLibColorKeep.Visible = False

        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        JboxV5R2_Lib.Write_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg11", SystemVarStruct.m13_equipflg11b_w)
        JboxV5R2_Lib.Write_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg11m", SystemVarStruct.m13_equipflg11m_w)

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub
    ''' <summary>
    ''' Declared WithEvents, so the Handles clause below follows it even after the field is given a
    ''' new Button for the next job.
    ''' </summary>
    Private WithEvents PrintProgressWin_Bt_CAN As New Button
    Dim PrintProgressWin_Setup As Boolean = False
    Dim PrintProgressWin_Stop As Boolean = False
    Dim PrintProgressWin As New Form
    Dim PrintProgressWin_l_Title As New Label
    Dim PrintProgressWin_ProgressBar1 As New ProgressBar
    Private Sub PrintProgressWin_Bt_CAN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintProgressWin_Bt_CAN.Click
        PrintProgressWin_Stop = True
    End Sub

    Private Sub PrintProgress(ByVal Msg As String, ByVal np As Integer, ByVal na As Integer)

        ' The window is built and shown on the first call of each job. The stop flag is cleared there
        ' and again after the last progress event, which closes the window and readies a new one.
        If PrintProgressWin_Setup = False Then
            ' The title text is set only while the window is being built, so later calls with a
            ' different message do not change it.
            PrintProgressWin_Stop = False
            PrintProgressWin.ControlBox = False
            PrintProgressWin.Name = ("PrintProgressWin")
            PrintProgressWin.Size = New System.Drawing.Size(280, 128)
            PrintProgressWin.StartPosition = FormStartPosition.CenterParent
            PrintProgressWin.BackColor = System.Drawing.SystemColors.Control
            PrintProgressWin.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            PrintProgressWin.Text = "進捗状況"
            '
            With PrintProgressWin_Bt_CAN
                .Location = New System.Drawing.Point(192, 72)
                .Name = "Bt_CAN"
                .Size = New System.Drawing.Size(64, 24)
                .Text = "中止"
            End With
            '
            PrintProgressWin.Controls.AddRange(New System.Windows.Forms.Control() { _
                PrintProgressWin_Bt_CAN _
                })
            '
            With PrintProgressWin_l_Title
                .Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                .Location = New System.Drawing.Point(24, 8)
                .Name = "l_Title"
                .Size = New System.Drawing.Size(208, 32)
                .Text = Msg
                .TextAlign = ContentAlignment.MiddleCenter
            End With
            '
            PrintProgressWin.Controls.AddRange(New System.Windows.Forms.Control() { _
                PrintProgressWin_l_Title _
                })
            '
            With PrintProgressWin_ProgressBar1
                .Location = New System.Drawing.Point(16, 48)
                .Name = "ProgressBar1"
                .Size = New System.Drawing.Size(240, 16)
            End With
            '
            PrintProgressWin.Controls.AddRange(New System.Windows.Forms.Control() { _
                PrintProgressWin_ProgressBar1 _
                })
            '
            PrintProgressWin_ProgressBar1.Minimum = 0
            PrintProgressWin_ProgressBar1.Maximum = 100
            PrintProgressWin_Setup = True
            '
            PrintProgressWin.Show()
        End If
        ' With a known total, the bar runs from 0 to the total at the current count, so 30 of 120
        ' shows a quarter. Otherwise the range resets to 0–100 and the value is left as it was.
        If na > 0 Then
            PrintProgressWin_ProgressBar1.Minimum = 0
            PrintProgressWin_ProgressBar1.Maximum = na
            PrintProgressWin_ProgressBar1.Value = np
        Else
            PrintProgressWin_ProgressBar1.Minimum = 0
            PrintProgressWin_ProgressBar1.Maximum = 100
        End If
        ' Brings the progress window forward on every update.
        PrintProgressWin.Focus()

    End Sub

    Private Sub XlsReport1_Progress(ByVal sender As Object, ByVal prg As VBReport.XlsReportCtrl.XlsReportProgressArgs) Handles XlsReportCtrlWrk.Progress
        ' During printing or file output, a Cancel click is handed to the report control through
        ' prg.Stop.
        If prg.Type = VBReport.XlsReportCtrl.xlProgressType.xlPrint Then
            PrintProgress("印刷中", prg.Count, prg.Total)
            If PrintProgressWin_Stop Then
                prg.Stop = True
            End If
        End If

        If prg.Type = VBReport.XlsReportCtrl.xlProgressType.xlOutput Then
            PrintProgress("ファイル出力中", prg.Count, prg.Total)
            If PrintProgressWin_Stop Then
                prg.Stop = True
            End If
        End If
        ' Once the count reaches the total, the window is closed and every progress control is
        ' replaced with a new one, so the next job builds a fresh window with a cleared stop flag.
        If prg.Count = prg.Total Then
            PrintProgressWin.Close()
            PrintProgressWin_Setup = False
            PrintProgressWin = New Form
            PrintProgressWin_Bt_CAN = New Button
            PrintProgressWin_l_Title = New Label
            PrintProgressWin_ProgressBar1 = New ProgressBar
            PrintProgressWin_Stop = False
        End If

        ' Pumps messages so the Cancel button can be clicked while the report runs.
        Application.DoEvents()

    End Sub

    Private Sub PrintSheet()
        Dim title1 As String = ""
        Dim title2 As String = ""
        Dim i2 As Boolean
        Dim i3 As System.Windows.Forms.Cursor
        Dim i9 As Integer
        Dim ib_Image As System.Drawing.Image
        Dim yi As Integer = 1
        Dim xi As Integer = 1

        ' The paper choice shown at print time becomes the shared paper type that
        ' bt_ChangeLibMarginKeep_Click later saves.
        SystemVarStruct.m13_equipflg25 = cb_PaperType.SelectedIndex
        If CmTateNum.SelectedIndex < 0 Then
            CmTateNum.SelectedIndex = 0
        End If
        If CmYokoNum.SelectedIndex < 0 Then
            CmYokoNum.SelectedIndex = 0
        End If

        ' The old cursor is restored at the end whether printing succeeds or fails.
        i3 = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Printing works from the flat list, so it is rebuilt from the current runs first.
        Call ZousyoNo_extend()
        ' The barcode symbology comes from the shared flag m13_equipflg21; any value other than
        ' 1–3 falls back to matrix.
        Select Case SystemVarStruct.m13_equipflg21
            Case 1
                BarCodeCtrl1._Type = CType(9, AdvBarCodeCtrl.Types)
            Case 2
                BarCodeCtrl1._Type = CType(7, AdvBarCodeCtrl.Types)
            Case 3
                BarCodeCtrl1._Type = CType(10, AdvBarCodeCtrl.Types)
            Case Else
                BarCodeCtrl1._Type = AdvBarCodeCtrl.Types.matrix
        End Select

        Try
            '印刷開始
            yi = 1 : xi = 1
            i2 = True
            ' The template is chosen by paper-type index. An index outside Check_1_Fn throws, and
            ' the Catch below reports it as a print error.
            XlsReportCtrlWrk.FileName = XlsPathTemplate & Check_1_Fn(SystemVarStruct.m13_equipflg25)
            XlsReportCtrlWrk.Start.File()
            XlsReportCtrlWrk.Option.ExcelMode = False
            XlsReportCtrlWrk.Page.Begin(Check_1_Sh, "1")
            ' The left and top margins come straight from the text boxes, which bt_print_go_Click
            ' has limited to 99.
            XlsReportCtrlWrk.Page.Attr.Margin(CvIMEv1.Cnv_Number(i_left.Text), 0, CvIMEv1.Cnv_Number(i_top.Text), 0, 0, 0)
            XlsReportCtrlWrk.Page.Attr.Footer("", "Page &P / &N", "")
            '-----------------------------------------------------------------------------------------------------------------------------
            For i9 = 0 To ZousyoNoCount - 1
                '-----------------------------------------------------------------------------------------------------------------------------
                If i2 Then
                    ' A page is opened before the first label and after each page break. Only the
                    ' first page starts at the row and column chosen in the combos, so a part-used
                    ' sheet can be finished; later pages start at the top left.
                    XlsReportCtrlWrk.Page.Start(1, 63)
                    i2 = False
                    If i9 = 0 Then
                        yi = Me.CmTateNum.SelectedIndex + 1
                        xi = Me.CmYokoNum.SelectedIndex + 1
                    End If
                End If
                '
                JboxV5R2_Lib.MakeBookCheckDigit(ZousyoNo(i9).ToString, title2, title1, _
                                          SystemVarStruct.m13_equipflg21, _
                                          SystemVarStruct.m13_equipflg01, _
                                          SystemVarStruct.m13_equipflg12, _
                                          SystemVarStruct.m13_equipflg13)
                '
                BarCodeCtrl1.Value = title2
                ' Each label cell is found from template markers offset by 4 columns per label
                ' across and 7 rows per label down; column 3, row 2 uses offset (8, 7).
                ib_Image = BarCodeCtrl1.GetMetafile
                '-----------------------------------------------------------------------------------------------------------------------------
                Select Case SystemVarStruct.m13_equipflg24
                    Case 0
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.MoveTo(2.0!, 0.0!, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(43.5, 0, 0, 0!, Color.White, Color.Black, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(43.5, 4.3, 0, 0!, Color.White, Color.Black, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(2.0, 4.3, 0, 0!, Color.White, Color.Black, 0)

                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.FillColor(Me.i_m13_bar_color.BackColor)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4) - 1), ((yi - 1) * (7))).Canvas.TextRect(2.0, 0.0, 45.5, 4.2, 22, 1, 0, True)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4) - 1), ((yi - 1) * (7))).Canvas.TextOut2(SystemVarStruct.m13_libname, "", 10, 1, 0, Me.i_m13_bar_color.ForeColor)

                        XlsReportCtrlWrk.Cell("**BarCode", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.Draw(ib_Image, 0, 1, 45.5, 10.6)
                        XlsReportCtrlWrk.Cell("**Code", ((xi - 1) * (4)), ((yi - 1) * (7))).Value = title1

                    Case 1
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.MoveTo(2.0!, 0.0!, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(43.5, 0, 0, 0!, Color.White, Color.Black, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(43.5, 4.3, 0, 0!, Color.White, Color.Black, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(2.0, 4.3, 0, 0!, Color.White, Color.Black, 0)

                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.FillColor(Me.i_m13_bar_color.BackColor)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4) - 1), ((yi - 1) * (7))).Canvas.TextRect(2.0, 0.0, 45.5, 4.2, 22, 1, 0, True)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4) - 1), ((yi - 1) * (7))).Canvas.TextOut2(SystemVarStruct.m13_libname, "", 8, 1, 0, Me.i_m13_bar_color.ForeColor)

                        XlsReportCtrlWrk.Cell("**BarCode", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.Draw(ib_Image, 0, 1, 45.5, 10.6)
                        XlsReportCtrlWrk.Cell("**Code", ((xi - 1) * (4)), ((yi - 1) * (7))).Value = title1

                    Case 2
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.MoveTo(0.0!, 0.0!, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(43.5, 0, 0, 0!, Color.White, Color.Black, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(43.5, 8.0, 0, 0!, Color.White, Color.Black, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(0.0, 8.0, 0, 0!, Color.White, Color.Black, 0)

                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.FillColor(Me.i_m13_bar_color.BackColor)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4) - 1), ((yi - 1) * (7))).Canvas.TextRect(0.0, 0.0, 45.5, 8.0, 22, 1, 0, True)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4) - 1), ((yi - 1) * (7))).Canvas.TextOut2(SystemVarStruct.m13_libname, "", 8, 1, 0, Me.i_m13_bar_color.ForeColor)

                        XlsReportCtrlWrk.Cell("**BarCode", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.Draw(ib_Image, 0, 6.0, 45.5, 6.0)
                        XlsReportCtrlWrk.Cell("**Code", ((xi - 1) * (4)), ((yi - 1) * (7))).Value = title1
                    Case 3
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.MoveTo(0.0!, 0.0!, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(43.5, 0, 0, 0!, Color.White, Color.Black, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(43.5, 8.0, 0, 0!, Color.White, Color.Black, 0)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.LineTo(0.0, 8.0, 0, 0!, Color.White, Color.Black, 0)

                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.FillColor(Me.i_m13_bar_color.BackColor)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4) - 1), ((yi - 1) * (7))).Canvas.TextRect(0.0, 0.0, 45.5, 8.0, 22, 1, 0, True)
                        XlsReportCtrlWrk.Cell("**LibName", ((xi - 1) * (4) - 1), ((yi - 1) * (7))).Canvas.TextOut2(SystemVarStruct.m13_libname, "", 10, 1, 0, Me.i_m13_bar_color.ForeColor)


                        XlsReportCtrlWrk.Cell("**BarCode", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.Draw(ib_Image, 0, 5.0, 45.5, 8.5)

                        XlsReportCtrlWrk.Cell("**Code", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.TextRect(0.0, 0.0, 45.5, 8.0, 22, 1, 0, True)
                        XlsReportCtrlWrk.Cell("**Code", ((xi - 1) * (4)), ((yi - 1) * (7))).Canvas.TextOut2(title1, "", 10, 0, 0, Color.Black)

                End Select
                '-----------------------------------------------------------------------------------------------------------------------------
                If i9 < ZousyoNoCount - 1 Then
                    ' Moves one column right, then to the next row after 4 columns; after 9 rows
                    ' it starts a new page. The move is skipped after the last label so no blank
                    ' page follows. From the top left, label 37 begins page 2.
                    xi += 1 : If xi > SheetYokoMaxC Then : xi = 1
                        yi += 1 : If yi > SheetTateMaxC Then : yi = 1
                            XlsReportCtrlWrk.Page.Next(True)
                            i2 = True
                        End If
                    End If
                End If
                '-----------------------------------------------------------------------------------------------------------------------------
            Next i9


            ' Closes the report and opens the preview. The printed ranges are then logged; an
            ' exception in either step shows the same error message.
            XlsReportCtrlWrk.Page.End()
            XlsReportCtrlWrk.Option.ViewCaption = "蔵書バーコード"
            XlsReportCtrlWrk.Out.PreView()

            Call PrintLog_add()
        Catch ex As Exception
            MsgBox("印刷でエラーが発生しました。")
        End Try

        System.Windows.Forms.Cursor.Current = i3

    End Sub

    Private Sub bt_print_go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_print_go.Click
        Dim chkv As Integer

        chkv = CvIMEv1.Cnv_Number(i_left.Text)
        ' Both margins are rejected above 99; the message names the margin concerned.
        If chkv > 99 Then
            MsgBox("左余白は「９９」以下の値のみ設定できます。", , "余白入力")
            Exit Sub
        End If

        chkv = CvIMEv1.Cnv_Number(i_top.Text)
        If chkv > 99 Then
            MsgBox("上余白は「９９」以下の値のみ設定できます。", , "余白入力")
            Exit Sub
        End If

        ' The screen is disabled while the report is built, so nothing can be clicked until
        ' printing returns.
        Me.Enabled = False
        Call PrintSheet()
        Me.Enabled = True

    End Sub

    Private Sub i_left_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_left.KeyPress
        ' Backspace is let through; any other key that Chk_Number rejects is discarded with a
        ' warning.
        If e.KeyChar = Chr(&H8) Then
        ElseIf CvIMEv1.Chk_Number(CStr(e.KeyChar)) = False Then
            '不可
            e.Handled = True
            MsgBox("「０～９」の数字以外は入力できません。", , "余白入力")
        End If
    End Sub

    Private Sub i_top_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_top.KeyPress
        ' Same key filter as the left margin field.
        If e.KeyChar = Chr(&H8) Then
        ElseIf CvIMEv1.Chk_Number(CStr(e.KeyChar)) = False Then
            '不可
            e.Handled = True
            MsgBox("「０～９」の数字以外は入力できません。", , "余白入力")
        End If
    End Sub

    Private Sub bt_ChangeLibMarginKeep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ChangeLibMarginKeep.Click
        ' Text that cannot convert to an integer throws and is ignored, so the previous margin is
        ' kept and written back to the text box below.
        Try
            m13_lftmargin01 = i_left.Text
        Catch ex As Exception
        End Try
        Try
            m13_topmargin01 = i_top.Text
        Catch ex As Exception
        End Try

        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        ' Margins are saved in hundredths (12 is stored as 1200) to match the division in Init2.
        ' The paper type chosen in the combo is saved at the same time.
        JboxV5R2_Lib.Write_m13_library_SystemValue_int32(SQL_Con, "m13_topmargin01", m13_topmargin01 * 100)
        JboxV5R2_Lib.Write_m13_library_SystemValue_int32(SQL_Con, "m13_lftmargin01", m13_lftmargin01 * 100)
        JboxV5R2_Lib.Write_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg25", SystemVarStruct.m13_equipflg25)

        i_left.Text = m13_lftmargin01.ToString
        i_top.Text = m13_topmargin01.ToString

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub


#End Region

    Private Sub LBx_PrintLog_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBx_PrintLog.SelectedIndexChanged
        Dim s1 As String

        If LBx_PrintLog.SelectedIndex >= 0 Then
            ' Takes the last m13_equipflg01 characters of the chosen entry, which end with the
            ' range's last number, and adds 1. With a width of 6, "... 000100 - 000135" puts
            ' "000136" in both start fields.
            s1 = New System.Text.RegularExpressions.Regex("[^0-9]").Replace(VB.Right(LBx_PrintLog.SelectedItem.ToString, SystemVarStruct.m13_equipflg01), "")
            If s1.Length > 0 Then
                s1 = VB.Right("0000000000000" & (CLng(s1) + 1).ToString, SystemVarStruct.m13_equipflg01)
                Me.i_m30_code_start_r.Text = s1
                Me.i_m30_code_start_b.Text = s1
            End If
        End If
    End Sub

    Private Sub Check_SaveImageType()
        ' Maps the radio buttons to style 0–3 (none checked means 0). A style different from the
        ' saved one shows the save button and disables printing until it is saved.
        SystemVarStruct.m13_equipflg24 = 0
        If Me.rb_ImgJboxV5R1.Checked = True Then SystemVarStruct.m13_equipflg24 = 1
        If Me.rb_Imgshisyo.Checked = True Then SystemVarStruct.m13_equipflg24 = 2
        If Me.rb_ImgHonya.Checked = True Then SystemVarStruct.m13_equipflg24 = 3
        If (SystemVarStruct.m13_equipflg24 = o_m13_equipflg24) Then
            Me.bt_SaveImageType.Visible = False
            If ZousyoNoListCount > 0 Then
                Me.bt_print_go.Enabled = True
            Else
                Me.bt_print_go.Enabled = False
            End If
        Else
            Me.bt_SaveImageType.Visible = True
            Me.bt_print_go.Enabled = False
        End If
    End Sub

    Private Sub rb_ImgJboxV5R2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ImgJboxV5R2.CheckedChanged
        ' Each style radio button sends both its checking and its unchecking to the same check.
        Call Check_SaveImageType()
    End Sub

    Private Sub rb_ImgJboxV5R1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ImgJboxV5R1.CheckedChanged
        Call Check_SaveImageType()
    End Sub

    Private Sub rb_Imgshisyo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_Imgshisyo.CheckedChanged
        Call Check_SaveImageType()
    End Sub

    Private Sub rb_ImgHonya_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ImgHonya.CheckedChanged
        Call Check_SaveImageType()
    End Sub

    Private Sub bt_SaveImageType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SaveImageType.Click
        ' Saves the chosen style, makes it the new baseline and reruns the check, which hides the
        ' save button and re-enables printing when runs exist.
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        JboxV5R2_Lib.Write_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg24", SystemVarStruct.m13_equipflg24)

        SQL_Con.Close()
        SQL_Con.Dispose()
        o_m13_equipflg24 = SystemVarStruct.m13_equipflg24
        Call Check_SaveImageType()
    End Sub

    Private Sub cb_PaperType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_PaperType.SelectedIndexChanged
        ' Records the paper choice only after initialisation; bt_ChangeLibMarginKeep_Click saves
        ' it to the database.
        If InitFin Then
            SystemVarStruct.m13_equipflg25 = cb_PaperType.SelectedIndex
        End If
    End Sub

    Private Sub Sys300_03_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Adds the version display control supplied by the configuration library to this screen.
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
    End Sub
End Class
