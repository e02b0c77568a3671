' A form that lists up to 500 loaned items (lend date, m30 code, j23 name) and lets the user pick
' one action for all of them: loss, unknown or forced return. The caller fills the list with
' ListClear_d01 and ListAdd_d01, then calls DispUserList_d01, which copies the scrolled window of
' rows into a label grid built at construction. The check-box handlers keep at most one action
' checked and enable exec only while one is. After the form closes, TensyutuExec tells whether
' exec was pressed, and MakeExecFile_d01 logs each row to a daily file and applies the chosen
' action to it.
Option Strict Off
Option Explicit On
Public Class Sys500_11_remove1

    ''' <summary>
    ''' Set only by the exec button, so it can be read after Close to tell exec from cancel.
    ''' </summary>
    Friend TensyutuExec As Boolean = False

    ''' <summary>
    ''' Number of valid rows in the d_d01_ arrays, from 0 to m30_code_countMax.
    ''' </summary>
    Private m30_code_count As Integer = 0
    Private Const m30_code_countMax As Integer = 500
    ''' <summary>
    ''' Declared with upper bound 500, so each array has 501 slots, indexes 0 to 500.
    ''' </summary>
    Dim d_d01_lendday(m30_code_countMax) As String
    Dim d_d01_m30_code(m30_code_countMax) As String
    Dim d_d01_j23_rname(m30_code_countMax) As String

    ''' <summary>
    ''' Replaced in SetupUserListArea_d01 by the number of rows that fit in the panel.
    ''' </summary>
    Private DispCountMax_m30 As Integer = 10
    ''' <summary>
    ''' One-pixel gap between rows (Wh) and between columns (Ww).
    ''' </summary>
    Private WakuWh As Integer = 1
    Private WakuWw As Integer = 1

    ''' <summary>
    ''' Indexed 1 to DispCountMax_m30. Slot 0 stays Nothing because the t_d01_ header labels take
    ''' row 0.
    ''' </summary>
    Dim l_d01_lendday() As Windows.Forms.Label
    Dim l_d01_m30_code() As Windows.Forms.Label
    Dim l_d01_j23_rname() As Windows.Forms.Label

#Region "「ユーザリスト」表示部"
    ''' <summary>
    ''' Works out the row count from the panel's designer height, shrinks the panel to fit that
    ''' count exactly, and builds one label per cell.
    ''' </summary>
    Private Sub SetupUserListArea_d01()

        '「ユーザリスト」表示部にいくつ表示できるか計算
        DispCountMax_m30 = _
                (Pnl_UserListArea_d01.Height - WakuWh) \ (t_d01_lendday.Height + WakuWh) - 1

        'ラベルの配列を再定義
        ReDim l_d01_lendday(DispCountMax_m30)
        ReDim l_d01_m30_code(DispCountMax_m30)
        ReDim l_d01_j23_rname(DispCountMax_m30)

        Dim i, x1, x2, x3, x4 As Integer

        '****************************************************************************
        x1 = WakuWw
        ' Each column starts one gap after the previous column's width. x4 ends up as the total
        ' width.
        x2 = x1 + WakuWw + t_d01_lendday.Width
        x3 = x2 + WakuWw + t_d01_m30_code.Width
        x4 = x3 + WakuWw + t_d01_j23_rname.Width

        ' Header plus DispCountMax_m30 rows, each row being height plus gap. With the example, 1 +
        ' 10 * 22 = 221.
        Pnl_UserListArea_d01.Height = WakuWh + (DispCountMax_m30 + 1) * (t_d01_lendday.Height + WakuWh)
        Pnl_UserListArea_d01.Width = x4

        t_d01_lendday.Location = New Point(x1, 1)
        t_d01_m30_code.Location = New Point(x2, 1)
        t_d01_j23_rname.Location = New Point(x3, 1)

        For i = 1 To DispCountMax_m30
            ' Row i sits i full row pitches below the top, so row 1 starts just under the header.
            Dim y As Integer = WakuWh + (i) * (t_d01_lendday.Height + WakuWh)
            SetupUserListArea_lb(l_d01_lendday(i), t_d01_lendday, System.Drawing.ContentAlignment.MiddleCenter, y, i, Pnl_UserListArea_d01)
            SetupUserListArea_lb(l_d01_m30_code(i), t_d01_m30_code, System.Drawing.ContentAlignment.MiddleLeft, y, i, Pnl_UserListArea_d01)
            SetupUserListArea_lb(l_d01_j23_rname(i), t_d01_j23_rname, System.Drawing.ContentAlignment.MiddleLeft, y, i, Pnl_UserListArea_d01)
        Next i
        ' Placed against the panel's right edge, starting below the header, so it spans only the
        ' data rows.
        VScrl_d01.Location = New Point(Pnl_UserListArea_d01.Location.X + Pnl_UserListArea_d01.Width, Pnl_UserListArea_d01.Location.Y + t_d01_lendday.Height + WakuWh)
        VScrl_d01.Height = Pnl_UserListArea_d01.Height - (t_d01_lendday.Height + WakuWh)
        VScrl_d01.Minimum = 1
        ' DispUserList_d01 raises Maximum to the item count once the list overflows. The bar stays
        ' hidden until then.
        VScrl_d01.Maximum = DispCountMax_m30
        VScrl_d01.Value = 1
        VScrl_d01.LargeChange = DispCountMax_m30
        VScrl_d01.Visible = False

        '****************************************************************************
    End Sub

    ''' <summary>
    ''' Copies position, size and alignment from the header label lbm, so each cell lines up under
    ''' its column title. The Tag holds the row number.
    ''' </summary>
    Private Sub SetupUserListArea_lb(ByRef lbw As Windows.Forms.Label, ByVal lbm As Windows.Forms.Label, ByVal TextAlign As System.Drawing.ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Windows.Forms.Panel)
        lbw = New Windows.Forms.Label
        lbw.Tag = i 'このコントロールのインデックスを設定
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor
        lbw.TextAlign = TextAlign
        lbw.Text = ""
        pnl.Controls.Add(lbw)
    End Sub
#End Region

    Private Sub Init2()
        SetupUserListArea_d01()
        ' pnl_Select_cb_return and pnl_NotSelect_cb share one spot, and the check-box handlers
        ' show at most one of them.
        Me.pnl_Select_cb_return.Location = Me.pnl_NotSelect_cb.Location
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Must run after InitializeComponent, because the layout reads the designer controls'
        ' sizes.
        Init2()
    End Sub

    ''' <summary>
    ''' Shows or hides the scroll bar from the item count, then fills every visible row from the
    ''' scroll position.
    ''' </summary>
    Friend Sub DispUserList_d01()
        Dim i, ii, ua As Integer

        If DispCountMax_m30 < m30_code_count Then
            If VScrl_d01.Visible = False Then
                VScrl_d01.Visible = True
            End If
            If VScrl_d01.Maximum <> m30_code_count Then
                VScrl_d01.Maximum = m30_code_count
            End If
        Else
            VScrl_d01.Visible = False
        End If

        For i = 1 To DispCountMax_m30
            ' Value 1 maps row 1 to item 0. With Maximum = count and LargeChange = rows, the
            ' highest value the bar reaches is count - rows + 1, which puts the last row on item
            ' count - 1.
            ii = i + VScrl_d01.Value - 1 - 1
            DispUserList1_d01(i, ii)
        Next i
    End Sub

    '「ユーザリスト」表示部を１行表示
    Private Sub DispUserList1_d01(ByVal i As Integer, ByVal ii As Integer)

        ' Rows past the end of the list, or an index below 0, get blanked so text from an earlier
        ' fill does not linger.
        If 0 <= ii And ii < m30_code_count Then
            l_d01_lendday(i).Text = d_d01_lendday(ii)
            l_d01_m30_code(i).Text = d_d01_m30_code(ii)
            l_d01_j23_rname(i).Text = d_d01_j23_rname(ii)
        Else
            l_d01_lendday(i).Text = ""
            l_d01_m30_code(i).Text = ""
            l_d01_j23_rname(i).Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Looks up d01_code from the m30 code and calls d01_los only when the lookup returns a
    ''' positive value. If it does not, nothing happens for that item.
    ''' </summary>
    Private Sub ForceRetuebBook_loss(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m30_code As String)
        Dim d01_code As Long
        Dim j23_code As Integer
        If JboxV5R2_Book.get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, d01_code, j23_code) > 0 Then
            JboxV5R2_Book.d01_los(SQL_Con, d01_code)
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as the loss routine, followed by d01_unk.
    ''' </summary>
    Private Sub ForceRetuebBook_unknown(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m30_code As String)
        Dim d01_code As Long
        Dim j23_code As Integer
        If JboxV5R2_Book.get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, d01_code, j23_code) > 0 Then
            JboxV5R2_Book.d01_unk(SQL_Con, d01_code)
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as the loss routine, followed by d01_frc.
    ''' </summary>
    Private Sub ForceRetuebBook_returnForce(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m30_code As String)
        Dim d01_code As Long
        Dim j23_code As Integer
        If JboxV5R2_Book.get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, d01_code, j23_code) > 0 Then
            JboxV5R2_Book.d01_frc(SQL_Con, d01_code)
        End If
    End Sub

    Friend Sub ListClear_d01()
        ' Only the count is reset. Old array contents stay in place but fall outside the valid
        ' range.
        m30_code_count = 0
    End Sub

    ''' <summary>
    ''' Appends one row at index m30_code_count.
    ''' </summary>
    Friend Sub ListAdd_d01(ByVal lendday As Date, ByVal m30_code As String, ByVal j23_rname As String)
        Dim ds As String = lendday.ToString("yyyy/MM/dd")
        ' The fixed-width yyyy/MM/dd text sorts like the date, so this blanks dates before 1800,
        ' for example Date.MinValue as 0001/01/01.
        If ds < "1800/01/01" Then ds = ""

        d_d01_lendday(m30_code_count) = ds
        d_d01_m30_code(m30_code_count) = m30_code
        d_d01_j23_rname(m30_code_count) = j23_rname

        ' Once the count reaches 500, further rows go into slot 500 without being counted, so they
        ' are neither shown nor processed.
        If m30_code_count < m30_code_countMax Then m30_code_count = m30_code_count + 1
    End Sub

    ''' <summary>
    ''' Returns False if any exception occurs. Rows already logged and applied before the exception
    ''' are not undone here.
    ''' </summary>
    Friend Function MakeExecFile_d01(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m22_name As String, ByVal FilePath As String, ByVal FileName As String, ByVal FileExt As String) As Boolean
        Dim i As Integer

        Try
            ' AppendText adds to one file per day, such as path + name + "_20240101" + ext, so
            ' repeated runs on the same day accumulate.
            Using sw As System.IO.StreamWriter = System.IO.File.AppendText(FilePath & FileName & "_" & Now.ToString("yyyyMMdd") & FileExt)
            sw.WriteLine("#処理日時" & vbTab & Now.ToString("yyyyMMdd HH:mm:ss"))
            sw.WriteLine("#利用者" & vbTab & m22_code & vbTab & m22_name)

            For i = 0 To m30_code_count - 1
                If cb_loss.Checked = True Then
                    ' Each line is written before its database call, so a row whose action throws
                    ' is still logged.
                    sw.WriteLine(vbTab & "紛失" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m30_code(i) & vbTab & d_d01_j23_rname(i))
                    ForceRetuebBook_loss(SQL_Con, m22_code, d_d01_m30_code(i))

                End If
                If cb_unknown.Checked = True Then
                    sw.WriteLine(vbTab & "不明" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m30_code(i) & vbTab & d_d01_j23_rname(i))
                    ForceRetuebBook_unknown(SQL_Con, m22_code, d_d01_m30_code(i))

                End If
                ' The handlers keep the boxes exclusive, so normally only one action is logged and
                ' applied per row.
                If cb_return.Checked = True Then
                    sw.WriteLine(vbTab & "強制返却" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m30_code(i) & vbTab & d_d01_j23_rname(i))
                    ForceRetuebBook_returnForce(SQL_Con, m22_code, d_d01_m30_code(i))

                End If
            Next
            ' A blank line closes this run's block in the daily file.
            sw.WriteLine()
            End Using
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_exec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_exec.Click
        TensyutuExec = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clearing another box from inside this handler fires that box's handler with Checked False.
    ''' Its ElseIf then sees this box checked and leaves the panels and button alone.
    ''' </summary>
    Private Sub cb_loss_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_loss.CheckedChanged
        ' Checking one box clears the others. Clearing the last checked box disables the exec button.
        If Me.cb_loss.Checked = True Then
            Me.cb_unknown.Checked = False
            Me.cb_return.Checked = False
            Me.pnl_Select_cb_return.Visible = False
            Me.pnl_NotSelect_cb.Visible = False
            Me.bt_exec.Enabled = True
        ElseIf Me.cb_unknown.Checked = False And Me.cb_return.Checked = False Then
            Me.pnl_Select_cb_return.Visible = False
            Me.pnl_NotSelect_cb.Visible = True
            Me.bt_exec.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as cb_loss.
    ''' </summary>
    Private Sub cb_unknown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_unknown.CheckedChanged
        If Me.cb_unknown.Checked = True Then
            Me.cb_loss.Checked = False
            Me.cb_return.Checked = False
            Me.pnl_Select_cb_return.Visible = False
            Me.pnl_NotSelect_cb.Visible = False
            Me.bt_exec.Enabled = True
        ElseIf Me.cb_loss.Checked = False And Me.cb_return.Checked = False Then
            Me.pnl_Select_cb_return.Visible = False
            Me.pnl_NotSelect_cb.Visible = True
            Me.bt_exec.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other two boxes, forced return shows pnl_Select_cb_return when checked.
    ''' </summary>
    Private Sub cb_return_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_return.CheckedChanged
        If Me.cb_return.Checked = True Then
            Me.cb_loss.Checked = False
            Me.cb_unknown.Checked = False
            Me.pnl_Select_cb_return.Visible = True
            Me.pnl_NotSelect_cb.Visible = False
            Me.bt_exec.Enabled = True
        ElseIf Me.cb_loss.Checked = False And Me.cb_unknown.Checked = False Then
            Me.pnl_Select_cb_return.Visible = False
            Me.pnl_NotSelect_cb.Visible = True
            Me.bt_exec.Enabled = False
        End If
    End Sub
End Class
