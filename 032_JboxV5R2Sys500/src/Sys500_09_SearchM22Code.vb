' Searches user records by name key, lists the matches in a scrollable grid of labels, and returns
' the chosen user to controls that the caller passed in. The parameterized constructor stores
' those controls and the working year, builds label rows sized to the panel, runs the search and
' paints the first page. Later searches come from Enter or the search button. SearchGo fills
' parallel arrays, DispUserList maps grid rows onto them through the scrollbar value, and a
' double-click copies that record back and closes the form. Records whose year is neither the
' working year nor the year before are shaded and can be re-dated in the database before
' selection.
Option Strict Off
Option Explicit On 
Imports System.Data.SqlClient

Public Class Sys500_09_SearchM22Code
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Caller-owned controls set by Init2; lbw_Click writes the chosen record into them.
    ''' </summary>
    Private w_i_srch_key As System.Windows.Forms.TextBox
    Private w_i_m22_code As System.Windows.Forms.TextBox
    Private w_l_m22_name As System.Windows.Forms.Label
    Private w_l_2_m14 As System.Windows.Forms.Label
    Private w_l_2_m01 As System.Windows.Forms.Label
    Private w_l_2_m02 As System.Windows.Forms.Label
    ''' <summary>
    ''' Working year; a record's update year must equal it or be one less to count as current.
    ''' </summary>
    Private w_yyyy As Integer

	''' <summary>
	''' Parallel result arrays filled by SearchGo in grade code then class code order; index n means
	''' the same record in every array, for n from 0 to m22_user_count - 1.
	''' </summary>
	Private d_m22_code() As String
	Private d_m22_name() As String
	Private d_m22_namey() As String
	Private d_m14_name() As String
	Private d_m01_name() As String
	Private d_m02_name() As String
    Private d_m22_number() As Integer
    Private d_m22_sex() As Integer
	Private d_m22_update() As Date
	''' <summary>
	''' Row count reported by the count query; it bounds every index check in display and selection.
	''' </summary>
	Private m22_user_count As Integer = 0

	''' <summary>
	''' Number of visible data rows; it is 10 only until SetupUserListArea derives it from the panel
	''' height. WakuWh and WakuWw are the pixel gaps between rows and between columns.
	''' </summary>
	Private DispCountMax As Integer = 10
	Private WakuWh As Integer = 1
	Private WakuWw As Integer = 1

	''' <summary>
	''' Reentry guard, so a scroll event raised while another is being handled is ignored.
	''' </summary>
	Private ScrlBar_Active As Boolean = False

	'データ表示用ラベル
	Private l_m22_code() As Label
	''' <summary>
	''' One label per visible row for each column; index 0 stays unused because row 0 is the
	''' designer's header row.
	''' </summary>
	Private l_m22_name() As Label
	Private l_m22_namey() As Label
	Private l_m01_name() As Label
	Private l_m02_name() As Label
	Private l_m22_number() As Label
	Private l_m22_sex() As Label
	Private l_m22_update() As Label
	Private l_m14_name() As Label

	''' <summary>
	''' Lays out the header labels side by side and creates a row of labels under them for each
	''' visible line. It must run before DispUserList, which writes into these arrays.
	''' </summary>
	Private Sub SetupUserListArea()

		'１㌻分の行数を求める
        DispCountMax = (Pnl_UserListArea.Height - WakuWh) \ (t_m22_code.Height + WakuWh) - 1

		'行分配列の再宣言
        ReDim l_m22_code(DispCountMax)
        ' DispCountMax is the number of header-height rows that fit, minus the header itself: a
        ' 221-pixel panel with a 21-pixel header and gap 1 gives (220 \ 22) - 1 = 9 data rows, and
        ' the arrays get indices 0 to 9.
        ReDim l_m22_name(DispCountMax)
        ReDim l_m22_namey(DispCountMax)
        ReDim l_m01_name(DispCountMax)
        ReDim l_m02_name(DispCountMax)
        ReDim l_m22_number(DispCountMax)
        ReDim l_m22_sex(DispCountMax)
        ReDim l_m22_update(DispCountMax)
        ReDim l_m14_name(DispCountMax)

		Dim i As Integer
		Dim X As Integer
		Dim Y As Integer

		'ラベル位置計算
        Dim x0 As Integer
        Dim x1 As Integer
        Dim x2 As Integer
        Dim x3 As Integer
        Dim x4 As Integer
        Dim x5 As Integer
        Dim x6 As Integer
        Dim x7 As Integer
        Dim x8 As Integer
        Dim x9 As Integer

		'位置つめ計算
        x0 = WakuWw
		' Each column starts one gap after the previous one ends, so x9 is the total width: 10
		' gaps plus the nine header widths.
		x1 = x0 + WakuWw + t_m22_code.Width	 '利用者番号
        x2 = x1 + WakuWw + t_m22_name.Width	 '利用者名
        x3 = x2 + WakuWw + t_m22_namey.Width
		x4 = x3 + WakuWw + t_m01_name.Width	 '学年
		x5 = x4 + WakuWw + t_m02_name.Width	 '組
		x6 = x5 + WakuWw + t_m22_number.Width	   '番号
        x7 = x6 + WakuWw + t_m22_sex.Width  '性別
        x8 = x7 + WakuWw + t_m22_update.Width  '有効年度
        x9 = x8 + WakuWw + t_m14_name.Width	   '利用者区分

		' Trims the panel to exactly the header plus DispCountMax rows; in the example 1 + 10 * 22
		' = 221, and any leftover pixels are dropped.
		Pnl_UserListArea.Height = WakuWh + (DispCountMax + 1) * (t_m22_code.Height + WakuWh)
		Pnl_UserListArea.Width = x9
		t_m22_code.Location = New Point(x0, 1) '利用者番号
		t_m22_name.Location = New Point(x1, 1) '利用者名
		t_m22_namey.Location = New Point(x2, 1)
		t_m01_name.Location = New Point(x3, 1) '学年
		t_m02_name.Location = New Point(x4, 1) '組
		t_m22_number.Location = New Point(x5, 1) '番号
		t_m22_sex.Location = New Point(x6, 1) '性別
		t_m22_update.Location = New Point(x7, 1) '有効年度
		t_m14_name.Location = New Point(x8, 1) '利用者区分

		' Row i sits i row-heights below the top, under header row 0; each label takes its
		' header's X position and size.
		For i = 1 To DispCountMax
            Y = WakuWh + i * (t_m22_code.Height + WakuWh)
			'利用者番号
            SetupUserListArea_lb(l_m22_code(i), t_m22_code, System.Drawing.ContentAlignment.MiddleCenter, Y, i, Pnl_UserListArea)
			'利用者名
            SetupUserListArea_lb(l_m22_name(i), t_m22_name, System.Drawing.ContentAlignment.MiddleLeft, Y, i, Pnl_UserListArea)
            SetupUserListArea_lb(l_m22_namey(i), t_m22_namey, System.Drawing.ContentAlignment.MiddleLeft, Y, i, Pnl_UserListArea)
			'学年
            SetupUserListArea_lb(l_m01_name(i), t_m01_name, System.Drawing.ContentAlignment.MiddleLeft, Y, i, Pnl_UserListArea)
			'組
            SetupUserListArea_lb(l_m02_name(i), t_m02_name, System.Drawing.ContentAlignment.MiddleLeft, Y, i, Pnl_UserListArea)
			'出席番号
            SetupUserListArea_lb(l_m22_number(i), t_m22_number, System.Drawing.ContentAlignment.MiddleRight, Y, i, Pnl_UserListArea)
			'性別
            SetupUserListArea_lb(l_m22_sex(i), t_m22_sex, System.Drawing.ContentAlignment.MiddleCenter, Y, i, Pnl_UserListArea)
			'有効年度
            SetupUserListArea_lb(l_m22_update(i), t_m22_update, System.Drawing.ContentAlignment.MiddleCenter, Y, i, Pnl_UserListArea)
			'利用者区分
            SetupUserListArea_lb(l_m14_name(i), t_m14_name, System.Drawing.ContentAlignment.MiddleLeft, Y, i, Pnl_UserListArea)
		Next i

		'スクロールバーの設定
		VScrl.Location = New Point(Pnl_UserListArea.Location.X + Pnl_UserListArea.Width, _
 Pnl_UserListArea.Location.Y + t_m22_code.Height + WakuWh)
		' The scrollbar spans only the data rows beside the panel. Because LargeChange equals the
		' page size, the highest value a user can reach is Maximum - DispCountMax + 1, which lets
		' DispUserList put the last record on the last row.
		VScrl.Height = Pnl_UserListArea.Height - (t_m22_code.Height + WakuWh)
		VScrl.Minimum = 1
		VScrl.Maximum = DispCountMax
		VScrl.Value = 1
		VScrl.LargeChange = DispCountMax
		VScrl.Visible = False

	End Sub

    ''' <summary>
    ''' Creates one row label in place of lbw, taking its X position and size from header label lbm.
    ''' It stores row number i in Tag for lbw_Click and wires a double-click to selection.
    ''' </summary>
    Private Sub SetupUserListArea_lb( _
        ByRef lbw As Label, ByVal lbm As Label, ByVal TextAlign As System.Drawing.ContentAlignment, ByVal y As Integer, ByVal i As Integer, ByRef pnl As Panel)
        lbw = New Label
        lbw.Tag = i
        lbw.Location = New Point(lbm.Location.X, y)
        lbw.Size = lbm.Size
        lbw.BackColor = lb_back.BackColor
        lbw.TextAlign = TextAlign
        lbw.Text = ""
        pnl.Controls.Add(lbw)
        AddHandler lbw.DoubleClick, AddressOf Me.lbw_Click
    End Sub


    ''' <summary>
    ''' Keeps the caller's controls and year and copies the caller's search text, then builds rows,
    ''' searches and paints in that order; painting before the rows exist would hit unset label
    ''' arrays.
    ''' </summary>
    Private Sub Init2(ByRef i_srch_key As System.Windows.Forms.TextBox, ByRef i_m22_code As System.Windows.Forms.TextBox, ByRef l_m22_name As Label, ByRef l_2_m14 As Label, ByRef l_2_m01 As Label, ByRef l_2_m02 As Label, ByRef yyyy2 As Integer)

        Me.w_i_srch_key = i_srch_key
        Me.w_i_m22_code = i_m22_code
        Me.w_l_m22_name = l_m22_name
        Me.w_l_2_m14 = l_2_m14
        Me.w_l_2_m01 = l_2_m01
        Me.w_l_2_m02 = l_2_m02
        Me.w_yyyy = yyyy2

        i_SrchStr.Text = w_i_srch_key.Text

        SetupUserListArea()

        SearchGo(CvIMEv1.CnvSrchKey(i_SrchStr.Text))

        DispUserList()

    End Sub

    ''' <summary>
    ''' InitializeComponent must come before Init2 because Init2 uses the designer controls.
    ''' </summary>
    Public Sub New(ByRef i_srch_key As System.Windows.Forms.TextBox, ByRef i_m22_code As System.Windows.Forms.TextBox, ByRef l_m22_name As Label, ByRef l_2_m14 As Label, ByRef l_2_m01 As Label, ByRef l_2_m02 As Label, ByRef yyyy2 As Integer)
		MyBase.New()

		'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Init2(i_srch_key, i_m22_code, l_m22_name, l_2_m14, l_2_m01, l_2_m02, yyyy2)

	End Sub

    ''' <summary>
    ''' Builds only the designer controls; no rows, caller links or search are set up.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Only EndScroll repaints; the other listed types fall into empty branches, so the grid
    ''' updates once when scrolling finishes.
    ''' </summary>
    Private Sub VScrl_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl.Scroll
        If ScrlBar_Active = False Then
            ScrlBar_Active = True
            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    DispUserList()
            End Select
            ScrlBar_Active = False
        End If
    End Sub


    ''' <summary>
    ''' Turns a double-clicked row into a record index with row Tag + scroll value - 2, the same
    ''' mapping DispUserList uses; row 3 at value 5 gives index 6. Blank rows fall outside 0 to
    ''' m22_user_count - 1 and do nothing.
    ''' </summary>
    Private Sub lbw_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lb As Label
        lb = CType(sender, Label)

        Dim Kaisu_Lbl As Integer
        Dim Num As Integer
        Dim Kaisu_Dba As Integer
        Dim ans As MsgBoxResult

        Kaisu_Lbl = CInt(lb.Tag)
        Kaisu_Dba = VScrl.Value

        Num = Kaisu_Lbl + Kaisu_Dba - 1 - 1

        If 0 <= Num And Num < m22_user_count Then
            ' Current records are copied straight back; for working year 2020, that means an
            ' update year of 2019 or 2020.
            If w_yyyy = d_m22_update(Num).Year + 1 Or w_yyyy = d_m22_update(Num).Year Then
                w_i_srch_key.Text = i_SrchStr.Text
                w_i_m22_code.Text = d_m22_code(Num)
                w_l_m22_name.Text = d_m22_name(Num)
                w_l_2_m14.Text = d_m14_name(Num)
                w_l_2_m01.Text = d_m01_name(Num)
                w_l_2_m02.Text = d_m02_name(Num)

                Close()
            Else
                ' Otherwise the user is asked, with No as the default, whether to re-date the
                ' record to the working year; No leaves the form open.
                ans = MsgBox("登録年度が違うため処理できません。" & vbCrLf & _
                       "登録年度を" & w_yyyy.ToString & "年度に修正して処理しますか？", vbYesNo + vbDefaultButton2, "利用者選択確認")
                Select Case ans
                    Case MsgBoxResult.Yes
                        ' The database is updated before the caller's controls change, and the
                        ' code gets a "+" suffix so the caller can tell this path apart. A failed
                        ' update throws out of this handler before anything is copied.
                        mod_m22_update(d_m22_code(Num), w_yyyy)
                        w_i_srch_key.Text = i_SrchStr.Text
                        w_i_m22_code.Text = d_m22_code(Num) & "+"
                        w_l_m22_name.Text = d_m22_name(Num)
                        w_l_2_m14.Text = d_m14_name(Num)
                        w_l_2_m01.Text = d_m01_name(Num)
                        w_l_2_m02.Text = d_m02_name(Num)

                        Close()
                End Select
            End If
        End If
    End Sub

	''' <summary>
	''' Shows the scrollbar only when matches outnumber the visible rows, then fills every row from
	''' index row + value - 2. With 25 matches and 9 rows, Maximum becomes 25, the top reachable
	''' value is 17, and row 9 shows index 9 + 17 - 2 = 24, the last record.
	''' </summary>
	Private Sub DispUserList()

        Dim i As Integer
        Dim i2 As Integer
		If DispCountMax < m22_user_count Then
			If VScrl.Visible = False Then
				VScrl.Visible = True
			End If
			'スクロールバーの設定
			If VScrl.Maximum <> m22_user_count Then
				VScrl.Maximum = m22_user_count
			End If
		Else
			' When everything fits on one page, the view resets to the first record.
			VScrl.Visible = False
			VScrl.Value = 1
		End If

        For i = 1 To DispCountMax
            i2 = i + VScrl.Value - 1 - 1
            DispUserList1(i, i2)
        Next


	End Sub

	''' <summary>
	''' Paints grid row i from record ii, or clears the row when ii lies outside the results.
	''' </summary>
	Private Sub DispUserList1(ByVal i As Integer, ByVal ii As Integer)
		If 0 <= ii And ii < m22_user_count Then

            ' Records outside the working year and the year before get lb_back_Ydef's color,
            ' matching the re-date prompt in lbw_Click.
            If w_yyyy = d_m22_update(ii).Year + 1 Or w_yyyy = d_m22_update(ii).Year Then
                l_m22_code(i).BackColor = lb_back.BackColor
                l_m22_name(i).BackColor = lb_back.BackColor
                l_m22_namey(i).BackColor = lb_back.BackColor
                l_m01_name(i).BackColor = lb_back.BackColor
                l_m02_name(i).BackColor = lb_back.BackColor
                l_m22_number(i).BackColor = lb_back.BackColor
                l_m22_sex(i).BackColor = lb_back.BackColor
                l_m22_update(i).BackColor = lb_back.BackColor
                l_m14_name(i).BackColor = lb_back.BackColor
            Else
                l_m22_code(i).BackColor = lb_back_Ydef.BackColor
                l_m22_name(i).BackColor = lb_back_Ydef.BackColor
                l_m22_namey(i).BackColor = lb_back_Ydef.BackColor
                l_m01_name(i).BackColor = lb_back_Ydef.BackColor
                l_m02_name(i).BackColor = lb_back_Ydef.BackColor
                l_m22_number(i).BackColor = lb_back_Ydef.BackColor
                l_m22_sex(i).BackColor = lb_back_Ydef.BackColor
                l_m22_update(i).BackColor = lb_back_Ydef.BackColor
                l_m14_name(i).BackColor = lb_back_Ydef.BackColor
            End If


            
            l_m22_code(i).Text = d_m22_code(ii)
            l_m22_name(i).Text = d_m22_name(ii)
            l_m22_namey(i).Text = d_m22_namey(ii)
            l_m01_name(i).Text = d_m01_name(ii)
            l_m02_name(i).Text = d_m02_name(ii)
            l_m22_number(i).Text = d_m22_number(ii).ToString
            l_m22_sex(i).Text = JboxV5R2_Lib.Get_m22_sex_name(d_m22_sex(ii))
            ' Only the year of the update date is shown.
            l_m22_update(i).Text = d_m22_update(ii).ToString("yyyy")
            l_m14_name(i).Text = d_m14_name(ii)

		Else
			' Blank rows are reset to the normal color so that a shaded row scrolled away leaves
			' no color behind.
			l_m22_code(i).BackColor = lb_back.BackColor
			l_m22_name(i).BackColor = lb_back.BackColor
			l_m22_namey(i).BackColor = lb_back.BackColor
			l_m01_name(i).BackColor = lb_back.BackColor
			l_m02_name(i).BackColor = lb_back.BackColor
			l_m22_number(i).BackColor = lb_back.BackColor
			l_m22_sex(i).BackColor = lb_back.BackColor
			l_m22_update(i).BackColor = lb_back.BackColor
			l_m14_name(i).BackColor = lb_back.BackColor

			l_m22_code(i).Text = ""
			l_m22_name(i).Text = ""
			l_m22_namey(i).Text = ""
			l_m01_name(i).Text = ""
			l_m02_name(i).Text = ""
			l_m22_number(i).Text = ""
			l_m22_sex(i).Text = ""
			l_m22_update(i).Text = ""
			l_m14_name(i).Text = ""
		End If


	End Sub


    ''' <summary>
    ''' Sets a user's update date to April 1 of the given year, passed as text such as 2020/04/01.
    ''' The Finally block releases the command and connection even when Open or the update throws,
    ''' and the error still reaches the caller.
    ''' </summary>
    Private Sub mod_m22_update(ByVal m22_code As String, ByVal yyyy As Integer)
        Dim zSQL As String
        Dim datacmd As SqlCommand = Nothing

        Dim sqlConnection1 As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        sqlConnection1.Open()

        zSQL = "UPDATE m22_user SET m22_update=@m22_update WHERE m22_code=@m22_code"
        datacmd = New SqlCommand(zSQL, sqlConnection1)
        datacmd.Parameters.AddWithValue("@m22_update", yyyy.ToString & "/04/01")
        datacmd.Parameters.AddWithValue("@m22_code", m22_code)
        datacmd.ExecuteNonQuery()
        ' 終了処理
        Finally
        If datacmd IsNot Nothing Then datacmd.Dispose()
        sqlConnection1.Close()
        sqlConnection1.Dispose()
        End Try


    End Sub


	''' <summary>
	''' Reloads the result arrays for a search key: it counts first, then sizes the arrays and reads
	''' the rows. An empty key only shows a message and leaves the earlier results and count
	''' unchanged.
	''' </summary>
	Private Sub SearchGo(ByVal SrchKey As String)

		'アクセスデータパス
        Dim datacmd As SqlCommand

        Dim s_sysname As String = ""

		If SrchKey.Length > 0 Then
 			Dim sqlConnection1 As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            Dim reader As SqlDataReader = Nothing

            Try
            sqlConnection1.Open()

            Dim zSQL As String
            '件数取得
            zSQL = "SELECT COUNT(m22_code) FROM m22_user " & _
                     " WHERE m22_namekey LIKE @srchkey1" & _
                      " OR m22_nameykey LIKE @srchkey2"
            datacmd = New SqlCommand(zSQL, sqlConnection1)
            ' The key goes through CnvSrchKey again and is wrapped in % so it matches anywhere in
            ' either the name key or the reading key.
            datacmd.Parameters.AddWithValue("@srchkey1", "%" & CvIMEv1.CnvSrchKey(SrchKey) & "%")
            datacmd.Parameters.AddWithValue("@srchkey2", "%" & CvIMEv1.CnvSrchKey(SrchKey) & "%")
            reader = datacmd.ExecuteReader
            reader.Read()
            m22_user_count = reader.GetSqlInt32(0).Value
            reader.Close()
            datacmd.Dispose()

            ' Resets the view to the first record because the result set is changing.
            VScrl.Value = 1
            '該当件数でバッファ確保
            ReDim d_m22_code(m22_user_count)
            ' These arrays get count + 1 slots; records use indices 0 to count - 1.
            ReDim d_m22_name(m22_user_count)
            ReDim d_m22_namey(m22_user_count)
            ReDim d_m14_name(m22_user_count)
            ReDim d_m01_name(m22_user_count)
            ReDim d_m02_name(m22_user_count)
            ReDim d_m22_number(m22_user_count)
            ReDim d_m22_sex(m22_user_count)
            ReDim d_m22_update(m22_user_count)

            '該当データを配列にセット
            zSQL = "SELECT m22_code,m22_name,m22_namey,ISNULL((SELECT m14_name FROM m14_authuser WHERE m14_code=m22_m14_code),''),ISNULL((SELECT m01_name FROM m01_grade    WHERE m01_code=m22_m01_code),''),ISNULL((SELECT m02_name FROM m02_class    WHERE m02_code=m22_m02_code),''),m22_number,m22_sex,m22_update" & _
                     " FROM m22_user " & _
                     " WHERE m22_namekey LIKE @srchkey1" & _
                      " OR m22_nameykey LIKE @srchkey2" & _
                 " ORDER BY m22_m01_code,m22_m02_code"
            ' The three lookup names are wrapped in ISNULL so a missing grade, class or category
            ' comes back as an empty string rather than a null, which the string reads below would
            ' reject.
            datacmd = New SqlCommand(zSQL, sqlConnection1)
            datacmd.Parameters.AddWithValue("@srchkey1", "%" & CvIMEv1.CnvSrchKey(SrchKey) & "%")
            datacmd.Parameters.AddWithValue("@srchkey2", "%" & CvIMEv1.CnvSrchKey(SrchKey) & "%")
            reader = datacmd.ExecuteReader

            Dim ii As Integer = 0
            Do While reader.Read
                d_m22_code(ii) = reader.GetSqlString(0).Value
                d_m22_name(ii) = reader.GetSqlString(1).Value
                d_m22_namey(ii) = reader.GetSqlString(2).Value
                d_m14_name(ii) = reader.GetSqlString(3).Value
                d_m01_name(ii) = reader.GetSqlString(4).Value
                d_m02_name(ii) = reader.GetSqlString(5).Value
                ' Number and sex are read as 16-bit values and widened into the Integer arrays.
                d_m22_number(ii) = reader.GetSqlInt16(6).Value
                d_m22_sex(ii) = reader.GetSqlInt16(7).Value
                d_m22_update(ii) = reader.GetSqlDateTime(8).Value
                ' The index stops advancing at m22_user_count, so rows beyond the earlier count
                ' overwrite the spare last slot instead of running past the arrays.
                If ii < m22_user_count Then
                    ii = ii + 1
                End If

            Loop
            reader.Close()
            datacmd.Dispose()

            '終了処理
            Finally
            ' The reader may already be closed here; this covers exits by exception before the
            ' explicit Close.
            If reader IsNot Nothing Then reader.Close()
            sqlConnection1.Close()
            sqlConnection1.Dispose()
            End Try

        Else
            MsgBox("検索文字が指定されていません。", MsgBoxStyle.OKOnly, "利用者検索")
		End If
	End Sub

    Private Sub i_SrchStr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles i_SrchStr.KeyDown
        ' Enter searches, repaints and is marked handled; Escape closes without touching the
        ' caller's controls.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            SearchGo(CvIMEv1.CnvSrchKey(i_SrchStr.Text))
            DispUserList()
        ElseIf e.KeyCode = Keys.Escape Then
            Close()
        End If

    End Sub

    Private Sub bt_SrchStr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SrchStr.Click
        SearchGo(CvIMEv1.CnvSrchKey(i_SrchStr.Text))
        DispUserList()
    End Sub

    ''' <summary>
    ''' Cancel closes and leaves the caller's controls unchanged.
    ''' </summary>
    Private Sub bt_can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_can.Click
        Close()
    End Sub


End Class
