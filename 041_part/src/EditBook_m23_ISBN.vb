' Lets the user edit the ISBN-10 and ISBN-13 of the book that a given collection item belongs to.
' Init2 first builds ten rows of list labels, then looks up the book code, its current ISBNs and
' every valid collection item of that book into 1-based arrays. Disp_ISBN_Datalist copies a
' ten-row window of those arrays, starting after offset DataDispD, into the labels. The two text
' boxes validate each other through cal_isbn10 and cal_isbn13, and a click on a list row copies
' that row's ISBN into one of them. The outcome is left in the public isbn fields when the form
' closes.
Imports System.Data.SqlClient

Public Class EditBook_m23_ISBN

    ''' <summary>
    ''' Sets cur_m30_code and then runs Init2, which needs the designer controls that
    ''' InitializeComponent has just created.
    ''' </summary>
    Public Sub New(ByVal in_m30_code As String)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        cur_m30_code = in_m30_code
        Call Init2()

        '初期化の場合は InitializeComponent() 呼び出しの後で行ってください。

    End Sub
    ''' <summary>
    ''' Sets no cur_m30_code and skips Init2, so no list labels are built and the lst_ arrays stay
    ''' empty.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化の場合は InitializeComponent() 呼び出しの後で行ってください。

    End Sub

    Private j23_code As Integer = 0
    Private j23_isbn10 As String = ""
    Private j23_isbn13 As String = ""

    Private InitFin As Boolean = False

    ''' <summary>
    ''' Filled through cal_isbn10 or cal_isbn13 from the text boxes, and cleared to empty when
    ''' either box is emptied.
    ''' </summary>
    Public isbn10_new As String = ""
    Public isbn13_new As String = ""
    ''' <summary>
    ''' True only while the current text box entry is empty or has passed validation, and it drives
    ''' bt_ISBN_mod.Enabled.
    ''' </summary>
    Public isbn_def As Boolean = False
    Public isbn_mod As Boolean = False
    Public isbn_del As Boolean = False

    ''' <summary>
    ''' The label arrays are sized 0..10 and the data arrays 0..200, but only indexes from 1 upward
    ''' are used.
    ''' </summary>
    Private Const DataListMax As Integer = 10
    Private Const DataCountMax As Integer = 200
    ''' <summary>
    ''' DataCountN counts the rows loaded, and DataDispD is the number of loaded rows scrolled above
    ''' the first visible list row.
    ''' </summary>
    Private DataCountN As Integer = 0
    Private DataDispD As Integer = 0
    Dim lst_m30_code(DataListMax) As Label
    Dim lst_m30_isbn_inp(DataListMax) As Label
    Dim lst_m30_isbn_chk(DataListMax) As Label
    Dim lst_m30_receiveday(DataListMax) As Label
    Dim lst_m30_askmarc_str(DataListMax) As Label
    Dim lst_status(DataListMax) As Label
    Dim d_m30_code(DataCountMax) As String
    Dim d_m30_isbn_inp(DataCountMax) As String
    Dim d_m30_isbn_chk(DataCountMax) As String
    Dim d_m30_receiveday(DataCountMax) As String
    Dim d_m30_askmarc_str(DataCountMax) As String
    Dim d_status(DataCountMax) As String
    Dim BackColor_Normal As Color = Color.White
    Dim BackColor_Error As Color = Color.LightPink
    Private VScrlBar_DataListActive As Boolean = False

    ''' <summary>
    ''' Reads the valid collection items of book j23_code in m30_code order into d_ arrays starting
    ''' at index 1, and resets the scroll offset to the top.
    ''' </summary>
    Private Sub Read_ISBN_DataList(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
                            ByVal j23_code As Integer)
        Dim SQL As String
        Dim SQL_Com As System.Data.SqlClient.SqlCommand
        Dim SQL_DataRd As System.Data.SqlClient.SqlDataReader
        SQL = "SELECT m30_code,m30_isbn_inp,m30_isbn_chk,m30_receiveday,m30_askmarc_str,m30_unknownflg,m30_lossflg,m30_remove FROM m30_collection WHERE m30_valid=0 AND m30_j23_code=" + j23_code.ToString + " ORDER BY m30_code"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_DataRd = SQL_Com.ExecuteReader()
        DataCountN = 0
        While SQL_DataRd.Read()
            ' Rows past the 200th are still read but not stored, so DataCountN never exceeds
            ' DataCountMax.
            If DataCountN < DataCountMax Then
                DataCountN = DataCountN + 1
                ' GetSqlString(...).Value throws on a database NULL, so every column read here
                ' must hold a value.
                d_m30_code(DataCountN) = SQL_DataRd.GetSqlString(0).Value
                d_m30_isbn_inp(DataCountN) = SQL_DataRd.GetSqlString(1).Value
                d_m30_isbn_chk(DataCountN) = SQL_DataRd.GetSqlString(2).Value
                Dim w_dt As System.DateTime
                Dim w_in16 As System.Data.SqlTypes.SqlInt16
                w_dt = SQL_DataRd.GetSqlDateTime(3).Value
                ' Dates not later than DataMinConst1 are shown as a blank cell.
                If w_dt > DataMinConst1 Then
                    d_m30_receiveday(DataCountN) = w_dt.ToString("yyyy/MM/dd")
                Else
                    d_m30_receiveday(DataCountN) = ""
                End If
                d_m30_askmarc_str(DataCountN) = SQL_DataRd.GetSqlString(4).Value
                ' The flag tests run in order, and each test that matches overwrites the label set
                ' before it, so the last matching test decides the status.
                d_status(DataCountN) = "所蔵"
                w_in16 = SQL_DataRd.GetSqlInt16(5)
                If w_in16.Value >= 1 Then
                    d_status(DataCountN) = "不明"
                End If
                w_in16 = SQL_DataRd.GetSqlInt16(6)
                If w_in16.Value >= 1 Then
                    d_status(DataCountN) = "紛失"
                End If
                w_in16 = SQL_DataRd.GetSqlInt16(7)
                If w_in16.Value >= 0 Then
                    d_status(DataCountN) = "除籍"
                End If
            End If
        End While
        SQL_DataRd.Close()
        SQL_Com.Dispose()
        DataDispD = 0
    End Sub
    ''' <summary>
    ''' Row i shows record DataDispD + i, and rows past DataCountN are hidden. With 25 records and
    ''' DataDispD = 15, rows 1..10 show records 16..25.
    ''' </summary>
    Private Sub Disp_ISBN_Datalist()
        ' The scroll bar is only enabled when there are more records than rows. With Maximum =
        ' DataCountN - 1 and LargeChange = 10, the highest Value the user can reach is DataCountN
        ' - 10, which keeps the last page full.
        If DataCountN > DataListMax Then
            VScrlBar_DataList.Enabled = True
            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            VScrlBar_DataList.Maximum = DataCountN - 1
            VScrlBar_DataList.Value = DataDispD
        Else
            VScrlBar_DataList.Enabled = False
        End If
        Dim i As Integer
        Dim j As Integer
        For i = 1 To DataListMax
            j = DataDispD + i
            If j <= DataCountN Then
                ' Clearing first also makes the row visible again and resets its colour after an
                ' earlier hide.
                Call DataList_Clear1(i)
                lst_m30_code(i).Text = d_m30_code(j)
                lst_m30_isbn_inp(i).Text = d_m30_isbn_inp(j)
                lst_m30_isbn_chk(i).Text = d_m30_isbn_chk(j)
                lst_m30_receiveday(i).Text = d_m30_receiveday(j)
                lst_m30_askmarc_str(i).Text = d_m30_askmarc_str(j)
                lst_status(i).Text = d_status(j)
            Else
                Call DataList_Hide1(i)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Places the six header labels left to right with a 1-pixel gap, and sizes the header panel to
    ''' fit them. Six 100-pixel headers give a panel width of 1 + 6 × 101 = 607.
    ''' </summary>
    Private Sub MakeDispListareaTitle()
        Dim Left As Integer = 1
        Dim Top As Integer = 1
        l_m30_code.Location = New System.Drawing.Point(Left, Top)
        pnl_DataListTitle.Controls.Add(l_m30_code)
        Left = Left + 1 + l_m30_code.Width
        l_m30_isbn_inp.Location = New System.Drawing.Point(Left, Top)
        pnl_DataListTitle.Controls.Add(l_m30_isbn_inp)
        Left = Left + 1 + l_m30_isbn_inp.Width
        l_m30_isbn_chk.Location = New System.Drawing.Point(Left, Top)
        pnl_DataListTitle.Controls.Add(l_m30_isbn_chk)
        Left = Left + 1 + l_m30_isbn_chk.Width
        l_m30_receiveday.Location = New System.Drawing.Point(Left, Top)
        pnl_DataListTitle.Controls.Add(l_m30_receiveday)
        Left = Left + 1 + l_m30_receiveday.Width
        l_m30_askmarc_str.Location = New System.Drawing.Point(Left, Top)
        pnl_DataListTitle.Controls.Add(l_m30_askmarc_str)
        Left = Left + 1 + l_m30_askmarc_str.Width
        l_status.Location = New System.Drawing.Point(Left, Top)
        pnl_DataListTitle.Controls.Add(l_status)
        Left = Left + 1 + l_status.Width
        pnl_DataListTitle.Width = Left
    End Sub
    Private Sub DataList_Hide1(ByVal i As Integer)
        lst_m30_code(i).Visible = False
        lst_m30_isbn_inp(i).Visible = False
        lst_m30_isbn_chk(i).Visible = False
        lst_m30_receiveday(i).Visible = False
        lst_m30_askmarc_str(i).Visible = False
        lst_status(i).Visible = False
    End Sub
    Private Sub DataList_Clear1(ByVal i As Integer)
        lst_m30_code(i).Text = ""
        lst_m30_code(i).BackColor = BackColor_Normal
        lst_m30_code(i).Visible = True
        lst_m30_isbn_inp(i).Text = ""
        lst_m30_isbn_inp(i).BackColor = BackColor_Normal
        lst_m30_isbn_inp(i).Visible = True
        lst_m30_isbn_chk(i).Text = ""
        lst_m30_isbn_chk(i).BackColor = BackColor_Normal
        lst_m30_isbn_chk(i).Visible = True
        lst_m30_receiveday(i).Text = ""
        lst_m30_receiveday(i).BackColor = BackColor_Normal
        lst_m30_receiveday(i).Visible = True
        lst_m30_askmarc_str(i).Text = ""
        lst_m30_askmarc_str(i).BackColor = BackColor_Normal
        lst_m30_askmarc_str(i).Visible = True
        lst_status(i).Text = ""
        lst_status(i).BackColor = BackColor_Normal
        lst_status(i).Visible = True
    End Sub
    ''' <summary>
    ''' Must run before any call to Disp_ISBN_Datalist, because it creates the row labels. Each row
    ''' copies the size and X position of its column header, so the columns line up with the titles.
    ''' </summary>
    Private Sub MakeDispListarea()
        Call MakeDispListareaTitle()
        pnl_DataList.Width = pnl_DataListTitle.Width
        pnl_DataList.Location = New System.Drawing.Point(pnl_DataListTitle.Location.X, pnl_DataListTitle.Location.Y + pnl_DataListTitle.Height)
        VScrlBar_DataList.Location = New System.Drawing.Point(pnl_DataList.Location.X + pnl_DataList.Width, pnl_DataList.Location.Y)
        Dim i As Integer
        Dim Top As Integer
        Dim w_lbl As System.Windows.Forms.Label
        For i = 1 To DataListMax
            ' Rows are stacked with a 1-pixel gap, so with 20-pixel headers row 10 sits at Y = 1 +
            ' 21 × 9 = 190.
            Top = 1 + (l_m30_code.Height + 1) * (i - 1)
            w_lbl = New System.Windows.Forms.Label()
            ' The Tag holds the row number, which lb_isbn_Click uses to find the other labels of
            ' the same row.
            w_lbl.Tag = i
            lst_m30_code(i) = w_lbl
            w_lbl.Size = l_m30_code.Size
            w_lbl.Location = New System.Drawing.Point(l_m30_code.Location.X, Top)
            w_lbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(w_lbl)
            AddHandler w_lbl.Click, AddressOf lb_isbn_Click
            w_lbl = New System.Windows.Forms.Label()
            w_lbl.Tag = i
            lst_m30_isbn_inp(i) = w_lbl
            w_lbl.Size = l_m30_isbn_inp.Size
            w_lbl.Location = New System.Drawing.Point(l_m30_isbn_inp.Location.X, Top)
            w_lbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(w_lbl)
            AddHandler w_lbl.Click, AddressOf lb_isbn_Click
            w_lbl = New System.Windows.Forms.Label()
            w_lbl.Tag = i
            lst_m30_isbn_chk(i) = w_lbl
            w_lbl.Size = l_m30_isbn_chk.Size
            w_lbl.Location = New System.Drawing.Point(l_m30_isbn_chk.Location.X, Top)
            w_lbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(w_lbl)
            AddHandler w_lbl.Click, AddressOf lb_isbn_Click
            w_lbl = New System.Windows.Forms.Label()
            w_lbl.Tag = i
            lst_m30_receiveday(i) = w_lbl
            w_lbl.Size = l_m30_receiveday.Size
            w_lbl.Location = New System.Drawing.Point(l_m30_receiveday.Location.X, Top)
            w_lbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(w_lbl)
            AddHandler w_lbl.Click, AddressOf lb_isbn_Click
            w_lbl = New System.Windows.Forms.Label()
            w_lbl.Tag = i
            lst_m30_askmarc_str(i) = w_lbl
            w_lbl.Size = l_m30_askmarc_str.Size
            w_lbl.Location = New System.Drawing.Point(l_m30_askmarc_str.Location.X, Top)
            w_lbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(w_lbl)
            AddHandler w_lbl.Click, AddressOf lb_isbn_Click
            w_lbl = New System.Windows.Forms.Label()
            w_lbl.Tag = i
            lst_status(i) = w_lbl
            w_lbl.Size = l_status.Size
            w_lbl.Location = New System.Drawing.Point(l_status.Location.X, Top)
            w_lbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(w_lbl)
            AddHandler w_lbl.Click, AddressOf lb_isbn_Click
            Call DataList_Hide1(i)
        Next
        ' The panel height ends 1 pixel below the last row, so 190 + 20 + 1 = 211 in the example
        ' above, and the scroll bar is given the same height.
        pnl_DataList.Height = lst_m30_code(DataListMax).Location.Y + lst_m30_code(DataListMax).Height + 1
        VScrlBar_DataList.Height = pnl_DataList.Height
        VScrlBar_DataList.Enabled = False
    End Sub
    ''' <summary>
    ''' Only EndScroll redraws the list, so intermediate drag or arrow events leave the display
    ''' unchanged until the scroll ends. The flag prevents a nested Scroll event from being handled
    ''' while a redraw is running.
    ''' </summary>
    Private Sub VScrlBar_DataList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll
        If VScrlBar_DataListActive = False Then
            VScrlBar_DataListActive = True
            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    DataDispD = VScrlBar_DataList.Value
                    Call Disp_ISBN_Datalist()
                Case Else
            End Select
            VScrlBar_DataListActive = False
        End If
    End Sub
    ''' <summary>
    ''' Leaves both ISBN fields empty when no j23_book1 row matches the code.
    ''' </summary>
    Private Sub Get_ISBN10_13_from_j23_code(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
                                    ByVal j23_code As Integer)
        j23_isbn10 = ""
        j23_isbn13 = ""
        Dim s_sql As String
        Dim SQL_Com As System.Data.SqlClient.SqlCommand
        Dim SQL_DataRd As System.Data.SqlClient.SqlDataReader
        s_sql = "SELECT j23_isbn10,j23_isbn13 FROM j23_book1 WHERE j23_code=" + j23_code.ToString
        SQL_Com = New System.Data.SqlClient.SqlCommand(s_sql, SQL_Con)
        SQL_DataRd = SQL_Com.ExecuteReader()
        If SQL_DataRd.Read() Then
            j23_isbn10 = SQL_DataRd.GetSqlString(0).Value
            j23_isbn13 = SQL_DataRd.GetSqlString(1).Value
        End If
        SQL_DataRd.Close()
        SQL_Com.Dispose()
    End Sub
    ''' <summary>
    ''' The book code has to be found first, because both later queries are keyed on it. The
    ''' connection is closed in Finally, so a failing query still releases it before the exception
    ''' leaves the constructor.
    ''' </summary>
    Private Sub Init2()
        Call MakeDispListarea()
        Dim SQL_Con As System.Data.SqlClient.SqlConnection
        SQL_Con = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        Try
            SQL_Con.Open()
            j23_code = Get_j23_code_by_m30_code(SQL_Con, cur_m30_code)
            Call Get_ISBN10_13_from_j23_code(SQL_Con, j23_code)
            Call Read_ISBN_DataList(SQL_Con, j23_code)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

        ' Shows the stored ISBNs as a reference beside the input boxes.
        l_old_ISBN10.Text = "現在値：" + j23_isbn10
        l_old_ISBN13.Text = "現在値：" + j23_isbn13
        Call Disp_ISBN_Datalist()

        InitFin = True
    End Sub


    Private Sub bt_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_exit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' While False, both TextChanged handlers return at once. Writing one box from inside the
    ''' other's handler therefore does not start a second validation pass back the other way.
    ''' </summary>
    Private w_cal_isbn As Boolean = True
    ''' <summary>
    ''' An empty box clears both ISBNs and counts as valid. A 9-character entry is accepted whenever
    ''' cal_isbn10 returns True. A 10-character entry must also equal isbn10_new exactly. Any other
    ''' length is marked pink and disables bt_ISBN_mod.
    ''' </summary>
    Private Sub i_isbn10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_isbn10.TextChanged
        If w_cal_isbn = True Then
            w_cal_isbn = False
            isbn_def = False
            If i_isbn10.Text.Length = 0 Then
                i_isbn10.BackColor = Color.White
                i_isbn13.Text = ""
                isbn10_new = ""
                isbn13_new = ""
                isbn_def = True
            ElseIf i_isbn10.Text.Length = 9 Then
                If cal_isbn10(i_isbn10.Text, isbn10_new, isbn13_new) = True Then
                    i_isbn10.BackColor = Color.White
                    i_isbn13.Text = isbn13_new
                    isbn_def = True
                Else
                    i_isbn10.BackColor = Color.Pink
                End If
            ElseIf i_isbn10.Text.Length = 10 Then
                If cal_isbn10(i_isbn10.Text, isbn10_new, isbn13_new) = True Then
                    If i_isbn10.Text = isbn10_new Then
                        i_isbn10.BackColor = Color.White
                        i_isbn13.Text = isbn13_new
                        isbn_def = True
                    Else
                        i_isbn10.BackColor = Color.Pink
                    End If
                Else
                    i_isbn10.BackColor = Color.Pink
                End If
            Else
                i_isbn10.BackColor = Color.Pink
            End If
            bt_ISBN_mod.Enabled = isbn_def
            w_cal_isbn = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the ISBN-10 handler with 12 and 13 characters and cal_isbn13, and on success fills
    ''' the ISBN-10 box from isbn10_new.
    ''' </summary>
    Private Sub i_isbn13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_isbn13.TextChanged
        If w_cal_isbn = True Then
            w_cal_isbn = False
            isbn_def = False
            If i_isbn13.Text.Length = 0 Then
                i_isbn13.BackColor = Color.White
                i_isbn10.Text = ""
                isbn10_new = ""
                isbn13_new = ""
                isbn_def = True
            ElseIf i_isbn13.Text.Length = 12 Then
                If cal_isbn13(i_isbn13.Text, isbn10_new, isbn13_new) = True Then
                    i_isbn13.BackColor = Color.White
                    i_isbn10.Text = isbn10_new
                    isbn_def = True
                Else
                    i_isbn13.BackColor = Color.Pink
                End If
            ElseIf i_isbn13.Text.Length = 13 Then
                If cal_isbn13(i_isbn13.Text, isbn10_new, isbn13_new) = True Then
                    If i_isbn13.Text = isbn13_new Then
                        i_isbn13.BackColor = Color.White
                        i_isbn10.Text = isbn10_new
                        isbn_def = True
                    Else
                        i_isbn13.BackColor = Color.Pink
                    End If
                Else
                    i_isbn13.BackColor = Color.Pink
                End If
            Else
                i_isbn13.BackColor = Color.Pink
            End If
            bt_ISBN_mod.Enabled = isbn_def
            w_cal_isbn = True
        End If
    End Sub
    ''' <summary>
    ''' A click on any label in a row copies one ISBN from that row, trying in this order: a
    ''' 10-character entered value, a 13-character entered value, a 10-character checked value, then
    ''' a 13-character checked value. Setting the text box fires its TextChanged validation. A row
    ''' with none of these lengths does nothing.
    ''' </summary>
    Private Sub lb_isbn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim w_lbl As System.Windows.Forms.Label
        w_lbl = DirectCast(sender, Label)
        ' Tag is an Object holding the row number, and this assignment relies on VB's implicit
        ' conversion to Integer.
        Dim i As Integer = w_lbl.Tag
        If (i > 0) And (i <= DataListMax) Then
            If (lst_m30_isbn_inp(i).Text.Length = 10) Then
                i_isbn10.Text = lst_m30_isbn_inp(i).Text
                Exit Sub
            End If
            If (lst_m30_isbn_inp(i).Text.Length = 13) Then
                i_isbn13.Text = lst_m30_isbn_inp(i).Text
                Exit Sub
            End If
            If (lst_m30_isbn_chk(i).Text.Length = 10) Then
                i_isbn10.Text = lst_m30_isbn_chk(i).Text
                Exit Sub
            End If
            If (lst_m30_isbn_chk(i).Text.Length = 13) Then
                i_isbn13.Text = lst_m30_isbn_chk(i).Text
                Exit Sub
            End If
        Else

        End If
    End Sub

    ''' <summary>
    ''' The button can only be clicked while isbn_def is True, so isbn_mod is set only for a
    ''' validated or empty entry in isbn10_new and isbn13_new.
    ''' </summary>
    Private Sub bt_ISBN_mod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ISBN_mod.Click
        isbn_mod = True
        Me.Close()
    End Sub

    Private Sub bt_ISBN_del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ISBN_del.Click
        ' DefaultButton2 makes No the default answer, so pressing Enter keeps the ISBN.
        If MsgBox("ISBNを本当に削除しますか？", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "ＩＳＢＮ削除確認") = MsgBoxResult.Yes Then
            isbn_del = True
            Me.Close()
        End If
    End Sub


End Class
