' Loads the rows of m01_grade into parallel 1-based arrays and counts the active m22_user rows for
' each grade code. It shows them in a fixed grid of 24 label rows that is created once, when the
' form is constructed. Init2 builds the labels before reading any data, because DispDataList and
' DataList_DispPage write into those labels. The scroll bar sets DataDispD, the zero-based offset
' of the first row shown. Clicking a filled row recounts its users and opens a detail dialog; if
' the dialog reports a change, the row is updated by code and both queries are reread. F12 or the
' menu item disposes the form.
Imports System
Imports System.Drawing
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Drawing.SystemIcons
Imports System.Drawing.Color
Imports System.Drawing.Image
Imports System.Drawing.Icon
Imports System.Math
Imports System.Windows.Forms
Imports System.Windows.Forms.MessageBoxDefaultButton
Imports Microsoft.Win32
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_MENU

Public Class Sys500_01

    ''' <summary>
    ''' Set while a label click or a grade update is running; bt_mod_Click does nothing while it is
    ''' True.
    ''' </summary>
    Dim bt_job_executing As Boolean = False

    ''' <summary>
    ''' Used for the first load: it resets DataDispD to 0 so the list starts at the first row.
    ''' ReadDispData2 must run before ReadDispData3, because the counts are matched against d_cod
    ''' and DataCountN.
    ''' </summary>
    Private Sub ReadDispData(ByRef SQL_Con As SqlConnection)

        ReadDispData2(SQL_Con)

        ReadDispData3(SQL_Con)

        DataDispD = 0

        DispDataList()

    End Sub

    ''' <summary>
    ''' Same as ReadDispData but keeps DataDispD, so the list stays at the same scroll position
    ''' after an update.
    ''' </summary>
    Private Sub RereadDispData(ByRef SQL_Con As SqlConnection)

        ReadDispData2(SQL_Con)

        ReadDispData3(SQL_Con)

        DispDataList()

    End Sub
    ''' <summary>
    ''' Fills the d_ arrays from index 1, in m01_code order; slot 0 is never used.
    ''' GetSqlInt16(...).Value throws SqlNullValueException if a column is NULL.
    ''' </summary>
    Private Sub ReadDispData2(ByRef SQL_Con As SqlConnection)

        Dim com1 As SqlCommand
        Dim dtr1 As SqlDataReader

        Dim s_sql = "SELECT m01_code,m01_agename,m01_name,m01_impnum,m01_note,m01_validflg " & _
                    "FROM m01_grade " & _
                    "ORDER BY m01_code"
        com1 = New SqlCommand(s_sql, SQL_Con)

        dtr1 = com1.ExecuteReader()

        ' Rows from an earlier read that lie above the new count stay in the arrays but are never
        ' shown, since display only reads indices up to DataCountN.
        DataCountN = 0
        Do While dtr1.Read
            ' Rows beyond DataCountMax (16000) are still read from the reader but are dropped.
            If DataCountN < DataCountMax Then
                DataCountN += 1
                d_cod(DataCountN) = dtr1.GetSqlInt16(0).Value
                d_age(DataCountN) = dtr1.GetSqlString(1).Value
                d_nam(DataCountN) = dtr1.GetSqlString(2).Value
                d_imp(DataCountN) = dtr1.GetSqlInt16(3).Value
                d_not(DataCountN) = dtr1.GetSqlString(4).Value
                d_kub(DataCountN) = dtr1.GetSqlInt16(5).Value
            End If
        Loop

        dtr1.Close()
        com1.Dispose()

    End Sub
    ''' <summary>
    ''' Puts into d_cnt the number of m22_user rows with validflg 0 for each grade, matched by code.
    ''' For example, if the group (3, 12) comes back and d_cod(2)=3, then d_cnt(2)=12. Grades with
    ''' no users keep the 0 from the reset loop, and grouped codes missing from m01_grade are
    ''' ignored.
    ''' </summary>
    Private Sub ReadDispData3(ByRef SQL_Con As SqlConnection)

        Dim com3 As SqlCommand
        Dim dtr3 As SqlDataReader
        Dim s_sql As String
        Dim wsyain As SqlInt32
        Dim wini, wcode As Integer

        For wini = 1 To DataCountN
            d_cnt(wini) = 0
        Next

        '******************************************************************
        ' 学年別のユーザ数－ １．在籍の人数を調べる
        '******************************************************************
        s_sql = "SELECT m22_m01_code,COUNT(m22_m01_code) FROM m22_user " & _
                "WHERE m22_validflg=0 " & _
                "GROUP BY m22_m01_code"

        com3 = New SqlCommand(s_sql, SQL_Con)
        dtr3 = com3.ExecuteReader()
        Do While dtr3.Read
            ' The code column is read as smallint; COUNT yields an int, hence GetSqlInt32 below.
            wcode = dtr3.GetSqlInt16(0).Value
            ' Linear search over the loaded rows; Exit For stops at the first row with that code.
            For wini = 1 To DataCountN
                If d_cod(wini) = wcode Then
                    wsyain = dtr3.GetSqlInt32(1)
                    d_cnt(wini) = wsyain.Value
                    Exit For
                End If
            Next
        Loop
        dtr3.Close()
        com3.Dispose()

    End Sub

    ''' <summary>
    ''' The scroll bar appears only when there are more rows than the 24 slots. With LargeChange=24
    ''' and Maximum=DataCountN-1, the user can reach at most Value=DataCountN-24. For example, with
    ''' 30 rows the largest Value is 6, and that page shows rows 7 to 30.
    ''' </summary>
    Private Sub DispDataList()

        If DataCountN > DataListMax Then
            ' Places the bar against the panel's right edge, aligned with its top.
            VScrlBar_DataList.Location = New Point(Pnl_DataList.Location.X + Pnl_DataList.Width, Pnl_DataList.Location.Y)
            VScrlBar_DataList.Visible = True
            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            VScrlBar_DataList.Maximum = DataCountN - 1
        Else
            VScrlBar_DataList.Visible = False
        End If

        DataList_DispPage()

    End Sub

    ''' <summary>
    ''' Slot i shows row DataDispD+i; with DataDispD=6, slot 1 shows row 7. Each label's Tag holds
    ''' that row index so the click handler can find the arrays entry without knowing which slot was
    ''' clicked.
    ''' </summary>
    Private Sub DataList_DispPage()

        Dim i, p As Integer
        For i = 1 To DataListMax
            p = DataDispD + i
            If p <= DataCountN Then
                lst_Age(i).Text = d_age(p)
                lst_Age(i).TextAlign = ContentAlignment.MiddleCenter
                lst_Nam(i).Text = d_nam(p)
                lst_Nam(i).TextAlign = ContentAlignment.MiddleLeft
                lst_Cnt(i).Text = d_cnt(p).ToString()
                lst_Cnt(i).TextAlign = ContentAlignment.MiddleRight
                lst_Imp(i).Text = d_imp(p).ToString()
                lst_Imp(i).TextAlign = ContentAlignment.MiddleRight
                lst_Not(i).Text = d_not(p)
                lst_Not(i).TextAlign = ContentAlignment.MiddleLeft
                lst_Age(i).Tag = p
                lst_Nam(i).Tag = p
                lst_Kub(i).Tag = p
                lst_Cnt(i).Tag = p
                lst_Imp(i).Tag = p
                lst_Not(i).Tag = p
                ' validflg 0 gives a white background, anything else gives dark grey. The labels
                ' stay Enabled in both cases, so invalid rows still respond to clicks.
                If d_kub(p) = 0 Then
                    lst_Kub(i).Text = "有効"
                    lst_Kub(i).TextAlign = ContentAlignment.MiddleCenter
                    lst_Age(i).Enabled = True
                    lst_Age(i).BackColor = BackColor_Normal
                    lst_Nam(i).Enabled = True
                    lst_Nam(i).BackColor = BackColor_Normal
                    lst_Kub(i).Enabled = True
                    lst_Kub(i).BackColor = BackColor_Normal
                    lst_Cnt(i).Enabled = True
                    lst_Cnt(i).BackColor = BackColor_Normal
                    lst_Imp(i).Enabled = True
                    lst_Imp(i).BackColor = BackColor_Normal
                    lst_Not(i).Enabled = True
                    lst_Not(i).BackColor = BackColor_Normal
                Else
                    lst_Kub(i).Text = "無効"
                    lst_Kub(i).TextAlign = ContentAlignment.MiddleCenter
                    lst_Age(i).Enabled = True
                    lst_Age(i).BackColor = BackColor_Disable
                    lst_Nam(i).Enabled = True
                    lst_Nam(i).BackColor = BackColor_Disable
                    lst_Kub(i).Enabled = True
                    lst_Kub(i).BackColor = BackColor_Disable
                    lst_Cnt(i).Enabled = True
                    lst_Cnt(i).BackColor = BackColor_Disable
                    lst_Imp(i).Enabled = True
                    lst_Imp(i).BackColor = BackColor_Disable
                    lst_Not(i).Enabled = True
                    lst_Not(i).BackColor = BackColor_Disable
                End If
            Else
                ' Slots past the last row are blanked with Tag -1, which both Lbl_MouseMove and
                ' bt_mod_Click treat as "no row".
                DataList_Clear1(i, -1)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Blanks slot i and resets its colour to normal; Enabled is left as it was.
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Integer, ByVal p As Integer)

        lst_Age(i).Text = ""
        lst_Age(i).Tag = p
        lst_Age(i).BackColor = BackColor_Normal
        lst_Nam(i).Text = ""
        lst_Nam(i).Tag = p
        lst_Nam(i).BackColor = BackColor_Normal
        lst_Kub(i).Text = ""
        lst_Kub(i).Tag = p
        lst_Kub(i).BackColor = BackColor_Normal
        lst_Cnt(i).Text = ""
        lst_Cnt(i).Tag = p
        lst_Cnt(i).BackColor = BackColor_Normal
        lst_Imp(i).Text = ""
        lst_Imp(i).Tag = p
        lst_Imp(i).BackColor = BackColor_Normal
        lst_Not(i).Text = ""
        lst_Not(i).Tag = p
        lst_Not(i).BackColor = BackColor_Normal

    End Sub
    ''' <summary>
    ''' Creates six labels for each of rows 1 to DataListMax, copying sizes from the template labels
    ''' l_Age and the others. Each column's x is the previous x plus the previous width plus 1, so
    ''' with l_Age 60 wide, w_l_nam = 2+1+60 = 63. Index 0 of the lst_ arrays is never created.
    ''' </summary>
    Private Sub MakeDispListarea()

        Dim i, w_t As Integer
        Dim w_l, w_l_nam, w_l_kub, w_l_cnt, w_l_imp, w_l_not As Integer
        Dim C5 As Label, C6 As Label, C7 As Label, C12 As Label, C13 As Label, C14 As Label

        w_l = 2
        w_l_nam = w_l + 1 + l_Age.Width
        w_l_kub = w_l_nam + 1 + l_Nam.Width
        w_l_cnt = w_l_kub + 1 + l_Kub.Width
        w_l_imp = w_l_cnt + 1 + l_Cnt.Width
        w_l_not = w_l_imp + 1 + l_Imp.Width
        ' Set before the loop because every note label copies l_Not.Size.
        l_Not.Width = Pnl_DataList.Width - w_l_not - 1 - l_Imp.Width - 1

        For i = 1 To DataListMax
            ' Every row uses l_Age's height; with height 20, row 1 is at y=2 and row 2 at y=23.
            w_t = 1 + ((l_Age.Height + 1) * (i - 1)) + 1
            C5 = New Label
            lst_Age(i) = C5
            C5.Size = l_Age.Size
            C5.Location = New Point(w_l, w_t)
            C5.BackColor = BackColor_Normal
            Pnl_DataList.Controls.Add(C5)
            C6 = New Label
            lst_Nam(i) = C6
            C6.Size = l_Nam.Size
            C6.Location = New Point(w_l_nam, w_t)
            C6.BackColor = BackColor_Normal
            Pnl_DataList.Controls.Add(C6)
            C7 = New Label
            lst_Kub(i) = C7
            C7.Size = l_Kub.Size
            C7.Location = New Point(w_l_kub, w_t)
            C7.BackColor = BackColor_Normal
            Pnl_DataList.Controls.Add(C7)
            C12 = New Label
            lst_Cnt(i) = C12
            C12.Size = l_Cnt.Size
            C12.Location = New Point(w_l_cnt, w_t)
            C12.BackColor = BackColor_Normal
            Pnl_DataList.Controls.Add(C12)
            C13 = New Label
            lst_Imp(i) = C13
            C13.Size = l_Imp.Size
            C13.Location = New Point(w_l_imp, w_t)
            C13.BackColor = BackColor_Normal
            Pnl_DataList.Controls.Add(C13)
            C14 = New Label
            lst_Not(i) = C14
            C14.Size = l_Not.Size
            C14.Location = New Point(w_l_not, w_t)
            C14.BackColor = BackColor_Normal
            Pnl_DataList.Controls.Add(C14)
            ' All six cells of a row share the same handlers; the row is identified through Tag,
            ' not through the sender's position.
            AddHandler C5.Click, AddressOf bt_mod_Click
            AddHandler C5.MouseMove, AddressOf Lbl_MouseMove
            AddHandler C5.MouseLeave, AddressOf Lbl_MouseLeave
            AddHandler C6.Click, AddressOf bt_mod_Click
            AddHandler C6.MouseMove, AddressOf Lbl_MouseMove
            AddHandler C6.MouseLeave, AddressOf Lbl_MouseLeave
            AddHandler C7.Click, AddressOf bt_mod_Click
            AddHandler C7.MouseMove, AddressOf Lbl_MouseMove
            AddHandler C7.MouseLeave, AddressOf Lbl_MouseLeave
            AddHandler C12.Click, AddressOf bt_mod_Click
            AddHandler C12.MouseMove, AddressOf Lbl_MouseMove
            AddHandler C12.MouseLeave, AddressOf Lbl_MouseLeave
            AddHandler C13.Click, AddressOf bt_mod_Click
            AddHandler C13.MouseMove, AddressOf Lbl_MouseMove
            AddHandler C13.MouseLeave, AddressOf Lbl_MouseLeave
            AddHandler C14.Click, AddressOf bt_mod_Click
            AddHandler C14.MouseMove, AddressOf Lbl_MouseMove
            AddHandler C14.MouseLeave, AddressOf Lbl_MouseLeave
        Next
        ' Sizes the panel to enclose the last row and the last column plus a 2-pixel margin.
        Pnl_DataList.Height = lst_Age(DataListMax).Location.Y + lst_Age(DataListMax).Height + 1 + 1
        Pnl_DataList.Width = lst_Not(DataListMax).Location.X + lst_Not(DataListMax).Width + 1 + 1
        ' Each heading copies the location and size of its first-row cell so that it lines up with
        ' its column.
        t_Age.Location = lst_Age(1).Location
        t_Age.Size = lst_Age(1).Size
        t_Nam.Location = lst_Nam(1).Location
        t_Nam.Size = lst_Nam(1).Size
        t_Kub.Location = lst_Kub(1).Location
        t_Kub.Size = lst_Kub(1).Size
        t_Cnt.Location = lst_Cnt(1).Location
        t_Cnt.Size = lst_Cnt(1).Size
        t_Imp.Location = lst_Imp(1).Location
        t_Imp.Size = lst_Imp(1).Size
        t_Not.Location = lst_Not(1).Location
        t_Not.Size = lst_Not(1).Size
        Pnl_DataTitle.Location = New Point(Pnl_DataList.Location.X, Pnl_DataList.Location.Y - t_Age.Height - 2)
        Pnl_DataTitle.Height = t_Age.Height + 2
        Pnl_DataTitle.Width = Pnl_DataList.Width

        ' Keeps the scroll bar as tall as the list it scrolls.
        VScrlBar_DataList.Height = Pnl_DataList.Height

    End Sub

    ''' <summary>
    ''' Arrays declared with (DataListMax) have indices 0 to 24; only 1 to 24 hold labels.
    ''' </summary>
    Const DataListMax As Integer = 24
    Friend lst_Age(DataListMax) As Label
    Friend lst_Nam(DataListMax) As Label
    Friend lst_Kub(DataListMax) As Label
    Friend lst_Cnt(DataListMax) As Label
    Friend lst_Imp(DataListMax) As Label
    Friend lst_Not(DataListMax) As Label

    Dim BackColor_Normal As Color = Color.White
    Dim BackColor_Disable As Color = Color.DarkGray

    '学年
    Const DataCountMax As Integer = 16000
    ''' <summary>
    ''' Number of loaded rows; valid array indices are 1 to DataCountN.
    ''' </summary>
    Dim DataCountN As Integer = 0
    ''' <summary>
    ''' Zero-based offset of the row shown in slot 1; it is taken from the scroll bar Value.
    ''' </summary>
    Dim DataDispD As Integer = 0
    ''' <summary>
    ''' The d_ arrays are parallel: the same index always refers to the same m01_grade row. d_kub
    ''' holds validflg and d_cnt the user count.
    ''' </summary>
    Dim d_cod(DataCountMax) As Integer
    Dim d_age(DataCountMax) As String
    Dim d_nam(DataCountMax) As String
    Dim d_kub(DataCountMax) As Integer
    Dim d_cnt(DataCountMax) As Integer
    Dim d_imp(DataCountMax) As Integer
    Dim d_not(DataCountMax) As String
    ''' <summary>
    ''' Guards the Scroll handler against re-entry.
    ''' </summary>
    Dim VScrlBar_DataListtActive As Boolean = False


    ''' <summary>
    ''' Shows the hand cursor only over labels whose Tag is a row index; blank slots carry -1.
    ''' </summary>
    Private Sub Lbl_MouseMove(ByVal sender As Object, e As MouseEventArgs)
        Dim wlbl As Label = CType(sender, Label)
        Dim w_mod_sub As Integer = CType(wlbl.Tag, Integer)
        If w_mod_sub >= 0 Then
            Cursor = Cursors.Hand
        End If
    End Sub
    ''' <summary>
    ''' Restores the default cursor whenever any list label is left.
    ''' </summary>
    Private Sub Lbl_MouseLeave(ByVal sender As Object, e As EventArgs)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only EndScroll redraws, so arrows, page clicks and thumb drags update the list once the
    ''' scroll operation ends, using the bar's final Value.
    ''' </summary>
    Private Sub VScrlBar_DataList_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrlBar_DataList.Scroll

        If VScrlBar_DataListtActive = True Then
            Exit Sub
        End If

        VScrlBar_DataListtActive = True

        Dim scrollEvent = e.Type

        Select Case scrollEvent
            Case ScrollEventType.LargeDecrement
                Exit Select
            Case ScrollEventType.LargeIncrement
                Exit Select
            Case ScrollEventType.SmallDecrement
                Exit Select
            Case ScrollEventType.SmallIncrement
                Exit Select
            Case ScrollEventType.ThumbPosition
                Exit Select
            Case ScrollEventType.EndScroll
                DataDispD = VScrlBar_DataList.Value
                DataList_DispPage()
        End Select

        VScrlBar_DataListtActive = False

    End Sub

    ''' <summary>
    ''' Uses one connection for the initial read. The labels must exist before ReadDispData fills
    ''' them. InitFin is set only after the load returns.
    ''' </summary>
    Private Sub Init2()

        ' create Sql connection cons
        Dim sql_con As New SqlConnection(DB_Sql_Cons)
        sql_con.Open()

        MakeDispListarea()

        ReadDispData(sql_con)

        sql_con.Close()
        sql_con.Dispose()

        InitFin = True

    End Sub

    Dim InitFin As Boolean = False

    ''' <summary>
    ''' Init2 has to follow InitializeComponent, because it uses the designer's panel, template
    ''' labels and scroll bar.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()


    End Sub

    ''' <summary>
    ''' Closes the form by disposing it.
    ''' </summary>
    Private Sub Sys601Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys601Menu08.Click

        Dispose()

    End Sub


    ''' <summary>
    ''' Updates one m01_grade row, found by its code. Name and note go in as parameters, with
    ''' Nothing sent as an empty string; the integers are concatenated into the SQL text. The lists
    ''' are then reread on the same connection, keeping the scroll position.
    ''' </summary>
    Private Sub Update_m01_grade(ByVal wcode As Integer, ByVal wname As String, ByVal wimp As Integer, ByVal wnote As String, ByVal wkunun As Integer)

        Dim com1 As SqlCommand
        Dim s_sql As String

        ' create Sql connection cons
        Dim sql_con As New SqlConnection(DB_Sql_Cons)

        sql_con.Open()

        bt_job_executing = True
        s_sql = "UPDATE m01_grade SET  " & _
                "m01_name=@name" & _
                ",m01_note=@note" & _
                ",m01_impnum=" & wimp.ToString & _
                ",m01_validflg=" & wkunun.ToString & _
                " " & _
                "WHERE m01_code=" & wcode.ToString

        com1 = New SqlCommand(s_sql, sql_con)
        com1.Parameters.AddWithValue("@name", If(wname, String.Empty))
        com1.Parameters.AddWithValue("@note", If(wnote, String.Empty))
        com1.ExecuteNonQuery()
        com1.Dispose()

        ' RereadDispData
        RereadDispData(sql_con)

        sql_con.Close()
        sql_con.Dispose()

        bt_job_executing = False


    End Sub

    ''' <summary>
    ''' Runs only for filled rows (Tag &gt; 0). It counts active users whose current grade code
    ''' matches and those whose m22_m01_code_old matches. The dialog gets the row's values and both
    ''' counts. If its DataMod is True, the row is written back through Update_m01_grade.
    ''' </summary>
    Private Sub bt_mod_Click(ByVal sender As Object, ByVal e As EventArgs)

        If Not bt_job_executing Then
            bt_job_executing = True

            Dim wlbl As Label = CType(sender, Label)
            Dim w_mod_sub As Integer = CType(wlbl.Tag, Integer)
            If w_mod_sub > 0 Then

                Dim com1 As SqlCommand
                Dim dtr1 As SqlDataReader

                'validflg =0の時の数を調べる
                ' create Sql connection cons
                Dim sql_con As New SqlConnection(DB_Sql_Cons)
                sql_con.Open()

                Dim s_sql = "SELECT COUNT(m22_code) FROM m22_user WHERE m22_validflg=0 AND m22_m01_code=" & d_cod(w_mod_sub).ToString
                com1 = New SqlCommand(s_sql, sql_con)
                dtr1 = com1.ExecuteReader()
                dtr1.Read()
                ' COUNT always returns exactly one row, so Read and GetInt32 succeed and give 0
                ' when nothing matches.
                Dim m22cnts As Integer = dtr1.GetInt32(0)
                dtr1.Close()

                s_sql = "SELECT COUNT(m22_code) FROM m22_user WHERE m22_validflg=0 AND m22_m01_code_old=" & d_cod(w_mod_sub).ToString
                com1 = New SqlCommand(s_sql, sql_con)
                dtr1 = com1.ExecuteReader()
                dtr1.Read()
                Dim m22cnto As Integer = dtr1.GetInt32(0)
                dtr1.Close()

                sql_con.Close()
                sql_con.Dispose()

                ' The fresh count is stored, but the label keeps the older count until the list is
                ' next drawn.
                d_cnt(w_mod_sub) = m22cnts
                Dim frm_Sys500_01_PnlSel1 As New Sys500_01_PnlSel1(d_age(w_mod_sub), d_nam(w_mod_sub), d_not(w_mod_sub), d_kub(w_mod_sub), m22cnts, m22cnto, d_imp(w_mod_sub), BackColor_Normal, BackColor_Disable)
                frm_Sys500_01_PnlSel1.ShowDialog()
                If frm_Sys500_01_PnlSel1.DataMod Then
                    Update_m01_grade(d_cod(w_mod_sub), frm_Sys500_01_PnlSel1.w_name, frm_Sys500_01_PnlSel1.w_imp, frm_Sys500_01_PnlSel1.w_note, frm_Sys500_01_PnlSel1.w_kubun)
                End If
                frm_Sys500_01_PnlSel1.Dispose()

            End If
        End If

        bt_job_executing = False

    End Sub

    ''' <summary>
    ''' F12 disposes the form and marks the key as handled; every other key is passed to the base
    ''' form.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.F12
                Dispose()
                Return (True)
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select
    End Function

End Class
