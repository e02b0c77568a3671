' Shows the books from a MARC search result that share one ISBN as a clickable grid, and returns
' the code of the clicked book in SelectKSNO. The data constructor shows the ISBNs, builds a
' header and twenty rows of labels, loads writer-division names over a SQL connection, then copies
' up to 201 book rows into parallel buffers and paints the visible page. Each row label carries
' its row number in Tag, and DataDispD offsets that number into the buffers both when painting and
' when a click is resolved. Writer names come from a second table matched on the book code.
Imports System.Data.SqlClient
Partial Public Class MARC_SearchSel


    Private MARC_Dataset As DataSet
    ''' <summary>
    ''' Stays "" unless a row with a buffered book is clicked, so a caller reading it after the form
    ''' closes can tell a choice from a plain close.
    ''' </summary>
    Public SelectKSNO As String = ""


    Private Const List_WidthN As Integer = 7
    Private Const List_MAX As Integer = 20


    ''' <summary>
    ''' Indexed by row 1 to List_MAX and column 1 to 6, matching the header labels lb1 to lb6; index
    ''' 0 is never filled.
    ''' </summary>
    Dim DatLb(List_MAX, 7) As System.Windows.Forms.Label

    ''' <summary>
    ''' Buffer index of the record shown in row 1; a row's buffer index is DataDispD plus its row
    ''' number minus one.
    ''' </summary>
    Private DataDispD As Integer = 0

    ''' <summary>
    ''' HitCount is the count reported by the search block and is what the caption shows, while
    ''' HitCount_w ends as the number of rows in the book table and bounds which rows can be
    ''' clicked.
    ''' </summary>
    Private HitCount As Integer = 0
    Private Const HitMaxLimit As Integer = 200
    Private HitCount_w As Integer = 0
    Private dt1, dt2 As DataTable

    '全件数格納域
    Private bf_ksno(HitMaxLimit) As String
    Private bf_bname(HitMaxLimit) As String
    Private bf_nname(HitMaxLimit) As String
    Private bf_writer(HitMaxLimit) As String
    Private bf_pname(HitMaxLimit) As String
    Private bf_pdate(HitMaxLimit) As String
    Private bf_price(HitMaxLimit) As String


    ''' <summary>
    ''' Header labels are placed left to right from (1,1) with a one-pixel gap, so if lb1 is 100
    ''' wide then lb2 starts at x=102.
    ''' </summary>
    Private Sub Pnl_MakeTitle()

        Dim i As Integer
        Dim px As Integer
        Dim py As Integer
        Dim newLabel As System.Windows.Forms.Label

        ' The scrollbar sits at the panel's right edge just below the header row.
        ScrlBar1.Location = New System.Drawing.Point(Pnl_Lst.Width - ScrlBar1.Width, lb1.Height + 2)

        px = 1
        py = 1
        lb1.Location = New System.Drawing.Point(px, py)

        px = px + lb1.Width + 1
        lb2.Location = New System.Drawing.Point(px, py)

        px = px + lb2.Width + 1
        lb3.Location = New System.Drawing.Point(px, py)

        px = px + lb3.Width + 1
        lb4.Location = New System.Drawing.Point(px, py)

        px = px + lb4.Width + 1
        lb5.Location = New System.Drawing.Point(px, py)

        px = px + lb5.Width + 1
        lb6.Location = New System.Drawing.Point(px, py)

        px = px + lb6.Width + 1
        ' Widens the last header so it ends exactly at the scrollbar; the data labels copy this
        ' size, so they fill the row too.
        lb6.Width = lb6.Width + (ScrlBar1.Location.X - px)

        py = py + lb1.Height + 1
        ' Each data label copies the size and x position of its header, and each row sits one
        ' header height plus one pixel below the last.
        For i = 1 To List_MAX

            newLabel = New System.Windows.Forms.Label
            ' The row number in Tag is how lb_Click finds the buffer entry, whichever column was
            ' clicked.
            newLabel.Tag = i
            AddHandler newLabel.Click, AddressOf lb_Click
            DatLb(i, 1) = newLabel
            newLabel.Size = lb1.Size
            newLabel.Location = New System.Drawing.Point(lb1.Location.X, py)
            newLabel.BackColor = lb_Back.BackColor
            newLabel.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(newLabel)

            newLabel = New System.Windows.Forms.Label
            newLabel.Tag = i
            AddHandler newLabel.Click, AddressOf lb_Click
            DatLb(i, 2) = newLabel
            newLabel.Size = lb2.Size
            newLabel.Location = New System.Drawing.Point(lb2.Location.X, py)
            newLabel.BackColor = lb_Back.BackColor
            newLabel.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(newLabel)

            newLabel = New System.Windows.Forms.Label
            newLabel.Tag = i
            AddHandler newLabel.Click, AddressOf lb_Click
            DatLb(i, 3) = newLabel
            newLabel.Size = lb3.Size
            newLabel.Location = New System.Drawing.Point(lb3.Location.X, py)
            newLabel.BackColor = lb_Back.BackColor
            newLabel.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(newLabel)


            newLabel = New System.Windows.Forms.Label
            newLabel.Tag = i
            AddHandler newLabel.Click, AddressOf lb_Click
            DatLb(i, 4) = newLabel
            newLabel.Size = lb4.Size
            newLabel.Location = New System.Drawing.Point(lb4.Location.X, py)
            newLabel.BackColor = lb_Back.BackColor
            newLabel.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(newLabel)


            newLabel = New System.Windows.Forms.Label
            newLabel.Tag = i
            AddHandler newLabel.Click, AddressOf lb_Click
            DatLb(i, 5) = newLabel
            newLabel.Size = lb5.Size
            newLabel.Location = New System.Drawing.Point(lb5.Location.X, py)
            newLabel.BackColor = lb_Back.BackColor
            newLabel.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(newLabel)

            newLabel = New System.Windows.Forms.Label
            newLabel.Tag = i
            AddHandler newLabel.Click, AddressOf lb_Click
            DatLb(i, 6) = newLabel
            newLabel.Size = lb6.Size
            newLabel.Location = New System.Drawing.Point(lb6.Location.X, py)
            newLabel.BackColor = lb_Back.BackColor
            newLabel.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(newLabel)


            py = py + lb1.Height + 1
        Next i

        ' The panel is cut to end just after the last row, and the scrollbar is stretched to the
        ' panel's bottom.
        Pnl_Lst.Height = py
        ScrlBar1.Height = Pnl_Lst.Height - ScrlBar1.Location.Y

    End Sub

    Private Sub lb_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim AA As System.Windows.Forms.Label
        AA = sender
        Dim cc As Integer
        cc = AA.Tag
        ' Turns the row into a buffer index; with DataDispD 5, clicking row 3 gives index 7.
        cc = DataDispD + cc - 1
        ' Rows past the end of the result do nothing, so the form stays open.
        If cc < HitCount_w Then
            SelectKSNO = bf_ksno(cc)
            Me.Close()
        End If

    End Sub

    Private Sub DispBookData()
        ' The hit count arrives as text and is converted to an Integer on assignment.
        HitCount = MARC_Dataset.Tables("marcsearch_block").Rows(0).Item("hit_count").ToString
        If HitCount > 0 Then
            Try

                dt1 = MARC_Dataset.Tables("m23_book")
                dt2 = MARC_Dataset.Tables("m24_bookwriter")

                ' HitCount_w is the loop variable itself, so when the loop ends it holds the row
                ' count of m23_book; rows past index 200 are counted but not buffered.
                For HitCount_w = 0 To dt1.Rows.Count - 1
                    If HitCount_w <= HitMaxLimit Then
                        bf_ksno(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_code")
                        bf_bname(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_bname")
                        bf_nname(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_nname")
                        ' The writer text is built from every m24_bookwriter row with this book's
                        ' code, not from a column of the current row.
                        bf_writer(HitCount_w) = GetDatasetData2(dt2, bf_ksno(HitCount_w), "m24_m25_name")
                        bf_pname(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_pname")
                        bf_pdate(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_pdate")
                        bf_price(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_price")
                    End If
                Next HitCount_w
                disp_Marc_list()

            Catch ex As Exception
                ' Any failure while buffering zeroes the count, and no buffered rows are
                ' displayed or selectable.
                HitCount = 0
                HitCount_w = 0
            End Try

        End If


        ' The caption reports the search's own hit count, which can differ from the number of rows
        ' buffered.
        l_HitCount.Text = "同一ＩＳＢＮの本は" & HitCount.ToString & "つあります。"
        ' Lets the form repaint the list and caption before control returns.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Scrolling is enabled only when there are more rows than fit the page. With 45 rows, Maximum
    ''' is 44 and LargeChange is 20, so WinForms stops Value at 25, which shows rows 25 to 44 as the
    ''' last page.
    ''' </summary>
    Private Sub setup_ScrlBar1()
        If HitCount_w > List_MAX Then
            ScrlBar1.Enabled = True
            ScrlBar1.SmallChange = 1
            ScrlBar1.LargeChange = List_MAX
            ScrlBar1.Minimum = 0
            ScrlBar1.Maximum = HitCount_w - 1
            ScrlBar1.Value = DataDispD
        Else
            ScrlBar1.Enabled = False
        End If
    End Sub


    Private Sub disp_Marc_list()
        Dim di As Integer
        Dim dd As Integer
        For dd = 1 To List_MAX
            ' Buffer slots past the last loaded row hold Nothing, which a Label shows as empty
            ' text; only indexes above 200 are cleared here.
            di = (DataDispD + dd - 1)
            If di <= HitMaxLimit Then
                DatLb(dd, 1).Text = bf_bname(di)
                DatLb(dd, 2).Text = bf_nname(di)
                DatLb(dd, 3).Text = bf_writer(di)
                DatLb(dd, 4).Text = bf_pname(di)
                DatLb(dd, 5).Text = bf_pdate(di)
                DatLb(dd, 6).Text = bf_price(di)
            Else
                DataList_Clear1(dd)
            End If
        Next dd
    End Sub

    Private Sub DataList_Clear1(ByVal i As Integer)
        DatLb(i, 1).Text = ""
        DatLb(i, 2).Text = ""
        DatLb(i, 3).Text = ""
        DatLb(i, 4).Text = ""
        DatLb(i, 5).Text = ""
        DatLb(i, 6).Text = ""
    End Sub


    Private Init_fin As Boolean = False
   
    ''' <summary>
    ''' Pnl_MakeTitle must run before DispBookData, because painting writes to the labels it
    ''' creates; the writer-division data is read before GetDatasetData2 names the divisions.
    ''' </summary>
    Private Sub Init2(ByRef MARC_DatasetIn As DataSet, ByVal SearchISBN13 As String, ByVal SearchISBN10 As String)

        i_ISBN13.Text = SearchISBN13
        If SearchISBN13.Length > 0 Then
            i_ISBN13.Visible = True
        End If

        i_ISBN10.Text = SearchISBN10
        If SearchISBN10.Length > 0 Then
            i_ISBN10.Visible = True
        End If

        MARC_Dataset = MARC_DatasetIn
        Pnl_MakeTitle()
        Dim SqlCon As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SqlCon.Open()
        JboxV5R2_Lib.Read_m36_writerdiv(SqlCon)
        SqlCon.Close()
        SqlCon.Dispose()

        DispBookData()
        Application.DoEvents()
        ' Set only after the whole load has finished.
        Init_fin = True
    End Sub

    Public Sub New(ByRef MARC_DatasetIn As DataSet, ByVal SearchISBN13 As String, ByVal SearchISBN10 As String)
        '   呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        Init2(MARC_DatasetIn, SearchISBN13, SearchISBN10)

    End Sub

    ''' <summary>
    ''' Builds only the designer controls, so no list labels exist and no data is loaded.
    ''' </summary>
    Public Sub New()
        '   呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Finds the column by name first, so a missing column, a row index past the end or a DBNull
    ''' value all return "".
    ''' </summary>
    Public Function GetDatasetData(ByRef dt As DataTable, ByVal cn As Integer, ByVal fn As String) As String

        Dim i As Integer
        Dim c As Integer
        c = dt.Columns.Count
        For i = 0 To c - 1
            If dt.Columns(i).ToString = fn Then
                If dt.Rows.Count > cn Then
                    If IsDBNull(dt.Rows(cn).Item(fn)) Then
                        Return ""
                    Else
                        Return dt.Rows(cn).Item(fn).ToString
                    End If
                Else
                    Return ""
                End If
            End If
        Next i
        Return ""
    End Function

    ''' <summary>
    ''' Rows for the book are taken only while m24_line rises above the highest line seen so far,
    ''' which starts at 0, so lines of 0 or less, repeated lines and lines that come after a higher
    ''' one are skipped.
    ''' </summary>
    Public Function GetDatasetData2(ByRef dt As DataTable, ByVal ksno As String, ByVal fn As String) As String
        Dim i As Integer
        Dim ln As Integer = 0
        Dim wn As String = ""
        For i = 0 To dt.Rows.Count - 1
            If dt.Rows(i).Item("ksno").ToString = ksno Then
                If CInt(dt.Rows(i).Item("m24_line").ToString) > ln Then
                    ln = CInt(dt.Rows(i).Item("m24_line").ToString)
                    wn = wn & dt.Rows(i).Item("m24_m25_name").ToString
                    Dim ss As String
                    ' Appending "0" and then integer-dividing by 10 gives back the code, so "12"
                    ' becomes 120 \ 10 = 12, while an empty code becomes 0 instead of failing
                    ' CInt.
                    ss = JboxV5R2_Lib.name_m36_writerdiv(CInt(dt.Rows(i).Item("m24_m36_code").ToString & "0") \ 10)
                    ' Each name is followed by its division in 【】 and a space, or just a space
                    ' when the division has no name.
                    If ss.Length > 0 Then
                        wn = wn & "【" & ss & "】 "
                    Else
                        wn = wn & " "
                    End If
                End If
            End If
        Next i
        Return wn
    End Function

    Private Sub bt_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Close.Click
        Me.Close()
    End Sub
End Class
