''' <summary>
''' Shows a read-only, scrollable list of entries and can append all of them to a dated,
''' tab-separated log file. Each entry has a date, two codes and two names. Callers fill the list
''' with ListClear_d03 and then ListAdd_d03_all, and call DispUserList_d03 to paint it. Entries are
''' kept in parallel arrays at indexes 0 to count-1. The constructor builds a grid of row labels
''' sized from the panel and the header labels, and the scroll bar value picks which entries those
''' rows show. The exec button sets TensyutuExec before closing, while the cancel button only
''' closes.
''' </summary>
Public Class Sys500_11_remove2_all
    Inherits System.Windows.Forms.Form

    Friend TensyutuExec As Boolean = False
#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Call init2()

    End Sub

#End Region

#Region " ユーザー一覧 "
    ''' <summary>
    ''' Number of filled entries; valid data always sits at array indexes 0 to this count minus one.
    ''' </summary>
    Private j23_code_count As Integer = 0
    Private Const j23_code_countMax As Integer = 500
    ''' <summary>
    ''' Each array has j23_code_countMax+1 slots (0 to 500), so index 500 exists even though the
    ''' count stops at 500.
    ''' </summary>
    Private d_d03_reserveday(j23_code_countMax) As String
    Private d_d03_m22_code(j23_code_countMax) As String
    Private d_d03_m22_name(j23_code_countMax) As String
    Private d_d03_m23_code(j23_code_countMax) As String
    Private d_d03_j23_rname(j23_code_countMax) As String

    Private DispCountMax_j23 As Integer = 10
    Private WakuWh As Integer = 1
    Private WakuWw As Integer = 1
    Private l_d03_reserveday() As Label
    Private l_d03_m22_code() As Label
    Private l_d03_m22_name() As Label
    Private l_d03_m23_code() As Label
    Private l_d03_j23_rname() As Label

#End Region

#Region " ユーザー一覧の設定 "

    Private Sub SetupUserListArea_d03()
        Dim i As Int32
        Dim Waku_Y As Int32
        Dim X2 As Int32

        Dim X_reserveday As Int32
        Dim X_m22_code As Int32
        Dim X_m22_name As Int32
        Dim X_m23_code As Int32
        Dim X_j23_rname As Int32

        ' Rows are counted from the panel height, with each row being a header-label height plus a
        ' 1-pixel frame, and one row is kept for the header. Example: height 221 and header height
        ' 21 give 220\22-1 = 9 data rows.
        DispCountMax_j23 = (Pnl_UserListArea_d03.Height - WakuWh) \ (t_d03_reserveday.Height + WakuWh) - 1

        ' Row labels use indexes 1 to DispCountMax_j23; slot 0 stays Nothing because row 0 is the
        ' header.
        ReDim l_d03_reserveday(DispCountMax_j23)
        ReDim l_d03_m22_code(DispCountMax_j23)
        ReDim l_d03_m22_name(DispCountMax_j23)
        ReDim l_d03_m23_code(DispCountMax_j23)
        ReDim l_d03_j23_rname(DispCountMax_j23)

        X_reserveday = WakuWw
        X_m22_code = X_reserveday + WakuWw + t_d03_reserveday.Width
        X_m22_name = X_m22_code + WakuWw + t_d03_m22_code.Width
        X_m23_code = X_m22_name + WakuWw + t_d03_m22_name.Width
        X_j23_rname = X_m23_code + WakuWw + t_d03_m23_code.Width
        X2 = X_j23_rname + WakuWw + t_d03_j23_rname.Width

        ' Snaps the panel height to a whole number of rows, so 9 data rows plus the header give
        ' 1+10*22 = 221.
        Pnl_UserListArea_d03.Height = WakuWh + (DispCountMax_j23 + 1) * (t_d03_reserveday.Height + WakuWh)

        Pnl_UserListArea_d03.Width = X2
        t_d03_reserveday.Location = New Point(X_reserveday, 1)
        t_d03_m22_code.Location = New Point(X_m22_code, 1)
        t_d03_m22_name.Location = New Point(X_m22_name, 1)
        t_d03_m23_code.Location = New Point(X_m23_code, 1)
        t_d03_j23_rname.Location = New Point(X_j23_rname, 1)
        For i = 1 To DispCountMax_j23
            Waku_Y = WakuWh + i * (t_d03_reserveday.Height + WakuWh)
            Call Me.SetupUserListArea_lb(l_d03_reserveday(i), t_d03_reserveday, System.Drawing.ContentAlignment.MiddleCenter, Waku_Y, i, Pnl_UserListArea_d03)
            Call Me.SetupUserListArea_lb(l_d03_m22_code(i), t_d03_m22_code, System.Drawing.ContentAlignment.MiddleLeft, Waku_Y, i, Pnl_UserListArea_d03)
            Call Me.SetupUserListArea_lb(l_d03_m22_name(i), t_d03_m22_name, System.Drawing.ContentAlignment.MiddleLeft, Waku_Y, i, Pnl_UserListArea_d03)

            Call Me.SetupUserListArea_lb(l_d03_m23_code(i), t_d03_m23_code, System.Drawing.ContentAlignment.MiddleLeft, Waku_Y, i, Pnl_UserListArea_d03)
            Call Me.SetupUserListArea_lb(l_d03_j23_rname(i), t_d03_j23_rname, System.Drawing.ContentAlignment.MiddleLeft, Waku_Y, i, Pnl_UserListArea_d03)
        Next

        ' Places the scroll bar at the panel's right edge, below the header row, so it spans only
        ' the data rows.
        VScrl_d03.Location = New Point(Pnl_UserListArea_d03.Location.X + Pnl_UserListArea_d03.Width, Pnl_UserListArea_d03.Location.Y + t_d03_reserveday.Height + WakuWh)
        VScrl_d03.Height = Pnl_UserListArea_d03.Height - (t_d03_reserveday.Height + WakuWh)

        VScrl_d03.Minimum = 1
        VScrl_d03.Maximum = DispCountMax_j23
        VScrl_d03.Value = 1
        ' With Minimum 1 and LargeChange equal to the row count, the highest Value the user can
        ' reach is Maximum-rows+1.
        VScrl_d03.LargeChange = DispCountMax_j23
        VScrl_d03.Visible = False
    End Sub

    ''' <summary>
    ''' Each new label copies its x position and size from the matching header label, and its Tag
    ''' holds the row number.
    ''' </summary>
    Private Sub SetupUserListArea_lb(ByRef lbw As System.Windows.Forms.Label, ByVal lbm As System.Windows.Forms.Label, ByVal TextAlign As System.Drawing.ContentAlignment, ByVal y As Int32, ByVal i As Int32, ByRef pnl As System.Windows.Forms.Panel)

        lbw = New Label
        lbw.Tag = i
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor

        lbw.TextAlign = TextAlign
        lbw.Text = ""
        pnl.Controls.Add(lbw)
    End Sub

    Private Sub Init2()
        Call SetupUserListArea_d03()
    End Sub
#End Region

    Private ScrlBar_Active As Boolean = False
    Friend Sub DispUserList_d03()
        Dim i As Int32
        Dim ii As Int32


        ' The scroll bar appears only when the entries exceed the rows, and its Maximum is then
        ' set to the entry count so that the last entry can reach the bottom row.
        If Me.DispCountMax_j23 < j23_code_count Then
            If VScrl_d03.Visible = False Then VScrl_d03.Visible = True
            If VScrl_d03.Maximum <> j23_code_count Then VScrl_d03.Maximum = j23_code_count
        Else
            VScrl_d03.Visible = False
        End If

        For i = 1 To Me.DispCountMax_j23
            ' Maps screen row i to entry index i+Value-2. Example: with 25 entries and 9 rows the
            ' highest Value is 17, so row 9 shows index 9+17-2 = 24, which is the last entry.
            ii = i + VScrl_d03.Value - 1 - 1
            Call DispUserList1_d03(i, ii)
        Next
    End Sub
    Private Sub DispUserList1_d03(ByVal i As Integer, ByVal ii As Integer)

        ' Rows past the last entry, or before the first, are blanked so that stale text from an
        ' earlier scroll position does not remain.
        If 0 <= ii And ii < Me.j23_code_count Then
            l_d03_reserveday(i).Text = Me.d_d03_reserveday(ii)
            l_d03_m22_code(i).Text = Me.d_d03_m22_code(ii)
            l_d03_m22_name(i).Text = Me.d_d03_m22_name(ii)
            l_d03_m23_code(i).Text = Me.d_d03_m23_code(ii)
            l_d03_j23_rname(i).Text = Me.d_d03_j23_rname(ii)
        Else
            l_d03_reserveday(i).Text = ""
            l_d03_m22_code(i).Text = ""
            l_d03_m22_name(i).Text = ""
            l_d03_m23_code(i).Text = ""
            l_d03_j23_rname(i).Text = ""
        End If
    End Sub

    Private Sub VScrl_d03_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl_d03.Scroll
        ' Guards against re-entry while a redraw is in progress.
        If ScrlBar_Active = False Then
            ScrlBar_Active = True
            ' Every scroll type except EndScroll is ignored, so the list repaints only when a
            ' scroll action finishes.
            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    DispUserList_d03()
            End Select
            ScrlBar_Active = False
        End If
    End Sub

    Friend Sub ListClear_d03()
        ' The count and the scroll position are reset. Old strings stay in the arrays but are out of range for display
        ' and logging.
        j23_code_count = 0
        VScrl_d03.Value = VScrl_d03.Minimum
    End Sub
    Friend Sub ListAdd_d03_all(ByVal resday As Date, ByVal m22_code As String, ByVal m22_name As String, ByVal m30_code As String, ByVal j23_rname As String)

        Dim sResday As String
        sResday = resday.ToString("yyyy/MM/dd")
        ' The formatted date is compared as a string, so an early date such as the default
        ' 0001/01/01 sorts before 1800/01/01 and is stored as blank.
        If sResday < "1800/01/01" Then sResday = ""

        d_d03_reserveday(j23_code_count) = sResday

        d_d03_m22_code(j23_code_count) = m22_code
        d_d03_m22_name(j23_code_count) = m22_name

        d_d03_m23_code(j23_code_count) = m30_code
        d_d03_j23_rname(j23_code_count) = j23_rname
        ' Once the count reaches 500 it stops growing, and each further call overwrites slot 500,
        ' which lies outside the displayed and logged range.
        If j23_code_count < j23_code_countMax Then
            j23_code_count = j23_code_count + 1
        End If
    End Sub

    Friend Overloads Function MakeExecFile_d03_all(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByVal FilePath As String _
                                  , ByVal FileName As String, ByVal FileExt As String _
                                   ) As Boolean
        Dim i As Int32
        Try
            ' Appends to one file per day, named path+name+"_"+yyyyMMdd+extension, so several runs
            ' on the same day add blocks to the same file.
            Using sw As System.IO.StreamWriter = System.IO.File.AppendText(FilePath & FileName & "_" & Now.ToString("yyyyMMdd") & FileExt)

            sw.WriteLine("#処理日時" & vbTab & Now.ToString("yyyyMMdd HH:mm:ss"))

            ' Every entry is written, not just the visible rows. The field order is code, name,
            ' date, second code and second name, which differs from the on-screen column order.
            For i = 0 To Me.j23_code_count - 1
                sw.WriteLine( _
                    vbTab & "取置解除" & _
                    vbTab & Me.d_d03_m22_code(i) & _
                    vbTab & Me.d_d03_m22_name(i) & _
                    vbTab & Me.d_d03_reserveday(i) & _
                    vbTab & Me.d_d03_m23_code(i) & _
                    vbTab & Me.d_d03_j23_rname(i) _
                    )
            Next
            ' A blank line ends each run's block in the shared daily file.
            sw.WriteLine()
            End Using
        Catch ex As Exception
            ' Any failure while opening or writing the file is reported only as False, and the
            ' exception itself is discarded.
            Return False
        End Try
        Return True
    End Function

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_exec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_exec.Click
        ' The flag is set before closing so that it can be read after the form closes; closing by
        ' any other path leaves it False.
        Me.TensyutuExec = True
        Me.Close()
    End Sub

End Class
