' Stand-in for VBReport.XlsReportCtrl.XlsReportCtrl, the outside report control ("VB-Report") that fills
' .xls templates. Only the members the program calls. The .xls reading and writing is handed on to NPOI (HSSF).
' Model: Start.File loads the template book; Page.Begin names the template sheet and the output sheet;
' every Page.Start adds one page (the template's first N rows) to the output sheet, below the last page;
' Cell("**name", x, y) writes at the offset from the cell of the current page that holds the marker text;
' markers nothing replaced are cleared when the page ends; Out writes the book without the template sheets.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace XlsReportCtrl

    Public Class XlsReportCtrl
        Inherits Control

        Public Event [Error](ByVal sender As Object, ByVal e As XlsReportEventArgs)
        Public Event Progress(ByVal sender As Object, ByVal prg As XlsReportProgressArgs)

        Public Property FileName As String = ""
        Public Property CtrlMode As xlCtrlMode
        Public Property TempPath As String = ""
        Public ReadOnly Property ErrorNo As Integer
        Public ReadOnly Property ErrorMessage As String = ""
        Public ReadOnly Property Start As XlsStart
        Public ReadOnly Property Page As XlsPage
        Public ReadOnly Property Out As XlsOut
        Public ReadOnly Property [Option] As New XlsOption

        Friend Book As HSSFWorkbook
        Friend Design As ISheet             ' template sheet named in Page.Begin
        Friend Sheet As ISheet              ' output sheet, from the first Page.Start on
        Friend OutName As String
        Friend Base, Rows, NextBase As Integer
        Friend Marks As Dictionary(Of String, Integer())
        Friend Outputs As New List(Of ISheet)
        Friend Areas As New Dictionary(Of ISheet, Integer()), Widen As Integer   ' print area columns of each output sheet
        Friend Styles As New Dictionary(Of String, ICellStyle)      ' styles made in the loaded book
        Friend PathPts As New List(Of PointF), PenWidth As Single, PenColor As Color
        Friend TextArea As RectangleF, TextHorz, TextVert As Integer

        ' Nested: the one caller names it XlsReportCtrl.XlsReportEventArgs where that name is this class.
        Public Class XlsReportEventArgs
            Inherits EventArgs
        End Class

        Public Sub New()
            _Start = New XlsStart(Me) : _Page = New XlsPage(Me) : _Out = New XlsOut(Me)
        End Sub

        Public Function Cell(ByVal name As String, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0) As XlsCell
            Dim p As Integer()
            If name.StartsWith("**") Then
                If Marks Is Nothing OrElse Not Marks.TryGetValue(name, p) Then Fail(3, "セル " & name & " がテンプレートにありません")
            Else
                Dim a As New CellReference(name) : p = {a.Col, a.Row}
            End If
            Return New XlsCell(Me, p(0) + x, p(1) + y, p(0) + x, p(1) + y)
        End Function

        Public Function Pos(ByVal x As Integer, ByVal y As Integer, Optional ByVal x2 As Integer = -1, Optional ByVal y2 As Integer = -1) As XlsCell
            Return New XlsCell(Me, x, y, If(x2 < 0, x, x2), If(y2 < 0, y, y2))
        End Function

        Public Sub ColumnInsert(ByVal col As Integer, ByVal n As Integer)
            Dim sh = Target
            For r = 0 To sh.LastRowNum
                Dim row = sh.GetRow(r)
                If row Is Nothing Then Continue For
                For c = row.LastCellNum - 1 To col Step -1
                    CopyCell(row.GetCell(c), row, c + n)
                    If row.GetCell(c) IsNot Nothing Then row.RemoveCell(row.GetCell(c))
                Next
            Next
            Widen += n
            For c = 255 - n To col Step -1
                sh.SetColumnWidth(c + n, sh.GetColumnWidth(c))
            Next
            For i = sh.NumMergedRegions - 1 To 0 Step -1
                Dim m = sh.GetMergedRegion(i)
                If m.LastColumn < col Then Continue For
                sh.RemoveMergedRegion(i)
                sh.AddMergedRegion(New CellRangeAddress(m.FirstRow, m.LastRow, If(m.FirstColumn >= col, m.FirstColumn + n, m.FirstColumn), m.LastColumn + n))
            Next
            Marks = Scan(sh, Base, Rows)
        End Sub

        Public Sub ColumnCopy(ByVal src As Integer, ByVal dst As Integer)
            Dim sh = Target
            For r = 0 To sh.LastRowNum
                Dim row = sh.GetRow(r)
                If row Is Nothing Then Continue For
                If row.GetCell(dst) IsNot Nothing Then row.RemoveCell(row.GetCell(dst))
                CopyCell(row.GetCell(src), row, dst)
            Next
            sh.SetColumnWidth(dst, sh.GetColumnWidth(src))
            Marks = Scan(sh, Base, Rows)
        End Sub

        ' ---- work shared by the parts ----

        Friend ReadOnly Property Target As ISheet
            Get
                Return If(Sheet, Design)
            End Get
        End Property

        Friend Sub Fail(ByVal no As Integer, ByVal msg As String)
            _ErrorNo = no : _ErrorMessage = msg
            RaiseEvent [Error](Me, New XlsReportEventArgs)
            Throw New InvalidOperationException(msg)
        End Sub

        Friend Sub Report(ByVal n As Integer, ByVal total As Integer, ByVal e As XlsReportProgressArgs)
            e.Type = xlProgressType.xlOutput : e.Count = n : e.Total = total
            RaiseEvent Progress(Me, e)
        End Sub

        Friend Shared Function Native(ByVal path As String) As String
            Return If(IO.Path.DirectorySeparatorChar = "\"c, path, path.Replace("\"c, "/"c))
        End Function

        Friend Shared Function Scan(ByVal sh As ISheet, ByVal first As Integer, ByVal count As Integer) As Dictionary(Of String, Integer())
            Dim m As New Dictionary(Of String, Integer())
            For r = first To first + count - 1
                Dim row = sh.GetRow(r)
                If row Is Nothing Then Continue For
                For Each c As ICell In row
                    If c.CellType = CellType.String AndAlso c.StringCellValue.StartsWith("**") AndAlso Not m.ContainsKey(c.StringCellValue) Then m(c.StringCellValue) = {c.ColumnIndex, r - first}
                Next
            Next
            Return m
        End Function

        ' Clears the markers of the current page that no value replaced.
        Friend Sub ClosePage()
            If Marks Is Nothing OrElse Sheet Is Nothing Then Return
            For Each k In Marks
                Dim c = Sheet.GetRow(Base + k.Value(1))?.GetCell(k.Value(0))
                If c IsNot Nothing AndAlso c.CellType = CellType.String AndAlso c.StringCellValue = k.Key Then c.SetBlank()
            Next
            Marks = Nothing
        End Sub

        Friend Shared Function GetCell(ByVal sh As ISheet, ByVal col As Integer, ByVal row As Integer) As ICell
            Dim r = If(sh.GetRow(row), sh.CreateRow(row))
            Return If(r.GetCell(col), r.CreateCell(col))
        End Function

        Friend Shared Sub CopyCell(ByVal src As ICell, ByVal row As IRow, ByVal col As Integer)
            If src Is Nothing Then Return
            Dim d = row.CreateCell(col)
            d.CellStyle = src.CellStyle
            Select Case src.CellType
                Case CellType.String : d.SetCellValue(src.RichStringCellValue)
                Case CellType.Numeric : d.SetCellValue(src.NumericCellValue)
                Case CellType.Boolean : d.SetCellValue(src.BooleanCellValue)
                Case CellType.Formula : d.SetCellFormula(src.CellFormula)
            End Select
        End Sub

        ' Copies the template's first rows (cells, heights, merged areas, pictures) into the output sheet at row base.
        Friend Sub CopyPage(ByVal rows As Integer, ByVal at As Integer)
            For r = 0 To rows - 1
                Dim s = Design.GetRow(r)
                If s Is Nothing Then Continue For
                Dim d = Sheet.CreateRow(at + r)
                d.Height = s.Height
                For Each c As ICell In s
                    CopyCell(c, d, c.ColumnIndex)
                Next
            Next
            For i = 0 To Design.NumMergedRegions - 1
                Dim m = Design.GetMergedRegion(i)
                If m.LastRow < rows Then Sheet.AddMergedRegion(New CellRangeAddress(m.FirstRow + at, m.LastRow + at, m.FirstColumn, m.LastColumn))
            Next
            Dim dp = CType(CType(Design, HSSFSheet).DrawingPatriarch, HSSFPatriarch)
            If dp Is Nothing Then Return
            For Each p In dp.Children.OfType(Of HSSFPicture)()
                Dim a = CType(p.Anchor, HSSFClientAnchor)
                If a.Row2 < rows Then Drawing(Sheet).CreatePicture(New HSSFClientAnchor(a.Dx1, a.Dy1, a.Dx2, a.Dy2, a.Col1, a.Row1 + at, a.Col2, a.Row2 + at), p.PictureIndex)
            Next
        End Sub

        Friend Shared Function Drawing(ByVal sh As ISheet) As HSSFPatriarch
            Return CType(If(CType(sh, HSSFSheet).DrawingPatriarch, sh.CreateDrawingPatriarch()), HSSFPatriarch)
        End Function

        ' A cell style like the cell's own with one attribute changed; one style per change is kept.
        Friend Sub Restyle(ByVal c As ICell, ByVal key As String, ByVal change As Action(Of ICellStyle))
            Dim k = c.CellStyle.Index & "|" & key, st As ICellStyle = Nothing
            If Not Styles.TryGetValue(k, st) Then
                st = Book.CreateCellStyle() : st.CloneStyleFrom(c.CellStyle) : change(st) : Styles(k) = st
            End If
            c.CellStyle = st
        End Sub

        ' Sheet geometry in mm: column widths, row heights, and the anchor of a rectangle (cell + offset in 1/1024, 1/256).
        Friend Shared Function ColMm(ByVal sh As ISheet, ByVal c As Integer) As Double
            Return sh.GetColumnWidthInPixels(c) * 25.4 / 96
        End Function

        Friend Shared Function RowMm(ByVal sh As ISheet, ByVal r As Integer) As Double
            Dim row = sh.GetRow(r)
            Return If(row Is Nothing, sh.DefaultRowHeightInPoints, row.HeightInPoints) * 25.4 / 72
        End Function

        Friend Shared Function Place(ByVal sh As ISheet, ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double) As HSSFClientAnchor
            Dim p = Locate(sh, x, y), q = Locate(sh, x + w, y + h)
            Return New HSSFClientAnchor(p(1), p(3), q(1), q(3), p(0), p(2), q(0), q(2))
        End Function

        Private Shared Function Locate(ByVal sh As ISheet, ByVal x As Double, ByVal y As Double) As Integer()
            Dim c = 0, r = 0
            While c < 255 AndAlso x >= ColMm(sh, c) : x -= ColMm(sh, c) : c += 1 : End While
            While r < 65535 AndAlso y >= RowMm(sh, r) : y -= RowMm(sh, r) : r += 1 : End While
            Return {c, CInt(Math.Min(1023, Math.Max(0, x) / ColMm(sh, c) * 1023)), r, CInt(Math.Min(255, Math.Max(0, y) / RowMm(sh, r) * 255))}
        End Function

        ' Writes the filled book: the output sheets only, the templates left out.
        Friend Sub Save(ByVal path As String)
            If Design IsNot Nothing Then Page.End()
            If Outputs.Count > 0 Then
                For i = Book.NumberOfNames - 1 To 0 Step -1
                    Dim nm = Book.GetNameAt(i)
                    If nm.SheetIndex >= 0 AndAlso Not Outputs.Contains(Book.GetSheetAt(nm.SheetIndex)) Then Book.RemoveName(i)
                Next
                For i = Book.NumberOfSheets - 1 To 0 Step -1
                    If Not Outputs.Contains(Book.GetSheetAt(i)) Then Book.RemoveSheetAt(i)
                Next
                For i = 0 To Book.NumberOfSheets - 1
                    Book.GetSheetAt(i).IsSelected = (i = 0)
                Next
                Book.SetActiveSheet(0)
                For Each a In Areas
                    Book.SetPrintArea(Book.GetSheetIndex(a.Key), a.Value(0), a.Value(1), 0, a.Key.LastRowNum)
                Next
            End If
            Dim e As New XlsReportProgressArgs
            For i = 1 To Book.NumberOfSheets
                Report(i, Book.NumberOfSheets, e)
                If e.Stop Then Return
            Next
            path = Native(path)
            Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.GetFullPath(path)))
            Using fs As New FileStream(path, FileMode.Create, FileAccess.Write)
                Book.Write(fs)
            End Using
        End Sub
    End Class

    Public Class XlsStart
        Private ReadOnly c As XlsReportCtrl
        Friend Sub New(ByVal owner As XlsReportCtrl)
            c = owner
        End Sub

        ' Loads the template book named in FileName; what an earlier report left is dropped.
        Public Sub File()
            c.Design = Nothing : c.Sheet = Nothing : c.Marks = Nothing : c.Outputs.Clear() : c.Areas.Clear() : c.Styles.Clear()
            Try
                Using fs As New FileStream(XlsReportCtrl.Native(c.FileName), FileMode.Open, FileAccess.Read)
                    c.Book = New HSSFWorkbook(fs)
                End Using
            Catch ex As IOException
                c.Fail(1, "テンプレートファイルを開けません: " & c.FileName)
            End Try
        End Sub
    End Class

    Public Class XlsPage
        Private ReadOnly c As XlsReportCtrl
        Public ReadOnly Property Attr As XlsPageAttr
        Friend Sub New(ByVal owner As XlsReportCtrl)
            c = owner : _Attr = New XlsPageAttr(owner)
        End Sub

        Public Sub Begin(ByVal sheetName As String, ByVal outName As String)
            c.Design = c.Book.GetSheet(sheetName)
            If c.Design Is Nothing Then c.Fail(2, "シート " & sheetName & " がテンプレートにありません")
            c.Sheet = Nothing : c.OutName = outName : c.Base = 0 : c.NextBase = 0 : c.Widen = 0
            c.Rows = c.Design.LastRowNum + 1
            c.Marks = XlsReportCtrl.Scan(c.Design, 0, c.Rows)
        End Sub

        ' Adds a page: the template's first rows (all its rows when none are given) below the last page.
        Public Sub Start(ByVal mode As Integer, Optional ByVal rows As Integer = 0)
            c.ClosePage()
            If rows <= 0 Then rows = c.Design.LastRowNum + 1
            If c.Sheet Is Nothing Then
                c.Sheet = c.Book.CloneSheet(c.Book.GetSheetIndex(c.Design))
                Dim name = c.OutName, n = 1
                While c.Book.GetSheet(name) IsNot Nothing : n += 1 : name = c.OutName & "(" & n & ")" : End While
                c.Book.SetSheetName(c.Book.GetSheetIndex(c.Sheet), name)
                For r = c.Sheet.LastRowNum To rows Step -1
                    If c.Sheet.GetRow(r) IsNot Nothing Then c.Sheet.RemoveRow(c.Sheet.GetRow(r))
                Next
                For i = c.Sheet.NumMergedRegions - 1 To 0 Step -1
                    If c.Sheet.GetMergedRegion(i).LastRow >= rows Then c.Sheet.RemoveMergedRegion(i)
                Next
                c.Outputs.Add(c.Sheet)
                Dim area = c.Book.GetPrintArea(c.Book.GetSheetIndex(c.Design))
                If area IsNot Nothing Then
                    Dim a = CellRangeAddress.ValueOf(area.Substring(area.LastIndexOf("!"c) + 1))
                    c.Areas(c.Sheet) = {a.FirstColumn, a.LastColumn + c.Widen}
                End If
            Else
                c.CopyPage(rows, c.NextBase)
                c.Sheet.SetRowBreak(c.NextBase - 1)
                If c.Sheet.FitToPage Then c.Sheet.PrintSetup.FitHeight = 0   ' a template fitted to one page tall would squeeze all pages
            End If
            c.Base = c.NextBase : c.Rows = rows : c.NextBase += rows
            c.Marks = XlsReportCtrl.Scan(c.Sheet, c.Base, rows)
        End Sub

        Public Sub [Next](ByVal newPage As Boolean)
            c.ClosePage()
        End Sub

        ' Ends the sheet; a sheet that got no page gets the template as its one page.
        Public Sub [End]()
            If c.Sheet Is Nothing Then Start(1)
            c.ClosePage()
            c.Design = Nothing
        End Sub
    End Class

    Public Class XlsPageAttr
        Private ReadOnly c As XlsReportCtrl
        Friend Sub New(ByVal owner As XlsReportCtrl)
            c = owner
        End Sub

        ' Set on the template sheet before the first page, so the output sheet takes it over, and on the output sheet after.
        Public WriteOnly Property Center As xlPageCenter
            Set(ByVal value As xlPageCenter)
                c.Target.HorizontallyCenter = (value And 1) <> 0 : c.Target.VerticallyCenter = (value And 2) <> 0
            End Set
        End Property

        ' Margins in mm: left, right, top, bottom, header, footer.
        Public Sub Margin(ByVal left As Double, ByVal right As Double, ByVal top As Double, ByVal bottom As Double, Optional ByVal header As Double = 0, Optional ByVal footer As Double = 0)
            Dim sh = c.Target
            sh.SetMargin(MarginType.LeftMargin, left / 25.4) : sh.SetMargin(MarginType.RightMargin, right / 25.4)
            sh.SetMargin(MarginType.TopMargin, top / 25.4) : sh.SetMargin(MarginType.BottomMargin, bottom / 25.4)
            sh.SetMargin(MarginType.HeaderMargin, header / 25.4) : sh.SetMargin(MarginType.FooterMargin, footer / 25.4)
        End Sub

        Public Sub Footer(ByVal left As String, ByVal center As String, ByVal right As String)
            c.Target.Footer.Left = left : c.Target.Footer.Center = center : c.Target.Footer.Right = right
        End Sub
    End Class

    Public Class XlsOut
        Private ReadOnly c As XlsReportCtrl
        Friend Sub New(ByVal owner As XlsReportCtrl)
            c = owner
        End Sub

        Public Sub File(ByVal path As String, Optional ByVal version As xlVersion = xlVersion.Xl2003)
            c.Save(path)
        End Sub

        ' The library's viewer is a renderer and is not rebuilt: the filled book is written to Option.SaveName
        ' (a bare name goes under ..\UserData) and a window names the file and offers to save a copy elsewhere.
        Public Sub PreView()
            Dim path = XlsReportCtrl.Native(c.Option.SaveName)
            If path = "" Then path = IO.Path.GetFileName(XlsReportCtrl.Native(c.FileName))
            If Not IO.Path.IsPathRooted(path) Then path = IO.Path.Combine(IO.Path.GetDirectoryName(Application.StartupPath), "UserData", path)
            c.Save(path)
            Dim f As New Form With {.Text = c.Option.ViewCaption, .Size = New Size(520, 160), .StartPosition = FormStartPosition.CenterScreen}
            Dim lb As New Label With {.Text = "帳票を書き出しました:" & vbCrLf & path, .Location = New Point(12, 12), .Size = New Size(480, 50)}
            Dim bt As New Button With {.Text = "別の場所に保存...", .Location = New Point(12, 72), .Size = New Size(160, 28)}
            AddHandler bt.Click, Sub()
                                     Using d As New SaveFileDialog With {.FileName = IO.Path.GetFileName(path), .Filter = "Excel ブック (*.xls)|*.xls"}
                                         If d.ShowDialog(f) = DialogResult.OK Then IO.File.Copy(path, d.FileName, True)
                                     End Using
                                 End Sub
            f.Controls.AddRange({lb, bt})
            f.Show()
        End Sub
    End Class

    Public Class XlsOption
        Public Property ExcelMode As Boolean
        Public Property ViewCaption As String = ""
        Public Property ViewZoom As xlViewZoom
        Public Property ViewWindowState As FormWindowState
        Public Property ViewUseExcelHide As Boolean
        Public Property SaveName As String = ""
        Public Property ProgressDialog As Boolean
    End Class

    ' A cell, or the range Pos(x, y, x2, y2), of the current page (of the template sheet before the first page).
    Public Class XlsCell
        Private ReadOnly c As XlsReportCtrl, sh As ISheet, x1, y1, x2, y2 As Integer
        Friend Sub New(ByVal owner As XlsReportCtrl, ByVal x As Integer, ByVal y As Integer, ByVal xx As Integer, ByVal yy As Integer)
            c = owner : sh = owner.Target : x1 = x : y1 = y + owner.Base : x2 = xx : y2 = yy + owner.Base
        End Sub

        Public Property Value As Object
            Get
                Dim cl = sh.GetRow(y1)?.GetCell(x1)
                Select Case If(cl Is Nothing, CellType.Blank, If(cl.CellType = CellType.Formula, cl.CachedFormulaResultType, cl.CellType))
                    Case CellType.Numeric : Return cl.NumericCellValue
                    Case CellType.String : Return cl.StringCellValue
                    Case Else : Return Nothing
                End Select
            End Get
            Set(ByVal v As Object)
                Dim cl = XlsReportCtrl.GetCell(sh, x1, y1)
                Select Case If(v Is Nothing, TypeCode.Empty, Type.GetTypeCode(v.GetType()))
                    Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                        cl.SetCellValue(CDbl(v))
                    Case TypeCode.DateTime      ' a date cell, shown as a date where the template gives no date format
                        cl.SetCellValue(CDate(v))
                        If Not DateUtil.IsCellDateFormatted(cl) Then c.Restyle(cl, "date", Sub(st) st.DataFormat = c.Book.CreateDataFormat().GetFormat("yyyy/mm/dd"))
                    Case Else
                        cl.SetCellValue(If(v Is Nothing OrElse IsDBNull(v), "", v.ToString()))
                End Select
            End Set
        End Property

        Public WriteOnly Property ColWidth As Double
            Set(ByVal w As Double)
                sh.SetColumnWidth(x1, CInt(w * 256))
            End Set
        End Property

        Public ReadOnly Property Attr As XlsCellAttr
            Get
                Return New XlsCellAttr(Me)
            End Get
        End Property

        Public ReadOnly Property Canvas As XlsCanvas
            Get
                Dim x = 0.0, y = 0.0
                For i = 0 To x1 - 1 : x += XlsReportCtrl.ColMm(sh, i) : Next
                For i = 0 To y1 - 1 : y += XlsReportCtrl.RowMm(sh, i) : Next
                Return New XlsCanvas(c, sh, x, y, XlsReportCtrl.GetCell(sh, x1, y1))
            End Get
        End Property

        Friend Sub Restyle(ByVal key As String, ByVal change As Action(Of ICellStyle))
            For r = y1 To y2
                For x = x1 To x2
                    c.Restyle(XlsReportCtrl.GetCell(sh, x, r), key, change)
                Next
            Next
        End Sub

        Friend Sub Joint()
            sh.AddMergedRegion(New CellRangeAddress(y1, y2, x1, x2))
        End Sub
    End Class

    Public Class XlsCellAttr
        Private ReadOnly p As XlsCell
        Friend Sub New(ByVal cell As XlsCell)
            p = cell
        End Sub

        ' An Excel palette index.
        Public WriteOnly Property BackColor As xlColor
            Set(ByVal v As xlColor)
                p.Restyle("back" & CInt(v), Sub(st)
                                              st.FillForegroundColor = CShort(v) : st.FillPattern = FillPattern.SolidForeground
                                          End Sub)
            End Set
        End Property

        Public WriteOnly Property PosHorz As xlPosHorz
            Set(ByVal v As xlPosHorz)
                p.Restyle("horz" & CInt(v), Sub(st) st.Alignment = If(v = xlPosHorz.xlHorz_中央, HorizontalAlignment.Center, HorizontalAlignment.Left))
            End Set
        End Property

        Public WriteOnly Property Joint As Boolean
            Set(ByVal v As Boolean)
                If v Then p.Joint()
            End Set
        End Property
    End Class

    ' Drawing in a cell's area; positions and sizes in mm from the cell's top left corner.
    ' MoveTo/LineTo trace an outline that FillColor fills; TextRect sets the box that TextOut2 writes in.
    Public Class XlsCanvas
        Private ReadOnly c As XlsReportCtrl, sh As ISheet, x0, y0 As Double, cell As ICell
        Friend Sub New(ByVal owner As XlsReportCtrl, ByVal sheet As ISheet, ByVal x As Double, ByVal y As Double, ByVal cl As ICell)
            c = owner : sh = sheet : x0 = x : y0 = y : cell = cl
        End Sub

        Public Sub Draw(ByVal img As Image, ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
            Dim png As Byte()
            Using bmp As New Bitmap(Math.Max(1, CInt(w * 10)), Math.Max(1, CInt(h * 10))), g = Graphics.FromImage(bmp), ms As New MemoryStream
                g.Clear(Color.White)
                g.DrawImage(img, 0, 0, bmp.Width, bmp.Height)
                bmp.Save(ms, Imaging.ImageFormat.Png) : png = ms.ToArray()
            End Using
            XlsReportCtrl.Drawing(sh).CreatePicture(XlsReportCtrl.Place(sh, x0 + x, y0 + y, w, h), c.Book.AddPicture(png, PictureType.PNG))
        End Sub

        Public Sub MoveTo(ByVal x As Single, ByVal y As Single, ByVal style As Integer)
            c.PathPts.Clear() : c.PathPts.Add(New PointF(CSng(x0 + x), CSng(y0 + y)))
        End Sub

        Public Sub LineTo(ByVal x As Single, ByVal y As Single, ByVal style As Integer, ByVal width As Single, ByVal color As Color, ByVal back As Color, ByVal mode As Integer)
            c.PathPts.Add(New PointF(CSng(x0 + x), CSng(y0 + y))) : c.PenWidth = width : c.PenColor = color
        End Sub

        Public Sub FillColor(ByVal color As Color)
            Dim pts = c.PathPts
            If pts.Count < 3 Then Return
            Dim l = pts.Min(Function(p) p.X), t = pts.Min(Function(p) p.Y), w = pts.Max(Function(p) p.X) - l, h = pts.Max(Function(p) p.Y) - t
            Dim pg = XlsReportCtrl.Drawing(sh).CreatePolygon(XlsReportCtrl.Place(sh, l, t, w, h))
            pg.SetPolygonDrawArea(CInt(w * 100), CInt(h * 100))
            pg.SetPoints(pts.Select(Function(p) CInt((p.X - l) * 100)).ToArray(), pts.Select(Function(p) CInt((p.Y - t) * 100)).ToArray())
            pg.SetFillColor(color.R, color.G, color.B)
            If c.PenWidth > 0 Then pg.SetLineStyleColor(c.PenColor.R, c.PenColor.G, c.PenColor.B) Else pg.LineStyle = LineStyle.None
            pts.Clear()
        End Sub

        ' horz: an xlPosHorz value (21 left, 22 centre); vert: 0 top, 1 centre, 2 bottom.
        Public Sub TextRect(ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double, ByVal horz As Integer, ByVal vert As Integer, ByVal angle As Integer, ByVal fit As Boolean)
            c.TextArea = New RectangleF(CSng(x0 + x), CSng(y0 + y), CSng(w), CSng(h)) : c.TextHorz = horz : c.TextVert = vert
        End Sub

        ' Writes text in the TextRect box as a text box; font and size default to the cell's.
        Public Sub TextOut2(ByVal text As String, Optional ByVal fontName As String = "", Optional ByVal size As Single = 0, Optional ByVal bold As Integer = 0, Optional ByVal italic As Integer = 0, Optional ByVal color As Color = Nothing)
            Dim a = c.TextArea
            Dim tb = CType(XlsReportCtrl.Drawing(sh).CreateTextbox(XlsReportCtrl.Place(sh, a.X, a.Y, a.Width, a.Height)), HSSFTextbox)
            Dim own = cell.CellStyle.GetFont(c.Book), f = c.Book.CreateFont()
            f.FontName = If(fontName = "", own.FontName, fontName)
            f.FontHeightInPoints = If(size > 0, size, own.FontHeightInPoints)
            f.IsBold = bold <> 0 : f.IsItalic = italic <> 0
            If color <> Color.Empty Then f.Color = c.Book.GetCustomPalette().FindSimilarColor(color.R, color.G, color.B).Indexed
            Dim s As New HSSFRichTextString(text)
            s.ApplyFont(f)
            tb.String = s
            tb.HorizontalAlignment = If(c.TextHorz = xlPosHorz.xlHorz_中央, NPOI.HSSF.Record.HorizontalTextAlignment.Center, NPOI.HSSF.Record.HorizontalTextAlignment.Left)
            tb.VerticalAlignment = CType(Math.Min(2, Math.Max(0, c.TextVert)), NPOI.HSSF.Record.VerticalTextAlignment)
            tb.IsNoFill = True : tb.LineStyle = LineStyle.None
            tb.MarginLeft = 0 : tb.MarginRight = 0 : tb.MarginTop = 0 : tb.MarginBottom = 0
        End Sub
    End Class

    Public Class XlsReportProgressArgs
        Inherits EventArgs
        Public Property [Type] As xlProgressType
        Public Property Count As Integer
        Public Property Total As Integer
        Public Property [Stop] As Boolean
    End Class

    ' Every spelling the program uses. The stand-in has one control mode and no viewer to zoom, so those
    ' spellings share values; aliases of one meaning share one value.
    Public Enum xlCtrlMode : Normal : Standard = 0 : eNormal = 0 : xlNormal = 0 : Design = 0 : Mode_Begin = 0 : RangeSearch = 0 : xlViewMode = 0 : xlNone = 0 : ctButton = 0 : xlModeIcon = 0 : End Enum
    Public Enum xlViewZoom : ZoomNormal = 100 : xlManualZoom = 0 : xlWidthPages = -2 : XlPageBreakPreview = -3 : Best = -1 : FitWindow = -1 : xlFit = -1 : ToPage = -1 : xlFitToPage = -1 : xlFullPage = -1 : zmWholePage = -1 : xlZoom_全体表示 = -1 : End Enum
    Public Enum xlVersion : Xl2003 : ver2003 = 0 : xlExcel2003 = 0 : xlV2003 = 0 : End Enum
    Public Enum xlPageCenter : Both = 3 : xlPageCenter_Both = 3 : End Enum
    Public Enum xlPosHorz : xlPosHorzLeft = 21 : xlHorz_中央 = 22 : End Enum
    Public Enum xlPosVert : xlPosVertCenter = 1 : End Enum
    Public Enum xlColor : Auto = 64 : End Enum
    Public Enum xlProgressType : xlPrint : xlOutput : End Enum

End Namespace
