''' <summary>
''' Lets an operator choose one bulk action for a user's lent items and also release that user's
''' reserved items. The choice is logged to a dated text file and, for lent items, the matching
''' database action is run. Callers fill two in-memory lists with ListClear/ListAdd, redraw them
''' with DispUserList_d01/_d03, and after the form closes call MakeExecFile_d01/_d03. The
''' constructor builds each grid of row labels once, sized to fit its panel, and the display
''' routines then only change label text as the scroll bars move. Three check boxes act as a
''' mutually exclusive choice that gates the exec button and picks the action MakeExecFile_d01
''' applies to every lent row.
''' </summary>
Public Class Sys500_11_remove3

    ''' <summary>
    ''' Set True only by the exec button, so it stays False when the form is closed through cancel
    ''' or any other way.
    ''' </summary>
    Friend TensyutuExec As Boolean = False

    Dim m30_code_count As Integer = 0
    ''' <summary>
    ''' The list arrays are declared with this bound, giving slots 0 to 500, and the counts index
    ''' them from 0.
    ''' </summary>
    Const m30_code_countMax = 500
    'Structure　宣言できず。苦肉の策
    Dim d_d01_lendday(m30_code_countMax) As String
    Dim d_d01_m30_code(m30_code_countMax) As String
    Dim d_j23_rname(m30_code_countMax) As String

    'Structure　宣言できず。苦肉の策
    Dim j23_code_count As Integer = 0
    Const j23_code_countMax = 500
    'Structure　宣言できず。苦肉の策
    Dim d_d03_reserveday(m30_code_countMax) As String
    Dim d_d03_m23_code(m30_code_countMax) As String
    Dim d_d03_j23_rname(m30_code_countMax) As String


    '■表示人数(行数）
    Dim DispCountMax_m30 As Integer = 5
    ''' <summary>
    ''' One-pixel gap kept around and between cells; it is added to every row height and column
    ''' width in the layout arithmetic.
    ''' </summary>
    Dim WakuWh As Integer = 1
    Dim WakuWw As Integer = 1
    Dim l_d01_lendday() As Label
    Dim l_d01_m30_code() As Label
    Dim l_j23_rname() As Label

    '=========================================================================================
    Private Sub SetupUserListArea_d01()

        Dim i As Integer

        Dim xxw, x_d01_lendday, x_d01_m30_code, x_j23_rname As Integer
        ' Counts the rows that fit below the header row: a panel height of 120 and a header label
        ' height of 23 give (119 \ 24) - 1 = 3 data rows.
        DispCountMax_m30 = (Pnl_UserListArea.Height - WakuWh) \ (t_d01_lendday.Height + WakuWh) - 1

        ' The label arrays get indices 0 to DispCountMax_m30, but only 1 onward are filled; index
        ' 0 stays Nothing because the header labels take that place.
        ReDim l_d01_lendday(DispCountMax_m30)
        ReDim l_d01_m30_code(DispCountMax_m30)
        ReDim l_j23_rname(DispCountMax_m30)

        x_d01_lendday = WakuWw
        ' Columns are placed left to right from the header label widths, each starting one gap
        ' after the previous one ends.
        x_d01_m30_code = x_d01_lendday + WakuWw + t_d01_lendday.Width
        x_j23_rname = x_d01_m30_code + WakuWw + t_d01_m30_code.Width
        xxw = x_j23_rname + WakuWw + t_j23_rname.Width

        ' The panel is resized to hold whole rows exactly, so with the numbers above it becomes 1
        ' + 4 * 24 = 97 pixels and no partial row remains.
        Pnl_UserListArea.Height = WakuWh + (DispCountMax_m30 + 1) * (t_d01_lendday.Height + WakuWh)
        Pnl_UserListArea.Width = xxw

        t_d01_lendday.Location = New Point(x_d01_lendday, 1)
        t_d01_m30_code.Location = New Point(x_d01_m30_code, 1)
        t_j23_rname.Location = New Point(x_j23_rname, 1)

        Dim yy1 As Integer
        For i = 1 To DispCountMax_m30
            yy1 = WakuWh + i * (t_d01_lendday.Height + WakuWh)
            ' 32 and 16 are the ContentAlignment values MiddleCenter and MiddleLeft, so dates are
            ' centred and the other two columns are left-aligned.
            Call SetupUserListArea_lb(l_d01_lendday(i), t_d01_lendday, 32, yy1, i, Pnl_UserListArea)
            Call SetupUserListArea_lb(l_d01_m30_code(i), t_d01_m30_code, 16, yy1, i, Pnl_UserListArea)
            Call SetupUserListArea_lb(l_j23_rname(i), t_j23_rname, 16, yy1, i, Pnl_UserListArea)
        Next

        ' The scroll bar sits just right of the panel and spans only the data rows, starting below
        ' the header.
        VScrl_d01.Location = New Point(Pnl_UserListArea.Location.X + Pnl_UserListArea.Width, Pnl_UserListArea.Location.Y + t_d01_lendday.Height + WakuWh)
        VScrl_d01.Height = Pnl_UserListArea.Height - (t_d01_lendday.Height + WakuWh)
        VScrl_d01.Minimum = 1
        ' Starts with no scrolling range; DispUserList_d01 raises Maximum to the item count and
        ' shows the bar once the items outnumber the rows.
        VScrl_d01.Maximum = DispCountMax_m30
        VScrl_d01.Value = 1
        VScrl_d01.LargeChange = DispCountMax_m30
        VScrl_d01.Visible = False 'scroll bar

    End Sub
    '=========================================================================================
    Dim DispCountMax_j23 As Integer = 5
    Dim l_d03_reserveday() As Label
    Dim l_d03_m23_code() As Label
    Dim l_d03_j23_rname() As Label

    '=========================================================================================
    Private Sub SetupUserListArea_d03()

        Dim i As Integer

        Dim xxw, x_d03_reserveday, x_d03_m23_code, x_j23_rname As Integer
        ' Same layout arithmetic as SetupUserListArea_d01, applied to the reservation panel and
        ' its header labels.
        DispCountMax_j23 = (Pnl_UserListArea_d03.Height - WakuWh) \ (t_d03_reserveday.Height + WakuWh) - 1

        ReDim l_d03_reserveday(DispCountMax_j23)
        ReDim l_d03_m23_code(DispCountMax_j23)
        ReDim l_d03_j23_rname(DispCountMax_j23)

        x_d03_reserveday = WakuWw
        x_d03_m23_code = x_d03_reserveday + WakuWw + t_d03_reserveday.Width
        x_j23_rname = x_d03_m23_code + WakuWw + t_d03_m23_code.Width
        xxw = x_j23_rname + WakuWw + t_d03_j23_rname.Width

        Pnl_UserListArea_d03.Height = WakuWh + (DispCountMax_j23 + 1) * (t_d03_reserveday.Height + WakuWh)
        Pnl_UserListArea_d03.Width = xxw

        t_d03_reserveday.Location = New Point(x_d03_reserveday, 1)
        t_d03_m23_code.Location = New Point(x_d03_m23_code, 1)
        t_d03_j23_rname.Location = New Point(x_j23_rname, 1)

        Dim yy1 As Integer
        For i = 1 To DispCountMax_j23
            yy1 = WakuWh + i * (t_d03_reserveday.Height + WakuWh)
            Call SetupUserListArea_lb(l_d03_reserveday(i), t_d03_reserveday, 32, yy1, i, Pnl_UserListArea_d03)
            Call SetupUserListArea_lb(l_d03_m23_code(i), t_d03_m23_code, 16, yy1, i, Pnl_UserListArea_d03)
            Call SetupUserListArea_lb(l_d03_j23_rname(i), t_d03_j23_rname, 16, yy1, i, Pnl_UserListArea_d03)
        Next

        VScrl_d03.Location = New Point(Pnl_UserListArea_d03.Location.X + Pnl_UserListArea_d03.Width, Pnl_UserListArea_d03.Location.Y + t_d03_reserveday.Height + WakuWh)
        VScrl_d03.Height = Pnl_UserListArea_d03.Height - (t_d03_reserveday.Height + WakuWh)
        VScrl_d03.Minimum = 1
        VScrl_d03.Maximum = DispCountMax_j23
        VScrl_d03.Value = 1
        VScrl_d03.LargeChange = DispCountMax_j23
        VScrl_d03.Visible = False 'scroll bar

    End Sub
    '=========================== Private SetupUserListArea_lb ==========================
    Private Sub SetupUserListArea_lb(ByRef lbw As Label, ByVal lbm As Label, _
                    ByVal TextAlign As ContentAlignment, _
                    ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)

        ' lbw is ByRef, so the new label lands directly in the caller's array slot; Tag keeps its
        ' 1-based row number, and the header label supplies its x position and size.
        lbw = New Label
        lbw.Tag = i
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor
        lbw.TextAlign = TextAlign
        lbw.Text = ""
        pnl.Controls.Add(lbw)

    End Sub
    '===================================================================================
    Private Sub Init2()

        Call SetupUserListArea_d01()
        Call SetupUserListArea_d03()

        ' Places the return-option panel exactly over the "not selected" panel; the check-box
        ' handlers show at most one of them at a time.
        pnl_Select_cb_return.Location = pnl_NotSelect_cb.Location
    End Sub
    '=========================================================================================


    '=========================================================================================
    '=========================================================================================
    '=========================================================================================


    Public Sub New()
        Me.InitializeComponent()


        ' The layout reads designer controls, so it must run after InitializeComponent.
        Call Init2()
    End Sub
    '=========================================================================================
    '=========================================================================================
    '=========================================================================================

    Friend Sub DispUserList_d01()

        ' The scroll bar is shown only when the items outnumber the visible rows.
        If DispCountMax_m30 < m30_code_count Then
            If Not VScrl_d01.Visible Then VScrl_d01.Visible = True 'scroll bar
            If VScrl_d01.Maximum <> m30_code_count Then VScrl_d01.Maximum = m30_code_count
        Else
            VScrl_d01.Visible = False
        End If


        Dim i As Integer
        Dim ii, uu As Integer
        For i = 1 To DispCountMax_m30
            ' Value starts at 1, so row 1 shows item 0. With 10 items and 3 rows, LargeChange 3
            ' caps the reachable Value at 10 - 3 + 1 = 8, so the rows show items 7 to 9, the last
            ' ones.
            ii = i + VScrl_d01.Value - 1 - 1

            Call DispUserList1_d01(i, ii)
        Next
    End Sub

    Private Sub DispUserList1_d01(ByVal i As Integer, ByVal ii As Integer)

        ' Rows past the end of the list are blanked, so text from an earlier, longer list does not
        ' remain on screen.
        If 0 <= ii And ii < m30_code_count Then
            l_d01_lendday(i).Text = d_d01_lendday(ii)
            l_d01_m30_code(i).Text = d_d01_m30_code(ii)
            l_j23_rname(i).Text = d_j23_rname(ii)
        Else
            l_d01_lendday(i).Text = ""
            l_d01_m30_code(i).Text = ""
            l_j23_rname(i).Text = ""
        End If

    End Sub

    Friend Sub DispUserList_d03()
        If DispCountMax_j23 < j23_code_count Then
            If Not VScrl_d03.Visible Then VScrl_d03.Visible = True 'scroll bar
            If VScrl_d03.Maximum <> j23_code_count Then VScrl_d03.Maximum = j23_code_count
        Else
            VScrl_d03.Visible = False
        End If


        Dim i As Integer
        Dim ii, uu As Integer
        For i = 1 To DispCountMax_j23
            ii = i + VScrl_d03.Value - 1 - 1

            Call DispUserList1_d03(i, ii)
        Next
    End Sub

    Private Sub DispUserList1_d03(ByVal i As Integer, ByVal ii As Integer)

        If 0 <= ii And ii < j23_code_count Then
            l_d03_reserveday(i).Text = d_d03_reserveday(ii)
            l_d03_m23_code(i).Text = d_d03_m23_code(ii)
            l_d03_j23_rname(i).Text = d_d03_j23_rname(ii)
        Else
            l_d03_reserveday(i).Text = ""
            l_d03_m23_code(i).Text = ""
            l_d03_j23_rname(i).Text = ""
        End If

    End Sub

    Private Sub ForceRetuebBook_loss(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m30_code As String)

        Dim d01_code_from_m30 As Long
        Dim j23_code_from_m30 As Integer

        ' Looks up the lending record for the item code; a result of zero or less means there is
        ' nothing to act on, and the item is skipped silently.
        If get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, d01_code_from_m30, j23_code_from_m30) <= 0 Then
            Exit Sub
        End If

        d01_los(SQL_Con, d01_code_from_m30)
    End Sub

    Private Sub ForceRetuebBook_unknown(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m30_code As String)

        Dim d01_code_from_m30 As Long
        Dim j23_code_from_m30 As Integer

        If get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, d01_code_from_m30, j23_code_from_m30) <= 0 Then
            Exit Sub
        End If

        ' Same lookup and skip rule as ForceRetuebBook_loss, then d01_unk instead of d01_los.
        d01_unk(SQL_Con, d01_code_from_m30)
    End Sub
    Private Sub ForceRetuebBook_returnForce(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m30_code As String)

        Dim d01_code_from_m30 As Long
        Dim j23_code_from_m30 As Integer

        If get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, d01_code_from_m30, j23_code_from_m30) <= 0 Then
            Exit Sub
        End If

        ' Same lookup and skip rule as ForceRetuebBook_loss, then d01_frc.
        d01_frc(SQL_Con, d01_code_from_m30)
    End Sub
    ''' <summary>
    ''' Only the count is reset; old array contents stay but fall outside the range that display and
    ''' export read.
    ''' </summary>
    Friend Sub ListClear_d01()
        m30_code_count = 0
    End Sub

    Friend Sub ListAdd_d01(ByVal lendday As Date, ByVal m30_code As String, ByVal j23_rname As String)
        Dim s As String = lendday.ToString("yyyy/MM/dd")
        ' Fixed-width yyyy/MM/dd text sorts in date order, so any date before 1800, such as an
        ' unset Date whose year is 1, is shown as blank.
        If s < "1800/01/01" Then s = ""
        d_d01_lendday(m30_code_count) = s
        d_d01_m30_code(m30_code_count) = m30_code
        d_j23_rname(m30_code_count) = j23_rname

        ' The count never goes past the maximum.
        If m30_code_count < m30_code_countMax Then m30_code_count += 1
    End Sub

    Friend Sub ListClear_d03()
        j23_code_count = 0
    End Sub

    ''' <summary>
    ''' Fills the reservation list; the m30_code argument is stored in the d03 code column.
    ''' </summary>
    Friend Sub ListAdd_d03(ByVal resday As Date, ByVal m30_code As String, ByVal j23_rname As String)
        Dim s As String = resday.ToString("yyyy/MM/dd")
        If s < "1800/01/01" Then s = ""
        d_d03_reserveday(j23_code_count) = s
        d_d03_m23_code(j23_code_count) = m30_code
        d_d03_j23_rname(j23_code_count) = j23_rname

        If j23_code_count < j23_code_countMax Then j23_code_count += 1
    End Sub

    Friend Function MakeExecFile_d01(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m22_name As String, _
                                ByVal FilePath As String, ByVal FileName As String, ByVal FileExt As String) As Boolean
        Try
            ' Appends to one file per day, named path + name + "_" + yyyyMMdd + extension, so
            ' several runs on the same day add separate header blocks to the same file.
            Using sw As System.IO.StreamWriter = System.IO.File.AppendText(FilePath & FileName & "_" & Now.ToString("yyyyMMdd") & FileExt)

            sw.WriteLine("#処理日時" & vbTab & Now.ToString("yyyyMMdd HH:mm:ss"))
            sw.WriteLine("#利用者" & vbTab & m22_code & vbTab & m22_name)

            Dim i As Integer
            ' Each listed item gets one log line and one database action for every checked box;
            ' the check-box handlers keep at most one box checked.
            For i = 0 To m30_code_count - 1
                If cb_loss.Checked Then

                    sw.WriteLine(vbTab & "紛失" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m30_code(i) & vbTab & d_j23_rname(i))
                    Call ForceRetuebBook_loss(SQL_Con, m22_code, d_d01_m30_code(i))
                End If
                If cb_unknown.Checked Then

                    sw.WriteLine(vbTab & "不明" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m30_code(i) & vbTab & d_j23_rname(i))
                    Call ForceRetuebBook_unknown(SQL_Con, m22_code, d_d01_m30_code(i))
                End If
                If cb_return.Checked Then
                    sw.WriteLine(vbTab & "強制返却" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m30_code(i) & vbTab & d_j23_rname(i))
                    Call ForceRetuebBook_returnForce(SQL_Con, m22_code, d_d01_m30_code(i))
                End If
            Next
            sw.WriteLine()
            End Using
        Catch ex As Exception
            ' Any failure in opening the file, writing or the database calls returns False; lines
            ' and actions completed before the failure are not undone here.
            Return False
        End Try
        Return True
    End Function

    Friend Function MakeExecFile_d03(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m22_name As String, _
                                ByVal FilePath As String, ByVal FileName As String, ByVal FileExt As String) As Boolean
        Try
            Using sw As System.IO.StreamWriter = System.IO.File.AppendText(FilePath & FileName & "_" & Now.ToString("yyyyMMdd") & FileExt)

            sw.WriteLine("#処理日時" & vbTab & Now.ToString("yyyyMMdd HH:mm:ss"))
            sw.WriteLine("#利用者" & vbTab & m22_code & vbTab & m22_name)

            Dim i As Integer
            ' Reservation rows are only logged under a fixed label; this routine makes no database
            ' call.
            For i = 0 To j23_code_count - 1

                sw.WriteLine(vbTab & "取置解除" & vbTab & d_d03_reserveday(i) & vbTab & d_d03_m23_code(i) & vbTab & d_d03_j23_rname(i))
            Next
            sw.WriteLine()
            End Using
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Close()
    End Sub

    Private Sub bt_exec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_exec.Click
        TensyutuExec = True
        Close()
    End Sub

    Private Sub cb_loss_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_loss.CheckedChanged
        ' Checking one box unchecks the other two; their handlers then find this box checked and
        ' change nothing, so the panels and button end up as set here.
        If cb_loss.Checked Then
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
