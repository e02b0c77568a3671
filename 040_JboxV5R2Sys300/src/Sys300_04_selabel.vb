''' <summary>
''' Modal dialog that prints spine labels from a grid of mark choices. The constructor builds a 4 by
''' 4 grid of paired combo boxes, one for a mark character and one for a count from 0 to 25, plus a
''' header label over each column. The print button expands the choices into a flat list of marks,
''' capped at 400. It then renders each mark into one shared bitmap through CvSelabel.MakeSelabel
''' and places the bitmap in report cells through XlsReportCtrlWrk, filling across and then down
''' from a caller-given start cell, before showing a preview. The caller must set every Friend field
''' before the dialog is shown.
''' </summary>
Public Class Sys300_04_selabel

    ''' <summary>
    ''' Template file path and sheet name that the report is opened with.
    ''' </summary>
    Friend XlsPathTemplate_Check_Fn As String
    Friend Check_Sh_w As String
    Friend i_left1_v As Integer
    Friend i_top1_v As Integer
    Friend PageRows_w As Integer
    Friend Cm1TateNum_v As Integer
    Friend Cm1YokoNum_v As Integer
    Friend Lines_n_v As Integer
    Friend Typ_v As Integer
    Friend PatNDCMrk As Integer
    Friend maxRow_v As Integer
    Friend maxCol_v As Integer
    Friend RowSize_v As Integer
    Friend ColSize_v As Integer
    Friend WidthRate_v As Single
    Friend PrintRate_v As Single

    ''' <summary>
    ''' Four columns by four rows give 16 pairs; indexes 0 to 15 of cb_mx and cb_nx are filled.
    ''' </summary>
    Private Const cb_max_n As Integer = 4
    Private Const cb_max_m As Integer = 4
    Private Const cb_max As Integer = cb_max_n * cb_max_m
    Private cb_mx(cb_max) As ComboBox
    Private cb_nx(cb_max) As ComboBox
    Private ttlx(4) As Label

    ''' <summary>
    ''' create_selabelMarc1 stops appending at selabelmax, so at most 400 marks are kept; selabelN
    ''' is the count in use.
    ''' </summary>
    Private Const selabelmax As Integer = 400
    Private selabelMarc(selabelmax) As String
    Private selabelN As Integer = 0

    '---------------------------------------------------------------------------
    '       機能 : 処理区分３－４：背ラベルのみ印刷
    '--------------------------------------------------------------------------------
    Private Sub make_cb_list1(ByVal n As Integer, ByVal x As Integer, ByVal y As Integer, ByVal xw As Integer)

        Dim cb1 As New ComboBox
        Dim cb2 As New ComboBox

        'マーク文字列ボックス
        cb1.DropDownStyle = ComboBoxStyle.DropDownList
        ' Index 0 is an empty entry, meaning no mark character.
        cb1.Items.AddRange(New Object() {"", _
                                         "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", _
                                         "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", _
                                         "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", _
                                         "U", "V", "W", "X", "Y", "Z"})
        cb1.Location = New Point(x, y)
        cb1.Name = "cb_m_" & n.ToString
        cb1.Size = cb_m.Size
        ' Tab order interleaves each pair: pair 5 gets 110 and 111.
        cb1.TabIndex = 100 + n * 2
        cb1.Visible = True
        cb1.SelectedIndex = 0
        Me.Controls.Add(cb1)
        cb_mx(n) = cb1

        'マーク指定枚数
        cb2.DropDownStyle = ComboBoxStyle.DropDownList
        ' Index 0 is blank, meaning the pair is skipped; " 0" to "25" are padded to two
        ' characters, and CInt reads " 7" as 7.
        cb2.Items.AddRange(New Object() {"  ", _
                                         " 0", " 1", " 2", " 3", " 4", " 5", " 6", " 7", " 8", " 9", _
                                         "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", _
                                         "20", "21", "22", "23", "24", "25"})
        cb2.Location = New Point(x + xw, y)
        cb2.Name = "cb_m_" & n.ToString
        cb2.Size = cb_n.Size
        cb2.TabIndex = 100 + n * 2 + 1
        cb2.Visible = True
        cb2.SelectedIndex = 0
        Me.Controls.Add(cb2)
        cb_nx(n) = cb2

    End Sub


    ''' <summary>
    ''' Called only for the top row, so each column gets one header.
    ''' </summary>
    Private Sub make_ttl1(ByVal n As Integer, ByVal x As Integer, ByVal y As Integer)
        '表題（マーク・枚数）
        Dim l As New Label
        l.Location = New Point(x, y)
        l.Name = "l_ttl"
        l.Size = l_ttl.Size
        l.TabIndex = 200 + n * 2
        l.Text = " マーク 　　枚数"
        Me.Controls.Add(l)
        ttlx(n) = l
    End Sub

    ''' <summary>
    ''' Pair index is m + n*4, with x = x0 + xw*m and y = y0 + yh*n; for example m=2, n=1 gives
    ''' index 6 at x0 + 2*xw, one row down. The column step is both template widths plus 24. cb_m,
    ''' cb_n and l_ttl serve only as position and size templates.
    ''' </summary>
    Private Sub make_cb_list()
        '指定マーク用ComboBox作成

        Dim n, m, xw, x0, y0, yh As Integer

        x0 = cb_m.Location.X
        y0 = cb_m.Location.Y
        xw = cb_m.Width
        yh = cb_m.Height + 6
        xw = cb_m.Width + cb_n.Width + 24
        m = 0 : n = 0
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        ' Headers sit one label height above the first row.
        make_ttl1(m, x0 + xw * m, y0 - l_ttl.Height)
        m = 1 : n = 0
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        make_ttl1(m, x0 + xw * m, y0 - l_ttl.Height)
        m = 2 : n = 0
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        make_ttl1(m, x0 + xw * m, y0 - l_ttl.Height)
        m = 3 : n = 0
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        make_ttl1(m, x0 + xw * m, y0 - l_ttl.Height)


        m = 0 : n = 1
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        m = 1 : n = 1
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        m = 2 : n = 1
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        m = 3 : n = 1
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)

        m = 0 : n = 2
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        m = 1 : n = 2
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        m = 2 : n = 2
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        m = 3 : n = 2
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)


        m = 0 : n = 3
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        m = 1 : n = 3
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        m = 2 : n = 3
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)
        m = 3 : n = 3
        make_cb_list1(m + n * 4, x0 + xw * m, y0 + yh * n, cb_m.Width)

    End Sub


    Private Sub Init2()
        make_cb_list()
    End Sub
    '----------------------------------


    Public Sub New()
        MyBase.New()

        '  この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期設定２
        Init2()
    End Sub


    Private Sub bt_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_close.Click
        Me.Close()
    End Sub

    Private Sub create_selabelMarc1(ByVal i As Integer)

        ' Index 0 (blank) is skipped, and " 0" makes the loop run zero times; choosing "A" with
        ' count 3 appends "A" three times. Marks past the 400 cap are dropped without notice.
        If cb_nx(i).SelectedIndex > 0 Then
            Dim w As String = cb_mx(i).Text
            For j As Integer = 1 To CInt(cb_nx(i).Text)
                If selabelN < selabelmax Then
                    selabelMarc(selabelN) = w
                    selabelN += 1
                End If
            Next
        End If

    End Sub

    Private Sub create_selabelMarc()

        ' Resets the count so repeated clicks rebuild the list from scratch; older entries past
        ' the count are ignored.
        selabelN = 0
        For i As Integer = 0 To cb_max - 1
            create_selabelMarc1(i)
        Next i

    End Sub

    Private Sub print_Selabel()

        Dim newpage As Boolean

        Dim i As Integer
        Dim k As Integer = 1
        Dim j As Integer = 1

        ' One bitmap is redrawn for each label and disposed after the loop.
        Dim g_sbl As New Bitmap(selabelmax, 480, Imaging.PixelFormat.Format24bppRgb)
        Dim g_str1 As String = ""
        Dim g_str2 As String = ""
        Dim g_str3 As String = ""

        k = 1 : j = 1
        newpage = True
        XlsReportCtrlWrk.FileName = XlsPathTemplate_Check_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False                 '#####101222
        XlsReportCtrlWrk.Page.Begin(Check_Sh_w, "1")
        XlsReportCtrlWrk.Page.Attr.Margin(i_left1_v, 0, i_top1_v, 0, 0, 0)
        For i = 0 To selabelN - 1
            If newpage Then
                XlsReportCtrlWrk.Page.Start(1, PageRows_w)
                newpage = False
                ' The start offset applies only to the first label; after a page break k and j are
                ' 1, so later pages start top-left. For example, a row index of 2 gives k=3.
                If i = 0 Then
                    k = Cm1TateNum_v + 1
                    j = Cm1YokoNum_v + 1
                End If
            End If

            ' The colour always comes from Get_NDC_Color; the mark text is drawn only when
            ' PatNDCMrk is positive.
            If PatNDCMrk > 0 Then
                Call CvSelabel.MakeSelabel(g_sbl, Lines_n_v, Typ_v, Get_NDC_Color(selabelMarc(i)), selabelMarc(i), Color.Black, g_str1, g_str2, g_str3)
            Else
                Call CvSelabel.MakeSelabel(g_sbl, Lines_n_v, Typ_v, Get_NDC_Color(selabelMarc(i)), "", Color.Black, g_str1, g_str2, g_str3)
            End If

            ' The cell offset is (j-1)*ColSize_v columns and (k-1)*RowSize_v rows, so j=3 with
            ' ColSize_v=5 gives 10. The drawn size is scaled by PrintRate_v, with width also
            ' scaled by WidthRate_v.
            XlsReportCtrlWrk.Cell("**img", (j - 1) * ColSize_v, (k - 1) * RowSize_v).Canvas.Draw(g_sbl, 0, 1, 45.5 * PrintRate_v * WidthRate_v / 2, 54.6 * PrintRate_v / 2 / 1.025)

            ' The position advances only while labels remain, so no empty page follows the last
            ' label. With maxCol_v=4 and maxRow_v=10, the label at j=4, k=10 triggers Page.Next,
            ' and newpage makes the next iteration call Page.Start.
            If i < selabelN - 1 Then
                j = j + 1
                If j > maxCol_v Then
                    j = 1
                    k = k + 1
                    If k > maxRow_v Then
                        k = 1
                        XlsReportCtrlWrk.Page.Next(True)
                        newpage = True
                    End If
                End If
            End If
        Next

        g_sbl.Dispose()
        XlsReportCtrlWrk.Page.End()
        XlsReportCtrlWrk.Option.ViewCaption = "蔵書背ラベル"
        XlsReportCtrlWrk.Out.PreView()

    End Sub

    Private Sub bt_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_print.Click

        ' The list must be built first, because print_Selabel reads only selabelMarc and selabelN.
        create_selabelMarc()
        print_Selabel()

    End Sub


End Class
