' Builds and scrolls two fixed 25-row grids of labels on the control. One grid lists the rows held
' in the D1_ arrays: three ranks, grade, class, number, name, sex, and lend and page counts. The
' other lists a book-collection ranking that ReadDispData2 loads into the D2_ arrays.
' MakeDispList1Area and MakeDispList2Area create the labels the lst1_ and lst2_ arrays point to,
' so they must run before any page is drawn. ReadDispData2 has JboxV5R2_Book build the ranking,
' queries it, fills the D2_ arrays and calls DispDataList2, which resets the offset and draws the
' first page; the scroll handlers then move the offsets DataDispD1 and DataDispD2 and redraw.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports VBReport


Partial Public Class Sys400_06
    Inherits System.Windows.Forms.UserControl

    '' 蔵書分析ランキングデータの表示
    Private Sub ReadDispData2(ByRef SQL_Con As SqlConnection)
        ' Reads the second set of filter controls and has JboxV5R2_Book.BookCollectMakeRanking
        ' build the ranking. It then selects from w02w_collect_ranking3 into the 1-based D2_
        ' arrays and redraws the list from the top. SQL_Con has to be open already, since
        ' ExecuteReader is run on it directly.
        Dim cmdF As SqlCommand
        Dim i_count As Integer
        Dim j_count As Integer
        Dim ss As String
        Dim ee As String
        Dim okF As Boolean
        Dim s2 As String
        Dim e2 As String
        Dim print_limit_V As Integer
        Dim gradeV As Integer
        Dim classV As Integer
        Dim m07_codeV As String
        Dim m15_codeV As Integer

        ' Index 0 of cb2_PrintLimit1 puts 99999 into the rank ceiling of the WHERE clause. Any
        ' other entry is converted from its text.
        If cb2_PrintLimit1.SelectedIndex = 0 Then
            print_limit_V = 99999
        Else
            print_limit_V = CvIMEv1.StrToInteger(cb2_PrintLimit1.Text)
        End If
        ' The four dates are passed on as text holding only the date part of each picker value. In
        ' a .NET custom format the '/' is the current culture's date separator. okF passes the
        ' cb_DateTimeSu_Use check state along with the s2/e2 range.
        ss = l2_DateTimeS.Value.ToString("yyyy/MM/dd")
        ee = l2_DateTimeE.Value.ToString("yyyy/MM/dd")
        s2 = l2_DateTimeSu.Value.ToString("yyyy/MM/dd")
        e2 = l2_DateTimeEu.Value.ToString("yyyy/MM/dd")
        okF = cb_DateTimeSu_Use.Checked
        ' JboxV5R2_Lib turns the combo texts into codes. The class choices in cb2_class are
        ' refilled by cb2_grade_SelectedIndexChanged whenever the grade changes.
        m15_codeV = JboxV5R2_Lib.Get_m15_code(cb2_m15_code.Text)
        m07_codeV = JboxV5R2_Lib.Get_m07_code(cb2_m07_code.Text)
        gradeV = JboxV5R2_Lib.Get_m01_code(cb2_grade.Text)
        classV = JboxV5R2_Lib.Get_m02_code(cb2_class.Text)

        Dim strSQL As String
        Dim stop_W As Integer
        ' Each of the four check boxes maps to an integer flag for the ranking call: checked gives
        ' 0 and unchecked gives -1. Example: with only cb2_lossflg ticked, stop_W = -1, unknown_W
        ' = -1, loss_w = 0 and remove_w = -1.
        If cb2_stopflg.Checked = True Then
            stop_W = 0
        Else
            stop_W = -1
        End If
        Dim unknown_W As Integer
        Dim loss_w As Integer
        Dim remove_w As Integer
        If cb2_unknownflg.Checked = True Then
            unknown_W = 0
        Else
            unknown_W = -1
        End If
        If cb2_lossflg.Checked = True Then
            loss_w = 0
        Else
            loss_w = -1
        End If
        If cb2_removeflg.Checked = True Then
            remove_w = 0
        Else
            remove_w = -1
        End If
        ' This call comes before the SELECT below, which reads w02w_collect_ranking3 on the same
        ' connection.
        Call JboxV5R2_Book.BookCollectMakeRanking(SQL_Con, ss, ee, okF, s2, e2, _
            m15_codeV, m07_codeV, gradeV, classV, _
            stop_W, unknown_W, loss_w, remove_w)

        ' These set the lend count range for the WHERE clause. The lower bound comes from
        ' i2_CountS, and an empty i2_CountE leaves the upper bound at 99999. Example: 3 and an
        ' empty box give lend_count1 between 3 and 99999.
        i_count = CvIMEv1.StrToInteger(i2_CountS.Text)
        If i2_CountE.Text.Length = 0 Then
            j_count = 99999
        Else
            j_count = CvIMEv1.StrToInteger(i2_CountE.Text)
        End If

        ' The two queries differ only in which rank leads: unchecked selects, filters and sorts by
        ' rank1, and checked does so by rank2. Either way column 0 holds the rank in use, which is
        ' what goes into D2_rank, and ties are ordered by m30_j23_code. The text columns are
        ' wrapped in ISNULL because SqlString.Value throws on a null. The last column takes
        ' m30_askmarc_str from the m30_collection row with the latest m30_receiveday for that book
        ' code.
        If cb2_Rank_Page.Checked = False Then
            strSQL = "SELECT rank1,rank2,lend_count1,lend_page1," & _
            "ISNULL(m30_j23_code,0)," & _
            "ISNULL(j23_rname,'')," & _
            "ISNULL(j23_cnote,'')," & _
            "ISNULL(j23_writerlist,'')," & _
            "ISNULL(j23_pname,'')," & _
            "ISNULL((SELECT TOP 1 m30_askmarc_str FROM m30_collection WHERE m30_collection.m30_j23_code=w02w_collect_ranking3.m30_j23_code ORDER BY m30_receiveday DESC ),'')" & _
            "FROM w02w_collect_ranking3 " & _
            "LEFT JOIN j23_book1 ON m30_j23_code=j23_book1.j23_code " & _
            "LEFT JOIN j23_book2 ON m30_j23_code=j23_book2.j23_code " & _
            "LEFT JOIN j23_book6 ON m30_j23_code=j23_book6.j23_code " & _
            "WHERE rank1<=" & print_limit_V.ToString & _
            " AND lend_count1>=" & i_count.ToString & _
            " AND lend_count1<=" & j_count.ToString & _
            " " & _
            "ORDER BY rank1,m30_j23_code"
        Else
            strSQL = "SELECT rank2,rank1,lend_count1,lend_page1," & _
            "ISNULL(m30_j23_code,0)," & _
            "ISNULL(j23_rname,'')," & _
            "ISNULL(j23_cnote,'')," & _
            "ISNULL(j23_writerlist,'')," & _
            "ISNULL(j23_pname,'')," & _
            "ISNULL((SELECT TOP 1 m30_askmarc_str FROM m30_collection WHERE m30_collection.m30_j23_code=w02w_collect_ranking3.m30_j23_code ORDER BY m30_receiveday DESC ),'')" & _
            "FROM w02w_collect_ranking3 " & _
            "LEFT JOIN j23_book1 ON m30_j23_code=j23_book1.j23_code " & _
            "LEFT JOIN j23_book2 ON m30_j23_code=j23_book2.j23_code " & _
            "LEFT JOIN j23_book6 ON m30_j23_code=j23_book6.j23_code " & _
            "WHERE rank2<=" & print_limit_V.ToString & _
            " AND lend_count1>=" & i_count.ToString & _
            " AND lend_count1<=" & j_count.ToString & _
            " " & _
            "ORDER BY rank2,m30_j23_code"
        End If
        cmdF = New SqlCommand(strSQL, SQL_Con)
        Dim myReader As SqlDataReader = cmdF.ExecuteReader()

        ' Rows are stored from index 1 because the count is raised before each store. Once
        ' DataCountMax2 rows are held, the remaining rows are still read but dropped. Columns 1
        ' and 4 are not copied. Example: if DataCountMax2 were 500 and the query returned 620
        ' rows, DataCountN2 would end at 500.
        DataCountN2 = 0
        Do While myReader.Read()
            If DataCountN2 < DataCountMax2 Then
                DataCountN2 = DataCountN2 + 1

                D2_rank(DataCountN2) = myReader.GetSqlInt32(0).Value
                D2_rname(DataCountN2) = myReader.GetSqlString(5).Value
                D2_note(DataCountN2) = myReader.GetSqlString(6).Value
                D2_writer(DataCountN2) = myReader.GetSqlString(7).Value
                D2_pname(DataCountN2) = myReader.GetSqlString(8).Value
                D2_askmarc(DataCountN2) = myReader.GetSqlString(9).Value
                D2_count(DataCountN2) = myReader.GetSqlInt32(2).Value
                D2_page(DataCountN2) = myReader.GetSqlInt32(3).Value
            End If
        Loop
        myReader.Close()
        cmdF.Dispose()

        ' The query text, with the current filter values built in, is kept in PrintSQL_2.
        PrintSQL_2 = strSQL

        ' The new result is shown from its first row.
        DataDispD2 = 0
        Call DispDataList2()
    End Sub

    '' リストの表示
    Private Sub DispDataList1()
        '' 先頭から表示する
        DataDispD1 = 0
        ' Resets the list to the top and sets up the scroll bar, which only appears when there are
        ' more rows than the 25 slots. With LargeChange 25 and Maximum DataCountN1 - 1, the
        ' highest value a user can scroll to is DataCountN1 - 25, so the last page ends on the
        ' last row. Example: 40 rows give Maximum 39 and a top offset of at most 15, which shows
        ' rows 16 to 40.
        If DataCountN1 > 25 Then
            VScrlBar_DataList1.Visible = True
            VScrlBar_DataList1.SmallChange = 1
            VScrlBar_DataList1.LargeChange = 25
            VScrlBar_DataList1.Minimum = 0
            VScrlBar_DataList1.Maximum = DataCountN1 - 1
            VScrlBar_DataList1.Value = DataDispD1
        Else
            VScrlBar_DataList1.Visible = False
        End If

        Call DataList1_DispPage()
    End Sub

    ''' <summary>
    ''' Same as DispDataList1, but for the ranking list, using DataCountN2, DataDispD2 and
    ''' VScrlBar_DataList2.
    ''' </summary>
    Private Sub DispDataList2()
        '' 先頭から表示する
        DataDispD2 = 0
        If DataCountN2 > 25 Then
            VScrlBar_DataList2.Visible = True
            VScrlBar_DataList2.SmallChange = 1
            VScrlBar_DataList2.LargeChange = 25
            VScrlBar_DataList2.Minimum = 0
            VScrlBar_DataList2.Maximum = DataCountN2 - 1
            VScrlBar_DataList2.Value = DataDispD2
        Else
            VScrlBar_DataList2.Visible = False
        End If

        Call DataList2_DispPage()
    End Sub

    ''' <summary>
    ''' Draws the 25 visible slots, where slot i shows row DataDispD1 + i. Every slot is cleared
    ''' first, so slots past DataCountN1 stay blank. Example: an offset of 15 with 40 rows puts row
    ''' 16 in slot 1 and row 40 in slot 25.
    ''' </summary>
    Private Sub DataList1_DispPage()
        Dim i As Integer
        Dim j As Integer

        For i = 1 To 25
            j = DataDispD1 + i
            Call DataList1_Clear1(i)
            If j <= DataCountN1 Then
                lst1_rank_1(i).Text = D1_rank_1(j).ToString
                lst1_rank_2(i).Text = D1_rank_2(j).ToString
                lst1_rank_3(i).Text = D1_rank_3(j).ToString
                ' The grade is shown as the name JboxV5R2_Lib looks up for its code. The class is
                ' shown as its number with a suffix.
                lst1_m01_code(i).Text = JboxV5R2_Lib.Get_m01_name(D1_m01_code(j))
                lst1_m02_code(i).Text = D1_m02_code(j).ToString & "組"
                ' A number of 0 or less is shown blank rather than with the suffix.
                If D1_m22_number(j) > 0 Then
                    lst1_m22_number(i).Text = D1_m22_number(j).ToString & "番"
                Else
                    lst1_m22_number(i).Text = ""
                End If
                lst1_m22_code(i).Text = D1_m22_code(j)
                lst1_m22_name(i).Text = D1_m22_name(j)
                lst1_lend(i).Text = D1_lend(j).ToString
                lst1_page(i).Text = D1_page(j).ToString

                ' Sex codes 1 and 2 get their labels; any other value leaves the slot blank.
                Select Case D1_m22_sex(j)
                    Case 1
                        lst1_m22_sex(i).Text = "男"
                    Case 2
                        lst1_m22_sex(i).Text = "女"
                    Case Else
                        lst1_m22_sex(i).Text = ""
                End Select

            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses the same paging rule as DataList1_DispPage for the ranking rows: each slot i is cleared
    ''' and then shows row DataDispD2 + i if that row exists.
    ''' </summary>
    Private Sub DataList2_DispPage()
        Dim i As Integer
        Dim j As Integer

        For i = 1 To 25
            j = DataDispD2 + i
            Call DataList2_Clear1(i)

            If j <= DataCountN2 Then
                lst2_rank(i).Text = D2_rank(j).ToString
                lst2_rname(i).Text = D2_rname(j)
                lst2_note(i).Text = D2_note(j)
                lst2_writer(i).Text = D2_writer(j)
                lst2_pname(i).Text = D2_pname(j)
                lst2_askmarc(i).Text = D2_askmarc(j)
                lst2_count(i).Text = D2_count(j).ToString
                lst2_page(i).Text = D2_page(j).ToString

            End If
        Next

    End Sub

    ''' <summary>
    ''' Resets one slot to empty text and BackColor_Normal. This means a slot reused for another row
    ''' starts from the normal colour, whatever was set on it before. i must be 1 to 25, the range
    ''' MakeDispList1Area fills.
    ''' </summary>
    Private Sub DataList1_Clear1(ByVal i As Integer)
        lst1_rank_1(i).Text = ""
        lst1_rank_1(i).BackColor = BackColor_Normal
        lst1_rank_2(i).Text = ""
        lst1_rank_2(i).BackColor = BackColor_Normal
        lst1_rank_3(i).Text = ""
        lst1_rank_3(i).BackColor = BackColor_Normal
        lst1_m01_code(i).Text = ""
        lst1_m01_code(i).BackColor = BackColor_Normal
        lst1_m02_code(i).Text = ""
        lst1_m02_code(i).BackColor = BackColor_Normal
        lst1_m22_number(i).Text = ""
        lst1_m22_number(i).BackColor = BackColor_Normal
        lst1_m22_code(i).Text = ""
        lst1_m22_code(i).BackColor = BackColor_Normal
        lst1_m22_sex(i).Text = ""
        lst1_m22_sex(i).BackColor = BackColor_Normal
        lst1_m22_name(i).Text = ""
        lst1_m22_name(i).BackColor = BackColor_Normal
        lst1_lend(i).Text = ""
        lst1_lend(i).BackColor = BackColor_Normal
        lst1_page(i).Text = ""
        lst1_page(i).BackColor = BackColor_Normal
    End Sub

    ''' <summary>
    ''' Applies the same reset to one slot of the ranking list.
    ''' </summary>
    Private Sub DataList2_Clear1(ByVal i As Integer)
        lst2_rank(i).Text = ""
        lst2_rank(i).BackColor = BackColor_Normal
        lst2_rname(i).Text = ""
        lst2_rname(i).BackColor = BackColor_Normal
        lst2_note(i).Text = ""
        lst2_note(i).BackColor = BackColor_Normal
        lst2_writer(i).Text = ""
        lst2_writer(i).BackColor = BackColor_Normal
        lst2_pname(i).Text = ""
        lst2_pname(i).BackColor = BackColor_Normal
        lst2_askmarc(i).Text = ""
        lst2_askmarc(i).BackColor = BackColor_Normal
        lst2_count(i).Text = ""
        lst2_count(i).BackColor = BackColor_Normal
        lst2_page(i).Text = ""
        lst2_page(i).BackColor = BackColor_Normal
    End Sub

    '' リストで表示する領域の作成
    '' 貸出計算の表示領域
    Private Sub MakeDispList1Area()
        ' Creates the 25 x 11 labels of the first list inside pnl_DataList1 and stores them in the
        ' lst1_ arrays. Each label copies the size of its matching header label (l1_...). Columns
        ' run left to right in the order of the blocks below, with a 1-pixel gap between them.
        ' Rows are spaced by l1_rank_1.Height plus 1. Example: with a height of 20, row 1 sits at
        ' y = 1, row 2 at y = 22 and row 25 at y = 505.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim MyLabel1 As Label

        For i = 1 To 25
            j = 1
            k = 1 + (l1_rank_1.Height + 1) * (i - 1)

            MyLabel1 = New Label
            lst1_rank_1(i) = MyLabel1
            MyLabel1.Size = l1_rank_1.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            ' j advances by the column's width plus 1, so the next label starts one pixel to the
            ' right.
            j = j + (1 + l1_rank_1.Width)

            MyLabel1 = New Label
            lst1_rank_2(i) = MyLabel1
            MyLabel1.Size = l1_rank_2.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            j = j + (1 + l1_rank_2.Width)

            MyLabel1 = New Label
            lst1_rank_3(i) = MyLabel1
            MyLabel1.Size = l1_rank_3.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            j = j + (1 + l1_rank_3.Width)

            MyLabel1 = New Label
            lst1_m01_code(i) = MyLabel1
            MyLabel1.Size = l1_m01_code.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            j = j + (1 + l1_m01_code.Width)

            MyLabel1 = New Label
            lst1_m02_code(i) = MyLabel1
            MyLabel1.Size = l1_m02_code.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            j = j + (1 + l1_m02_code.Width)

            MyLabel1 = New Label
            lst1_m22_number(i) = MyLabel1
            MyLabel1.Size = l1_m22_number.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            j = j + (1 + l1_m22_number.Width)

            ' On screen the name, sex and code columns appear in that order, which differs from
            ' the order the page and clear routines set them. Only the block order here decides
            ' the layout.
            MyLabel1 = New Label
            lst1_m22_name(i) = MyLabel1
            MyLabel1.Size = l1_m22_name.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            j = j + (1 + l1_m22_name.Width)

            MyLabel1 = New Label
            lst1_m22_sex(i) = MyLabel1
            MyLabel1.Size = l1_m22_sex.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            j = j + (1 + l1_m22_sex.Width)

            MyLabel1 = New Label
            lst1_m22_code(i) = MyLabel1
            MyLabel1.Size = l1_m22_code.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            j = j + (1 + l1_m22_code.Width)

            MyLabel1 = New Label
            lst1_lend(i) = MyLabel1
            MyLabel1.Size = l1_lend.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            j = j + (1 + l1_lend.Width)

            MyLabel1 = New Label
            lst1_page(i) = MyLabel1
            MyLabel1.Size = l1_page.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(MyLabel1)
            j = j + (1 + l1_page.Width)

        Next
        ' The panel ends one pixel below the last row (526 in the example above). The scroll bar
        ' gets the same height so it runs alongside all 25 rows.
        pnl_DataList1.Height = lst1_rank_1(25).Location.Y + lst1_rank_1(25).Height + 1
        VScrlBar_DataList1.Height = pnl_DataList1.Height
    End Sub

    ''' <summary>
    ''' Builds the 25 x 8 labels of the ranking list in pnl_DataList2 the same way. It uses the l2_
    ''' header labels for sizes and l2_rank.Height for row spacing.
    ''' </summary>
    Private Sub MakeDispList2Area()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim MyLabel1 As Label

        For i = 1 To 25
            j = 1
            k = 1 + (l2_rank.Height + 1) * (i - 1)

            MyLabel1 = New Label
            lst2_rank(i) = MyLabel1
            MyLabel1.Size = l2_rank.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(MyLabel1)
            j = j + (1 + l2_rank.Width)

            MyLabel1 = New Label
            lst2_rname(i) = MyLabel1
            MyLabel1.Size = l2_rname.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(MyLabel1)
            j = j + (1 + l2_rname.Width)

            MyLabel1 = New Label
            lst2_note(i) = MyLabel1
            MyLabel1.Size = l2_note.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(MyLabel1)
            j = j + (1 + l2_note.Width)

            MyLabel1 = New Label
            lst2_writer(i) = MyLabel1
            MyLabel1.Size = l2_writer.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(MyLabel1)
            j = j + (1 + l2_writer.Width)

            MyLabel1 = New Label
            lst2_pname(i) = MyLabel1
            MyLabel1.Size = l2_pname.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(MyLabel1)
            j = j + (1 + l2_pname.Width)

            MyLabel1 = New Label
            lst2_askmarc(i) = MyLabel1
            MyLabel1.Size = l2_askmarc.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(MyLabel1)
            j = j + (1 + l2_askmarc.Width)

            MyLabel1 = New Label
            lst2_count(i) = MyLabel1
            MyLabel1.Size = l2_count.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(MyLabel1)
            j = j + (1 + l2_count.Width)

            MyLabel1 = New Label
            lst2_page(i) = MyLabel1
            MyLabel1.Size = l2_page.Size
            MyLabel1.Location = New Point(j, k)
            MyLabel1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(MyLabel1)
            j = j + (1 + l2_page.Width)

        Next
        ' As with the first list, the panel and its scroll bar end one pixel below row 25.
        pnl_DataList2.Height = lst2_rank(25).Location.Y + lst2_rank(25).Height + 1
        VScrlBar_DataList2.Height = pnl_DataList2.Height
    End Sub

    ''' <summary>
    ''' Refills cb1_class from the newly selected grade, so the class choices follow the grade.
    ''' </summary>
    Private Sub cb1_grade_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb1_grade.SelectedIndexChanged
        Call JboxV5R2_Lib.SetupSelect_m02_class(cb1_grade, cb1_class)
    End Sub

    ''' <summary>
    ''' Fills the grade selector and the two code selectors of the first filter set. The class
    ''' selector is filled by cb1_grade_SelectedIndexChanged when the grade changes.
    ''' </summary>
    Private Sub Setup_Selector1()
        Call JboxV5R2_Lib.SetupSelect_m01_grade(cb1_grade)
        Call JboxV5R2_Lib.SetupSelect_m15_code(cb1_m15_code)
        Call JboxV5R2_Lib.SetupSelect_m07_code(cb1_m07_code)
    End Sub

    ''' <summary>
    ''' Same as the cb1 handler, but for the cb2 selectors that ReadDispData2 reads.
    ''' </summary>
    Private Sub cb2_grade_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb2_grade.SelectedIndexChanged
        Call JboxV5R2_Lib.SetupSelect_m02_class(cb2_grade, cb2_class)
    End Sub

    ''' <summary>
    ''' Fills the second filter set's grade selector and two code selectors.
    ''' </summary>
    Private Sub Setup_Selector2()
        Call JboxV5R2_Lib.SetupSelect_m01_grade(cb2_grade)
        Call JboxV5R2_Lib.SetupSelect_m15_code(cb2_m15_code)
        Call JboxV5R2_Lib.SetupSelect_m07_code(cb2_m07_code)
    End Sub

    ''' <summary>
    ''' Redraws only when a scroll gesture ends. The other event types fall into empty Case branches
    ''' and do nothing, so the list catches up with the thumb only on EndScroll.
    ''' VScrlBar_DataList1Active stops a nested Scroll event from re-entering while the page is
    ''' redrawn.
    ''' </summary>
    Private Sub VScrlBar_DataList1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList1.Scroll
        If VScrlBar_DataList1Active = False Then
            '' 再入チェック用
            VScrlBar_DataList1Active = True

            Select Case e.Type

                Case ScrollEventType.LargeDecrement 'Scroll up large, by the LargeChange amount.
                Case ScrollEventType.LargeIncrement 'Scroll down large, by the LargeChange amount.
                Case ScrollEventType.SmallDecrement 'Scroll up small, by the SmallChange amount.
                Case ScrollEventType.SmallIncrement 'Scroll down small, by the SmallChange amount.
                Case ScrollEventType.ThumbPosition ' The scroll box has been moved to a new position.
                Case ScrollEventType.EndScroll '	 The scroll box has stopped moving.

                    ' The bar's Value is the row offset, so it becomes DataDispD1 directly.
                    DataDispD1 = VScrlBar_DataList1.Value
                    Call DataList1_DispPage()
            End Select

            '' 再入チェック用
            VScrlBar_DataList1Active = False
        End If
    End Sub

    ''' <summary>
    ''' Same as the first list's handler, but for DataDispD2 and DataList2_DispPage, guarded by
    ''' VScrlBar_DataList2Active.
    ''' </summary>
    Private Sub VScrlBar_DataList2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList2.Scroll
        If VScrlBar_DataList2Active = False Then
            '' 再入チェック用
            VScrlBar_DataList2Active = True

            Select Case e.Type

                Case ScrollEventType.LargeDecrement 'Scroll up large, by the LargeChange amount.
                Case ScrollEventType.LargeIncrement 'Scroll down large, by the LargeChange amount.
                Case ScrollEventType.SmallDecrement 'Scroll up small, by the SmallChange amount.
                Case ScrollEventType.SmallIncrement 'Scroll down small, by the SmallChange amount.
                Case ScrollEventType.ThumbPosition ' The scroll box has been moved to a new position.
                Case ScrollEventType.EndScroll '	 The scroll box has stopped moving.

                    DataDispD2 = VScrlBar_DataList2.Value
                    Call DataList2_DispPage()
            End Select

            '' 再入チェック用
            VScrlBar_DataList2Active = False
        End If
    End Sub

End Class
