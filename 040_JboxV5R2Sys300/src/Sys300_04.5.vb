' Prints spine labels and catalog cards for a list of collection items through a
' spreadsheet-template report writer, and handles the print tab's pattern, paper, width and margin
' controls. Each print routine reads item numbers from ZousyoNo_m30 and builds up to three label
' lines per item with Make_SelebelText. It renders those lines into one reused bitmap and places
' them on a grid of template cells, moving across columns, then rows, then pages. Before
' print_Selabel runs, print_preSetup must set the shared layout fields it reads: template, grid
' size, cell spacing and scale. Margins are kept per paper type in shared arrays, edited through
' text boxes and saved to system settings multiplied by 100.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO

Partial Public Class Sys300_04
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Looks up one collection record by code and fills NDCC, NDC1 and the three label lines,
    ''' returning False when no record matches. The caller's connection must already be open; only
    ''' the reader and command are released here.
    ''' </summary>
    Private Function Make_SelebelText(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByRef NDCC As String, ByRef NDC1 As String, ByRef Selabel1 As String, ByRef Selabel2 As String, ByRef Selabel3 As String) As Boolean
        Dim i As Integer
        Dim SQL_Command As New SqlCommand
        Dim Data_reader As SqlDataReader
        Dim SQL_str As String
        Make_SelebelText = True

        Dim myDTFI As Globalization.DateTimeFormatInfo
        ' Uses a Japanese-calendar format so that the "yy" format below yields the two-digit era
        ' year rather than the Gregorian year.
        Dim myCulture As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP")
        myDTFI = myCulture.DateTimeFormat
        myDTFI.Calendar = New System.Globalization.JapaneseCalendar()

        ' Slots 1 to 7 are the fields a pattern setting can pick by number; slot 0 stays empty, so
        ' a setting of 0 means no field.
        Dim Selabel(7) As String
        Dim flag As Boolean
        Dim ul_text As String
        Dim ul_devid As String()

        ' Cleared first because the caller passes the same variables for every item. A missing
        ' record, or a stored label with fewer than three lines, then leaves the unfilled lines
        ' empty instead of holding the previous item's text.
        Selabel1 = "" : Selabel2 = "" : Selabel3 = ""

        SQL_str = "SELECT m30_code,m30_another,m30_ndc,m30_writermarc,m30_libmarc,m30_volmarc,m30_receiveday,m30_label_str FROM m30_collection WHERE m30_code=@m30_code"

        SQL_Command.CommandText = SQL_str
        ' A Nothing code is sent as an empty string so the parameter always carries a string
        ' value.
        SQL_Command.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_Command.Connection = SQL_Con
        Data_reader = SQL_Command.ExecuteReader()
        If Data_reader.Read Then
            ' The space appended before taking the first character makes an empty classification
            ' give " " instead of an empty string; for example "913.6" gives "9". SqlString.Value
            ' throws on NULL, so every column read with it here must be non-NULL.
            NDCC = Mid(Data_reader.GetSqlString(2).Value & " ", 1, 1)
            ' NDC1 is the mark passed on for drawing. It stays empty unless the NDC mark setting
            ' is on, and then the stripping comparisons below can never match, so they change
            ' nothing.
            If PatNDCMrk > 0 Then
                '変更された
                NDC1 = NDCC
            Else
                '変更されない
                NDC1 = ""
            End If

            ' A non-blank stored label text replaces the pattern entirely; otherwise the lines are
            ' assembled from record fields.
            ul_text = Data_reader.GetSqlString(7).Value.Trim
            If ul_text.Length < 1 Then
                Selabel(0) = ""             '日別番号では使わない
                Selabel(1) = Data_reader.GetSqlString(1).Value
                Selabel(2) = Data_reader.GetSqlString(2).Value
                Selabel(3) = Data_reader.GetSqlString(3).Value
                Selabel(4) = Data_reader.GetSqlString(4).Value
                Selabel(5) = Data_reader.GetSqlString(5).Value
                ' Slot 6 is the four-digit Gregorian receive year and slot 7 the two-digit era
                ' year. Both come from the same receive date.
                Selabel(6) = Data_reader.GetSqlDateTime(6).Value.ToString("yyyy")
                Selabel(7) = Data_reader.GetSqlDateTime(6).Value.ToString("yy", myDTFI)

                ' Each line is built from up to three parts in fixed order: the field picked by
                ' the left setting, the term text picked by the term setting, then the field
                ' picked by the right setting. A setting of 0 skips its part. For example, left 2
                ' and right 3 with no term give the classification followed by column 3's text.
                If PatFc1l > 0 Then Selabel1 = Selabel1 & Selabel(PatFc1l)
                If PatTrm1 > 0 Then Selabel1 = Selabel1 & askmarc_term_dt(PatTrm1)
                If PatFc1r > 0 Then Selabel1 = Selabel1 & Selabel(PatFc1r)

                If PatFc2l > 0 Then Selabel2 = Selabel2 & Selabel(PatFc2l)
                If PatTrm2 > 0 Then Selabel2 = Selabel2 & askmarc_term_dt(PatTrm2)
                If PatFc2r > 0 Then Selabel2 = Selabel2 & Selabel(PatFc2r)

                If PatFc3l > 0 Then Selabel3 = Selabel3 & Selabel(PatFc3l)
                If PatTrm3 > 0 Then Selabel3 = Selabel3 & askmarc_term_dt(PatTrm3)
                If PatFc3r > 0 Then Selabel3 = Selabel3 & Selabel(PatFc3r)

                ' Setting 2 selects slot 2, the classification field, so only then can the first
                ' line begin with it. When both options are 1 and the first character equals NDC1,
                ' that character is dropped, because NDC1 is drawn separately; "913.6" with NDC1
                ' "9" becomes "13.6".
                If PatFc1l = 2 Then
                    If PatNDCMrk1 = 1 And Selebel_1_NDC = 1 And Selabel1.Length > 0 Then
                        '1段目にNDCを表示する場合
                        '一致する場合
                        If StrComp(Mid(Selabel1 & " ", 1, 1), NDC1) = 0 Then
                            Selabel1 = Mid(Selabel1, 2)
                        End If
                    End If
                End If
            Else
                ' VB strings have no escape sequences, so these are literal backslash texts. A
                ' doubled backslash before n is first reduced to a single one, then the text is
                ' split at each backslash-n pair. For example, the stored text A\nB\\nC gives the
                ' lines A, B and C.
                ul_text = Replace(ul_text, "\\n", "\n")
                ul_devid = Split(ul_text, "\n")
                ' Parts beyond the third are ignored; missing parts leave their lines empty.
                If ul_devid.Length > 0 Then Selabel1 = ul_devid(0)
                If ul_devid.Length > 1 Then Selabel2 = ul_devid(1)
                If ul_devid.Length > 2 Then Selabel3 = ul_devid(2)
                ' Unlike the pattern branch, this check does not depend on Selebel_1_NDC or on
                ' which field begins the line.
                If PatNDCMrk1 = 1 And Selabel1.Length > 0 Then
                    If StrComp(NDC1, Mid(Selabel1, 1, 1)) = 0 Then
                        Selabel1 = Mid(Selabel1, 2)
                    End If
                End If
            End If
        Else
            ' The label lines were cleared above; NDCC and NDC1 keep whatever the caller passed
            ' in.
            Make_SelebelText = False
        End If
        Data_reader.Close()
        SQL_Command.Dispose()
    End Function
    ''' <summary>
    ''' Opens the Sys600_10 selector as a child control at the top left, in front of this one, and
    ''' hands it the hidden dummy button. The dummy's Text is cleared first because its TextChanged
    ''' handler acts only on a change. Any value written afterwards, even one equal to the previous,
    ''' then raises the event.
    ''' </summary>
    Private Sub bt1_SelectLabelPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt1_SelectLabelPattern.Click
        Dim x As Sys600_10
        bt_SelectLabelPatternDummy.Text = ""
        x = New Sys600_10(bt_SelectLabelPatternDummy, True)
        x.Location = New Point(0, 0)
        Me.Controls.Add(x)
        x.BringToFront()
    End Sub

    ''' <summary>
    ''' Clearing the dummy raises TextChanged with empty text, which the handler ignores. The only
    ''' effect is that the next value written counts as a change.
    ''' </summary>
    Private Sub bt_SelectLabelPattern2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelectLabelPattern2.Click
        bt_SelectLabelPatternDummy.Text = ""
    End Sub
    ''' <summary>
    ''' Redraws the sample whenever the width scale changes.
    ''' </summary>
    Private Sub Cb1_Width_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb1_Width.SelectedIndexChanged
        Call SampleRewrite()
    End Sub

    ''' <summary>
    ''' Ignored until InitFin is set, so text set during start-up does not reload. "R" reloads with
    ''' the current m13_m38_code. Any other non-empty text is taken as a new pattern code and must
    ''' convert to Integer. Empty text does nothing.
    ''' </summary>
    Private Sub bt_SelectLabelPatternDummy_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_SelectLabelPatternDummy.TextChanged
        If InitFin Then
            If bt_SelectLabelPatternDummy.Text = "R" Then
                Call Reload_Selabel()
            Else
                If bt_SelectLabelPatternDummy.TextLength > 0 Then
                    m13_m38_code = CType(bt_SelectLabelPatternDummy.Text, Integer)
                    Call Reload_Selabel()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lays out spine labels for all listed items on the template chosen by print_preSetup and
    ''' shows a preview. One bitmap and one connection are reused for every item and released in the
    ''' Finally block.
    ''' </summary>
    Private Sub print_Selabel()

        Dim i_class As Integer
        Dim i_loop As Integer
        Dim x As Integer
        Dim Y As Integer
        Dim Fst As Boolean
        Dim NDCC As String
        Dim NDC1 As String
        Dim Selabel1 As String
        Dim Selabel2 As String
        Dim Selabel3 As String

        Dim Col As Integer
        Dim Row As Integer

        Dim bmp As Bitmap
        Col = 1
        Row = 1

        bmp = New Bitmap(400, 480, Imaging.PixelFormat.Format24bppRgb)

        NDCC = ""
        NDC1 = ""
        Selabel1 = ""
        Selabel2 = ""
        Selabel3 = ""

        Col = 1
        Row = 1

        '戻されたデータを一行ずつ印刷する

        Fst = True
        ' The template file, sheet and margins come from print_preSetup and the first tab's margin
        ' boxes, so print_preSetup must run before this.
        XlsReportCtrlWrk.FileName = XlsPathTemplate & Check_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(Check_Sh, "1")
        XlsReportCtrlWrk.Page.Attr.Margin(CvIMEv1.Cnv_Number(i_left1.Text), 0, CvIMEv1.Cnv_Number(i_top1.Text), 0, 0, 0)

        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        Dim SQL_Command As SqlCommand
        Dim Data_reader As SqlDataReader
        Dim SQL_str As String
        SQL_Con.Open()
        Try
        For i_loop = 0 To ZousyoNoListCount - 1
            ' A page is started whenever Fst is set: at the beginning and after each Page.Next.
            ' Only the first page starts at the row and column chosen in the two combo boxes,
            ' where index 0 means position 1, so a partly used sheet can be continued. Later pages
            ' start at the top left.
            If Fst Then
                XlsReportCtrlWrk.Page.Start(1, PageRows)
                Fst = False
                If i_loop = 0 Then
                    Row = Cm1TateNum.SelectedIndex + 1
                    Col = Cm1YokoNum.SelectedIndex + 1
                End If
            End If

            ' Items with no record are not drawn but still take up a grid position, because the
            ' advance below runs regardless.
            If Make_SelebelText(SQL_Con, ZousyoNo_m30(i_loop), NDCC, NDC1, Selabel1, Selabel2, Selabel3) Then
                ' With the frame option on, the frame colour follows the classification's first
                ' character through Get_NDC_Color; otherwise it is white.
                If cb1_WakuOn.Checked Then
                    CvSelabel.MakeSelabel(bmp, Lines_n, PatType, Get_NDC_Color(NDCC), NDC1, Color.Black, Selabel1, Selabel2, Selabel3)
                Else
                    CvSelabel.MakeSelabel(bmp, Lines_n, PatType, Color.White, NDC1, Color.Black, Selabel1, Selabel2, Selabel3)
                End If

                ' Each label occupies a block of RowSize rows by ColSize columns from the
                ' template's marker cells, so position (Col, Row) is offset by those multiples.
                ' With PrintRate and WidthRate both 1, the image is 22.75 wide and about 26.63
                ' high (54.6/2/1.025). WidthRate 0.5 narrows it to about 11.38.
                XlsReportCtrlWrk.Cell("**img", (Col - 1) * ColSize, (Row - 1) * RowSize).Canvas.Draw(bmp, 0.0#, 1.0#, 45.5 * PrintRate * WidthRate / 2, 54.6 * PrintRate / 2 / 1.025)
                XlsReportCtrlWrk.Cell("**蔵書番号", (Col - 1) * ColSize, (Row - 1) * RowSize).Value = ZousyoNo_m30(i_loop)
            End If

            ' Moves across, then down, then to a new page once maxRow is passed. The advance is
            ' skipped after the last item so no empty page is added. With maxCol 6 and maxRow 8,
            ' the item after position (6, 8) starts a new page at (1, 1).
            If i_loop < ZousyoNoListCount - 1 Then
                Col = Col + 1
                If Col > maxCol Then
                    Col = 1
                    Row = Row + 1
                    If Row > maxRow Then
                        Row = 1
                        XlsReportCtrlWrk.Page.Next(True)
                        Fst = True
                    End If
                End If
            End If

        Next
        Finally
        ' The connection and bitmap are released even when a database or drawing step throws. The
        ' page is ended and the preview shown only after the loop completes.
        SQL_Con.Close()
        SQL_Con.Dispose()
        bmp.Dispose()
        End Try

        XlsReportCtrlWrk.Page.End()

        XlsReportCtrlWrk.Option.ViewCaption = "蔵書背ラベル"
        XlsReportCtrlWrk.Out.PreView()
    End Sub


    ''' <summary>
    ''' Prints catalog cards in a fixed grid of 2 columns by 3 rows per page. Each card carries the
    ''' spine label image and the book's bibliographic fields, looked up through the collection
    ''' record's book code.
    ''' </summary>
    Private Sub print_Card()

        Dim i_class As Integer
        Dim i_loop As Integer
        Dim X As Integer
        Dim Y As Integer
        Dim Fst As Boolean
        Dim NDCC As String
        Dim NDC1 As String

        Dim Col As Integer
        Dim Row As Integer
        Dim Bmp As Bitmap
        Col = 1
        Row = 1

        Bmp = New Bitmap(400, 480, Imaging.PixelFormat.Format24bppRgb)

        Dim Selabel1 As String
        Dim Selabel2 As String
        Dim Selabel3 As String
        Dim SQL_Command As SqlCommand
        Dim Data_reader As SqlDataReader
        Dim ISBN As String
        Dim Uketuke As String
        Dim Kanshu As Integer
        Dim Taisyo As Integer
        Dim SQL_str As String
        Dim Stopflg As Integer
        Dim wVal16 As System.Data.SqlTypes.SqlInt16
        Dim wValS As System.Data.SqlTypes.SqlString
        Dim wVal32 As System.Data.SqlTypes.SqlInt32
        Dim wDate As System.Data.SqlTypes.SqlDateTime
        Dim UketukeDate As DateTime

        NDCC = ""
        NDC1 = ""
        Selabel1 = ""
        Selabel2 = ""
        Selabel3 = ""
        Col = 1

        Row = 1
        Fst = True
        ' WidthRate is shared with label printing; print_preSetup sets it again from the width box
        ' before labels are printed.
        WidthRate = 1.0

        XlsReportCtrlWrk.FileName = XlsPathTemplate & Check_Card_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(Check_Card_Sh, "1")
        XlsReportCtrlWrk.Page.Attr.Margin(CvIMEv1.Cnv_Number(i_left2.Text), 0, CvIMEv1.Cnv_Number(i_top2.Text), 0, 0, 0)

        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Try
        For i_loop = 0 To ZousyoNoListCount - 1
            If Fst Then
                ' The first page's starting row and column come from the second tab's combo boxes.
                XlsReportCtrlWrk.Page.Start(1, PageRows_Card)
                Fst = False
                If i_loop = 0 Then
                    Row = CmTateNum2.SelectedIndex + 1
                    Col = CmYokoNum2.SelectedIndex + 1
                End If
            End If

            If Make_SelebelText(SQL_Con, ZousyoNo_m30(i_loop), NDCC, NDC1, Selabel1, Selabel2, Selabel3) Then
                ' The card image always uses the classification colour, whatever the frame option.
                ' Its size is fixed apart from WidthRate, which is 1.0 here, giving a width of
                ' 45.5*0.8/2 = 18.2 and a height of 21.84.
                CvSelabel.MakeSelabel(Bmp, Lines_n, PatType, Get_NDC_Color(NDCC), NDC1, Color.Black, Selabel1, Selabel2, Selabel3)
                XlsReportCtrlWrk.Cell("**img", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Canvas.Draw(Bmp, 0.0#, 1.0#, 45.5 * WidthRate * 0.8 / 2, 21.840000000000003)
            End If

            ' Reads the book code, entered ISBN, stop flag and receive date of the item. The typed
            ' GetSql reads and their Value calls require these columns to be non-NULL and of those
            ' SQL types.
            SQL_str = "SELECT m30_j23_code,m30_isbn_inp,m30_stopflg,m30_receiveday FROM m30_collection WHERE m30_code=@m30_code"
            SQL_Command = New SqlCommand(SQL_str, SQL_Con)
            SQL_Command.Parameters.AddWithValue("@m30_code", If(ZousyoNo_m30(i_loop), ""))
            Data_reader = SQL_Command.ExecuteReader()
            If Data_reader.Read Then
                wVal32 = Data_reader.GetSqlInt32(0)
                Taisyo = wVal32.Value
                wValS = Data_reader.GetSqlString(1)
                ISBN = wValS.Value
                wVal16 = Data_reader.GetSqlInt16(2)
                Stopflg = wVal16.Value
                wDate = Data_reader.GetSqlDateTime(3)
                UketukeDate = wDate.Value
                Uketuke = UketukeDate.ToString("yyyy/MM/dd")
                ' An ordinal string comparison against "1800" blanks dates before the year 1800.
                ' "1799/12/31" sorts below "1800" and is blanked, while "1800/01/01" shares the
                ' prefix, is longer and is kept.
                If StrComp(Uketuke, "1800") < 0 Then Uketuke = ""
            Else
                ' With no collection row, the book code falls back to 0. That still passes the
                ' test below, so the book lookup runs with code 0.
                Taisyo = 0
            End If
            Data_reader.Close()
            SQL_Command.Dispose()

            ' A negative book code skips the lookup and leaves this position's card cells
            ' unwritten.
            If Taisyo >= 0 Then
                ' ISNULL turns every missing value into an empty string, so the SqlString.Value
                ' reads below do not throw on NULL. The LEFT JOINs keep the row when the second or
                ' sixth book table has no entry.
                SQL_str = "SELECT ISNULL(j23_rnamey,''),ISNULL(j23_rname,''),ISNULL(j23_cnote,''),ISNULL(j23_writerlist,''),ISNULL(j23_writerylist,''),ISNULL(j23_pname,''),ISNULL(j23_pdate,''),ISNULL(j23_page,''),ISNULL(j23_size,''),ISNULL(j23_nname,''),ISNULL(j23_isbn13,''),ISNULL(j23_ksno_code,''),ISNULL(j23_price,'')  FROM j23_book1 LEFT JOIN j23_book2 ON j23_book1.j23_code=j23_book2.j23_code LEFT JOIN j23_book6 ON j23_book1.j23_code=j23_book6.j23_code  WHERE j23_book1.j23_code =@j23_code"
                SQL_Command = New SqlCommand(SQL_str, SQL_Con)
                SQL_Command.Parameters.AddWithValue("@j23_code", Taisyo)
                Data_reader = SQL_Command.ExecuteReader()
                If Data_reader.Read Then
                    XlsReportCtrlWrk.Cell("**蔵書名ﾖﾐ", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(0).Value
                    XlsReportCtrlWrk.Cell("**蔵書名", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(1).Value
                    XlsReportCtrlWrk.Cell("**内容注記", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(2).Value
                    XlsReportCtrlWrk.Cell("**著者名ﾖﾐ", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(3).Value
                    XlsReportCtrlWrk.Cell("**著者名", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(4).Value
                    XlsReportCtrlWrk.Cell("**受入日", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Uketuke
                    XlsReportCtrlWrk.Cell("**出版社", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(5).Value
                    XlsReportCtrlWrk.Cell("**出版年", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(6).Value
                    XlsReportCtrlWrk.Cell("**ﾍﾟｰｼﾞ数", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(7).Value
                    XlsReportCtrlWrk.Cell("**ｻｲｽﾞ", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(8).Value
                    XlsReportCtrlWrk.Cell("**双書名", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(9).Value
                    XlsReportCtrlWrk.Cell("**蔵書番号", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = ZousyoNo_m30(i_loop)
                    ' The ISBN cell takes the ISBN entered on the collection record, not column 10
                    ' of this query.
                    XlsReportCtrlWrk.Cell("**ISBN", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = ISBN
                    XlsReportCtrlWrk.Cell("**KSNO", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(11).Value
                    XlsReportCtrlWrk.Cell("**定価", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = Data_reader.GetSqlString(12).Value
                Else
                    ' Without a book row, only the item number is written.
                    XlsReportCtrlWrk.Cell("**蔵書番号", (Col - 1) * ColSize_Card, (Row - 1) * RowSize_Card).Value = ZousyoNo_m30(i_loop)
                End If
                Data_reader.Close()
                SQL_Command.Dispose()
            End If
            ' Same advance as the spine labels but on a fixed 2 by 3 grid: after position (2, 3)
            ' the next card starts a new page.
            If i_loop < ZousyoNoListCount - 1 Then
                Col = Col + 1
                If Col > 2 Then
                    Col = 1
                    Row = Row + 1
                    If Row > 3 Then
                        Fst = True
                        Row = 1
                        XlsReportCtrlWrk.Page.Next(True)
                    End If
                End If
            End If
        Next
        Finally
        SQL_Con.Close()
        SQL_Con.Dispose()
        Bmp.Dispose()
        End Try

        XlsReportCtrlWrk.Page.End()

        XlsReportCtrlWrk.Option.ViewCaption = "蔵書カード"
        XlsReportCtrlWrk.Out.PreView()
    End Sub

    ''' <summary>
    ''' Sets the shared layout fields for the chosen paper type: template file and sheet, lines per
    ''' label, grid size, cell spacing between labels, rows per page and print scale. The values set
    ''' before the Select are those of paper 0. Setting an unselected paper box to 0 raises its
    ''' SelectedIndexChanged handler, which reloads the margin boxes.
    ''' </summary>
    Private Sub print_preSetup()
        If Cb1_Paper.SelectedIndex < 0 Then Cb1_Paper.SelectedIndex = 0
        Check_Fn = Check_3_Fn
        Check_Sh = Check_3_Sh
        Lines_n = 3
        maxRow = 8
        maxCol = 6
        RowSize = 8
        ColSize = 4
        PageRows = PageRows_3
        PrintRate = 1
        Select Case Cb1_Paper.SelectedIndex
            Case 0
                Check_Fn = Check_3_Fn
                Check_Sh = Check_3_Sh
                Lines_n = 3
                maxRow = 8
                maxCol = 6
                RowSize = 8
                ColSize = 4
                PageRows = PageRows_3
            Case 1
                Check_Fn = Check_2_Fn
                Check_Sh = Check_2_Sh
                Lines_n = 2
                maxRow = 10
                maxCol = 6
                RowSize = 6
                ColSize = 4
                PageRows = 60
            Case 2
                Check_Fn = Check_1_Fn
                Check_Sh = Check_1_Sh
                Lines_n = 1
                maxRow = maxRow_1
                maxCol = 6
                RowSize = 4
                ColSize = 4
                PageRows = 60
            Case 3
                Check_Fn = Check_A_Fn
                Check_Sh = Check_A_Sh
                Lines_n = 3
                maxRow = 8
                maxCol = 6
                RowSize = 10
                ColSize = 4
                PageRows = PageRows_A
            Case 4
                Check_Fn = Check_B_Fn
                Check_Sh = Check_B_Sh
                Lines_n = 3
                maxRow = 5
                maxCol = 4
                RowSize = 5
                ColSize = 4
                PageRows = PageRows_B
                ' Only paper 4 prints at 90 percent scale; every other type keeps 1.
                PrintRate = 0.9
        End Select
        ' The width scale narrows only the label image width. With no selection, WidthRate keeps
        ' its previous value.
        Select Case Cb1_Width.SelectedIndex
            Case 0
                WidthRate = 1.0
            Case 1
                WidthRate = 0.75
            Case 2
                WidthRate = (2 / 3)
            Case 3
                WidthRate = 0.5
            Case 4
                WidthRate = (1 / 3)
        End Select
    End Sub

    ''' <summary>
    ''' Saves the chosen paper type before any check, so the choice is kept even when printing is
    ''' refused. Setup runs before the checks because the line-count check compares the paper's
    ''' Lines_n with the pattern's PatLineN; a two-line paper with a three-line pattern is refused.
    ''' </summary>
    Private Sub Bt1_print_Selabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt1_print_Selabel.Click
        If Cb1_Paper.SelectedIndex >= 0 Then m13_equipflg09 = Cb1_Paper.SelectedIndex
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Write_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg09", m13_equipflg09)
        SQL_Con.Close()
        SQL_Con.Dispose()

        Call print_preSetup()

        If ZousyoNoListCount = 0 Then
            MsgBox("印刷対象がありません")
            Exit Sub
        End If
        If Lines_n <> PatLineN Then
            MsgBox("用紙が印字設定に合っていません")
            Exit Sub
        End If
        ' Margins above 99 are refused before any output starts.
        If CvIMEv1.Cnv_Number(i_left1.Text) > 99 Then
            MsgBox("左余白は「９９」以下の値のみ設定できます。", MsgBoxStyle.OkOnly, "余白入力")
            Exit Sub
        End If
        If CvIMEv1.Cnv_Number(i_top1.Text) > 99 Then
            MsgBox("上余白は「９９」以下の値のみ設定できます。", MsgBoxStyle.OkOnly, "余白入力")
            Exit Sub
        End If
        ' The control is disabled during the run so no other button can start a second one, and
        ' the Finally block re-enables it even if printing throws.
        Me.Enabled = False
        Try
            Call print_Selabel()
        Finally
            Me.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Card printing neither saves the paper type nor calls print_preSetup. It uses its own
    ''' template and fixed grid, and checks only the list and the second tab's margins.
    ''' </summary>
    Private Sub Bt2_print_Card_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_print_Card.Click


        If ZousyoNoListCount = 0 Then
            MsgBox("印刷対象がありません")
            Exit Sub
        End If
        If CvIMEv1.Cnv_Number(i_left2.Text) > 99 Then
            MsgBox("左余白は「９９」以下の値のみ設定できます。", MsgBoxStyle.OkOnly, "余白入力")
            Exit Sub
        End If
        If CvIMEv1.Cnv_Number(i_top2.Text) > 99 Then
            MsgBox("上余白は「９９」以下の値のみ設定できます。", MsgBoxStyle.OkOnly, "余白入力")
            Exit Sub
        End If
        Me.Enabled = False
        Try
            Call print_Card()
        Finally
            Me.Enabled = True
        End Try

    End Sub
    ''' <summary>
    ''' Loads the stored margins of the chosen paper type into the boxes. This raises their
    ''' TextChanged handlers, which write the same values back.
    ''' </summary>
    Private Sub Cb1_Paper_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb1_Paper.SelectedIndexChanged
        i_left1.Text = m13_lftmargin1(Cb1_Paper.SelectedIndex).ToString
        i_top1.Text = m13_topmargin1(Cb1_Paper.SelectedIndex).ToString
    End Sub

    ''' <summary>
    ''' Backspace is always let through so digits can be deleted. Any other key that Chk_Number
    ''' rejects is swallowed and a message is shown.
    ''' </summary>
    Private Sub i_left1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_left1.KeyPress
        If StrComp(e.KeyChar, vbBack) = 0 Then
            Exit Sub
        End If
        If Not CvIMEv1.Chk_Number(e.KeyChar) Then
            e.Handled = True
            Call MsgBox("「０～９」の数字以外は入力できません。", MsgBoxStyle.OkOnly, "余白入力")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same digit filter as the left margin box of the first tab.
    ''' </summary>
    Private Sub i_top1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_top1.KeyPress
        If StrComp(e.KeyChar, vbBack) = 0 Then
            Exit Sub
        End If
        If Not CvIMEv1.Chk_Number(e.KeyChar) Then
            e.Handled = True
            Call MsgBox("「０～９」の数字以外は入力できません。", MsgBoxStyle.OkOnly, "余白入力")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Same digit filter, for the card tab's left margin.
    ''' </summary>
    Private Sub i_left2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_left2.KeyPress
        If StrComp(e.KeyChar, vbBack) = 0 Then
            Exit Sub
        End If
        If Not CvIMEv1.Chk_Number(e.KeyChar) Then
            e.Handled = True
            Call MsgBox("「０～９」の数字以外は入力できません。", MsgBoxStyle.OkOnly, "余白入力")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same digit filter, for the card tab's top margin.
    ''' </summary>
    Private Sub i_top2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_top2.KeyPress
        If StrComp(e.KeyChar, vbBack) = 0 Then
            Exit Sub
        End If
        If Not CvIMEv1.Chk_Number(e.KeyChar) Then
            e.Handled = True
            Call MsgBox("「０～９」の数字以外は入力できません。", MsgBoxStyle.OkOnly, "余白入力")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Keeps the per-paper margin array in step with the box as it is typed. It is stored only for
    ''' paper types 0 to 4, so nothing is stored while no paper is selected.
    ''' </summary>
    Private Sub i_left1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_left1.TextChanged
        If 0 <= Cb1_Paper.SelectedIndex And Cb1_Paper.SelectedIndex <= 4 Then
            m13_lftmargin1(Cb1_Paper.SelectedIndex) = CvIMEv1.StrToInteger(i_left1.Text)
        End If
    End Sub

    Private Sub i_top1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_top1.TextChanged
        If 0 <= Cb1_Paper.SelectedIndex And Cb1_Paper.SelectedIndex <= 4 Then
            m13_topmargin1(Cb1_Paper.SelectedIndex) = CvIMEv1.StrToInteger(i_top1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Saves the paper type and the selected paper's two margins. Paper indexes 0 to 4 each have
    ''' their own pair of keys, numbered 02 to 06. Margins are stored multiplied by 100, so a margin
    ''' of 12 is written as 1200. With no paper selected, no margins are written.
    ''' </summary>
    Private Sub bt_ChangeLibMarginKeep1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt1_ChangeLibMarginKeep1.Click
        If Cb1_Paper.SelectedIndex >= 0 Then m13_equipflg09 = Cb1_Paper.SelectedIndex
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Write_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg09", m13_equipflg09)
        Select Case Cb1_Paper.SelectedIndex
            Case 0
                Write_m13_library_SystemValue_int32(SQL_Con, "m13_lftmargin02", m13_lftmargin1(0) * 100)
                Write_m13_library_SystemValue_int32(SQL_Con, "m13_topmargin02", m13_topmargin1(0) * 100)
            Case 1
                Write_m13_library_SystemValue_int32(SQL_Con, "m13_lftmargin03", m13_lftmargin1(1) * 100)
                Write_m13_library_SystemValue_int32(SQL_Con, "m13_topmargin03", m13_topmargin1(1) * 100)
            Case 2
                Write_m13_library_SystemValue_int32(SQL_Con, "m13_lftmargin04", m13_lftmargin1(2) * 100)
                Write_m13_library_SystemValue_int32(SQL_Con, "m13_topmargin04", m13_topmargin1(2) * 100)
            Case 3
                Write_m13_library_SystemValue_int32(SQL_Con, "m13_lftmargin05", m13_lftmargin1(3) * 100)
                Write_m13_library_SystemValue_int32(SQL_Con, "m13_topmargin05", m13_topmargin1(3) * 100)
            Case 4
                Write_m13_library_SystemValue_int32(SQL_Con, "m13_lftmargin06", m13_lftmargin1(4) * 100)
                Write_m13_library_SystemValue_int32(SQL_Con, "m13_topmargin06", m13_topmargin1(4) * 100)
        End Select
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub


    ''' <summary>
    ''' Stores the card margins from m13_lftmargin2 and m13_topmargin2 under the 09 keys, also
    ''' multiplied by 100.
    ''' </summary>
    Private Sub bt_ChangeLibMarginKeep2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ChangeLibMarginKeep2.Click
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Write_m13_library_SystemValue_int32(SQL_Con, "m13_lftmargin09", m13_lftmargin2 * 100)
        Write_m13_library_SystemValue_int32(SQL_Con, "m13_topmargin09", m13_topmargin2 * 100)
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Draws each tab by hand in its page's background colour, with the caption centred in black.
    ''' The brush and string format created here are disposed; Brushes.Black is a shared system
    ''' brush and is not.
    ''' </summary>
    Private Sub TabControl1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Dim tb As TabControl

        Dim tabName As String
        Dim tabBackColor As System.Drawing.Color
        Dim tabForeBrush As System.Drawing.Brush
        Dim tabBackBrush As System.Drawing.Brush
        Dim sft As System.Drawing.StringFormat

        tb = CType(sender, TabControl)

        'タブに表示する文字
        tabName = tb.TabPages(e.Index).Text
        'タブの背景色
        tabBackColor = tb.TabPages(e.Index).BackColor
        'タブの文字ブラシ
        tabForeBrush = System.Drawing.Brushes.Black
        'タブの背景ブラシ
        tabBackBrush = New System.Drawing.SolidBrush(tabBackColor)

        'StringFormatオブジェクト作成
        sft = New StringFormat
        '中央に表示する
        sft.Alignment = StringAlignment.Center
        sft.LineAlignment = StringAlignment.Center
        '背景を塗りつぶす
        e.Graphics.FillRectangle(tabBackBrush, e.Bounds)
        'タブの文字を描く
        e.Graphics.DrawString(tabName, _
            e.Font, tabForeBrush, New RectangleF _
            (e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height), sft)
        tabBackBrush.Dispose()
        sft.Dispose()
    End Sub

    Private Sub Sys300_04_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Owner drawing must be switched on for DrawItem to be raised. The handler is attached
        ' here because its declaration carries no Handles clause.
        TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed


        AddHandler TabControl1.DrawItem, AddressOf TabControl1_DrawItem

        i_1_m30_code.Focus()

    End Sub


End Class
