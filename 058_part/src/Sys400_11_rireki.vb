' Shows the loan history of one collection item in a paged grid of 20 label rows, and can also
' mark that item as removed. Init2 builds the row labels first, then MakeRirekiData collects the
' matching d01_lend codes into d_d01_code, and DispDataList with DataList_DispPage fetches one
' page of details per row. DataCountN, DataDispD and d_d01_code are the state shared by loading,
' paging and scrolling. Toggling cb_j23_book reruns the same chain, and bt_jyoseki writes the
' removal code and date and then closes the form.
Imports CvIMEv1
Imports System.Data.SqlClient

Public Class Sys400_11_rireki

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' The caller's checkbox is kept by reference. Copying its state into cb_disp_bt_jyoseki after
    ''' Init2 raises that box's CheckedChanged handler when the value becomes True, which reveals
    ''' the removal controls at once.
    ''' </summary>
    Public Sub New(ByVal m30code As String, ByRef cb_bt_jyoseki_visible As System.Windows.Forms.CheckBox)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2(m30code)

        w_cb_bt_jyoseki_visible = cb_bt_jyoseki_visible
        cb_disp_bt_jyoseki.Checked = w_cb_bt_jyoseki_visible.Checked

    End Sub
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

#End Region
    ''' <summary>
    ''' Holds the item code given at construction, and every reload and the removal use it.
    ''' </summary>
    Private m30_code As String = ""
    ''' <summary>
    ''' The caller's own checkbox; the handler sets it to True so the caller can see that the
    ''' removal controls were revealed.
    ''' </summary>
    Private w_cb_bt_jyoseki_visible As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Order matters here: the label arrays must exist before any page is shown, and the m06 code
    ''' load runs before the removal combo is set up.
    ''' </summary>
    Private Sub Init2(ByVal m30code As String)

        m30_code = m30code

        MakeDispListarea()


        '--- Load 処理 ---
        Dim j_connectss As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        'm06_code
        j_connectss.Open()
        JboxV5R2_Lib.Read_m06_code(j_connectss)
        j_connectss.Close()
        j_connectss.Dispose()

        JboxV5R2_Lib.SetupSelect_m06_code_2(cb3_m30_remove)


        ' Shows the item header in the same mode (this item alone or all items sharing its book)
        ' as the history list that follows.
        BookData1_1.DispBookData(m30_code, cb_j23_book.Checked)

        MakeRirekiData(m30_code)
        MakeRirekiList()
    End Sub

    Private BackColor_Normal As System.Drawing.Color = Color.White

    ''' <summary>
    ''' Arrays are used from index 1 to DataListMax, so element 0 of each is never created or
    ''' touched.
    ''' </summary>
    Friend Const DataListMax As Integer = 20
    Friend lst_lendday(DataListMax) As System.Windows.Forms.Label
    Friend lst_returnday(DataListMax) As System.Windows.Forms.Label
    Friend lst_lend_days(DataListMax) As System.Windows.Forms.Label
    Friend lst_m22_code(DataListMax) As System.Windows.Forms.Label
    Friend lst_m22_name(DataListMax) As System.Windows.Forms.Label
    Friend lst_m01_name(DataListMax) As System.Windows.Forms.Label
    Friend lst_m02_name(DataListMax) As System.Windows.Forms.Label
    Friend lst_m22_sex(DataListMax) As System.Windows.Forms.Label
    Friend lst_m14_name(DataListMax) As System.Windows.Forms.Label

    ''' <summary>
    ''' Creates one cell label, adds it to Pnl_DataList, and moves x past it by its width plus a
    ''' one-pixel gap, so successive calls lay cells out left to right.
    ''' </summary>
    Private Sub MakeDispListarea_Label_lbl(ByRef lbp As System.Windows.Forms.Label, ByVal i As Integer, ByVal w As Integer, ByVal h As Integer, ByRef x As Integer, ByRef y As Integer)
        lbp = New System.Windows.Forms.Label
        lbp.Tag = i
        lbp.Size = New Drawing.Size(w, h)
        lbp.Location = New Drawing.Point(x, y)
        lbp.BackColor = BackColor_Normal
        lbp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Pnl_DataList.Controls.Add(lbp)
        x = x + (1 + w)
    End Sub


    ''' <summary>
    ''' Builds DataListMax rows of nine cells each, with widths copied from the designer header
    ''' labels, then sizes the title panel, list panel, scrollbar and outer panels from where the
    ''' last cells ended up.
    ''' </summary>
    Private Sub MakeDispListarea()
        Dim i As Integer
        Dim xp As Integer
        Dim yp As Integer

        For i = 1 To DataListMax
            xp = 2
            ' Every row uses l_lendday's height plus a one-pixel gap; for example, with height 20,
            ' row 3 starts at y = 1 + 21*2 + 1 = 44.
            yp = 1 + ((l_lendday.Height + 1) * (i - 1)) + 1

            MakeDispListarea_Label_lbl(lst_lendday(i), i, l_lendday.Width, l_lendday.Height, xp, yp)
            MakeDispListarea_Label_lbl(lst_returnday(i), i, l_returnday.Width, l_lendday.Height, xp, yp)
            MakeDispListarea_Label_lbl(lst_lend_days(i), i, l_lend_days.Width, l_lendday.Height, xp, yp)
            MakeDispListarea_Label_lbl(lst_m22_code(i), i, l_m22_code.Width, l_lendday.Height, xp, yp)
            MakeDispListarea_Label_lbl(lst_m22_name(i), i, l_m22_name.Width, l_lendday.Height, xp, yp)
            MakeDispListarea_Label_lbl(lst_m01_name(i), i, l_m01_name.Width, l_lendday.Height, xp, yp)
            MakeDispListarea_Label_lbl(lst_m02_name(i), i, l_m02_name.Width, l_lendday.Height, xp, yp)
            MakeDispListarea_Label_lbl(lst_m22_sex(i), i, l_m22_sex.Width, l_lendday.Height, xp, yp)
            ' The last column takes the width that is left: the title width minus the current x,
            ' the scrollbar width and 2 pixels.
            MakeDispListarea_Label_lbl(lst_m14_name(i), i, l_p_list_title.Width - xp - VScrlBar_DataList.Width - 2, l_lendday.Height, xp, yp)

        Next i

        Pnl_DataTitle.Location = New Drawing.Point(0, 0)
        Pnl_DataTitle.Height = l_lendday.Height + 2
        ' Panel width is the right edge of the last cell plus two pixels of margin.
        Pnl_DataTitle.Width = lst_m14_name(DataListMax).Location.X + lst_m14_name(DataListMax).Width + 1 + 1

        Pnl_DataList.Location = New Drawing.Point(0, Pnl_DataTitle.Height)
        Pnl_DataList.Height = lst_lendday(DataListMax).Location.Y + lst_lendday(DataListMax).Height + 1 + 1
        Pnl_DataList.Width = Pnl_DataTitle.Width

        'タイトル部分のスペース
        t_lendday.Size = lst_lendday(1).Size
        ' The header cells (t_*) get the size and position of row 1, so the titles line up with
        ' the data columns.
        t_lendday.Location = lst_lendday(1).Location
        t_returnday.Size = lst_returnday(1).Size
        t_returnday.Location = lst_returnday(1).Location
        t_lend_days.Size = lst_lend_days(1).Size
        t_lend_days.Location = lst_lend_days(1).Location
        t_m22_code.Size = lst_m22_code(1).Size
        t_m22_code.Location = lst_m22_code(1).Location
        t_m22_name.Size = lst_m22_name(1).Size
        t_m22_name.Location = lst_m22_name(1).Location
        t_m01_name.Size = lst_m01_name(1).Size
        t_m01_name.Location = lst_m01_name(1).Location
        t_m02_name.Size = lst_m02_name(1).Size
        t_m02_name.Location = lst_m02_name(1).Location
        t_m22_sex.Size = lst_m22_sex(1).Size
        t_m22_sex.Location = lst_m22_sex(1).Location
        t_m14_name.Size = lst_m14_name(1).Size
        t_m14_name.Location = lst_m14_name(1).Location


        ' The scrollbar sits just right of the grid and has the same height as the data rows.
        VScrlBar_DataList.Location = New Drawing.Point(Pnl_DataTitle.Width, Pnl_DataTitle.Height)
        VScrlBar_DataList.Height = Pnl_DataList.Height

        p_list.Height = Pnl_DataTitle.Height + Pnl_DataList.Height
        p_list.Width = l_p_list_title.Width + VScrlBar_DataList.Width
        pnl_list.Height = l_p_list_title.Height + p_list.Height
        pnl_list.Width = p_list.Width


    End Sub

    ''' <summary>
    ''' Upper limit on the number of loan codes kept; d_d01_code is a little larger than this and is
    ''' used from index 1.
    ''' </summary>
    Friend Const DataCountMax As Integer = 200000
    Public DataCountN As Integer = 0
    ''' <summary>
    ''' Zero-based offset of the first record shown, so row i shows record DataDispD + i.
    ''' </summary>
    Friend DataDispD As Integer = 0
    Friend d_d01_code(200010) As Long

    ''' <summary>
    ''' Re-entry guard so that a scroll event raised while a page is being redrawn is ignored.
    ''' </summary>
    Private VScrlBar_DataListtActive As Boolean = False
    ''' <summary>
    ''' Shows the record count and sets up the scrollbar for the current DataCountN, then draws the
    ''' page at DataDispD.
    ''' </summary>
    Public Sub DispDataList()


        l_select_n.Text = DataCountN.ToString & " 件"

        If DataCountN > DataListMax Then
            VScrlBar_DataList.Location = New Drawing.Point(Pnl_DataList.Location.X + Pnl_DataList.Width, Pnl_DataList.Location.Y)
            VScrlBar_DataList.Enabled = True
            VScrlBar_DataList.SmallChange = 1
            ' With LargeChange 20 and Maximum DataCountN - 1, the highest Value a user can reach
            ' is DataCountN - 20; for 45 records that is 25, so the last page shows records 26 to
            ' 45.
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            VScrlBar_DataList.Maximum = DataCountN - 1

        Else
            ' With 20 or fewer records everything fits on one page, and DataDispD stays at the 0
            ' set by MakeRirekiData.
            VScrlBar_DataList.Enabled = False
        End If
        DataList_DispPage()

    End Sub
    ''' <summary>
    ''' Redraws all rows using one connection and one query per row. Each row is cleared first, so
    ''' rows past DataCountN, or rows whose loan is not found, stay blank.
    ''' </summary>
    Private Sub DataList_DispPage()
        Dim sqlcommane As SqlCommand
        Dim sqlstringc As String
        Dim j_reader As SqlDataReader
        Dim j_connect As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim i As Integer
        Dim d As Integer

        j_connect.Open()

        For i = 1 To DataListMax
            DataList_Clear1(i)
            d = DataDispD + i
            If d <= DataCountN Then

                ' Returns the lend date, the return date (replaced by a fixed early date when
                ' there is no return record), the borrower code, names looked up from master
                ' tables, the sex code and the handler name, with missing names turned into empty
                ' strings.
                sqlstringc = _
                       "SELECT " & _
                       " d01_lendday," & _
                       "ISNULL((SELECT d02_returnday FROM d02_return WHERE d02_code=d01_d02_code),'1799/01/01')," & _
                       "d01_m22_code," & _
                       "ISNULL((SELECT m22_name FROM m22_user  WHERE m22_code= d01_m22_code),'')," & _
                       "ISNULL((SELECT m01_name FROM m01_grade WHERE m01_code= d01_m01_code),'')," & _
                       "ISNULL((SELECT m02_name FROM m02_class WHERE m02_code= d01_m02_code),'')," & _
                       "d01_sex," & _
                       "ISNULL((SELECT m14_name FROM m14_authuser WHERE m14_code=d01_m14_code),'')" & _
                       " FROM d01_lend " & _
                       " WHERE d01_code =" & d_d01_code(d).ToString & _
                       ""

                sqlcommane = New SqlCommand(sqlstringc, j_connect)

                j_reader = sqlcommane.ExecuteReader()

                If j_reader.Read() Then


                    Dim w_int16 As System.Data.SqlTypes.SqlInt16
                    Dim iDay As Long

                    ' A date that is not after the fallback date is treated as absent and shown
                    ' blank; the yyyy/MM/dd text compares in date order.
                    If j_reader.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd") > "1799/01/01" Then
                        lst_lendday(i).Text = j_reader.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd")

                    Else
                        lst_lendday(i).Text = ""
                    End If
                    If j_reader.GetSqlDateTime(1).Value.ToString("yyyy/MM/dd") > "1799/01/01" Then
                        lst_returnday(i).Text = j_reader.GetSqlDateTime(1).Value.ToString("yyyy/MM/dd")
                    Else
                        lst_returnday(i).Text = ""
                    End If
                    ' Loan length counts both ends; for example, returned three days after lending
                    ' gives DateDiff 3 + 1 = 4. It stays blank while the item is not yet returned.
                    If lst_lendday(i).Text.Length > 0 And lst_returnday(i).Text.Length > 0 Then
                        iDay = DateDiff(DateInterval.Day, CType(lst_lendday(i).Text, Date), CType(lst_returnday(i).Text, Date)) + 1
                        lst_lend_days(i).Text = iDay.ToString
                    Else
                        lst_lend_days(i).Text = ""
                    End If
                    lst_m22_code(i).Text = j_reader.GetSqlString(2).Value
                    lst_m22_name(i).Text = j_reader.GetSqlString(3).Value
                    lst_m01_name(i).Text = j_reader.GetSqlString(4).Value
                    lst_m02_name(i).Text = j_reader.GetSqlString(5).Value

                    w_int16 = j_reader.GetSqlInt16(6)
                    ' Code 1 is shown as 男 and code 2 as 女, and any other value leaves the cell
                    ' blank.
                    Select Case w_int16.Value
                        Case 1
                            lst_m22_sex(i).Text = "男"
                        Case 2
                            lst_m22_sex(i).Text = "女"
                        Case Else
                            lst_m22_sex(i).Text = ""
                    End Select
                    lst_m14_name(i).Text = j_reader.GetSqlString(7).Value


                End If
                ' The reader has to be closed before the next row's query can run on the same
                ' connection.
                j_reader.Close()
                sqlcommane.Dispose()
            End If
        Next i

        j_connect.Close()
        j_connect.Dispose()


    End Sub

    Private Sub DataList_Clear1(ByVal i As Integer)

        lst_lendday(i).Cursor = System.Windows.Forms.Cursors.Default
        lst_lendday(i).Text = ""
        lst_lendday(i).BackColor = BackColor_Normal

        lst_returnday(i).Cursor = System.Windows.Forms.Cursors.Default
        lst_returnday(i).Text = ""
        lst_returnday(i).BackColor = BackColor_Normal

        lst_lend_days(i).Cursor = System.Windows.Forms.Cursors.Default
        lst_lend_days(i).Text = ""
        lst_lend_days(i).BackColor = BackColor_Normal


        lst_m22_code(i).Cursor = System.Windows.Forms.Cursors.Default
        lst_m22_code(i).Text = ""
        lst_m22_code(i).BackColor = BackColor_Normal

        lst_m22_name(i).Cursor = System.Windows.Forms.Cursors.Default
        lst_m22_name(i).Text = ""
        lst_m22_name(i).BackColor = BackColor_Normal

        lst_m01_name(i).Cursor = System.Windows.Forms.Cursors.Default
        lst_m01_name(i).Text = ""
        lst_m01_name(i).BackColor = BackColor_Normal

        lst_m02_name(i).Cursor = System.Windows.Forms.Cursors.Default
        lst_m02_name(i).Text = ""
        lst_m02_name(i).BackColor = BackColor_Normal

        lst_m22_sex(i).Cursor = System.Windows.Forms.Cursors.Default
        lst_m22_sex(i).Text = ""
        lst_m22_sex(i).BackColor = BackColor_Normal

        lst_m14_name(i).Cursor = System.Windows.Forms.Cursors.Default
        lst_m14_name(i).Text = ""
        lst_m14_name(i).BackColor = BackColor_Normal

    End Sub
    ''' <summary>
    ''' Reloads only on EndScroll, so dragging the thumb or repeated clicks cause one redraw when
    ''' the gesture ends, not one per step.
    ''' </summary>
    Private Sub VScrlBar_DataList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll

        If VScrlBar_DataListtActive = False Then
            VScrlBar_DataListtActive = True

            Select Case e.Type
                Case ScrollEventType.LargeDecrement

                Case ScrollEventType.LargeIncrement

                Case ScrollEventType.SmallDecrement
                    '上へのスクロール

                Case ScrollEventType.SmallIncrement
                    '下へのスクロール

                Case ScrollEventType.ThumbPosition

                Case ScrollEventType.EndScroll


                    ' The scrollbar value is used directly as the zero-based record offset.
                    DataDispD = VScrlBar_DataList.Value


                    DataList_DispPage()

            End Select

            VScrlBar_DataListtActive = False
        End If
    End Sub

    ''' <summary>
    ''' Draws the list from the codes that MakeRirekiData has just collected.
    ''' </summary>
    Private Sub MakeRirekiList()
        DispDataList()
    End Sub
    ''' <summary>
    ''' Fills d_d01_code from index 1 with the loan codes for the item and resets the count, the
    ''' offset and the scrollbar, so the first page is shown next.
    ''' </summary>
    Private Sub MakeRirekiData(ByVal m30_code As String)
        DataCountN = 0
        DataDispD = 0
        VScrlBar_DataList.Value = VScrlBar_DataList.Minimum

        Dim sqlstringc As String
        Dim j_connect As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim sqlcommane As SqlCommand
        Dim j_reader As SqlDataReader

        j_connect.Open()

        ' Checked: loans of every collection item that shares this item's j23 book code.
        ' Unchecked: loans of this item only. Both keep only rows with d01_valid = 0, ordered by
        ' lend time.
        If cb_j23_book.Checked = True Then
            sqlstringc = "SELECT d01_code FROM d01_lend WHERE d01_valid=0 AND d01_j23_code IN (SELECT m30_j23_code FROM m30_collection WHERE m30_code=@m30_code) ORDER BY d01_lenddaytime"
        Else
            sqlstringc = "SELECT d01_code FROM d01_lend WHERE d01_valid=0 AND d01_m30_code=@m30_code ORDER BY d01_lenddaytime"
        End If
        sqlcommane = New SqlCommand(sqlstringc, j_connect)
        ' A Nothing code is sent as an empty string, so the query just finds no rows instead of
        ' failing on a missing parameter value.
        sqlcommane.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        j_reader = sqlcommane.ExecuteReader()
        While j_reader.Read
            ' The count stops increasing at DataCountMax, so later codes are written into that
            ' last slot and the displayed count stays at the limit.
            If DataCountN < DataCountMax Then
                DataCountN = DataCountN + 1
            Else
                '件数オーバー
            End If
            d_d01_code(DataCountN) = j_reader.GetSqlInt64(0).Value
        End While
        j_reader.Close()
        sqlcommane.Dispose()

        j_connect.Close()
        j_connect.Dispose()

    End Sub

    ''' <summary>
    ''' Reveals the removal label, combo and button, hides the checkbox itself, and records the
    ''' reveal in the caller's checkbox.
    ''' </summary>
    Private Sub cb_disp_bt_jyoseki_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_disp_bt_jyoseki.CheckedChanged
        w_cb_bt_jyoseki_visible.Checked = True
        cb_disp_bt_jyoseki.Visible = False
        lb3_m30_remove.Visible = True
        cb3_m30_remove.Visible = True
        bt_jyoseki.Visible = True
    End Sub

    Private Sub bt_can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_can.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Switching the mode reloads the header, the loan codes and the list, and then returns to the
    ''' first page.
    ''' </summary>
    Private Sub cb_j23_book_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_j23_book.CheckedChanged
        BookData1_1.DispBookData(m30_code, cb_j23_book.Checked)
        MakeRirekiData(m30_code)
        MakeRirekiList()

    End Sub

    ''' <summary>
    ''' Marks the item as removed with the reason chosen in cb3_m30_remove and today's date,
    ''' increases its sync counter, and then rebuilds the related j23 data on the same open
    ''' connection.
    ''' </summary>
    Private Sub m30_code_jyoseki(ByVal m30code As String)


        Dim j_connect As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim sqlcommane As SqlCommand
        Dim sqlstringc As String

        j_connect.Open()


        ' The copies warning is only a message; the update below still runs and affects this one
        ' m30_code only.
        If cb_j23_book.Checked = True And StrToInteger(BookData1_1.l_fukuhon.Text) > 1 Then
            '複本ありの場合
            MsgBox("複本があります。複本も除籍する場合は各蔵書毎に処理して下さい。" & vbCrLf & "一度にまとめて除籍は出来ません。", MsgBoxStyle.OkOnly, "除籍処理")
        End If

        ' The reason text is mapped back to its m06 code through Get_m06_code, and the date is
        ' written as a yyyy/MM/dd string.
        sqlstringc = "UPDATE m30_collection SET " & _
        "m30_remove=" & JboxV5R2_Lib.Get_m06_code(cb3_m30_remove.Text).ToString & "," & _
        "m30_removeday='" & Today.ToString("yyyy/MM/dd") & "',m30_syncflg=m30_syncflg+1" & _
        " WHERE m30_code=@m30_code"
        sqlcommane = New SqlCommand(sqlstringc, j_connect)
        sqlcommane.Parameters.AddWithValue("@m30_code", If(m30code, ""))
        sqlcommane.ExecuteNonQuery()
        sqlcommane.Dispose()

        JboxV5R2_Book.Remake_j23_book5_by_m30_code(j_connect, m30code)


        j_connect.Close()
        j_connect.Dispose()

    End Sub
    ''' <summary>
    ''' Removes the item, confirms to the user and closes the form without asking first.
    ''' </summary>
    Private Sub bt_jyoseki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_jyoseki.Click
        m30_code_jyoseki(m30_code)
        MsgBox("除籍しました。", MsgBoxStyle.OkOnly, "除籍処理")
        Me.Close()
    End Sub
End Class
