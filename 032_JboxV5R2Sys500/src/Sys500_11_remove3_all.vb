' Shows two in-memory lists (lent copies and held reservations) as scrolling grids of labels, lets
' the user pick exactly one of three actions by checkbox, and on request writes an appended, dated
' log file. For lent copies, that log step also applies a per-copy database update. The
' constructor sizes the label grids to their panels. Callers fill a list with
' ListClear_d01/ListAdd_d01_all (or the d03 pair) and repaint it with DispUserList_d01/_d03, and
' the scroll bars repaint when a scroll ends. The exec button only sets TensyutuExec and closes;
' the MakeExecFile functions do the file and database work when called.
Option Explicit On

Public Class Sys500_11_remove3_all

    ''' <summary>
    ''' Set to True only by the exec button, so code reading it after the form closes can tell an
    ''' exec close from any other close.
    ''' </summary>
    Friend TensyutuExec As Boolean = False

#Region " 画面共通処理 "
#Region " Form初期化 "
    Private Sub SetupUserListArea_d01()

        Dim DispCountMax As Integer
        ' Rows that fit = (panel height minus top border) integer-divided by row pitch (label
        ' height plus gap), minus one for the header row. E.g. panel 130, label 20, WakuWh 1:
        ' (130-1)\21 = 6, minus 1 = 5 data rows.
        DispCountMax = (Pnl_UserListArea_d01.Height - WakuWh) \ (t_d01_lendday.Height + WakuWh) - 1
        DispCountMax_m30 = DispCountMax

        ' Arrays span 0..DispCountMax but only 1..DispCountMax get labels; row 0 is the designer's
        ' header label, so element 0 stays Nothing.
        ReDim l_d01_lendday(DispCountMax)
        ReDim l_d01_m22_code(DispCountMax)
        ReDim l_d01_m22_name(DispCountMax)
        ReDim l_d01_m30_code(DispCountMax)
        ReDim l_d01_j23_rname(DispCountMax)

        Dim i As New Integer

        Dim u As New Integer
        ' u..z are running x offsets: each column starts one WakuWw gap after the previous
        ' column's right edge, and z ends up as the total width. E.g. widths 80 and 60 give u=1,
        ' v=82, w=143.
        u = WakuWw
        Dim v As New Integer
        v = u + WakuWw + t_d01_lendday.Width
        Dim w As New Integer
        w = v + WakuWw + t_d01_m22_code.Width
        Dim x As New Integer
        x = w + WakuWw + t_d01_m22_name.Width
        Dim y As New Integer
        y = x + WakuWw + t_d01_m30_code.Width
        Dim z As New Integer
        z = y + WakuWw + t_d01_j23_rname.Width

        Dim iw As New Integer
        ' Shrinks the panel to an exact multiple of the row pitch so no partial row shows; with
        ' the numbers above, 1 + 6*21 = 127 instead of 130.
        Pnl_UserListArea_d01.Height = WakuWh + (DispCountMax + 1) * (t_d01_lendday.Height + WakuWh)
        Pnl_UserListArea_d01.Width = z

        t_d01_lendday.Location = New Point(u, 1)
        t_d01_m22_code.Location = New Point(v, 1)
        t_d01_m22_name.Location = New Point(w, 1)
        t_d01_m30_code.Location = New Point(x, 1)
        t_d01_m30_code.Location = New Point(x, 1)
        t_d01_j23_rname.Location = New Point(y, 1)

        For i = 1 To DispCountMax
            ' Top of data row i, one pitch per row below the header at y=1; row 1 lands at 22 with
            ' a 20-pixel label and 1-pixel gap.
            iw = WakuWh + i * (t_d01_lendday.Height + WakuWh)
            Call SetupUserListArea_lb(l_d01_lendday(i), t_d01_lendday, ContentAlignment.MiddleCenter, iw, i, Pnl_UserListArea_d01)
            Call SetupUserListArea_lb(l_d01_m22_code(i), t_d01_m22_code, ContentAlignment.MiddleLeft, iw, i, Pnl_UserListArea_d01)
            Call SetupUserListArea_lb(l_d01_m22_name(i), t_d01_m22_name, ContentAlignment.MiddleLeft, iw, i, Pnl_UserListArea_d01)
            Call SetupUserListArea_lb(l_d01_m30_code(i), t_d01_m30_code, ContentAlignment.MiddleLeft, iw, i, Pnl_UserListArea_d01)
            Call SetupUserListArea_lb(l_d01_j23_rname(i), t_d01_j23_rname, ContentAlignment.MiddleLeft, iw, i, Pnl_UserListArea_d01)
        Next

        ' The bar sits against the panel's right edge and starts below the header, so it spans
        ' only the data rows.
        VScrl_d01.Location = New Point(Pnl_UserListArea_d01.Location.X + Pnl_UserListArea_d01.Width, Pnl_UserListArea_d01.Location.Y + t_d01_lendday.Height + WakuWh)
        VScrl_d01.Height = Pnl_UserListArea_d01.Height - (t_d01_lendday.Height + WakuWh)
        ' With LargeChange equal to the visible row count, the highest Value a user can reach is
        ' Maximum - LargeChange + 1. So once Maximum is set to the item count (12 items, 5 rows),
        ' Value runs 1..8 and the last screen shows items 7..11.
        VScrl_d01.Minimum = 1
        VScrl_d01.Maximum = DispCountMax_m30
        VScrl_d01.Value = 1
        VScrl_d01.LargeChange = DispCountMax_m30
        VScrl_d01.Visible = False
    End Sub
    Private Sub SetupUserListArea_d03()

        Dim DispCountMax As Integer
        DispCountMax = (Pnl_UserListArea_d03.Height - WakuWh) \ (t_d03_reserveday.Height + WakuWh) - 1
        DispCountMax_j23 = DispCountMax

        ReDim l_d03_reserveday(DispCountMax)
        ReDim l_d03_m22_code(DispCountMax)
        ReDim l_d03_m22_name(DispCountMax)
        ReDim l_d03_m23_code(DispCountMax)
        ReDim l_d03_j23_rname(DispCountMax)

        Dim i As New Integer

        Dim u As New Integer
        u = WakuWw
        Dim v As New Integer
        v = u + WakuWw + t_d03_reserveday.Width
        Dim w As New Integer
        w = v + WakuWw + t_d03_m22_code.Width
        Dim x As New Integer
        x = w + WakuWw + t_d03_m22_name.Width
        Dim y As New Integer
        y = x + WakuWw + t_d03_m23_code.Width
        Dim z As New Integer
        z = y + WakuWw + t_d03_j23_rname.Width

        Dim iw As New Integer
        Pnl_UserListArea_d03.Height = WakuWh + (DispCountMax + 1) * (t_d03_reserveday.Height + WakuWh)
        Pnl_UserListArea_d03.Width = z

        t_d03_reserveday.Location = New Point(u, 1)
        t_d03_m22_code.Location = New Point(v, 1)
        t_d03_m22_name.Location = New Point(w, 1)
        t_d03_m23_code.Location = New Point(x, 1)
        t_d03_j23_rname.Location = New Point(y, 1)

        For i = 1 To DispCountMax
            iw = WakuWh + i * (t_d03_reserveday.Height + WakuWh)
            Call SetupUserListArea_lb(l_d03_reserveday(i), t_d03_reserveday, ContentAlignment.MiddleCenter, iw, i, Pnl_UserListArea_d03)
            Call SetupUserListArea_lb(l_d03_m22_code(i), t_d03_m22_code, ContentAlignment.MiddleLeft, iw, i, Pnl_UserListArea_d03)
            Call SetupUserListArea_lb(l_d03_m22_name(i), t_d03_m22_name, ContentAlignment.MiddleLeft, iw, i, Pnl_UserListArea_d03)
            Call SetupUserListArea_lb(l_d03_m23_code(i), t_d03_m23_code, ContentAlignment.MiddleLeft, iw, i, Pnl_UserListArea_d03)
            Call SetupUserListArea_lb(l_d03_j23_rname(i), t_d03_j23_rname, ContentAlignment.MiddleLeft, iw, i, Pnl_UserListArea_d03)
        Next

        VScrl_d03.Location = New Point(Pnl_UserListArea_d03.Location.X + Pnl_UserListArea_d03.Width, Pnl_UserListArea_d03.Location.Y + t_d03_reserveday.Height + WakuWh)
        VScrl_d03.Height = Pnl_UserListArea_d03.Height - (t_d03_reserveday.Height + WakuWh)
        VScrl_d03.Minimum = 1
        VScrl_d03.Maximum = DispCountMax_j23
        VScrl_d03.Value = 1
        VScrl_d03.LargeChange = DispCountMax_j23
        VScrl_d03.Visible = False
    End Sub
    ''' <summary>
    ''' Builds one data cell: a new Label with the template's x and size, placed at row offset y,
    ''' with the row number in Tag and blank text, then added to the panel. lbw is ByRef so the new
    ''' Label lands in the caller's array slot.
    ''' </summary>
    Private Sub SetupUserListArea_lb(ByRef lbw As Label, ByVal lbm As Label, ByVal TextAlign As ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)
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
        Call SetupUserListArea_d01()
        Call SetupUserListArea_d03()
        ' Puts the panel shown when "return" is chosen exactly over the panel shown when nothing
        ' is chosen; the checkbox handlers swap their visibility in that one spot.
        pnl_Select_cb_return.Location = pnl_NotSelect_cb.Location
    End Sub
#End Region

#Region " 構築・破棄 "
    Sub New()

        ' Must run before Init2, which reads the designer controls' sizes and positions to lay out
        ' the grids.
        Call InitializeComponent()

        Call Init2()

    End Sub
#End Region
#End Region

#Region " 蔵書リスト用 "
    '=======================================================================================
    ' m22利用者 + m30本番号
    Private m30_code_count As Integer = 0
    ''' <summary>
    ''' Arrays declared with this bound have 501 slots (0..500) while the count is capped at 500.
    ''' </summary>
    Private Const m30_code_countMax = 500
    Private d_d01_lendday(m30_code_countMax) As String
    Private d_d01_m22_code(m30_code_countMax) As String
    Private d_d01_m22_name(m30_code_countMax) As String
    Private d_d01_m30_code(m30_code_countMax) As String
    Private d_d01_j23_rname(m30_code_countMax) As String
    ''' <summary>
    ''' Placeholder until SetupUserListArea_d01 replaces it with the number of rows that fit; the
    ''' paint loop and the scroll bar both use it.
    ''' </summary>
    Private DispCountMax_m30 As Integer = 5

    ' m22利用者 + j23稿本
    Private j23_code_count As Integer = 0
    ''' <summary>
    ''' Same sizing rule as the lent-copy list: 501 slots with the count capped at 500.
    ''' </summary>
    Private Const j23_code_countMax = 500
    Private d_d03_reserveday(j23_code_countMax) As String
    Private d_d03_m22_code(j23_code_countMax) As String
    Private d_d03_m22_name(j23_code_countMax) As String
    Private d_d03_m23_code(j23_code_countMax) As String
    Private d_d03_j23_rname(j23_code_countMax) As String
    Private DispCountMax_j23 As Integer = 5
    '=======================================================================================

    '=======================================================================================
    ' リストから表示
    Private WakuWh As Integer = 1
    ''' <summary>
    ''' Pixel gaps between columns (WakuWw) and between rows (WakuWh), used for all layout
    ''' arithmetic in both grids.
    ''' </summary>
    Private WakuWw As Integer = 1

    Private l_d01_lendday() As Label
    Private l_d01_m22_code() As Label
    Private l_d01_m22_name() As Label
    Private l_d01_m30_code() As Label
    Private l_d01_j23_rname() As Label

    Private l_d03_reserveday() As Label
    Private l_d03_m22_code() As Label
    Private l_d03_m22_name() As Label
    Private l_d03_m23_code() As Label
    Private l_d03_j23_rname() As Label

    ''' <summary>
    ''' Shared by both scroll handlers so a repaint started by one scroll event is not re-entered by
    ''' another event raised during it.
    ''' </summary>
    Private ScrlBar_Active As Boolean = False
    '=======================================================================================
#End Region
#Region " 蔵書リスト表示用 "

#Region " スクロールバー "
    '=======================================================================================
    ' 蔵書リスト分 [ -> 蔵書一覧 ]
    Friend Sub DispUserList_d01()
        ' The bar appears only when there are more items than rows, and its Maximum follows the
        ' item count; otherwise it is hidden and its Value stays where it was.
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
        Dim i As Integer
        Dim ii As Integer
        For i = 1 To DispCountMax_m30
            ' Maps screen row i to list index Value - 2 + i, so with Value = 1 row 1 shows index
            ' 0.
            ii = i + VScrl_d01.Value - 1 - 1
            Call DispUserList1_d01(i, ii)
        Next
    End Sub
    Private Sub DispUserList1_d01(ByVal i As Integer, ByVal ii As Integer)
        ' Indexes outside 0..count-1 blank the row, so text left from a longer list or an earlier
        ' scroll position does not stay on screen.
        If 0 <= ii And ii < m30_code_count Then
            l_d01_lendday(i).Text = d_d01_lendday(ii)
            l_d01_m22_code(i).Text = d_d01_m22_code(ii)
            l_d01_m22_name(i).Text = d_d01_m22_name(ii)
            l_d01_m30_code(i).Text = d_d01_m30_code(ii)
            l_d01_j23_rname(i).Text = d_d01_j23_rname(ii)
        Else
            l_d01_lendday(i).Text = ""
            l_d01_m22_code(i).Text = ""
            l_d01_m22_name(i).Text = ""
            l_d01_m30_code(i).Text = ""
            l_d01_j23_rname(i).Text = ""
        End If
    End Sub
    '=======================================================================================

    '=======================================================================================
    ' 蔵書リスト分 [ -> 蔵書一覧 ]
    Friend Sub DispUserList_d03()
        ' Same scroll-bar and row-mapping rules as DispUserList_d01, applied to the reservation
        ' list and its own row count.
        If DispCountMax_j23 < j23_code_count Then
            If VScrl_d03.Visible = False Then
                VScrl_d03.Visible = True
            End If
            If VScrl_d03.Maximum <> j23_code_count Then
                VScrl_d03.Maximum = j23_code_count
            End If
        Else
            VScrl_d03.Visible = False
        End If
        Dim i As Integer
        Dim ii As Integer
        For i = 1 To DispCountMax_j23
            ii = i + VScrl_d03.Value - 1 - 1
            Call DispUserList1_d03(i, ii)
        Next
    End Sub
    Private Sub DispUserList1_d03(ByVal i As Integer, ByVal ii As Integer)
        If 0 <= ii And ii < j23_code_count Then
            l_d03_reserveday(i).Text = d_d03_reserveday(ii)
            l_d03_m22_code(i).Text = d_d03_m22_code(ii)
            l_d03_m22_name(i).Text = d_d03_m22_name(ii)
            l_d03_m23_code(i).Text = d_d03_m23_code(ii)
            l_d03_j23_rname(i).Text = d_d03_j23_rname(ii)
        Else
            l_d03_reserveday(i).Text = ""
            l_d03_m22_code(i).Text = ""
            l_d03_m22_name(i).Text = ""
            l_d03_m23_code(i).Text = ""
            l_d03_j23_rname(i).Text = ""
        End If
    End Sub
    '=======================================================================================
#End Region

    Private Sub VScrl_d01_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl_d01.Scroll
        If ScrlBar_Active = False Then
            ScrlBar_Active = True
            ' Only EndScroll repaints; the other listed event types do nothing, so the grid
            ' refreshes once when a click or drag finishes rather than at every step.
            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    Call DispUserList_d01()
            End Select
            ScrlBar_Active = False
        End If
    End Sub
    Private Sub VScrl_d03_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl_d03.Scroll
        If ScrlBar_Active = False Then
            ScrlBar_Active = True
            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    Call DispUserList_d03()
            End Select
            ScrlBar_Active = False
        End If
    End Sub
#End Region

#Region " 強制返却 "
    ''' <summary>
    ''' Resolves the copy code to its d01 record through JboxV5R2_Book and applies the loss update
    ''' only when that lookup returns a positive result; a failed lookup leaves the database
    ''' untouched.
    ''' </summary>
    Private Sub ForceRetuebBook_loss(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m30_code As String)
        Dim d01_code As Long
        Dim j23_code As Integer
        If JboxV5R2_Book.get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, d01_code, j23_code) > 0 Then
            JboxV5R2_Book.d01_los(SQL_Con, d01_code)
        End If
    End Sub
    ''' <summary>
    ''' Same lookup-then-update pattern as the loss case, applying the unknown-status update.
    ''' </summary>
    Private Sub ForceRetuebBook_unknown(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m30_code As String)
        Dim d01_code As Long
        Dim j23_code As Integer
        If JboxV5R2_Book.get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, d01_code, j23_code) > 0 Then
            JboxV5R2_Book.d01_unk(SQL_Con, d01_code)
        End If
    End Sub
    ''' <summary>
    ''' Same lookup-then-update pattern, applying the forced-return update.
    ''' </summary>
    Private Sub ForceRetuebBook_returnForce(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m30_code As String)
        Dim d01_code As Long
        Dim j23_code As Integer
        If JboxV5R2_Book.get_d01_code_j23_code_from_m30_code(SQL_Con, m30_code, d01_code, j23_code) > 0 Then
            JboxV5R2_Book.d01_frc(SQL_Con, d01_code)
        End If
    End Sub
#End Region

#Region " set get "
    Friend Sub ListClear_d01()
        ' Only the count is reset; old array contents stay but lie beyond the count, so display
        ' and file output ignore them.
        m30_code_count = 0
    End Sub
    Friend Sub ListAdd_d01_all(ByVal lendday As Date, ByVal m22_code As String, ByVal m22_name As String, ByVal m30_code As String, ByVal j23_rname As String)
        Dim lendday2 As String
        lendday2 = lendday.ToString("yyyy/MM/dd")
        ' The fixed-width, zero-padded format makes string order follow date order, so an unset
        ' Date (year 1) sorts below the cutoff and is stored as blank.
        If lendday2 < "1800/01/01" Then
            lendday2 = ""
        End If

        d_d01_lendday(m30_code_count) = lendday2
        d_d01_m22_code(m30_code_count) = m22_code
        d_d01_m22_name(m30_code_count) = m22_name
        d_d01_m30_code(m30_code_count) = m30_code
        d_d01_j23_rname(m30_code_count) = j23_rname
        ' At the cap the count stops at 500, so each later call overwrites slot 500, which the
        ' display and file loops (0..count-1) never read.
        If m30_code_count < m30_code_countMax Then m30_code_count += 1
    End Sub
#End Region

#Region " 実行ファイル作成 "
    Friend Function MakeExecFile_d01_all(ByRef SQL_Con As SqlClient.SqlConnection, ByVal FilePath As String, ByVal FileName As String, ByVal FileExt As String) As Boolean

        Try
            ' AppendText creates the file or appends to it, so every run on the same day goes into
            ' one file. The path is plain concatenation, so FilePath must end with a separator;
            ' name X and extension .txt give X_yyyyMMdd.txt.
            Using sw As System.IO.StreamWriter = System.IO.File.AppendText(FilePath & FileName & "_" & Now.ToString("yyyyMMdd") & FileExt)

            Dim i As Integer
            ' Each run adds a block: a timestamp header line, one line per action, then the blank
            ' line written after the loop.
            sw.WriteLine("#処理日時" & vbTab & Now.ToString("yyyyMMdd HH:mm:ss"))
            ' Every checked box writes a tab-separated line (leading tab, action label, lend date,
            ' user code, name, copy code, title) and then the matching database update for that
            ' entry. The checkbox handlers keep at most one box checked, so normally each entry
            ' gets one action.
            For i = 0 To m30_code_count - 1
                If Me.cb_loss.Checked = True Then
                    sw.WriteLine(vbTab & "紛失" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m22_code(i) & vbTab & d_d01_m22_name(i) & vbTab & d_d01_m30_code(i) & vbTab & d_d01_j23_rname(i))
                    Call ForceRetuebBook_loss(SQL_Con, d_d01_m22_code(i), d_d01_m30_code(i))
                End If
                If Me.cb_unknown.Checked = True Then
                    sw.WriteLine(vbTab & "不明" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m22_code(i) & vbTab & d_d01_m22_name(i) & vbTab & d_d01_m30_code(i) & vbTab & d_d01_j23_rname(i))
                    Call ForceRetuebBook_unknown(SQL_Con, d_d01_m22_code(i), d_d01_m30_code(i))
                End If
                If Me.cb_return.Checked = True Then
                    sw.WriteLine(vbTab & "強制返却" & vbTab & d_d01_lendday(i) & vbTab & d_d01_m22_code(i) & vbTab & d_d01_m22_name(i) & vbTab & d_d01_m30_code(i) & vbTab & d_d01_j23_rname(i))
                    Call ForceRetuebBook_returnForce(SQL_Con, d_d01_m22_code(i), d_d01_m30_code(i))
                End If
            Next
            sw.WriteLine()
            End Using

        Catch ex As Exception
            ' Any exception, from file or database, returns False; entries handled before the
            ' failure keep their database updates, and Using still closes the writer.
            Return False
        End Try
        Return True

    End Function
#End Region

#Region " set get "
    Friend Sub ListClear_d03()
        j23_code_count = 0
    End Sub
    ''' <summary>
    ''' Fills the reservation list like ListAdd_d01_all: dates before 1800 become blank, and the
    ''' count is capped at 500. The m30_code argument is stored in the d_d03_m23_code column.
    ''' </summary>
    Friend Sub ListAdd_d03_all(ByVal resday As Date, ByVal m22_code As String, ByVal m22_name As String, ByVal m30_code As String, ByVal j23_rname As String)
        Dim resday2 As String
        resday2 = resday.ToString("yyyy/MM/dd")
        If resday2 < "1800/01/01" Then
            resday2 = ""
        End If
        d_d03_reserveday(j23_code_count) = resday2
        d_d03_m22_code(j23_code_count) = m22_code
        d_d03_m22_name(j23_code_count) = m22_name
        d_d03_m23_code(j23_code_count) = m30_code
        d_d03_j23_rname(j23_code_count) = j23_rname
        If j23_code_count < j23_code_countMax Then j23_code_count += 1
    End Sub
#End Region

#Region " 実行ファイル作成 "
    Friend Function MakeExecFile_d03_all(ByRef SQL_Con As SqlClient.SqlConnection, ByVal FilePath As String, ByVal FileName As String, ByVal FileExt As String) As Boolean

        Try
            Using sw As System.IO.StreamWriter = System.IO.File.AppendText(FilePath & FileName & "_" & Now.ToString("yyyyMMdd") & FileExt)

            Dim i As Integer
            sw.WriteLine("#処理日時" & vbTab & Now.ToString("yyyyMMdd HH:mm:ss"))
            For i = 0 To j23_code_count - 1
                ' Field order here is user code, name, date, code, title, unlike the lent-copy
                ' log. No checkbox is consulted and no database call is made; only lines are
                ' written.
                sw.WriteLine(vbTab & "取置解除" & vbTab & d_d03_m22_code(i) & vbTab & d_d03_m22_name(i) & vbTab & d_d03_reserveday(i) & vbTab & d_d03_m23_code(i) & vbTab & d_d03_j23_rname(i))
            Next
            sw.WriteLine()
            End Using

        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function
#End Region

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_exec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_exec.Click
        ' The flag must be set before Close so it is already True when the caller regains control.
        TensyutuExec = True
        Me.Close()
    End Sub

    Private Sub cb_loss_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_loss.CheckedChanged
        ' Keeps the three boxes mutually exclusive. Checking one clears the other two, and each
        ' cleared box's handler then skips its ElseIf because this box is still checked. Exec is
        ' enabled only while a box is checked, the no-selection panel shows when none is, and the
        ' return panel shows only with cb_return.
        If Me.cb_loss.Checked = True Then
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
        ' Same exclusivity rule as cb_loss, with this box as the selected one.
        If Me.cb_unknown.Checked = True Then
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
        ' Same exclusivity rule, except selecting this box also shows the return-specific panel.
        If Me.cb_return.Checked = True Then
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
