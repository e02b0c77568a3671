' Shows a fixed-height, scrollable three-column list of date, code and name rows, and can append
' those rows to a daily text file. The constructor builds the label grid once. Callers fill the
' buffer with ListClear_d03 and ListAdd_d03, then call DispUserList_d03 to render it. The exec
' button sets TensyutuExec before closing, so the form's outcome can be read after it closes.
Option Explicit On

Public Class Sys500_11_remove2

#Region "フィールド"
    ''' <summary>
    ''' Set to True only by the exec button; the cancel button leaves it False.
    ''' </summary>
    Friend TensyutuExec As Boolean = False
    Dim j23_code_count As Integer = 0
    ''' <summary>
    ''' The arrays hold indices 0..500; the row count stops rising once it reaches this value.
    ''' </summary>
    Const j23_code_countMax As Integer = 500
    Dim d_d03_reserveday(j23_code_countMax) As String
    Dim d_d03_m23_code(j23_code_countMax) As String
    Dim d_d03_j23_rname(j23_code_countMax) As String
    Dim DispCountMax_j23 As Integer = 10
    Dim WakuWh As Integer = 1
    Dim WakuWw As Integer = 1
    Dim l_d03_reserveday() As Label
    Dim l_d03_m23_code() As Label
    Dim l_d03_j23_rname() As Label
#End Region

#Region "コントロール作成"
    Private Sub SetupUserListArea_d03()
        ' Fits as many rows as the panel height allows. For example, with panel height 201,
        ' textbox height 19 and WakuWh 1: (200 \ 20) - 1 = 9 label rows below the header row.
        DispCountMax_j23 = (Pnl_UserListArea_d03.Height - WakuWh) \ (t_d03_reserveday.Height + WakuWh) - 1 '1回下にずらす意味で-1

        ' Labels use indices 1..DispCountMax_j23; slot 0 is left empty because row 0 is the header
        ' textbox.
        ReDim l_d03_reserveday(DispCountMax_j23)
        ReDim l_d03_m23_code(DispCountMax_j23)
        ReDim l_d03_j23_rname(DispCountMax_j23)

        Dim v_w, i, xs23, xe23, xs00 As Integer

        xs00 = WakuWw
        xs23 = xs00 + WakuWw + t_d03_reserveday.Width
        xe23 = xs23 + WakuWw + t_d03_m23_code.Width
        v_w = xe23 + WakuWw + t_d03_j23_rname.Width '会員情報領域の幅
        'ユーザー列の高さ調整---------------------------------
        Pnl_UserListArea_d03.Height = WakuWh + (DispCountMax_j23 + 1) * (t_d03_reserveday.Height + WakuWh)
        Pnl_UserListArea_d03.Width = v_w

        'テキストボックス
        t_d03_reserveday.Location = New Point(xs00, 1)
        t_d03_m23_code.Location = New Point(xs23, 1)
        t_d03_j23_rname.Location = New Point(xe23, 1)
        Dim y As Integer
        For i = 1 To DispCountMax_j23
            y = WakuWh + i * (t_d03_reserveday.Height + WakuWh)
            SetupUserListArea_lb(l_d03_reserveday(i), t_d03_reserveday, ContentAlignment.MiddleCenter, y, i, Pnl_UserListArea_d03)
            SetupUserListArea_lb(l_d03_m23_code(i), t_d03_m23_code, ContentAlignment.MiddleLeft, y, i, Pnl_UserListArea_d03)
            SetupUserListArea_lb(l_d03_j23_rname(i), t_d03_j23_rname, ContentAlignment.MiddleLeft, y, i, Pnl_UserListArea_d03)
        Next

        VScrl_d03.Location = New Point(Pnl_UserListArea_d03.Location.X + Pnl_UserListArea_d03.Width, Pnl_UserListArea_d03.Location.Y + t_d03_reserveday.Height + WakuWh)
        VScrl_d03.Height = Pnl_UserListArea_d03.Height - (t_d03_reserveday.Height + WakuWh)
        VScrl_d03.Minimum = 1
        ' With LargeChange equal to the visible row count, the scrollbar's largest reachable Value
        ' is Maximum - LargeChange + 1.
        VScrl_d03.Maximum = DispCountMax_j23
        VScrl_d03.Value = 1
        VScrl_d03.LargeChange = DispCountMax_j23
        VScrl_d03.Visible = False
    End Sub

    ''' <summary>
    ''' lbw is ByRef so the new label is stored into the caller's array slot; Tag records the
    ''' 1-based row number.
    ''' </summary>
    Private Sub SetupUserListArea_lb(ByRef lbw As Label, ByVal lbm As Label, ByVal TextAlign As System.Drawing.ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)
        lbw = New Label()
        lbw.Tag = i
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor
        lbw.TextAlign = TextAlign
        lbw.Text = ""
        pnl.Controls.Add(lbw)
    End Sub
#End Region

#Region "初期設定"
    Private Sub Init2()
        SetupUserListArea_d03()
    End Sub
#End Region

#Region "イベント処理 個人情報で使用"
    Public Sub New()
        ' この呼び出しは、Windows コンポーネント デザイナに必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を行ってください。

        Init2()
    End Sub

#End Region

#Region "一覧表示部分"
    Friend Sub DispUserList_d03()
        If DispCountMax_j23 < j23_code_count Then
            If VScrl_d03.Visible = False Then VScrl_d03.Visible = True
            ' Keeps Maximum equal to the row count. With 25 rows and 9 visible, Value can reach
            ' 17, showing indices 16..24.
            If VScrl_d03.Maximum <> j23_code_count Then VScrl_d03.Maximum = j23_code_count
        Else
            VScrl_d03.Visible = False
        End If

        Dim x, ii As Integer
        For i As Integer = 1 To DispCountMax_j23
            ' Maps a 1-based screen row and 1-based scroll value to a 0-based data index: Value 1
            ' and row 1 give index 0.
            x = i + VScrl_d03.Value - 1 - 1
            DispUserList1_d03(i, x)
        Next
    End Sub

    Private Sub DispUserList1_d03(ByVal i As Integer, ByVal ii As Integer)
        ' Rows past the data are blanked so text from an earlier, longer list does not remain.
        If 0 <= ii And ii < j23_code_count Then
            Me.l_d03_reserveday(i).Text = d_d03_reserveday(ii)
            Me.l_d03_m23_code(i).Text = d_d03_m23_code(ii)
            Me.l_d03_j23_rname(i).Text = d_d03_j23_rname(ii)
        Else
            Me.l_d03_reserveday(i).Text = ""
            Me.l_d03_m23_code(i).Text = ""
            Me.l_d03_j23_rname(i).Text = ""
        End If
    End Sub

    Friend Sub ListClear_d03()
        ' Only the count is reset; old array contents stay but fall outside the 0..count-1 range
        ' that is read.
        j23_code_count = 0
    End Sub

    Friend Sub ListAdd_d03(ByVal resday As Date, ByVal m30_code As String, ByVal j23_rname As String)
        Dim wk As String
        wk = resday.ToString("yyyy/MM/dd")
        ' The yyyy/MM/dd text sorts like the date, so early dates such as the Date default
        ' (0001/01/01) are shown blank.
        If wk < "1800/01/01" Then wk = ""

        d_d03_reserveday(j23_code_count) = wk
        d_d03_m23_code(j23_code_count) = m30_code
        d_d03_j23_rname(j23_code_count) = j23_rname

        If j23_code_count < j23_code_countMax Then
            j23_code_count = j23_code_count + 1
        End If
    End Sub

    Friend Function MakeExecFile_d03(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
                                     ByVal m22_code As String, _
                                     ByVal m22_name As String, _
                                     ByVal FilePath As String, _
                                     ByVal FileName As String, _
                                     ByVal FileExt As String) As Boolean

        Try
            Dim i As Integer
            ' The path is joined without a separator, so FilePath must end with one. The file name
            ' carries today's yyyyMMdd and is appended to, so each day's runs accumulate in one
            ' file.
            Using sr As IO.StreamWriter = IO.File.AppendText(FilePath + FileName + "_" + Now.ToString("yyyyMMdd") + FileExt)
            sr.WriteLine("#処理日時" & vbTab & Now.ToString("yyyyMMdd HH:mm:ss"))
            sr.WriteLine("#利用者" & vbTab & m22_code & vbTab & m22_name)
            For i = 0 To j23_code_count - 1
                sr.WriteLine(vbTab & "取置解除" & vbTab & d_d03_reserveday(i) & vbTab & d_d03_m23_code(i) & vbTab & d_d03_j23_rname(i))
            Next
            ' A blank line separates one run's block from the next.
            sr.WriteLine()
            End Using
        Catch ex As Exception
            ' Any failure opening or writing the file is reported only as False.
            Return False
        End Try
        Return True
    End Function
#End Region


    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_exec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_exec.Click
        ' Set before Close so the flag is already True when the form closes.
        TensyutuExec = True
        Me.Close()
    End Sub
End Class
