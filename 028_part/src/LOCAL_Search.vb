Option Strict Off
Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient

Public Class LOCAL_Search
    ''' <summary>
    ''' Code of the record picked from the list, taken from bf_ksno. It stays empty unless a row
    ''' click or a single-hit code search sets it just before the form closes.
    ''' </summary>
    Public SelectKSNO As String = ""
    '書誌リスト表示領域
    Const List_WidthN As Integer = 7
    Const List_MAX As Integer = 20  '一覧表示件数
    ''' <summary>
    ''' Grid of result-row labels, filled by Pnl_MakeTitle as DatLb(row, column) with rows
    ''' 1..List_MAX and columns 1..6. Index 0 and column 7 are never assigned.
    ''' </summary>
    Dim DatLb(List_MAX, List_WidthN) As Label
    Dim Init_fin As Boolean = False

    'ヒット件数
    Private HitCount As Integer = 0
    'ヒット件数（表示範囲）
    Const HitMaxLimit As Integer = 200
    ''' <summary>
    ''' Number of rows actually stored in the bf_ arrays. lb_Click, the scroll bar and
    ''' disp_Marc_list all bound their indices by it, while HitCount counts every row the query
    ''' returned.
    ''' </summary>
    Private HitCount_w As Integer = 0

    'ヒット件数が200件を超えた場合オーバーフロー
    Private dt1 As DataTable
    Private dt2 As DataTable
    '基本書誌情報
    Private bf_ksno() As String = New String(200) {}
    ''' <summary>
    ''' Parallel arrays indexed by hit position; New String(200) gives 201 slots, 0..200. A search
    ''' fills the same index in every array, so index k across all of them describes one record.
    ''' </summary>
    Private bf_bname() As String = New String(200) {}
    Private bf_nname() As String = New String(200) {}
    Private bf_writer() As String = New String(200) {}
    Private bf_pname() As String = New String(200) {}
    Private bf_pdate() As String = New String(200) {}
    Private bf_price() As String = New String(200) {}
    ''' <summary>
    ''' Hit index shown in list row 1, so row i shows hit DataDispD + i - 1. Each search resets it
    ''' to 0, and the scroll bar sets it when a scroll ends.
    ''' </summary>
    Private DataDispD As Integer = 0
    Private TipWin As New ToolTip

    ''' <summary>
    ''' Lays the six header labels left to right with 1-pixel gaps and stretches lb6 so the header
    ''' ends at the scroll bar. It then creates List_MAX rows of six clickable labels, each copying
    ''' the size and X position of its header. Runs once, from Init2.
    ''' </summary>
    Private Sub Pnl_MakeTitle()
        Dim X, Y As Integer
        Dim Lb As Label

        ' The scroll bar is placed at the panel's right edge, just below the header row, before
        ' the headers are laid out, so its X is known when lb6 is widened.
        ScrlBar1.Location = New System.Drawing.Point(Pnl_Lst.Width - ScrlBar1.Width, lb1.Height + 2)

        X = 1
        Y = 1

        lb1.Location = New System.Drawing.Point(X, Y)
        X = X + lb1.Width + 1
        lb2.Location = New System.Drawing.Point(X, Y)
        X = X + lb2.Width + 1
        lb3.Location = New System.Drawing.Point(X, Y)
        X = X + lb3.Width + 1
        lb4.Location = New System.Drawing.Point(X, Y)
        X = X + lb4.Width + 1
        lb5.Location = New System.Drawing.Point(X, Y)
        X = X + lb5.Width + 1
        lb6.Location = New System.Drawing.Point(X, Y)
        X = X + lb6.Width + 1

        ' Example: if X is 590 after lb6 and the scroll bar starts at 600, lb6 grows by 10 pixels
        ' and reaches the scroll bar.
        lb6.Width = lb6.Width + (ScrlBar1.Location.X - X)

        'タイトルバー表示用ラベル
        Y = Y + lb1.Height + 1

        For i As Integer = 1 To List_MAX
            Lb = New Label()
            ' Tag holds the 1-based row number that lb_Click adds to DataDispD. All six labels of
            ' a row share it, so a click on any column selects the same record.
            Lb.Tag = i
            AddHandler Lb.Click, AddressOf lb_Click
            DatLb(i, 1) = Lb
            Lb.Size = lb1.Size
            Lb.Location = New System.Drawing.Point(lb1.Location.X, Y)
            Lb.BackColor = lb_Back.BackColor
            Lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(Lb)

            Lb = New Label()
            Lb.Tag = i
            AddHandler Lb.Click, AddressOf lb_Click
            DatLb(i, 2) = Lb
            Lb.Size = lb2.Size
            Lb.Location = New System.Drawing.Point(lb2.Location.X, Y)
            Lb.BackColor = lb_Back.BackColor
            Lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(Lb)

            Lb = New Label()
            Lb.Tag = i
            AddHandler Lb.Click, AddressOf lb_Click
            DatLb(i, 3) = Lb
            Lb.Size = lb3.Size
            Lb.Location = New System.Drawing.Point(lb3.Location.X, Y)
            Lb.BackColor = lb_Back.BackColor
            Lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(Lb)

            Lb = New Label()
            Lb.Tag = i
            AddHandler Lb.Click, AddressOf lb_Click
            DatLb(i, 4) = Lb
            Lb.Size = lb4.Size
            Lb.Location = New System.Drawing.Point(lb4.Location.X, Y)
            Lb.BackColor = lb_Back.BackColor
            Lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(Lb)

            Lb = New Label()
            Lb.Tag = i
            AddHandler Lb.Click, AddressOf lb_Click
            DatLb(i, 5) = Lb
            Lb.Size = lb5.Size
            Lb.Location = New System.Drawing.Point(lb5.Location.X, Y)
            Lb.BackColor = lb_Back.BackColor
            Lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(Lb)

            Lb = New Label()
            Lb.Tag = i
            AddHandler Lb.Click, AddressOf lb_Click
            DatLb(i, 6) = Lb
            Lb.Size = lb6.Size
            Lb.Location = New System.Drawing.Point(lb6.Location.X, Y)
            Lb.BackColor = lb_Back.BackColor
            Lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(Lb)

            Y = Y + lb1.Height + 1
        Next

        ' The panel height grows to fit the last row exactly, and the scroll bar is stretched from
        ' below the header to the panel bottom, so it spans only the data rows.
        Pnl_Lst.Height = Y
        ScrlBar1.Height = Pnl_Lst.Height - ScrlBar1.Location.Y
    End Sub

    ''' <summary>
    ''' Maps a clicked row to its hit index; when that row holds data, it records the code and
    ''' closes the form. Example: DataDispD 40 and Tag 3 give index 42, which is accepted only if
    ''' HitCount_w is at least 43. Clicks on blank rows past the end do nothing.
    ''' </summary>
    Private Sub lb_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'ラベルクリック
        Dim ClickLb As Label = sender
        Dim Index As Integer
        '1-origin
        Index = CInt(ClickLb.Tag)

        Index = DataDispD + Index - 1
        If Index < HitCount_w Then
            SelectKSNO = bf_ksno(Index)
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Called from the constructor after InitializeComponent, because Pnl_MakeTitle reads the
    ''' designer's header labels, panel and scroll bar. Init_fin marks that the list has been built.
    ''' </summary>
    Sub Init2()
        '２次初期化（起動画面表示後）

        'ヘルプツールチップを初期化する
        TipWin.AutoPopDelay = 32767
        TipWin.InitialDelay = 100
        TipWin.ReshowDelay = 200
        '常に表示
        TipWin.ShowAlways = True

        Pnl_MakeTitle()

        Init_fin = True
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しはWindows フォーム デザイナで必要です。
        InitializeComponent()

        '追加された初期化は InitializeComponent() 呼び出しの後に行います。
        Init2()
    End Sub

    ''' <summary>
    ''' Turns each non-empty input field into a WHERE condition through Search_lib. The matching
    ''' sub-selects are joined with UNION inside one IN (...) filter, so a record matching any of
    ''' the given fields is returned. Up to HitMaxLimit rows are copied into the bf_ arrays. Returns
    ''' False only if the query throws, and returns True without touching the arrays when every
    ''' condition comes back empty.
    ''' </summary>
    Private Function SearchLocalData() As Boolean
        Dim sCmd As SqlClient.SqlCommand = Nothing
        Dim sdr As SqlClient.SqlDataReader = Nothing

        Dim sql As String

        Dim SQLConnect As SqlConnection = Nothing


        Dim sql_title As String
        Dim sql_writer As String
        Dim sql_keyword As String


        sql_title = ""
        sql_writer = ""
        sql_keyword = ""

        If i_bname.Text.Length > 0 Then
            sql_title = Search_lib.JboxSearch_title_kana(i_bname.Text, 0)
        End If

        If i_writer.Text.Length > 0 Then
            sql_writer = Search_lib.JboxSearch_writer_kana(i_writer.Text, 0)
        End If

        If i_keyword.Text.Length > 0 Then
            sql_keyword = Search_lib.JboxSearch_keyword_kana(i_keyword.Text, 0)
        End If

        ' The nested branches put UNION only between parts that are present. Example: with the
        ' title empty and writer and keyword given, the filter becomes IN ((SELECT m24_j23_code
        ' ...) UNION (SELECT m20_j23_code ...)).
        If sql_title.Length > 0 Or sql_writer.Length > 0 Or sql_keyword.Length > 0 Then
            sql = "SELECT " & _
                    "j23_book1.j23_code," & _
                    "j23_ksno_code," & _
                    "j23_bname," & _
                    "j23_rname," & _
                    "j23_nname," & _
                    "ISNULL(j23_writerlist,'')," & _
                    "ISNULL(j23_pname,'')," & _
                    "ISNULL(j23_pdate,'')," & _
                    "ISNULL(j23_price,'') " & _
                    " FROM j23_book1 " & _
                    "LEFT JOIN j23_book2 ON j23_book2.j23_code=j23_book1.j23_code " & _
                    "LEFT JOIN j23_book6 ON j23_book6.j23_code=j23_book1.j23_code " & _
                    " WHERE j23_book1.j23_code IN ("

            If sql_title.Length > 0 Then
                sql = sql & "(SELECT j23_code FROM j23_book3 WHERE " & sql_title & ")"
                If sql_writer.Length > 0 Then
                    sql = sql & " UNION (SELECT m24_j23_code FROM m24_bookwriter WHERE " & sql_writer & ")"
                    If sql_keyword.Length > 0 Then
                        sql = sql & " UNION (SELECT m20_j23_code FROM m20_keyword WHERE " & sql_keyword & ")"
                    End If
                Else
                    If sql_keyword.Length > 0 Then
                        sql = sql & " UNION (SELECT m20_j23_code FROM m20_keyword WHERE " & sql_keyword & ")"
                    End If
                End If
            Else
                If sql_writer.Length > 0 Then
                    sql = sql & "(SELECT m24_j23_code FROM m24_bookwriter WHERE " & sql_writer & ")"
                    If sql_keyword.Length > 0 Then
                        sql = sql & " UNION (SELECT m20_j23_code FROM m20_keyword WHERE " & sql_keyword & ")"
                    End If
                Else
                    If sql_keyword.Length > 0 Then
                        sql = sql & "(SELECT m20_j23_code FROM m20_keyword WHERE " & sql_keyword & ")"
                    End If
                End If
            End If
            ' Closes the IN list opened at the end of the base SELECT.
            sql = sql & ")"

            Try
            SQLConnect = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQLConnect.Open()

            sCmd = New SqlCommand(sql, SQLConnect)
            sdr = sCmd.ExecuteReader()

            ' The counters and view position are reset only after the connection and reader open,
            ' so a failure before that point leaves the previous result in place.
            HitCount = 0
            HitCount_w = 0
            DataDispD = 0
            Do While sdr.Read
                ' Rows past 200 are still read, so HitCount reaches the true total for the message
                ' in Search_Disp. Only the first 200 rows are stored, at indices 0..199.
                If HitCount_w < HitMaxLimit Then
                    bf_ksno(HitCount_w) = sdr.GetSqlString(1).Value
                    bf_bname(HitCount_w) = sdr.GetSqlString(2).Value
                    ' The second list column shows column 3 (j23_rname) when it is non-empty and
                    ' otherwise falls back to column 4 (j23_nname). Column 0 is selected but never
                    ' read.
                    If sdr.GetSqlString(3).Value.Length > 0 Then
                        bf_nname(HitCount_w) = sdr.GetSqlString(3).Value
                    Else
                        bf_nname(HitCount_w) = sdr.GetSqlString(4).Value
                    End If
                    ' Columns 5 to 8 are wrapped in ISNULL(...,'') in the query, so .Value always
                    ' yields a string for them. Columns 1 to 4 have no such wrapping; a NULL there
                    ' makes .Value throw, and the Catch turns that into False.
                    bf_writer(HitCount_w) = sdr.GetSqlString(5).Value
                    bf_pname(HitCount_w) = sdr.GetSqlString(6).Value
                    bf_pdate(HitCount_w) = sdr.GetSqlString(7).Value
                    bf_price(HitCount_w) = sdr.GetSqlString(8).Value
                    HitCount_w = HitCount_w + 1
                End If
                HitCount = HitCount + 1
            Loop
            Catch ex As Exception
                Return False
            Finally
                ' Finally runs after Return False as well, so the reader, command and connection
                ' are released on both paths, in reverse order of creation.
                If sdr IsNot Nothing Then sdr.Close()
                If sCmd IsNot Nothing Then sCmd.Dispose()
                If SQLConnect IsNot Nothing Then
                    SQLConnect.Close()
                    SQLConnect.Dispose()
                End If
            End Try
        Else
        End If

        Return True
    End Function

    ''' <summary>
    ''' Enables scrolling only when the stored hits exceed the 20 visible rows. With Maximum =
    ''' HitCount_w - 1 and LargeChange = 20, the highest Value a user can reach is HitCount_w - 20.
    ''' For 50 hits that is 30, so the last page shows hits 30..49 with no blank rows.
    ''' </summary>
    Private Sub setup_ScrlBar1()
        'SmallChange ↑↓キー・クリック
        'LargeChange クリック・PageUP,PageDOWN
        'Value       戻り値（先頭レコード）
        If HitCount_w > List_MAX Then
            ScrlBar1.Enabled = True
            ScrlBar1.SmallChange = 1
            ScrlBar1.LargeChange = List_MAX
            ScrlBar1.Minimum = 0
            ScrlBar1.Maximum = HitCount_w - 1
            ScrlBar1.Value = DataDispD
        Else
            ScrlBar1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Refills all 20 rows starting at DataDispD and copies each text into its tooltip, so cut-off
    ''' text can be read on hover. Rows past HitCount_w are blanked, so nothing remains from an
    ''' earlier result or page.
    ''' </summary>
    Private Sub disp_Marc_list()
        Dim i As Integer
        Dim P1 As Integer
        For i = 1 To List_MAX
            P1 = DataDispD + i - 1
            If P1 < HitCount_w Then
                DatLb(i, 1).Text = bf_bname(P1)
                TipWin.SetToolTip(DatLb(i, 1), DatLb(i, 1).Text)
                DatLb(i, 2).Text = bf_nname(P1)
                TipWin.SetToolTip(DatLb(i, 2), DatLb(i, 2).Text)
                DatLb(i, 3).Text = bf_writer(P1)
                TipWin.SetToolTip(DatLb(i, 3), DatLb(i, 3).Text)
                DatLb(i, 4).Text = bf_pname(P1)
                TipWin.SetToolTip(DatLb(i, 4), DatLb(i, 4).Text)
                DatLb(i, 5).Text = bf_pdate(P1)
                TipWin.SetToolTip(DatLb(i, 5), DatLb(i, 5).Text)
                DatLb(i, 6).Text = bf_price(P1)
                TipWin.SetToolTip(DatLb(i, 6), DatLb(i, 6).Text)
            Else
                DataList_Clear1(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Blanks both the text and the tooltip of one row; i must be in 1..List_MAX.
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Integer)
        DatLb(i, 1).Text = ""
        TipWin.SetToolTip(DatLb(i, 1), DatLb(i, 1).Text)
        DatLb(i, 2).Text = ""
        TipWin.SetToolTip(DatLb(i, 2), DatLb(i, 2).Text)
        DatLb(i, 3).Text = ""
        TipWin.SetToolTip(DatLb(i, 3), DatLb(i, 3).Text)
        DatLb(i, 4).Text = ""
        TipWin.SetToolTip(DatLb(i, 4), DatLb(i, 4).Text)
        DatLb(i, 5).Text = ""
        TipWin.SetToolTip(DatLb(i, 5), DatLb(i, 5).Text)
        DatLb(i, 6).Text = ""
        TipWin.SetToolTip(DatLb(i, 6), DatLb(i, 6).Text)
    End Sub

    ''' <summary>
    ''' Runs the search, then sets the hit message, the scroll bar and the list, in that order.
    ''' setup_ScrlBar1 and disp_Marc_list both read the DataDispD that the search has just reset to
    ''' 0.
    ''' </summary>
    Private Sub Search_Disp()
        If SearchLocalData() Then
            ' Lowers the reported total to the stored count when the total is under the limit yet
            ' larger than what was stored. SearchLocalData stores every row while under 200, so
            ' after that search the two counts already match in this range.
            If HitMaxLimit > HitCount And HitCount > HitCount_w Then
                HitCount = HitCount_w
            End If
            l_HitCount.Text = "検索の結果 " & HitCount.ToString & "ヒットしました。"
            ' Example: 350 hits show the total of 350 plus a note that only the first 200 are
            ' listed. Exactly 200 hits add no note.
            If HitCount > HitMaxLimit Then
                l_HitCount.Text = l_HitCount.Text & "先頭" & HitMaxLimit.ToString & "件のみ表示します。"
            End If
            ' DoEvents lets the new message paint before the list is refilled.
            System.Windows.Forms.Application.DoEvents()
            'リストボックス用スクロールバーのセットアップ
            'リストボックスにデータをセットする
            setup_ScrlBar1()
            disp_Marc_list()
            System.Windows.Forms.Application.DoEvents()
        Else
            l_HitCount.Text = "検索中にエラーが発生しました。"
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub


    Dim VScrlBar_DataListActive As Boolean = False

    ''' <summary>
    ''' The flag drops any nested Scroll event raised while one is being handled. Only EndScroll
    ''' moves the view, so the list is redrawn once when a drag, arrow press or page move finishes,
    ''' not on every step. All other cases do nothing.
    ''' </summary>
    Private Sub VScrlBar_DataList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrlBar1.Scroll
        If VScrlBar_DataListActive Then
            Return
        End If
        VScrlBar_DataListActive = True

        Select Case e.Type
            '最小値方向への大きな移動 (例: 前頁へ PAGE UP)
            Case ScrollEventType.LargeDecrement
                '最大値方向への大きな移動 (例: 次頁へ PAGE DOWN)
            Case ScrollEventType.LargeIncrement
                '最小値方向への移動ボタンのクリック (例: UP ARROW) 
            Case ScrollEventType.SmallDecrement
                '最大値方向への移動ボタンのクリック (例: DOWN ARROW)
            Case ScrollEventType.SmallIncrement
                '移動先位置へのドラッグ時
            Case ScrollEventType.ThumbPosition
                '移動終端値へ 
            Case ScrollEventType.EndScroll
                DataDispD = ScrlBar1.Value
                disp_Marc_list()
        End Select

        VScrlBar_DataListActive = False
    End Sub


    Private Sub Bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Search.Click
        ' At least one of title, writer and keyword must be filled in. Otherwise a message box is
        ' shown and no query runs.
        If i_bname.Text.Length < 1 And i_writer.Text.Length < 1 And (i_keyword.Text.Length < 1) Then
            MsgBox("検索キーが設定されていません。", MsgBoxStyle.OKOnly, "書誌検索")
        Else
            l_HitCount.Text = "検索中です。"
            ' The waiting text is painted before the blocking query starts.
            System.Windows.Forms.Application.DoEvents()

            Search_Disp()
        End If
    End Sub

    Private Sub bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears only the three input fields. The list, the counts and the hit message keep the last
    ''' result.
    ''' </summary>
    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        i_bname.Text = ""
        i_writer.Text = ""
        i_keyword.Text = ""
    End Sub
    ''' <summary>
    ''' Finds records whose collection code starts with the given text, passing it as a parameter to
    ''' a LIKE prefix match. It fills the same arrays and counters as SearchLocalData. There is no
    ''' Catch, so a database error reaches the key handler, and the Boolean result is never
    ''' assigned.
    ''' </summary>
    Private Function SearchLocalData_m30_code(ByVal in_m30_code As String) As Boolean
        Dim sCmd As SqlClient.SqlCommand = Nothing
        Dim sdr As SqlClient.SqlDataReader = Nothing

        Dim sql As String

        Dim SQLConnect As SqlConnection = Nothing

        sql = "SELECT " & _
                "j23_book1.j23_code," & _
                "j23_ksno_code," & _
                "j23_bname," & _
                "j23_rname," & _
                "j23_nname," & _
                "ISNULL(j23_writerlist,'')," & _
                "ISNULL(j23_pname,'')," & _
                "ISNULL(j23_pdate,'')," & _
                "ISNULL(j23_price,'') " & _
                " FROM j23_book1 " & _
                "LEFT JOIN j23_book2 ON j23_book2.j23_code=j23_book1.j23_code " & _
                "LEFT JOIN j23_book6 ON j23_book6.j23_code=j23_book1.j23_code " & _
                " WHERE j23_book1.j23_code IN ( SELECT m30_j23_code FROM m30_collection WHERE m30_code LIKE @m30_code + '%')"

        Try
        SQLConnect = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQLConnect.Open()

        sCmd = New SqlCommand(sql, SQLConnect)
        sCmd.Parameters.AddWithValue("@m30_code", in_m30_code)
        sdr = sCmd.ExecuteReader()

        HitCount = 0
        HitCount_w = 0
        DataDispD = 0
        Do While sdr.Read
            ' Here the test is <=, so rows are stored while HitCount_w is 0..200. That fits the
            ' 201 array slots and can leave HitCount_w at 201.
            If HitCount_w <= HitMaxLimit Then
                bf_ksno(HitCount_w) = sdr.GetSqlString(1).Value
                bf_bname(HitCount_w) = sdr.GetSqlString(2).Value
                If sdr.GetSqlString(3).Value.Length > 0 Then
                    bf_nname(HitCount_w) = sdr.GetSqlString(3).Value
                Else
                    bf_nname(HitCount_w) = sdr.GetSqlString(4).Value
                End If
                bf_writer(HitCount_w) = sdr.GetSqlString(5).Value
                bf_pname(HitCount_w) = sdr.GetSqlString(6).Value
                bf_pdate(HitCount_w) = sdr.GetSqlString(7).Value
                bf_price(HitCount_w) = sdr.GetSqlString(8).Value
                HitCount_w = HitCount_w + 1
            End If
            HitCount = HitCount + 1
        Loop
        Finally
            If sdr IsNot Nothing Then sdr.Close()
            If sCmd IsNot Nothing Then sCmd.Dispose()
            If SQLConnect IsNot Nothing Then
                SQLConnect.Close()
                SQLConnect.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Acts only on Enter, and only when more than three characters have been entered. Mid cuts the
    ''' text to SystemVarStruct.m13_equipflg01 characters before the search.
    ''' </summary>
    Private Sub i_m30_code_KeyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) _
    Handles i_m30_code.KeyPress
        If ex.KeyChar <> vbCr Then
            Exit Sub
        End If
        If Me.i_m30_code.Text.Length > 3 Then

            Dim m30_code As String = Mid(Me.i_m30_code.Text, 1, SystemVarStruct.m13_equipflg01)
            SearchLocalData_m30_code(m30_code)
            ' A single hit is taken as the choice, and the form closes with its code. Otherwise
            ' the results are listed for the user to click.
            If HitCount = 1 Then
                SelectKSNO = bf_ksno(0)
                Me.Close()
            End If
            setup_ScrlBar1()
            disp_Marc_list()
            System.Windows.Forms.Application.DoEvents()

        End If
    End Sub
End Class
