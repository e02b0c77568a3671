''' <summary>
''' A form that lists loan rows (lend date, user number, user name, book code, book name) and
''' applies one chosen action to every row. The operator picks the action with three mutually
''' exclusive check boxes. The list is held in parallel arrays filled through ListClear_d01 and
''' ListAdd_d01_all. DispUserList_d01 copies a window of those arrays into a fixed grid of labels
''' built in the constructor, and a vertical scroll bar moves that window. MakeExecFile_d01_all
''' walks the same arrays, writes a tab-separated log line per row and calls JboxV5R2_Book for each
''' book code. TensyutuExec records whether the form was closed through the confirm button.
''' </summary>
Public Class Sys500_11_remove1_all
    ''' <summary>
    ''' Only bt_exec_Click sets this to True, just before closing; cancelling leaves it unchanged.
    ''' </summary>
    Friend TensyutuExec As Boolean = False    'True=確定ボタンクリック

    '------------------------------------------------------
    '退学者転出処理対象者リスト
    '------------------------------------------------------
    Private m30_code_count As Integer = 0
    ''' <summary>
    ''' The arrays below have upper bound 500, so slots 0 to 500 exist. ListAdd_d01_all stops
    ''' raising the count at this value, so the count never goes past 500.
    ''' </summary>
    Private Const m30_code_countMax As Integer = 500
    Private d_d01_lendday(m30_code_countMax) As String  '貸出日
    Private d_d01_m22_code(m30_code_countMax) As String  '社員番号(利用者番号)
    Private d_d01_m22_name(m30_code_countMax) As String  '利用者
    Private d_d01_m30_code(m30_code_countMax) As String  '蔵書
    Private d_d01_j23_rname(m30_code_countMax) As String  '蔵書名

    ''' <summary>
    ''' Ten is only the starting value. SetupUserListArea_d01 replaces it with the number of data
    ''' rows that fit in the panel.
    ''' </summary>
    Private DispCountMax_m30 As Integer = 10         '表示可能な行数
    ''' <summary>
    ''' One-pixel gap between cells. It is added to each row height and column width when positions
    ''' are computed.
    ''' </summary>
    Private WakuWh As Integer = 1  '枠の幅（上下、左右）
    Private WakuWw As Integer = 1  '枠の幅（上下、左右）

    ''' <summary>
    ''' These are sized in SetupUserListArea_d01. Slot 0 is never filled because data rows run from
    ''' 1; row 0 of the grid is the header.
    ''' </summary>
    Private l_d01_lendday() As Label        '貸出日
    Private l_d01_m22_code() As Label        '利用者番号
    Private l_d01_m22_name() As Label        '貸出利用者名
    Private l_d01_m30_code() As Label        '蔵書
    Private l_d01_j23_rname() As Label        '蔵書名

    '------------------------------------------------------
    '１.１  ユーザーリストの準備
    '------------------------------------------------------
    Private Sub SetupUserListArea_d01()
        '--------------------------------------------
        '利用者用ラベル作成
        '--------------------------------------------
        '１行の高さから表示可能行数を求め設定する
        DispCountMax_m30 = (Pnl_UserListArea_d01.Height - WakuWh) \ (t_d01_lendday.Height + WakuWh) - 1

        ' The formula above counts whole rows (header height plus gap) that fit, then subtracts
        ' one for the header. For example, panel height 241 and header height 23 give (241-1)\24 =
        ' 10, minus 1 = 9 data rows.
        ReDim l_d01_lendday(DispCountMax_m30)                         '貸出日
        ReDim l_d01_m22_code(DispCountMax_m30)                        '利用者番号
        ReDim l_d01_m22_name(DispCountMax_m30)                        '貸出利用者名
        ReDim l_d01_m30_code(DispCountMax_m30)                        '蔵書
        ReDim l_d01_j23_rname(DispCountMax_m30)                       '蔵書名

        Dim lx, ly As Integer

        Dim LeftPointMax As Integer
        Dim d01_lendday_x As Integer = WakuWw
        ' Each column starts after the previous header's width plus one gap. For example, a date
        ' header 80 wide at x=1 puts the user-number column at 1+1+80 = 82.
        Dim d01_m22_code_x As Integer = d01_lendday_x + WakuWw + t_d01_lendday.Width
        Dim d01_m22_name_x As Integer = d01_m22_code_x + WakuWw + t_d01_m22_code.Width
        Dim d01_m30_code_x As Integer = d01_m22_name_x + WakuWw + t_d01_m22_name.Width
        Dim j23_rname_x As Integer = d01_m30_code_x + WakuWw + t_d01_m30_code.Width
        LeftPointMax = j23_rname_x + WakuWw + t_d01_j23_rname.Width

        ' The panel is resized to fit the header plus the computed rows exactly. With 9 rows and
        ' 24-pixel row pitch it becomes 1 + 10*24 = 241, so no partial row shows.
        Pnl_UserListArea_d01.Height = WakuWh + (DispCountMax_m30 + 1) * (t_d01_lendday.Height + WakuWh)
        Pnl_UserListArea_d01.Width = LeftPointMax

        'ヘッダー
        t_d01_lendday.Location = New Point(d01_lendday_x, 1)
        ' Headers sit at y=1, and the data labels below copy each header's X and size, so moving
        ' or resizing a header in the designer moves its whole column.
        t_d01_m22_code.Location = New Point(d01_m22_code_x, 1)
        t_d01_m22_name.Location = New Point(d01_m22_name_x, 1)
        t_d01_m30_code.Location = New Point(d01_m30_code_x, 1)
        t_d01_m30_code.Location = New Point(d01_m30_code_x, 1)
        t_d01_j23_rname.Location = New Point(j23_rname_x, 1)


        ' Row lx is placed at gap + lx*(row height + gap); lx = 0 would be the header's slot.
        For lx = 1 To DispCountMax_m30
            ly = WakuWh + lx * (t_d01_lendday.Height + WakuWh)

            '利用者用ラベル作成
            SetupUserListArea_lb(l_d01_lendday(lx), t_d01_lendday, ContentAlignment.MiddleCenter, ly, lx, Pnl_UserListArea_d01)                       '貸出日
            SetupUserListArea_lb(l_d01_m22_code(lx), t_d01_m22_code, ContentAlignment.MiddleLeft, ly, lx, Pnl_UserListArea_d01)                      '利用者番号
            SetupUserListArea_lb(l_d01_m22_name(lx), t_d01_m22_name, ContentAlignment.MiddleLeft, ly, lx, Pnl_UserListArea_d01)                      '貸出利用者名
            SetupUserListArea_lb(l_d01_m30_code(lx), t_d01_m30_code, ContentAlignment.MiddleLeft, ly, lx, Pnl_UserListArea_d01)                      '蔵書
            SetupUserListArea_lb(l_d01_j23_rname(lx), t_d01_j23_rname, ContentAlignment.MiddleLeft, ly, lx, Pnl_UserListArea_d01)                     '蔵書名

        Next
        ' The bar sits against the panel's right edge and starts below the header, so it spans
        ' only the data rows.
        VScrl_d01.Location = New Point(Pnl_UserListArea_d01.Location.X + Pnl_UserListArea_d01.Width, Pnl_UserListArea_d01.Location.Y + t_d01_lendday.Height + WakuWh)
        VScrl_d01.Height = Pnl_UserListArea_d01.Height - (t_d01_lendday.Height + WakuWh)

        ' The bar starts hidden. DispUserList_d01 shows it and widens Maximum once there are more
        ' entries than rows.
        VScrl_d01.Minimum = 1
        VScrl_d01.Maximum = DispCountMax_m30
        VScrl_d01.Value = 1
        VScrl_d01.LargeChange = DispCountMax_m30

        VScrl_d01.Visible = False
    End Sub
    '------------------------------------------------------
    '１.２．ユーザーリストの準備（利用者)
    '------------------------------------------------------
    Private Sub SetupUserListArea_lb(ByRef lbw As Label, ByVal lbm As Label, ByVal TextAlign As ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)
        ' lbw is ByRef, so the new label is stored straight into the caller's array slot. Tag
        ' keeps the row number, and the back colour is taken from lb_back.
        lbw = New Label
        lbw.Tag = i
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor
        lbw.TextAlign = TextAlign
        lbw.Text = ""    '表示しない
        pnl.Controls.Add(lbw)
    End Sub

    '-------------------------------------------
    '３．その他の初期処理
    '-------------------------------------------
    Private Sub Init2()
        SetupUserListArea_d01()
        ' The "return" panel is stacked on the spot of the "none selected" panel, so the check box
        ' handlers swap between them by visibility alone.
        pnl_Select_cb_return.Location = pnl_NotSelect_cb.Location
    End Sub

    Public Sub New()
        InitializeComponent()
        Init2()
    End Sub


    '----------------------------------------------
    '利用者リストの表示（ボリューム表示式)
    '----------------------------------------------
    Private ScrlBar_Active As Boolean = False
    ''' <summary>
    ''' With the list longer than the grid, Maximum becomes the entry count and LargeChange stays
    ''' the row count. WinForms lets the user reach at most Maximum - LargeChange + 1. For example,
    ''' 25 entries and 9 rows give a top value of 17, which shows indexes 16 to 24, the last rows.
    ''' </summary>
    Friend Sub DispUserList_d01()
        If DispCountMax_m30 < m30_code_count Then
            If VScrl_d01.Visible = False Then VScrl_d01.Visible = True
            If VScrl_d01.Maximum <> m30_code_count Then VScrl_d01.Maximum = m30_code_count
        Else
            VScrl_d01.Visible = False
        End If

        Dim i, ii As Integer
        For i = 1 To DispCountMax_m30
            ' Value 1 maps row 1 to index 0; in general row i shows index i + Value - 2.
            ii = i + VScrl_d01.Value - 1 - 1
            DispUserList1_d01(i, ii)
        Next
    End Sub
    '----  下位プロシージャー   -----------------------
    Private Sub DispUserList1_d01(ByVal i As Integer, ByVal ii As Integer)
        ' Rows past the end are blanked, so a shorter list leaves no stale text from an earlier
        ' display.
        If (0 <= ii And ii < m30_code_count) Then
            l_d01_lendday(i).Text = d_d01_lendday(ii)        '貸出日
            l_d01_m22_code(i).Text = d_d01_m22_code(ii)        '利用者番号
            l_d01_m22_name(i).Text = d_d01_m22_name(ii)        '貸出利用者名
            l_d01_m30_code(i).Text = d_d01_m30_code(ii)        '蔵書
            l_d01_j23_rname(i).Text = d_d01_j23_rname(ii)      '蔵書名
        Else
            l_d01_lendday(i).Text = ""        '貸出日
            l_d01_m22_code(i).Text = ""        '利用者番号
            l_d01_m22_name(i).Text = ""        '貸出利用者名
            l_d01_m30_code(i).Text = ""        '蔵書
            l_d01_j23_rname(i).Text = ""       '蔵書名
        End If
    End Sub
    '----  ボリュームトラックバー処理  ------------------
    Private Sub VScrl_d01_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl_d01.Scroll
        ' The flag keeps a nested Scroll event from redrawing while one is being handled.
        If ScrlBar_Active = False Then
            ScrlBar_Active = True
            ' Only EndScroll redraws. The other cases are empty and do nothing, so the grid
            ' refreshes once when movement ends, not while the thumb is dragged.
            Select Case e.Type
                Case ScrollEventType.SmallDecrement ' ユーザーが、スクロール バーの近くでスクロール ボックスから離れている矢印ボタンを 1 回クリックしました。
                Case ScrollEventType.SmallIncrement 'ユーザーが、スクロール バーの近くでスクロール ボックスに近い矢印ボタンを 1 回クリックしました。
                Case ScrollEventType.LargeDecrement 'ユーザーが、スクロール ボックスの上またはスクロール バーの左にあるスクロール バーをクリックしました。
                Case ScrollEventType.LargeIncrement 'ユーザーが、スクロール ボックスの下またはスクロール バーの右にあるスクロール バーをクリックしました。
                Case ScrollEventType.ThumbPosition 'スクロールが完了し、マウス ボタンが離されました。
                Case ScrollEventType.EndScroll 'スクロール ボックスの移動が終了しました。
                    DispUserList_d01()
            End Select
            ScrlBar_Active = False
        End If
    End Sub

    '---------------------------------------------------------------------
    '　転出実行処理
    '---------------------------------------------------------------------
    Private Sub ForceRetuebBook_loss(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                    ByVal m22_code As String, ByVal m30_code As String)

        Dim y_d01_code As Long
        Dim y_j23_count As Integer
        Dim Cnt As Long
        ' The lookup returns a count and fills y_d01_code from the book code. When no row is found
        ' (count 0), nothing is changed for that book.
        Cnt = JboxV5R2_Book.get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, y_d01_code, y_j23_count)
        If Cnt > 0 Then
            JboxV5R2_Book.d01_los(SQL_Con, y_d01_code)
        End If

    End Sub
    Private Sub ForceRetuebBook_unknown(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                    ByVal m22_code As String, ByVal m30_code As String)

        Dim y_d01_code As Long
        Dim y_j23_count As Integer
        Dim Cnt As Long
        Cnt = JboxV5R2_Book.get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, y_d01_code, y_j23_count)
        If Cnt > 0 Then
            ' Same lookup as the loss case; only the record call differs (d01_unk here).
            JboxV5R2_Book.d01_unk(SQL_Con, y_d01_code)
        End If

    End Sub
    Private Sub ForceRetuebBook_returnForce(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                    ByVal m22_code As String, ByVal m30_code As String)

        Dim y_d01_code As Long
        Dim y_j23_count As Integer
        Dim Cnt As Long
        Cnt = JboxV5R2_Book.get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, y_d01_code, y_j23_count)
        If Cnt > 0 Then
            ' Same lookup again, followed by d01_frc on the found record code.
            JboxV5R2_Book.d01_frc(SQL_Con, y_d01_code)
        End If

    End Sub

    '----------------------------------------------
    '処理対象者リストのクリア
    '----------------------------------------------
    Friend Sub ListClear_d01()
        ' Only the count is reset. Old array contents stay in memory but are out of reach, since
        ' reads stop at count-1 and later adds overwrite from slot 0.
        m30_code_count = 0
    End Sub
    '----------------------------------------------
    '処理対象者リストへの追加
    '----- d_d01_lendday, d_d01_m22_code, d_d01_m22_name, d_d01_m30_code, d_d01_j23_rname
    '----------------------------------------------
    Friend Sub ListAdd_d01_all(ByVal lendday As Date, ByVal m22_code As String, ByVal m22_name As String, ByVal m30_code As String, ByVal j23_rname As String)

        Dim s_lendday As String
        ' The zero-padded, fixed-width format lets the string comparison below order dates
        ' correctly. A default Date (year 0001) becomes blank.
        s_lendday = lendday.ToString("yyyy/MM/dd")
        If s_lendday < "1800/01/01" Then s_lendday = ""

        d_d01_lendday(m30_code_count) = s_lendday       '貸出日
        d_d01_m22_code(m30_code_count) = m22_code     '社員番号（利用者番号)
        d_d01_m22_name(m30_code_count) = m22_name     '利用者
        d_d01_m30_code(m30_code_count) = m30_code     '蔵書
        d_d01_j23_rname(m30_code_count) = j23_rname    '蔵書名

        ' Once the count reaches 500 it stops rising, so further adds keep overwriting slot 500,
        ' which the loops bounded by count-1 never read.
        If m30_code_count < m30_code_countMax Then
            m30_code_count = m30_code_count + 1
        End If
    End Sub

    '-------------------------------------------------------
    '全て転出更新
    '-------------------------------------------------------
    Friend Function MakeExecFile_d01_all(ByRef SQL_Con As SqlClient.SqlConnection, _
                                        ByVal FilePath As String, _
                                        ByVal FileName As String, _
                                        ByVal FileExt As String) As Boolean

        Try
            ' The name is path, name, "_", the run date as yyyyMMdd, then the extension, joined
            ' with no separator, so FilePath must end with one. AppendText creates the file or
            ' appends, so runs on the same day share one file.
            Using Sw As System.IO.StreamWriter = System.IO.File.AppendText(FilePath & FileName & "_" & Now.ToString("yyyyMMdd") & FileExt)

            ' Each run starts with a timestamp line and ends with a blank line, which separates
            ' runs in the shared daily file.
            Sw.WriteLine("#処理日時" & vbTab & Now.ToString("yyyyMMdd HH:mm:ss"))
            Dim i As Integer
            For i = 0 To m30_code_count - 1
                ' The check box handlers keep at most one box checked, so normally only one of
                ' these three branches runs per entry. The log line is written before the database
                ' call for that entry.
                If cb_loss.Checked Then
                    Sw.WriteLine(vbTab & "紛失" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m22_code(i) & vbTab & d_d01_m22_name(i) & vbTab & d_d01_m30_code(i) & vbTab & d_d01_j23_rname(i))
                    ForceRetuebBook_loss(SQL_Con, d_d01_m22_code(i), d_d01_m30_code(i))
                End If

                If cb_unknown.Checked Then
                    Sw.WriteLine(vbTab & "不明" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m22_code(i) & vbTab & d_d01_m22_name(i) & vbTab & d_d01_m30_code(i) & vbTab & d_d01_j23_rname(i))
                    ForceRetuebBook_unknown(SQL_Con, d_d01_m22_code(i), d_d01_m30_code(i))
                End If
                If cb_return.Checked Then
                    Sw.WriteLine(vbTab & "強制返却" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m22_code(i) & vbTab & d_d01_m22_name(i) & vbTab & d_d01_m30_code(i) & vbTab & d_d01_j23_rname(i))
                    ForceRetuebBook_returnForce(SQL_Con, d_d01_m22_code(i), d_d01_m30_code(i))
                End If
            Next
            Sw.WriteLine()
            End Using
        Catch ex As Exception
            ' Any exception, from the file or the database, ends the loop and returns False.
            ' Entries handled before it are not rolled back here.
            Return False
        End Try
        Return True
    End Function

    '---------------------------------------------------------------------
    'クリック処理
    '---------------------------------------------------------------------
    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        ' Closing here leaves TensyutuExec as it was, so the caller can tell a cancel from a
        ' confirm.
        Me.Close()
    End Sub

    Private Sub bt_exec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_exec.Click
        TensyutuExec = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checking one box clears the others. Clearing the last checked box disables bt_exec again.
    ''' </summary>
    Private Sub cb_loss_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_loss.CheckedChanged
        If cb_loss.Checked Then
            ' Clearing the other boxes fires their CheckedChanged handlers. Their ElseIf sees
            ' cb_loss checked and leaves the panels and button alone.
            cb_unknown.Checked = False
            cb_return.Checked = False
            pnl_Select_cb_return.Visible = False
            pnl_NotSelect_cb.Visible = False
            bt_exec.Enabled = True
        ElseIf Not cb_unknown.Checked AndAlso Not cb_return.Checked Then
            pnl_Select_cb_return.Visible = False
            pnl_NotSelect_cb.Visible = True
            bt_exec.Enabled = False
        End If
    End Sub
    Private Sub cb_unknown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_unknown.CheckedChanged
        If cb_unknown.Checked Then
            cb_loss.Checked = False
            cb_return.Checked = False
            pnl_Select_cb_return.Visible = False
            pnl_NotSelect_cb.Visible = False
            bt_exec.Enabled = True
        ElseIf Not cb_loss.Checked AndAlso Not cb_return.Checked Then
            pnl_Select_cb_return.Visible = False
            pnl_NotSelect_cb.Visible = True
            bt_exec.Enabled = False
        End If
    End Sub
    Private Sub cb_return_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_return.CheckedChanged
        ' Only this action shows pnl_Select_cb_return. It occupies the same spot as
        ' pnl_NotSelect_cb, which reappears when all three boxes end up cleared.
        If cb_return.Checked Then
            cb_loss.Checked = False
            cb_unknown.Checked = False
            pnl_Select_cb_return.Visible = True
            pnl_NotSelect_cb.Visible = False
            bt_exec.Enabled = True
        ElseIf Not cb_loss.Checked AndAlso Not cb_unknown.Checked Then
            pnl_Select_cb_return.Visible = False
            pnl_NotSelect_cb.Visible = True
            bt_exec.Enabled = False
        End If
    End Sub
End Class
