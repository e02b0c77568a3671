Imports System.Data.SqlClient
Imports System.IO
Imports VB = Microsoft.VisualBasic

''' <summary>
''' A UserControl that lists either the students already promoted into a grade and class, or those
''' still left in an older one. It marks selected students as withdrawn or graduated, and logs each
''' one to a dated text file.
''' </summary>
Public Class Sys500_11
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' These two hold the selectable promotion years. Setup_UpdateDay overwrites both before use.
    ''' </summary>
    Private UpdateDay1_yyyy As Integer = 1798
    Private UpdateDay2_yyyy As Integer = 2100
    Private TensyutuFilePath As String = ""
    ''' <summary>
    ''' Base names for the output files. The full name is TensyutuFilePath, then the base name, then
    ''' the date, then TensyutuFileExt; the remove dialogs put "_" before the date of the first two.
    ''' </summary>
    Private TensyutuFileName As String = "貸出中_要確認"
    Private TensyutuFileTori As String = "取置本_要確認"
    Private TensyutuFileExec As String = "転出卒業_"
    Private TensyutuFileExt As String = ".txt"

    '   mst22_userのレコードバッファ
    Private Const d_m22_CountMax As Integer = 2000
    ''' <summary>
    ''' Spare slot just past the 2000 kept rows. change_m22_data uses it as scratch space when
    ''' swapping two rows, so no real record is ever stored there.
    ''' </summary>
    Private Const d_m22_CountTmp As Integer = 2001
    Private d_m22_code(d_m22_CountTmp) As String
    Private d_m22_name(d_m22_CountTmp) As String
    Private d_m14_name(d_m22_CountTmp) As Integer
    Private d_m22_sex(d_m22_CountTmp) As Integer
    Private d_m22_info(d_m22_CountTmp) As String
    Private d_m22_update(d_m22_CountTmp) As Date
    Private d_m01_name_old(d_m22_CountTmp) As Integer
    Private d_m02_name_old(d_m22_CountTmp) As Integer
    Private d_m22_number_old(d_m22_CountTmp) As Integer
    Private d_m22_update_old(d_m22_CountTmp) As Date
    Private d_m01_name_new(d_m22_CountTmp) As Integer
    Private d_m02_name_new(d_m22_CountTmp) As Integer
    Private d_m22_number_new(d_m22_CountTmp) As Integer
    Private m22_user_count As Integer = 0
    ''' <summary>
    ''' 0 lists promoted students (new grade and class). 1 lists students not yet promoted (old
    ''' grade and class). drop_m22_data also uses it to decide which counter to decrease.
    ''' </summary>
    Private m22_user_PickupFlg As Integer = 0

    ''' <summary>
    ''' Counts from separate COUNT queries over the whole table, not from the buffer. count1 is
    ''' promoted and count2 is not yet promoted.
    ''' </summary>
    Private m22_user_count1 As Integer = 0
    Private m22_user_count2 As Integer = 0
    '   画面設定
    Private DispCountMax As Integer = 10
    Private WakuWh As Integer = 1
    Private WakuWw As Integer = 1

    Private l_num() As Label
    Private b_tensyutu() As Button
    Private l_m22_code() As Label
    Private l_m01_name_new() As Label
    Private l_m02_name_new() As Label
    Private l_m22_number_new() As Label
    Private l_m01_name_old() As Label
    Private l_m02_name_old() As Label
    Private l_m22_number_old() As Label
    Private l_m22_update_old() As Label
    Private l_m22_name() As Label
    Private l_m22_sex() As Label
    Private l_m14_name() As Label
    Private l_m22_info() As Label

    Private Sub setup_dummy()

    End Sub

    Private Sub SetupUserListArea()
        ' Rows that fit in the panel, less one for the header row. Example: height 384, row height
        ' 21 and frame 1 give (383 \ 22) - 1 = 16 data rows.
        DispCountMax = (Pnl_UserListArea.Height - (WakuWh)) \ (t_num.Height + WakuWh) - 1
        ReDim l_num(DispCountMax)
        ReDim b_tensyutu(DispCountMax)
        ReDim l_m22_code(DispCountMax)
        ReDim l_m01_name_new(DispCountMax)
        ReDim l_m02_name_new(DispCountMax)
        ReDim l_m22_number_new(DispCountMax)
        ReDim l_m01_name_old(DispCountMax)
        ReDim l_m02_name_old(DispCountMax)
        ReDim l_m22_number_old(DispCountMax)
        ReDim l_m22_update_old(DispCountMax)
        ReDim l_m22_name(DispCountMax)
        ReDim l_m22_sex(DispCountMax)
        ReDim l_m14_name(DispCountMax)
        ReDim l_m22_info(DispCountMax)

        Dim x1 As Integer
        Dim x2 As Integer
        Dim x3 As Integer
        Dim x4 As Integer
        Dim x5 As Integer
        Dim x6 As Integer
        Dim x7 As Integer
        Dim x8 As Integer
        Dim x9 As Integer
        Dim x10 As Integer
        Dim x11 As Integer
        Dim x12 As Integer
        Dim x13 As Integer
        Dim x14 As Integer
        Dim x15 As Integer

        ' Each column starts one frame width after the end of the one before. Example: x1 = 1 and
        ' x2 = 1 + 1 + 40 = 42, after the 40-wide number column.
        x1 = WakuWw
        x2 = x1 + WakuWw + t_num.Width
        x3 = x2 + WakuWw + t_tensyutu.Width
        x4 = x3 + WakuWw + t_m22_code.Width
        x5 = x4 + WakuWw + t_m01_name_new.Width
        x6 = x5 + WakuWw + t_m02_name_new.Width
        x7 = x6 + WakuWw + t_m22_number_new.Width
        x8 = x7 + WakuWw + t_m01_name_old.Width
        x9 = x8 + WakuWw + t_m02_name_old.Width
        x10 = x9 + WakuWw + t_m22_number_old.Width
        x11 = x10 + WakuWw + t_m22_update_old.Width
        x12 = x11 + WakuWw + t_m22_name.Width
        x13 = x12 + WakuWw + t_m22_sex.Width
        x14 = x13 + WakuWw + t_m14_name.Width
        x15 = x14 + WakuWw + t_m22_info.Width
        '   ユーザリスト表示域
        Pnl_UserListArea.Height = WakuWh + (DispCountMax + 1) * (t_m22_code.Height + WakuWh)
        Pnl_UserListArea.Width = x15
        ttl_UserListArea.Location = New Point(Pnl_UserListArea.Location.X, Pnl_UserListArea.Location.Y - ttl_UserListArea.Height)
        ' The "new" caption spans the new grade, class and number columns (x4 to x7). The "old"
        ' caption spans x7 to x11.
        t_grad_new.Location = New Point(Pnl_UserListArea.Location.X + x4 - WakuWw, Pnl_UserListArea.Location.Y - t_grad_new.Height)
        t_grad_new.Width = (x7 - x4) + WakuWw
        t_grad_old.Location = New Point(Pnl_UserListArea.Location.X + x7, Pnl_UserListArea.Location.Y - t_grad_old.Height)
        t_grad_old.Width = (x11 - x7)

        '   ユーザリスト(ヘッダ)
        t_num.Location = New Point(x1, WakuWw)
        t_tensyutu.Location = New Point(x2, WakuWw)
        t_m22_code.Location = New Point(x3, WakuWw)
        t_m01_name_new.Location = New Point(x4, WakuWw)
        t_m02_name_new.Location = New Point(x5, WakuWw)
        t_m22_number_new.Location = New Point(x6, WakuWw)

        t_m01_name_old.Location = New Point(x7, WakuWw)
        t_m02_name_old.Location = New Point(x8, WakuWw)
        t_m22_number_old.Location = New Point(x9, WakuWw)
        t_m22_update_old.Location = New Point(x10, WakuWw)

        t_m22_name.Location = New Point(x11, WakuWw)
        t_m22_sex.Location = New Point(x12, WakuWw)
        t_m14_name.Location = New Point(x13, WakuWw)
        t_m22_info.Location = New Point(x14, WakuWw)

        ' Row 0 is the designer header, so the rows built here start at 1. Each row's Tag holds
        ' its row number, which bt0_Click reads back.
        For i As Integer = 1 To DispCountMax
            Dim yy As Integer = WakuWh + i * (t_num.Height + WakuWh)
            ' 32 and 16 are ContentAlignment.MiddleCenter and MiddleLeft.
            SetupUserListArea_lb0(l_num(i), t_num, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_bt0(b_tensyutu(i), t_tensyutu, 32, yy, i, Pnl_UserListArea)
            b_tensyutu(i).Text = "転出"
            ' Stays disabled until DispUserList1 puts a record in this row.
            b_tensyutu(i).Enabled = False
            SetupUserListArea_lb1(l_m22_code(i), t_m22_code, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb2(l_m01_name_new(i), t_m01_name_new, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb2(l_m02_name_new(i), t_m02_name_new, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb3(l_m22_number_new(i), t_m22_number_new, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb4(l_m01_name_old(i), t_m01_name_old, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb4(l_m02_name_old(i), t_m02_name_old, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb4(l_m22_number_old(i), t_m22_number_old, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb4(l_m22_update_old(i), t_m22_update_old, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb0(l_m22_name(i), t_m22_name, 16, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb0(l_m22_sex(i), t_m22_sex, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb0(l_m14_name(i), t_m14_name, 32, yy, i, Pnl_UserListArea)
            SetupUserListArea_lb0(l_m22_info(i), t_m22_info, 16, yy, i, Pnl_UserListArea)
        Next
        ' The bar starts below the header row, so it covers only the data rows.
        VScrl.Location = New Point(Pnl_UserListArea.Location.X + Pnl_UserListArea.Width, Pnl_UserListArea.Location.Y + t_m22_code.Height + WakuWh)
        VScrl.Height = Pnl_UserListArea.Height - (t_m22_code.Height + WakuWh)
        VScrl.Minimum = 1
        VScrl.Maximum = DispCountMax
        VScrl.Value = 1
        ' LargeChange equal to the page size makes the highest reachable Value Maximum -
        ' DispCountMax + 1. DispUserList relies on this to put the last record on the last row.
        VScrl.LargeChange = DispCountMax
        VScrl.Visible = False
    End Sub
    ''' <summary>
    ''' TextAlign is not used for buttons. The parameter only keeps the signature the same as the
    ''' label builders.
    ''' </summary>
    Private Sub SetupUserListArea_bt0(ByRef btw As Button, ByVal lbm As Label, ByVal TextAlign As ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)
        btw = New Button
        btw.Tag = i
        btw.Location = New Point(lbm.Location.X, y)
        btw.Size = lbm.Size
        btw.BackColor = SystemColors.Control
        btw.Font = New Font("MS UI Gothic", 9, FontStyle.Regular, GraphicsUnit.Point, 128)
        btw.Text = ""
        AddHandler btw.Click, AddressOf bt0_Click
        pnl.Controls.Add(btw)
    End Sub
    ''' <summary>
    ''' The lb0 to lb4 builders do the same thing. Each copies the header label's X position and
    ''' size, and takes its background from the hidden lb_back label.
    ''' </summary>
    Private Sub SetupUserListArea_lb0(ByRef lbw As Label, ByVal lbm As Label, ByVal TextAlign As ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)
        lbw = New Label
        lbw.Tag = i
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor
        lbw.TextAlign = TextAlign
        lbw.Text = ""
        pnl.Controls.Add(lbw)
    End Sub
    Private Sub SetupUserListArea_lb1(ByRef lbw As Label, ByVal lbm As Label, ByVal TextAlign As ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)
        lbw = New Label
        lbw.Tag = i
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor
        lbw.TextAlign = TextAlign
        lbw.Text = ""
        pnl.Controls.Add(lbw)
    End Sub
    Private Sub SetupUserListArea_lb2(ByRef lbw As Label, ByVal lbm As Label, ByVal TextAlign As ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)
        lbw = New Label
        lbw.Tag = i
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor
        lbw.TextAlign = TextAlign
        lbw.Text = ""
        pnl.Controls.Add(lbw)
    End Sub
    Private Sub SetupUserListArea_lb3(ByRef lbw As Label, ByVal lbm As Label, ByVal TextAlign As ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)
        lbw = New Label
        lbw.Tag = i
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor
        lbw.TextAlign = TextAlign
        lbw.Text = ""
        pnl.Controls.Add(lbw)
    End Sub
    Private Sub SetupUserListArea_lb4(ByRef lbw As Label, ByVal lbm As Label, ByVal TextAlign As ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)
        lbw = New Label
        lbw.Tag = i
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor
        lbw.TextAlign = TextAlign
        lbw.Text = ""
        pnl.Controls.Add(lbw)
    End Sub

    ''' <summary>
    ''' Clears every kept slot from 0 to 2000, but not the scratch slot. Resetting VScrl.Value to 1
    ''' needs the bar to exist, so this runs after SetupUserListArea.
    ''' </summary>
    Private Sub clear_m22_data()
        Dim i As Integer

        For i = 0 To d_m22_CountMax
            clear1_m22_data(i)
        Next

        m22_user_count = 0
        VScrl.Value = 1
    End Sub

    ''' <summary>
    ''' Compacts the buffer in place, keeping the order of the rows that are not removed. The
    ''' matching counter drops by one even if several rows had this code.
    ''' </summary>
    Private Sub drop_m22_data(ByVal m22_code As String)
        Dim i As Integer
        Dim w_count As Integer = 0

        ' w_count is the next free slot. A row is copied only when earlier rows have already been
        ' removed.
        For i = 0 To m22_user_count - 1
            If Not (d_m22_code(i) = m22_code) Then
                If i > w_count Then
                    copyTo_m22_data(i, w_count)
                End If
                w_count = w_count + 1
            End If
        Next
        ' If nothing matched, the counts and the buffer stay as they are.
        If m22_user_count > w_count Then
            If m22_user_PickupFlg = 0 Then
                m22_user_count1 = m22_user_count1 - 1
            Else
                m22_user_count2 = m22_user_count2 - 1
            End If
            m22_user_count = w_count
        End If
    End Sub

    ''' <summary>
    ''' Swaps two rows through the scratch slot d_m22_CountTmp.
    ''' </summary>
    Private Sub change_m22_data(ByVal i1 As Integer, ByVal i2 As Integer)
        copyTo_m22_data(i1, d_m22_CountTmp)
        copyTo_m22_data(i2, i1)
        copyTo_m22_data(d_m22_CountTmp, i2)
    End Sub

    Private Sub copyTo_m22_data(ByVal i1 As Integer, ByVal i2 As Integer)
        d_m22_code(i2) = d_m22_code(i1)
        d_m22_name(i2) = d_m22_name(i1)
        d_m14_name(i2) = d_m14_name(i1)
        d_m22_sex(i2) = d_m22_sex(i1)
        d_m22_info(i2) = d_m22_info(i1)
        d_m22_update(i2) = d_m22_update(i1)
        d_m01_name_old(i2) = d_m01_name_old(i1)
        d_m02_name_old(i2) = d_m02_name_old(i1)
        d_m22_number_old(i2) = d_m22_number_old(i1)
        d_m22_update_old(i2) = d_m22_update_old(i1)
        d_m01_name_new(i2) = d_m01_name_new(i1)
        d_m02_name_new(i2) = d_m02_name_new(i1)
        d_m22_number_new(i2) = d_m22_number_new(i1)
    End Sub

    ''' <summary>
    ''' 1799-01-01 is the "no date" marker. DispUserList1 shows any date on or before 1799-12-30 as
    ''' blank.
    ''' </summary>
    Private Sub clear1_m22_data(ByVal ii As Integer)
        d_m22_code(ii) = ""
        d_m22_name(ii) = ""
        d_m14_name(ii) = 0
        d_m22_sex(ii) = 0
        d_m22_info(ii) = ""
        d_m22_update_old(ii) = New DateTime(1799, 1, 1)
        d_m01_name_old(ii) = 0
        d_m02_name_old(ii) = 0
        d_m22_number_old(ii) = 0
        d_m22_update_old(ii) = New DateTime(1799, 1, 1)
        d_m01_name_new(ii) = 0
        d_m02_name_new(ii) = 0
        d_m22_number_new(ii) = 0
    End Sub

    Private Sub setvar_m22_data(ByVal ii As Integer, ByVal w_m22_code As String, ByVal w_m22_name As String, ByVal w_m14_code As Integer, ByVal w_m22_sex As Integer, ByVal w_m22_update As Date, ByVal w_m01_code_old As Integer, ByVal w_m02_code_old As Integer, ByVal w_m22_number_old As Integer, ByVal w_m22_update_old As Date, ByVal w_m01_code_new As Integer, ByVal w_m02_code_new As Integer, ByVal w_m22_number_new As Integer, ByVal w_m22_info As String)
        d_m22_code(ii) = w_m22_code
        d_m22_name(ii) = w_m22_name
        d_m14_name(ii) = w_m14_code
        d_m22_sex(ii) = w_m22_sex
        d_m22_info(ii) = w_m22_info
        d_m22_update(ii) = w_m22_update
        d_m01_name_old(ii) = w_m01_code_old
        d_m02_name_old(ii) = w_m02_code_old
        d_m22_number_old(ii) = w_m22_number_old
        d_m22_update_old(ii) = w_m22_update_old
        d_m01_name_new(ii) = w_m01_code_new
        d_m02_name_new(ii) = w_m02_code_new
        d_m22_number_new(ii) = w_m22_number_new
    End Sub

    ''' <summary>
    ''' Returns the buffer index of the code, or -1 if it is not found.
    ''' </summary>
    Private Function getI_m22_code_list(ByVal m22_code As String) As Integer
        For i As Integer = 0 To m22_user_count
            If d_m22_code(i) = m22_code Then
                Return i
            End If
        Next
        Return -1
    End Function

    Private Sub SetupSelect_NewOld()
        Me.cb_NewOld.Items.Clear()
        Me.cb_NewOld.Items.Add("進級後学年・組")
        Me.cb_NewOld.Items.Add("進級前学年・組")
        ' Index 1 makes the not-yet-promoted list the default.
        Me.cb_NewOld.SelectedIndex = 1
    End Sub
    ''' <summary>
    ''' Offers the year that starts next April and the current school year. If today falls in
    ''' January to March of year Y, the choices are Y and Y-1. From April on, they are Y+1 and Y.
    ''' </summary>
    Private Sub Setup_UpdateDay()
        Dim nd As Date = VB.DateAndTime.Today

        Dim w_yy As Integer = nd.Year
        Dim w_mm As Integer = nd.Month
        ' A school year runs from April to March, so January to March count as the previous year.
        If w_mm < 4 Then '       1/1から3/31までは前年度の3月末で判断する
            w_yy = w_yy - 1
        End If

        w_yy = w_yy + 1
        Me.UpdateDay1_yyyy = w_yy
        w_yy = w_yy - 1
        Me.UpdateDay2_yyyy = w_yy

        Me.cb_UpdateDay.Items.Clear()
        ' Index 0 is a prompt, not a year. PickupGo refuses to run while it is selected.
        Me.cb_UpdateDay.Items.Add("進級年度を選んでください。")
        Me.cb_UpdateDay.Items.Add((Me.UpdateDay1_yyyy).ToString & "年度の進級")
        Me.cb_UpdateDay.Items.Add((Me.UpdateDay2_yyyy).ToString & "年度の進級")
        Me.cb_UpdateDay.SelectedIndex = 0
    End Sub

    Private Sub cb_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_grade.SelectedIndexChanged
        ' Reloads the class list every time a different grade is chosen.
        SetupSelect_m02_class_ALL(Me.cb_grade, Me.cb_class)
    End Sub

    Private Sub Setup_Selector()
        SetupSelect_NewOld() '進級前後選択
        SetupSelect_m01_grade_3(Me.cb_grade)    '   処理が複雑なため特別処理とする
        SetupSelect_m14_code_3(Me.cb_auth)      '   処理が複雑なため特別処理とする
    End Sub

    Private Sub Init2()
        ' The lookup tables are read once here, on one connection that is closed before the
        ' selectors are filled.
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Me.pnl_help_1.Location = New Point(2, 2)
        ' Insets the inner panel by 2 pixels on each side so the outer panel shows as a frame.
        Me.pnl_help_1.Size = New Size(Me.pnl_help.Width - (4), Me.pnl_help.Height - (4))
        Me.pnl_help_text.Location = New Point(16, 16)
        Me.pnl_help_text.Size = New Size(Me.pnl_help_1.Width - (32), Me.pnl_help_1.Height - (16))

        Me.TensyutuFilePath = GetUserDataPath()
        ' The help text shows the real output folder in place of %path%.
        Me.pnl_help_text.Text = Replace(Me.pnl_help_text.Text, "%path%", Me.TensyutuFilePath)

        Read_m01_grade(SQL_Con)             '   学年情報
        Read_m02_class(SQL_Con)             '   組情報
        Read_m22_user_Count(SQL_Con)        '   利用者件数情報
        Read_m14_authuser(SQL_Con)          '   利用者区分情報

        SQL_Con.Close()
        SQL_Con.Dispose()
        Setup_Selector()                    '   Combo等の設定
        Setup_UpdateDay()
        ' The row arrays must exist before clear_m22_data and DispUserList, because both use VScrl
        ' and the row labels.
        SetupUserListArea()                 '   利用者リスト等の表示設定
        clear_m22_data()                    '   利用者変数情報のクリア
        DispUserList()
        setup_dummy()
    End Sub

    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub

#Region " ユーティリティープロシージャー "
    ''' <summary>
    ''' Decides whether the scroll bar is shown, refreshes every display row from the buffer, and
    ''' updates the two count labels.
    ''' </summary>
    Private Sub DispUserList()
        '########################################
        '		ユーザーリストへデータ設定
        '########################################
        Dim i As Integer

        ' The bar is shown only when the records outnumber the rows. Otherwise Value goes back to
        ' 1 so row 1 shows record 0.
        If Me.DispCountMax < Me.m22_user_count Then
            '   スクロールバー有り
            If Me.VScrl.Visible = False Then
                Me.VScrl.Visible = True
            End If
            If Me.VScrl.Maximum <> Me.m22_user_count Then
                Me.VScrl.Maximum = Me.m22_user_count
            End If
        Else
            '   スクロールバー無し
            Me.VScrl.Visible = False
            Me.VScrl.Value = 1
        End If

        Dim j As Integer
        For i = 1 To Me.DispCountMax
            ' Maps display row i to buffer index i + Value - 2. Example: with Value 1, row 1 shows
            ' index 0. With 40 records and 16 rows, the top Value is 25, and row 16 shows index
            ' 39.
            j = i + Me.VScrl.Value - 1 - 1
            DispUserList1(i, j)
        Next
        Me.l_Count1.Text = Me.m22_user_count1.ToString & "名"
        Me.l_Count2.Text = Me.m22_user_count2.ToString & "名"
    End Sub
    Private Sub DispUserList1(ByVal i As Integer, ByVal ii As Integer)
        ' Rows past the end of the buffer are blanked and their button is disabled.
        If ((0 <= ii) And (ii < Me.m22_user_count)) Then
            Me.l_num(i).Text = (ii + 1).ToString

            Me.l_m22_code(i).Text = Me.d_m22_code(ii)

            Me.l_m01_name_new(i).Text = Get_m01_name(Me.d_m01_name_new(ii))
            Me.l_m02_name_new(i).Text = Get_m02_name(Me.d_m02_name_new(ii))
            ' A number of 0 or less is shown as blank.
            If Me.d_m22_number_new(ii) > 0 Then
                Me.l_m22_number_new(i).Text = Me.d_m22_number_new(ii).ToString
            Else
                Me.l_m22_number_new(i).Text = ""
            End If

            Me.l_m01_name_old(i).Text = Get_m01_name(Me.d_m01_name_old(ii))
            Me.l_m02_name_old(i).Text = Get_m02_name(Me.d_m02_name_old(ii))
            If Me.d_m22_number_old(ii) > 0 Then
                Me.l_m22_number_old(i).Text = Me.d_m22_number_old(ii).ToString
            Else
                Me.l_m22_number_old(i).Text = ""
            End If

            Me.l_m22_name(i).Text = Me.d_m22_name(ii)
            Me.l_m22_sex(i).Text = Get_m22_sex_name(Me.d_m22_sex(ii))
            If Me.d_m22_update_old(ii) > New DateTime(1799, 12, 30) Then
                Me.l_m22_update_old(i).Text = Me.d_m22_update_old(ii).ToString("yyyy")
            Else
                Me.l_m22_update_old(i).Text = ""
            End If
            Me.l_m14_name(i).Text = Get_m14_name(Me.d_m14_name(ii))
            Me.l_m22_info(i).Text = Me.d_m22_info(ii)
            Me.b_tensyutu(i).Enabled = True
        Else
            Me.l_num(i).Text = ""
            Me.l_m22_code(i).Text = ""

            Me.l_m01_name_new(i).Text = ""
            Me.l_m02_name_new(i).Text = ""
            Me.l_m22_number_new(i).Text = ""

            Me.l_m01_name_old(i).Text = ""
            Me.l_m02_name_old(i).Text = ""
            Me.l_m22_number_old(i).Text = ""

            Me.l_m22_name(i).Text = ""
            Me.l_m22_sex(i).Text = ""
            Me.l_m22_update_old(i).Text = ""
            Me.l_m14_name(i).Text = ""
            Me.l_m22_info(i).Text = ""
            Me.b_tensyutu(i).Enabled = False
        End If
    End Sub
    Private ScrlBar_Active As Boolean = False
    Private Sub VScrl_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl.Scroll
        ' Stops the handler from running again while a redraw is already under way. bt0_Click also
        ' ignores clicks during that time.
        If ScrlBar_Active Then
            Exit Sub
        End If

        ScrlBar_Active = True
        Select Case e.Type
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.SmallDecrement                     '   -1
            Case ScrollEventType.SmallIncrement                     '   +1
            Case ScrollEventType.ThumbPosition
            Case ScrollEventType.EndScroll
                ' The list is redrawn only when a scroll ends. The other event types are left
                ' empty on purpose, so dragging does not redraw row by row.
                DispUserList()
        End Select
        ScrlBar_Active = False
    End Sub
#End Region

#Region "イベント処理"
    Private Sub Sys511Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys511Menu08.Click
        ' Disposing the control removes it from its parent, which closes this screen.
        Me.Dispose()
    End Sub
#End Region

#Region "->発行処理"
    ''' <summary>
    ''' Loads the chosen list into the buffer and gets both counts for the selected year and
    ''' filters. Both lists compare m22_update against 1 April of the chosen year.
    ''' </summary>
    Private Sub PickupGo()
        Dim cmd As SqlCommand
        Dim sqlstr, sqlstr2, sqlstr3, sqlstr4 As String
        Dim wStrWhere1, wStrWhere2, wStrOrder As String
        Dim SQL_rd As SqlDataReader
        Dim wSqlstr As String

        Dim wm22_code As String
        Dim wm14_code As Integer
        Dim wm01_code, wm01_code_old As Integer
        Dim wm02_code, wm02_code_old As Integer
        Dim wm22_number, wm22_number_old As Integer
        Dim wm22_update, wm22_update_old As Date
        Dim wm22_sex As Integer
        Dim wm22_name As String
        Dim wd22_graduationflg As Integer
        Dim wm22_info As String

        Dim wUpdateDay As String = "1799/01/01"

        '   対象未進級者
        '       m22_validflg            = 0         有効データ
        '       m22_graduationflg       = 0         未進級者
        '       m22_m01_code            < 90        クラス対象外、教職員等を除く
        If cb_UpdateDay.SelectedIndex = 0 Then
            MsgBox("進級年度の指定が必要です。", MsgBoxStyle.OkOnly, "進級確認")
            Exit Sub
        End If

        ' The control stays disabled while the queries run. An exception before re-enabling leaves
        ' it disabled.
        Me.Enabled = False

        If Me.cb_UpdateDay.SelectedIndex = 1 Then
            wUpdateDay = Me.UpdateDay1_yyyy.ToString & "/04/01"
            Me.m22_user_PickupFlg = 0
        End If
        If Me.cb_UpdateDay.SelectedIndex = 2 Then
            wUpdateDay = Me.UpdateDay2_yyyy.ToString & "/04/01"
            Me.m22_user_PickupFlg = 1
        End If

        ' This overwrites the flag set from the year choice, so the list mode depends only on
        ' cb_NewOld.
        If Me.cb_NewOld.SelectedIndex = 0 Then
            Me.m22_user_PickupFlg = 0
        Else
            Me.m22_user_PickupFlg = 1
        End If

        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        sqlstr = "SELECT m22_code,m22_m14_code,m22_m01_code,m22_m02_code,m22_number,m22_update,m22_m01_code_old,m22_m02_code_old,m22_number_old,m22_update_old,m22_sex,m22_name,m22_graduationflg,m22_info FROM m22_user "
        sqlstr2 = "SELECT COUNT(m22_code) FROM m22_user "
        sqlstr3 = "SELECT COUNT(m22_code) FROM m22_user "

        ' Promoted means m22_update equals 1 April of the chosen year. Not yet promoted means it
        ' is earlier than that.
        wStrWhere1 = " WHERE m22_validflg=0 AND m22_graduationflg=0 AND m22_update=@UpdateDay AND m22_m01_code<90"
        wStrWhere2 = " WHERE m22_validflg=0 AND m22_graduationflg=0 AND m22_update<@UpdateDay AND m22_m01_code<90"

        wSqlstr = ""
        If m22_user_PickupFlg = 0 Then
            sqlstr4 = wStrWhere1    '   wStrWhere
            '   WHERE条件
            If Get_m01_code(cb_grade.Text) > 0 Then wSqlstr = wSqlstr & " AND m22_m01_code=" & Get_m01_code(cb_grade.Text).ToString & ""
            If Get_m02_code(cb_class.Text) > 0 Then wSqlstr = wSqlstr & " AND m22_m02_code=" & Get_m02_code(cb_class.Text).ToString & ""
            If Get_m14_code(cb_auth.Text) > 0 Then wSqlstr = wSqlstr & " AND m22_m14_code=" & Get_m14_code(cb_auth.Text).ToString & ""

            '   ORDER BY条件
            wStrOrder = " ORDER BY m22_m14_code,m22_m01_code,m22_m02_code,m22_number,m22_m01_code_old,m22_m02_code_old,m22_number_old,m22_code"

            Me.ttl_UserListArea.Text = "進級後の進級者一覧"
            Me.bt_tensyutu_all.Visible = False
        Else
            sqlstr4 = wStrWhere2    '   wStrWhere
            '   WHERE条件
            If Get_m01_code(cb_grade.Text) > 0 Then wSqlstr = wSqlstr & " AND m22_m01_code=" & Get_m01_code(cb_grade.Text).ToString & ""
            If Get_m02_code(cb_class.Text) > 0 Then wSqlstr = wSqlstr & " AND m22_m02_code=" & Get_m02_code(cb_class.Text).ToString & ""
            If Get_m14_code(cb_auth.Text) > 0 Then wSqlstr = wSqlstr & " AND m22_m14_code=" & Get_m14_code(cb_auth.Text).ToString & ""

            '   ORDER BY条件
            wStrOrder = " ORDER BY m22_m14_code,m22_m01_code,m22_m02_code,m22_number,m22_m01_code_old,m22_m02_code_old,m22_number_old,m22_code"

            Me.ttl_UserListArea.Text = "進級前の未進級者一覧"
            ' Bulk withdrawal is offered only on the not-yet-promoted list.
            Me.bt_tensyutu_all.Visible = True
        End If

        cmd = New SqlCommand(sqlstr & sqlstr4 & wSqlstr & wStrOrder, SQL_Con)
        cmd.Parameters.AddWithValue("@UpdateDay", wUpdateDay)
        SQL_rd = cmd.ExecuteReader
        m22_user_count = 0
        Dim wSQL_GetSqlString As SqlTypes.SqlString
        Dim wSQL_GetSqlInt16 As SqlTypes.SqlInt16
        Dim wSQL_GetSqlInt32 As SqlTypes.SqlInt32
        Dim wSQL_GetSqlDateTime As SqlTypes.SqlDateTime
        Do While SQL_rd.Read
            ' GetSqlXxx(...).Value throws on a NULL column, so every selected column must hold a
            ' value.
            wSQL_GetSqlString = SQL_rd.GetSqlString(0) : wm22_code = wSQL_GetSqlString.Value
            wSQL_GetSqlInt16 = SQL_rd.GetSqlInt16(1) : wm14_code = wSQL_GetSqlInt16.Value
            wSQL_GetSqlInt16 = SQL_rd.GetSqlInt16(2) : wm01_code = wSQL_GetSqlInt16.Value
            wSQL_GetSqlInt16 = SQL_rd.GetSqlInt16(3) : wm02_code = wSQL_GetSqlInt16.Value
            wSQL_GetSqlInt16 = SQL_rd.GetSqlInt16(4) : wm22_number = wSQL_GetSqlInt16.Value
            wSQL_GetSqlDateTime = SQL_rd.GetSqlDateTime(5) : wm22_update = wSQL_GetSqlDateTime.Value

            wSQL_GetSqlInt16 = SQL_rd.GetSqlInt16(6) : wm01_code_old = wSQL_GetSqlInt16.Value
            wSQL_GetSqlInt16 = SQL_rd.GetSqlInt16(7) : wm02_code_old = wSQL_GetSqlInt16.Value
            wSQL_GetSqlInt16 = SQL_rd.GetSqlInt16(8) : wm22_number_old = wSQL_GetSqlInt16.Value
            wSQL_GetSqlDateTime = SQL_rd.GetSqlDateTime(9) : wm22_update_old = wSQL_GetSqlDateTime.Value

            wSQL_GetSqlInt16 = SQL_rd.GetSqlInt16(10) : wm22_sex = wSQL_GetSqlInt16.Value
            wSQL_GetSqlString = SQL_rd.GetSqlString(11) : wm22_name = wSQL_GetSqlString.Value
            wSQL_GetSqlInt16 = SQL_rd.GetSqlInt16(12) : wd22_graduationflg = wSQL_GetSqlInt16.Value
            wSQL_GetSqlString = SQL_rd.GetSqlString(13) : wm22_info = wSQL_GetSqlString.Value

            If m22_user_PickupFlg = 0 Then
                ' Promoted mode stores the current columns as "new" and the _old columns as "old".
                setvar_m22_data(m22_user_count, wm22_code, wm22_name, wm14_code, wm22_sex, wm22_update, wm01_code_old, wm02_code_old, wm22_number_old, wm22_update_old, wm01_code, wm02_code, wm22_number, wm22_info)
            Else
                ' Not-promoted mode stores the current grade, class and number as "old". It also
                ' stores m22_update as the old valid year and leaves the "new" fields at 0.
                setvar_m22_data(m22_user_count, wm22_code, wm22_name, wm14_code, wm22_sex, wm22_update, wm01_code, wm02_code, wm22_number, wm22_update, 0, 0, 0, wm22_info)
            End If
            ' At most 2000 rows are kept. Any later row overwrites index 2000, which is not
            ' counted.
            If m22_user_count < d_m22_CountMax Then m22_user_count = m22_user_count + 1
        Loop
        SQL_rd.Close()
        cmd.Dispose()

        ' Both counts are always read, whichever list is shown, so the two labels stay side by
        ' side.
        cmd = New SqlCommand(sqlstr2 & wStrWhere1 & wSqlstr, SQL_Con)
        cmd.Parameters.AddWithValue("@UpdateDay", wUpdateDay)
        SQL_rd = cmd.ExecuteReader
        SQL_rd.Read()
        Me.m22_user_count1 = SQL_rd.GetSqlInt32(0).Value
        SQL_rd.Close()
        cmd.Dispose()

        cmd = New SqlCommand(sqlstr3 & wStrWhere2 & wSqlstr, SQL_Con)
        cmd.Parameters.AddWithValue("@UpdateDay", wUpdateDay)
        SQL_rd = cmd.ExecuteReader
        SQL_rd.Read()
        Me.m22_user_count2 = SQL_rd.GetSqlInt32(0).Value
        SQL_rd.Close()
        cmd.Dispose()

        SQL_Con.Close()
        SQL_Con.Dispose()

        Me.Enabled = True

        '   読み込みデータの表示
        DispUserList()
    End Sub
    Private Sub bt_Pickup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Pickup.Click
        PickupGo()
    End Sub
    ''' <summary>
    ''' Handles the withdraw button on any display row. The button's Tag row number is turned into a
    ''' buffer index the same way DispUserList does it.
    ''' </summary>
    Private Sub bt0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ScrlBar_Active Then
            Exit Sub
        End If

        Dim b As System.Windows.Forms.Button
        Dim w_i As Integer
        Dim w_i2 As Integer


        Dim SQL_Con As SqlConnection
        b = sender
        w_i = b.Tag
        w_i2 = w_i + Me.VScrl.Value - 1 - 1

        ' The row may have gone out of range or been cleared since it was drawn.
        If (0 > w_i2) Or (w_i2 >= Me.m22_user_count) Then
            Exit Sub
        End If
        If Me.d_m22_code(w_i2).Length <= 0 Then
            Exit Sub
        End If
        tensyutu_m22_data(Me.d_m22_code(w_i2), Me.d_m22_name(w_i2))
        DispUserList()
    End Sub
#End Region

    ''' <summary>
    ''' Appends one tab-separated line: timestamp, status, code and name. It returns False only if
    ''' the file write fails. It must run before drop_m22_data, because it reads the buffered row.
    ''' </summary>
    Private Function tensyutu_m22_data_log(ByVal m22_code As String) As Boolean
        Dim w_i As Integer
        Dim w_Status As String
        Dim objWriter As StreamWriter = Nothing
        Dim w_year As Integer = 1799
        w_i = getI_m22_code_list(m22_code)
        ' A code that is not in the buffer logs nothing and is treated as success.
        If w_i < 0 Then '       存在しないデータ
            Return True
        End If

        If Me.cb_UpdateDay.SelectedIndex = 1 Then
            ' w_year is the year before the chosen promotion year. Example: choosing year Y
            ' compares against Y-1.
            w_year = Me.UpdateDay1_yyyy - 1
        End If
        If Me.cb_UpdateDay.SelectedIndex = 2 Then
            w_year = Me.UpdateDay2_yyyy - 1
        End If

        Dim wStr As String
        wStr = VB.DateAndTime.Now.ToString("yyyyMMdd HH:mm:ss")

        ' The status is graduation if the new grade code is 5, 11, 14 or 17 and the m22_update
        ' year equals w_year. It is also graduation if the old grade code is one of these and the
        ' m22_update_old year equals w_year. Anything else is a transfer out.
        If ((Me.d_m01_name_new(w_i) = 5) Or (Me.d_m01_name_new(w_i) = 11) Or (Me.d_m01_name_new(w_i) = 14) Or (Me.d_m01_name_new(w_i) = 17)) And (w_year = Me.d_m22_update(w_i).Year) _
         Or _
            ((Me.d_m01_name_old(w_i) = 5) Or (Me.d_m01_name_old(w_i) = 11) Or (Me.d_m01_name_old(w_i) = 14) Or (Me.d_m01_name_old(w_i) = 17)) And (w_year = Me.d_m22_update_old(w_i).Year) Then
            w_Status = "卒業"
        Else
            w_Status = "転出"
        End If
        wStr = wStr & vbTab & w_Status & vbTab & Me.d_m22_code(w_i) & vbTab & Me.d_m22_name(w_i)

        Try
            ' One file per calendar day. Each call opens it, appends one line and closes it.
            objWriter = File.AppendText(Me.TensyutuFilePath & Me.TensyutuFileExec & VB.DateAndTime.Now.ToString("yyyyMMdd") & Me.TensyutuFileExt)
            objWriter.WriteLine(wStr)
            objWriter.Close()
        Catch ex As Exception
            If objWriter IsNot Nothing Then
                Try
                    objWriter.Close()
                Catch
                End Try
            End If
            Return False
        End Try
        Return True
    End Function
#Region "->転出処理"
    ''' <summary>
    ''' Chooses one of four paths, depending on whether the student has loans still out and
    ''' reservations being held. Every path ends in tensyutu_m22_data_remove0, and only after any
    ''' list files have been written.
    ''' </summary>
    Private Sub tensyutu_m22_data(ByVal m22_code As String, ByVal m22_name As String)
        Dim d01_Count As Integer    '貸出中件数(D01_lend)
        Dim d03_Count As Integer    '予約件数(D03_reserve)
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        '貸出中件数
        d01_Count = tensyutu_d01_leftN(SQL_Con, m22_code)
        '予約件数
        d03_Count = CheckReserveBookKeep_m22_forMe(SQL_Con, m22_code, m22_name)

        If (d01_Count = 0) And (d03_Count = 0) Then
            tensyutu_m22_data_remove0(SQL_Con, m22_code, m22_name)
        End If
        If (d01_Count > 0) And (d03_Count = 0) Then
            tensyutu_m22_data_remove1(SQL_Con, m22_code, m22_name)
        End If
        If (d01_Count = 0) And (d03_Count > 0) Then
            tensyutu_m22_data_remove2(SQL_Con, m22_code, m22_name)
        End If
        If (d01_Count > 0) And (d03_Count > 0) Then
            tensyutu_m22_data_remove3(SQL_Con, m22_code, m22_name)
        End If

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub
    ''' <summary>
    ''' The user row is marked graduated and invalid before the log line is written. If the log
    ''' fails, that update stays, the reservations are not invalidated, and the row stays in the
    ''' list.
    ''' </summary>
    Private Function tensyutu_m22_data_remove0(ByRef SQL_Con As SqlConnection, ByVal m22_code As String, ByVal m22_name As String) As Boolean
        Dim wSQL_Command As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        wSQL_Command = "UPDATE m22_user SET m22_graduationflg=1,m22_validflg=1 WHERE m22_code=@m22_code"

        cmd = New SqlCommand(wSQL_Command, SQL_Con)
        cmd.Parameters.AddWithValue("@m22_code", m22_code)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        If tensyutu_m22_data_log(m22_code) Then
            ' Every reservation under this code is invalidated, not just the held ones that were
            ' listed.
            tensyutu_m22_data_drop_d03_list(SQL_Con, m22_code)

            drop_m22_data(m22_code)
            DispUserList()
            MsgBox("転出処理をしました。" & vbCrLf _
                  & "このデータは「一時転出」「無効データ」に修正されました。", 0, "進級処理")
            Return True
        Else
            MsgBox("転出結果ファイル出力にエラーが発生しました。情報ＢＯＸの再起動をお願いします。", MsgBoxStyle.OkOnly, "進級処理")
            Return False
        End If
    End Function

    Private Sub tensyutu_m22_data_remove1(ByRef SQL_Con As SqlConnection, ByVal m22_code As String, ByVal m22_name As String)
        Dim wSQL_Command As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim wSQL_GetSqlString As SqlTypes.SqlString
        Dim wSQL_GetSqlDateTime As SqlTypes.SqlDateTime

        '   表示フォームセット
        Dim wSyori As Boolean = False
        ' Shows the student's outstanding loans in a modal confirmation dialog. The student is
        ' withdrawn only if the user confirms and the loan list file is written.
        Dim frm As New Sys500_11_remove1

        wSyori = False
        Me.Enabled = False
        frm.ListClear_d01()
        '貸出中図書一覧をSQLから取得し表示
        wSQL_Command = "SELECT d01_lendday,d01_m30_code,ISNULL((SELECT j23_rname FROM j23_book1 WHERE j23_code=d01_j23_code),'') FROM d01_lend WHERE d01_valid=0 AND d01_m22_code=@m22_code AND d01_d02_code<=0"


        cmd = New SqlCommand(wSQL_Command, SQL_Con)
        cmd.Parameters.AddWithValue("@m22_code", m22_code)
        dr = cmd.ExecuteReader

        Do While dr.Read
            wSQL_GetSqlDateTime = dr.GetSqlDateTime(0) : Dim w_d01_lendday As Date = wSQL_GetSqlDateTime.Value
            wSQL_GetSqlString = dr.GetSqlString(1) : Dim w_d01_m30_code As String = wSQL_GetSqlString.Value
            wSQL_GetSqlString = dr.GetSqlString(2) : Dim w_j23_rname As String = wSQL_GetSqlString.Value
            frm.ListAdd_d01(w_d01_lendday, w_d01_m30_code, w_j23_rname)
        Loop

        dr.Close()

        cmd.Dispose()
        frm.DispUserList_d01()

        frm.ShowDialog()
        ' TensyutuExec is True only when the dialog was confirmed.
        wSyori = frm.TensyutuExec       '   実行ボタンOK?

        Me.Enabled = True

        If wSyori Then
            If frm.MakeExecFile_d01(SQL_Con, m22_code, m22_name, Me.TensyutuFilePath, Me.TensyutuFileName, Me.TensyutuFileExt) Then
                tensyutu_m22_data_remove0(SQL_Con, m22_code, m22_name)
            Else
                MsgBox("処理中にエラーが発生しました。情報ＢＯＸの再起動をお願いします。", MsgBoxStyle.OkOnly, "進級処理")
            End If
        Else
            MsgBox("転出処理を中止しました。", MsgBoxStyle.OkOnly, "進級処理")
        End If
        frm.Dispose()
    End Sub

    Private Sub tensyutu_m22_data_remove2(ByRef SQL_Con As SqlConnection, ByVal m22_code As String, ByVal m22_name As String)
        Dim wSQL_Command As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim wSQL_GetSqlString As SqlTypes.SqlString
        Dim wSQL_GetSqlDateTime As SqlTypes.SqlDateTime

        '   表示フォームセット
        Dim wSyori As Boolean = False
        ' Same flow as remove1, but for held reservations. It lists the entries in
        ' ret_d03_code_list from 0 to ret_d03_code_list_n - 1.
        Dim frm As New Sys500_11_remove2

        wSyori = False
        frm.ListClear_d03()

        '予約中図書一覧をSQLから取得し表示
        Dim i As Integer
        For i = 0 To ret_d03_code_list_n - 1
            wSQL_Command = "SELECT d03_reserveday,d03_m23_code,ISNULL((SELECT j23_rname FROM j23_book1 WHERE j23_code=d03_j23_code),'') FROM d03_reserve WHERE d03_code=" & ret_d03_code_list(i).ToString

            cmd = New SqlCommand(wSQL_Command, SQL_Con)
            dr = cmd.ExecuteReader

            ' A reservation code with no matching row is skipped.
            If dr.Read Then
                wSQL_GetSqlDateTime = dr.GetSqlDateTime(0) : Dim w_d03_reserveday As Date = wSQL_GetSqlDateTime.Value
                wSQL_GetSqlString = dr.GetSqlString(1) : Dim w_d03_m23_code As String = wSQL_GetSqlString.Value
                wSQL_GetSqlString = dr.GetSqlString(2) : Dim w_j23_rname As String = wSQL_GetSqlString.Value
                frm.ListAdd_d03(w_d03_reserveday, w_d03_m23_code, w_j23_rname)
            End If

            dr.Close()
            cmd.Dispose()
        Next

        frm.DispUserList_d03()

        frm.ShowDialog()
        wSyori = frm.TensyutuExec       '   実行ボタンOK?

        Me.Enabled = True

        If wSyori Then
            If frm.MakeExecFile_d03(SQL_Con, m22_code, m22_name, Me.TensyutuFilePath, Me.TensyutuFileTori, Me.TensyutuFileExt) Then
                tensyutu_m22_data_remove0(SQL_Con, m22_code, m22_name)
            Else
                MsgBox("処理中にエラーが発生しました。情報ＢＯＸの再起動をお願いします。", MsgBoxStyle.OkOnly, "進級処理")
            End If
        Else
            MsgBox("転出処理を中止しました。", MsgBoxStyle.OkOnly, "進級処理")
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Both lists are shown in one dialog. The loan file is written first, then the reservation
    ''' file, and both must succeed before the student is withdrawn.
    ''' </summary>
    Private Sub tensyutu_m22_data_remove3(ByRef SQL_Con As SqlConnection, ByVal m22_code As String, ByVal m22_name As String)
        Dim wSQL_Command As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim wSQL_GetSqlString As SqlTypes.SqlString
        Dim wSQL_GetSqlDateTime As SqlTypes.SqlDateTime

        '   表示フォームセット
        Dim wSyori As Boolean = False
        Dim frm As New Sys500_11_remove3

        wSyori = False
        Me.Enabled = False

        frm.ListClear_d01()
        frm.ListClear_d03()

        '   貸出中
        '貸出中図書一覧をSQLから取得し表示
        wSQL_Command = "SELECT d01_lendday,d01_m30_code,ISNULL((SELECT j23_rname FROM j23_book1 WHERE j23_code=d01_j23_code),'') FROM d01_lend WHERE d01_valid=0 AND d01_m22_code=@m22_code AND d01_d02_code<=0"

        cmd = New SqlCommand(wSQL_Command, SQL_Con)
        cmd.Parameters.AddWithValue("@m22_code", m22_code)
        dr = cmd.ExecuteReader

        Do While dr.Read
            wSQL_GetSqlDateTime = dr.GetSqlDateTime(0) : Dim w_d01_lendday As Date = wSQL_GetSqlDateTime.Value
            wSQL_GetSqlString = dr.GetSqlString(1) : Dim w_d01_m30_code As String = wSQL_GetSqlString.Value
            wSQL_GetSqlString = dr.GetSqlString(2) : Dim w_j23_rname As String = wSQL_GetSqlString.Value
            frm.ListAdd_d01(w_d01_lendday, w_d01_m30_code, w_j23_rname)
        Loop

        dr.Close()
        cmd.Dispose()

        '予約中図書一覧をSQLから取得し表示
        Dim i As Integer
        For i = 0 To ret_d03_code_list_n - 1
            wSQL_Command = "SELECT d03_reserveday,d03_m23_code,ISNULL((SELECT j23_rname FROM j23_book1 WHERE j23_code=d03_j23_code),'') FROM d03_reserve WHERE d03_code=" & ret_d03_code_list(i).ToString

            cmd = New SqlCommand(wSQL_Command, SQL_Con)
            dr = cmd.ExecuteReader

            If dr.Read Then
                wSQL_GetSqlDateTime = dr.GetSqlDateTime(0) : Dim w_d03_reserveday As Date = wSQL_GetSqlDateTime.Value
                wSQL_GetSqlString = dr.GetSqlString(1) : Dim w_d03_m23_code As String = wSQL_GetSqlString.Value
                wSQL_GetSqlString = dr.GetSqlString(2) : Dim w_j23_rname As String = wSQL_GetSqlString.Value
                frm.ListAdd_d03(w_d03_reserveday, w_d03_m23_code, w_j23_rname)
            End If

            dr.Close()
            cmd.Dispose()
        Next

        frm.DispUserList_d01()
        frm.DispUserList_d03()
        frm.ShowDialog()
        wSyori = frm.TensyutuExec       '   実行ボタンOK?

        Me.Enabled = True

        If wSyori Then
            If frm.MakeExecFile_d01(SQL_Con, m22_code, m22_name, Me.TensyutuFilePath, Me.TensyutuFileName, Me.TensyutuFileExt) Then
                If frm.MakeExecFile_d03(SQL_Con, m22_code, m22_name, Me.TensyutuFilePath, Me.TensyutuFileTori, Me.TensyutuFileExt) Then
                    tensyutu_m22_data_remove0(SQL_Con, m22_code, m22_name)
                Else
                    MsgBox("処理中にエラーが発生しました。情報ＢＯＸの再起動をお願いします。", MsgBoxStyle.OkOnly, "進級処理")
                End If
            Else
                MsgBox("処理中にエラーが発生しました。情報ＢＯＸの再起動をお願いします。", MsgBoxStyle.OkOnly, "進級処理")
            End If
        Else
            MsgBox("転出処理を中止しました。", MsgBoxStyle.OkOnly, "進級処理")
        End If
        frm.Dispose()
    End Sub

    Private Sub tensyutu_m22_data_drop_d03_list(ByRef SQL_Con As SqlConnection, ByVal m22_code As String)
        Dim wSQL_Command As String
        Dim cmd As SqlCommand
        wSQL_Command = "UPDATE d03_reserve SET d03_valid=1 WHERE d03_m22_code=@m22_code"

        cmd = New SqlCommand(wSQL_Command, SQL_Con)
        cmd.Parameters.AddWithValue("@m22_code", m22_code)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Withdraws every buffered student in turn and stops at the first failed log write. Students
    ''' handled before the failure stay updated. The buffer is then cleared whatever happened, so
    ''' the list has to be loaded again.
    ''' </summary>
    Private Sub tensyutu_m22_data_remove0_all(ByRef SQL_Con As SqlConnection, ByRef wd_m22_code() As String, ByRef wd_m22_name() As String, ByVal wm22_user_count As Integer)
        Dim wSQL_Command As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim w_no_error_rt As Boolean = False

        For i As Integer = 0 To Me.m22_user_count - 1
            wSQL_Command = "UPDATE m22_user SET m22_graduationflg=1,m22_validflg=1 WHERE m22_code=@m22_code"
            cmd = New SqlCommand(wSQL_Command, SQL_Con)
            cmd.Parameters.AddWithValue("@m22_code", wd_m22_code(i))
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            If Not tensyutu_m22_data_log(wd_m22_code(i)) Then
                w_no_error_rt = True
                Exit For
            End If
            tensyutu_m22_data_drop_d03_list(SQL_Con, wd_m22_code(i))
        Next
        clear_m22_data()
        DispUserList()
        If w_no_error_rt = False Then
            MsgBox("転出処理をしました。" & vbCrLf _
                  & "このデータは「一時転出」「無効データ」に修正されました。", 0, "進級処理")
        Else
            MsgBox("転出結果ファイル出力中ににエラーが発生しました。情報ＢＯＸの再起動をお願いします。", MsgBoxStyle.OkOnly, "進級処理")
        End If

    End Sub

    ''' <summary>
    ''' Collects the outstanding loans of every buffered student into one dialog. Each line is
    ''' tagged with the student's code and name.
    ''' </summary>
    Private Sub tensyutu_m22_data_remove1_all(ByRef SQL_Con As SqlConnection, ByRef wd_m22_code() As String, ByRef wd_m22_name() As String, ByVal wm22_user_count As Integer)
        Dim wSQL_Command As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim wSQL_GetSqlString As SqlTypes.SqlString
        Dim wSQL_GetSqlDateTime As SqlTypes.SqlDateTime

        '   表示フォームセット
        Dim wSyori As Boolean = False
        Dim frm As New Sys500_11_remove1_all

        wSyori = False
        Me.Enabled = False
        frm.ListClear_d01()
        '貸出中図書一覧をSQLから取得し表示

        For i As Integer = 0 To Me.m22_user_count - 1
            wSQL_Command = "SELECT d01_lendday,d01_m30_code,ISNULL((SELECT j23_rname FROM j23_book1 WHERE j23_code=d01_j23_code),'') FROM d01_lend WHERE d01_valid=0 AND d01_m22_code=@m22_code AND d01_d02_code<=0"
            cmd = New SqlCommand(wSQL_Command, SQL_Con)
            cmd.Parameters.AddWithValue("@m22_code", wd_m22_code(i))
            dr = cmd.ExecuteReader

            Do While dr.Read
                wSQL_GetSqlDateTime = dr.GetSqlDateTime(0) : Dim w_d01_lendday As Date = wSQL_GetSqlDateTime.Value
                wSQL_GetSqlString = dr.GetSqlString(1) : Dim w_d01_m30_code As String = wSQL_GetSqlString.Value
                wSQL_GetSqlString = dr.GetSqlString(2) : Dim w_j23_rname As String = wSQL_GetSqlString.Value
                frm.ListAdd_d01_all(w_d01_lendday, wd_m22_code(i), wd_m22_name(i), w_d01_m30_code, w_j23_rname)
            Loop

            dr.Close()
            cmd.Dispose()
        Next


        frm.DispUserList_d01()

        frm.ShowDialog()
        wSyori = frm.TensyutuExec       '   実行ボタンOK?

        Me.Enabled = True

        Me.Enabled = True

        If wSyori Then
            If frm.MakeExecFile_d01_all(SQL_Con, Me.TensyutuFilePath, Me.TensyutuFileName, Me.TensyutuFileExt) Then
                tensyutu_m22_data_remove0_all(SQL_Con, wd_m22_code, wd_m22_name, wm22_user_count)
            Else
                MsgBox("処理中にエラーが発生しました。情報ＢＯＸの再起動をお願いします。", MsgBoxStyle.OkOnly, "進級処理")
            End If
        Else
            MsgBox("転出処理を中止しました。", MsgBoxStyle.OkOnly, "進級処理")
        End If
        frm.Dispose()
    End Sub

    Private Sub tensyutu_m22_data_remove2_all(ByRef SQL_Con As SqlConnection, ByRef wd_m22_code() As String, ByRef wd_m22_name() As String, ByVal wm22_user_count As Integer)
        Dim wSQL_Command As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim wSQL_GetSqlString As SqlTypes.SqlString
        Dim wSQL_GetSqlDateTime As SqlTypes.SqlDateTime

        '   表示フォームセット
        Dim wSyori As Boolean = False
        Dim frm As New Sys500_11_remove2_all

        wSyori = False
        frm.ListClear_d03()

        '予約中図書一覧をSQLから取得し表示
        Dim i As Integer
        ' The code and name on each line come from ret_d03_m22_code and ret_d03_m22_name at the
        ' same index as the reservation code.
        For i = 0 To ret_d03_code_list_n - 1
            wSQL_Command = "SELECT d03_reserveday,d03_m23_code,ISNULL((SELECT j23_rname FROM j23_book1 WHERE j23_code=d03_j23_code),'') FROM d03_reserve WHERE d03_code=" & ret_d03_code_list(i).ToString

            cmd = New SqlCommand(wSQL_Command, SQL_Con)
            dr = cmd.ExecuteReader

            If dr.Read Then
                wSQL_GetSqlDateTime = dr.GetSqlDateTime(0) : Dim w_d03_reserveday As Date = wSQL_GetSqlDateTime.Value
                wSQL_GetSqlString = dr.GetSqlString(1) : Dim w_d03_m23_code As String = wSQL_GetSqlString.Value
                wSQL_GetSqlString = dr.GetSqlString(2) : Dim w_j23_rname As String = wSQL_GetSqlString.Value

                frm.ListAdd_d03_all(w_d03_reserveday, ret_d03_m22_code(i), ret_d03_m22_name(i), w_d03_m23_code, w_j23_rname)
            End If

            dr.Close()
            cmd.Dispose()
        Next

        frm.DispUserList_d03()

        frm.ShowDialog()
        wSyori = frm.TensyutuExec       '   実行ボタンOK?

        Me.Enabled = True

        If wSyori Then
            If frm.MakeExecFile_d03_all(SQL_Con, Me.TensyutuFilePath, Me.TensyutuFileTori, Me.TensyutuFileExt) Then
                tensyutu_m22_data_remove0_all(SQL_Con, wd_m22_code, wd_m22_name, wm22_user_count)
            Else
                MsgBox("処理中にエラーが発生しました。情報ＢＯＸの再起動をお願いします。", MsgBoxStyle.OkOnly, "進級処理")
            End If
        Else
            MsgBox("転出処理を中止しました。", MsgBoxStyle.OkOnly, "進級処理")
        End If
        frm.Dispose()
    End Sub

    Private Sub tensyutu_m22_data_remove3_all(ByRef SQL_Con As SqlConnection, ByRef wd_m22_code() As String, ByRef wd_m22_name() As String, ByVal wm22_user_count As Integer)
        Dim wSQL_Command As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim wSQL_GetSqlString As SqlTypes.SqlString
        Dim wSQL_GetSqlDateTime As SqlTypes.SqlDateTime

        '   表示フォームセット
        Dim wSyori As Boolean = False
        Dim frm As New Sys500_11_remove3_all

        wSyori = False
        Me.Enabled = False

        frm.ListClear_d01()
        frm.ListClear_d03()

        '   貸出中
        '貸出中図書一覧をSQLから取得し表示
        For i As Integer = 0 To Me.m22_user_count - 1
            wSQL_Command = "SELECT d01_lendday,d01_m30_code,ISNULL((SELECT j23_rname FROM j23_book1 WHERE j23_code=d01_j23_code),'') FROM d01_lend WHERE d01_valid=0 AND d01_m22_code=@m22_code AND d01_d02_code<=0"

            cmd = New SqlCommand(wSQL_Command, SQL_Con)
            cmd.Parameters.AddWithValue("@m22_code", wd_m22_code(i))
            dr = cmd.ExecuteReader

            Do While dr.Read
                wSQL_GetSqlDateTime = dr.GetSqlDateTime(0) : Dim w_d01_lendday As Date = wSQL_GetSqlDateTime.Value
                wSQL_GetSqlString = dr.GetSqlString(1) : Dim w_d01_m30_code As String = wSQL_GetSqlString.Value
                wSQL_GetSqlString = dr.GetSqlString(2) : Dim w_j23_rname As String = wSQL_GetSqlString.Value
                frm.ListAdd_d01_all(w_d01_lendday, wd_m22_code(i), wd_m22_name(i), w_d01_m30_code, w_j23_rname)
            Loop

            dr.Close()
            cmd.Dispose()
        Next

        '予約中図書一覧をSQLから取得し表示
        For i As Integer = 0 To ret_d03_code_list_n - 1
            wSQL_Command = "SELECT d03_reserveday,d03_m23_code,ISNULL((SELECT j23_rname FROM j23_book1 WHERE j23_code=d03_j23_code),'') FROM d03_reserve WHERE d03_code=" & ret_d03_code_list(i).ToString

            cmd = New SqlCommand(wSQL_Command, SQL_Con)
            dr = cmd.ExecuteReader

            If dr.Read Then
                wSQL_GetSqlDateTime = dr.GetSqlDateTime(0) : Dim w_d03_reserveday As Date = wSQL_GetSqlDateTime.Value
                wSQL_GetSqlString = dr.GetSqlString(1) : Dim w_d03_m23_code As String = wSQL_GetSqlString.Value
                wSQL_GetSqlString = dr.GetSqlString(2) : Dim w_j23_rname As String = wSQL_GetSqlString.Value
                frm.ListAdd_d03_all(w_d03_reserveday, ret_d03_m22_code(i), ret_d03_m22_name(i), w_d03_m23_code, w_j23_rname)
            End If

            dr.Close()
            cmd.Dispose()
        Next

        frm.DispUserList_d01()
        frm.DispUserList_d03()

        frm.ShowDialog()
        wSyori = frm.TensyutuExec       '   実行ボタンOK?

        Me.Enabled = True

        If wSyori Then
            If frm.MakeExecFile_d01_all(SQL_Con, Me.TensyutuFilePath, Me.TensyutuFileName, Me.TensyutuFileExt) Then
                If frm.MakeExecFile_d03_all(SQL_Con, Me.TensyutuFilePath, Me.TensyutuFileTori, Me.TensyutuFileExt) Then
                    tensyutu_m22_data_remove0_all(SQL_Con, wd_m22_code, wd_m22_name, wm22_user_count)
                Else
                    MsgBox("処理中にエラーが発生しました。情報ＢＯＸの再起動をお願いします。", MsgBoxStyle.OkOnly, "進級処理")
                End If
            Else
                MsgBox("処理中にエラーが発生しました。情報ＢＯＸの再起動をお願いします。", MsgBoxStyle.OkOnly, "進級処理")
            End If
        Else
            MsgBox("転出処理を中止しました。", MsgBoxStyle.OkOnly, "進級処理")
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Bulk version of tensyutu_m22_data. It chooses one of four paths from the loan and
    ''' reservation totals across the whole buffer, so one student with loans out routes everyone
    ''' through the loan dialog.
    ''' </summary>
    Public Sub tensyutu_m22_data_remove_all()
        Dim d01_Count As Integer
        Dim d03_Count As Integer
        Dim m22_rt As Integer

        ' The message states the not-promoted count from the COUNT query. The work itself covers
        ' the m22_user_count buffered rows.
        m22_rt = MsgBox("現在表示中の" & Me.m22_user_count2.ToString & "名は「転出」または「卒業」処理されます。本当に処理しますか？" & vbCrLf & _
                        "  ※該当利用者が同一の書誌を予約していた場合「予約取置本」のリストに出ないことがあります。ご注意ください。", vbYesNo, "「転出」「卒業」確認")
        If m22_rt = MsgBoxResult.Yes Then
        Else
            Exit Sub
        End If
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        '貸出中件数
        d01_Count = tensyutu_d01_leftN_all(SQL_Con, Me.d_m22_code, Me.m22_user_count)
        '予約件数
        d03_Count = CheckReserveBookKeep_m22_forMe_all(SQL_Con, Me.d_m22_code, Me.d_m22_name, Me.m22_user_count)

        If (d01_Count = 0) And (d03_Count = 0) Then
            tensyutu_m22_data_remove0_all(SQL_Con, Me.d_m22_code, Me.d_m22_name, Me.m22_user_count)
        End If
        If (d01_Count > 0) And (d03_Count = 0) Then
            tensyutu_m22_data_remove1_all(SQL_Con, Me.d_m22_code, Me.d_m22_name, Me.m22_user_count)
        End If
        If (d01_Count = 0) And (d03_Count > 0) Then
            tensyutu_m22_data_remove2_all(SQL_Con, Me.d_m22_code, Me.d_m22_name, Me.m22_user_count)
        End If
        If (d01_Count > 0) And (d03_Count > 0) Then
            tensyutu_m22_data_remove3_all(SQL_Con, Me.d_m22_code, Me.d_m22_name, Me.m22_user_count)
        End If

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

#End Region
#Region "->一括転出処理"
    Private Sub bt_tensyutu_all_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_tensyutu_all.Click
        tensyutu_m22_data_remove_all()
    End Sub
#End Region

#Region "Help"
    Private Sub Help_01()
        Dim frm As New JboxV5R2_Help01

        ' The control is disabled while the modal help window is open, and enabled again after it
        ' closes.
        Me.Enabled = False
        frm.Text = "進級者の数え方について"
        frm.Title.Text = "進級者の数え方について"
        frm.MsgBx.Text = "進級者数はその学年・組へ進級する人数です。" & vbNewLine _
                       & "未進級者数は「進級の指定がない人数です。" & vbNewLine _
                       & "未進級者数は「進級の処理がされていない在学生」+「転出者」の合計となります。"
        frm.ShowDialog()
        frm.Dispose()
        Me.Enabled = True
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Help_01()
    End Sub

    Private Sub Panel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel3.Click
        Help_01()
    End Sub
#End Region

    Private Sub bt_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Help.Click
        Dim S As String = "m5_sikyu_t06.html"
        HelpWinOpen(S)
    End Sub
End Class
