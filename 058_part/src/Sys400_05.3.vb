' A Windows Forms user control that shows three scrollable lists, each drawn as a fixed grid of 25
' label rows over parallel backing arrays. The constructor calls Init2, which opens one
' SqlConnection, loads grade and class master data, builds the label grids, sets a date range,
' reads the three data sets and paints their first pages, then closes the connection. Each
' vertical scrollbar repaints its list only when a scroll ends, copying its Value into that list's
' position field before calling the matching DispPage method.
Imports System.Data.SqlClient

Partial Public Class Sys400_05
    Inherits System.Windows.Forms.UserControl

    Dim m13_dateflg As Int32 = 0

    ''' <summary>
    ''' Both paths are resolved once per instance, when the field initializers run before the
    ''' constructor body.
    ''' </summary>
    Public InputXlsPath As String = JboxV5R2_Lib.GetXlsDataPath()
    Public OutputXlsPath As String = JboxV5R2_Lib.GetUserDataPath()

    ' リスト一覧　表示色
    Dim BackColor_Normal As Color = Color.White
    Dim BackColor_Error As Color = Color.LightPink

    '  ----------------------------------------
    '  Page1データリスト
    '  ----------------------------------------
    Dim lst1_number(25) As Label
    Dim lst1_m30_code(25) As Label
    Dim lst1_rname(25) As Label
    Dim lst1_m22_code(25) As Label
    Dim lst1_m22_name(25) As Label
    Dim lst1_m22_class(25) As Label
    Dim lst1_lendday(25) As Label
    Dim lst1_planday(25) As Label
    Dim lst1_lendflg(25) As Label

    ''' <summary>
    ''' DataDispD1 receives the scrollbar's Value at the end of a scroll, and DataList1_DispPage
    ''' reads it. The parallel arrays below share one index, so entry k of each one describes the
    ''' same row. A bound of 16000 gives indexes 0 to 16000.
    ''' </summary>
    Dim DataCountN1 As Integer = 0
    Dim DataDispD1 As Integer = 0
    Dim d1_number(16000) As String
    Dim d1_m30_code(16000) As String
    Dim d1_rname(16000) As String
    Dim d1_m22_code(16000) As String
    Dim d1_m22_name(16000) As String
    Dim d1_m22_m01_code(16000) As Int32
    Dim d1_m22_m02_code(16000) As Int32
    Dim d1_m22_number(16000) As Int32
    Dim d1_m22_class(16000) As String
    Dim d1_lendday(16000) As String
    Dim d1_planday(16000) As String
    Dim d1_lendflg(16000) As Int32


    '  Page2データリスト

    Dim lst2_JobDate(25) As Label
    Dim lst2_lend(25) As Label
    Dim lst2_retn(25) As Label

    Dim lst2_m30_code(25) As Label
    Dim lst2_rname(25) As Label
    Dim lst2_m22_code(25) As Label
    Dim lst2_m22_class(25) As Label
    Dim lst2_m22_name(25) As Label
    Dim lst2_LendDate(25) As Label
    ''' <summary>
    ''' Count and scroll position for page 2, kept the same way as page 1.
    ''' </summary>
    Dim DataCountN2 As Integer = 0
    Dim DataDispD2 As Integer = 0
    Dim d2_JobDate(16000) As String
    Dim d2_lend(16000) As Long
    Dim d2_retn(16000) As Long
    Dim d2_m30_code(16000) As String
    Dim d2_rname(16000) As String
    Dim d2_m22_code(16000) As String
    Dim d2_m22_m01_code(16000) As Int32
    Dim d2_m22_m02_code(16000) As Int32
    Dim d2_m22_number(16000) As Int32
    Dim d2_m22_name(16000) As String
    Dim d2_lendflg(16000) As Int32
    Dim d2_LendDate(16000) As String

    ''' <summary>
    ''' Page 3 grid cells are created by MakeDispList3Area. Index 0 of each 25-bound array stays
    ''' unused because the loop starts at 1.
    ''' </summary>
    Dim lst3_LendDate(25) As Label
    Dim lst3_m30_code(25) As Label
    Dim lst3_rname(25) As Label
    Dim lst3_m22_code(25) As Label
    Dim lst3_m22_class(25) As Label
    Dim lst3_m22_name(25) As Label
    Dim lst3_ReturnDate(25) As Label
    Dim DataCountN3 As Integer = 0
    Dim DataDispD3 As Integer = 0
    Dim d3_LendDate(16000) As String
    Dim d3_ReturnDate(16000) As String
    Dim d3_m30_code(16000) As String
    Dim d3_rname(16000) As String
    Dim d3_m22_code(16000) As String
    Dim d3_m22_m01_code(16000) As Int32
    Dim d3_m22_m02_code(16000) As Int32
    Dim d3_m22_number(16000) As Int32
    Dim d3_m22_name(16000) As String


    Dim wh3_m30_code As String = ""
    Dim wh3_m23_code As String = ""


    ''' <summary>
    ''' One re-entrancy guard per scrollbar. While a handler runs, its flag is True, and any nested
    ''' Scroll event for the same bar is ignored.
    ''' </summary>
    Dim VScrlBar_DataList1Active As Boolean = False
    Dim VScrlBar_DataList2Active As Boolean = False
    Dim VScrlBar_DataList3Active As Boolean = False

    ''' <summary>
    ''' Builds 25 rows of seven labels. Each column takes its size from the matching l3_ header
    ''' label, so resizing a header in the designer resizes its column.
    ''' </summary>
    Private Sub MakeDispList3Area()

        Dim x1 As Integer
        Dim y1 As Integer
        Dim i As Integer

        For i = 1 To 25
            x1 = 1
            ' The row pitch is the header height plus 1. With a 20-pixel header, row 1 sits at y=1
            ' and row 3 at y=43.
            y1 = 1 + (l3_LendDate.Height + 1) * (i - 1)

            lst3_LendDate(i) = New Label()
            lst3_LendDate(i).Size = l3_LendDate.Size
            lst3_LendDate(i).Location = New Point(x1, y1)
            lst3_LendDate(i).BackColor = BackColor_Normal
            pnl_DataList3.Controls.Add(lst3_LendDate(i))
            ' Moves x1 past this column plus a 1-pixel gap, and the next column starts there.
            x1 += 1 + l3_LendDate.Width

            lst3_m30_code(i) = New Label()
            lst3_m30_code(i).Size = l3_m30_code.Size
            lst3_m30_code(i).Location = New Point(x1, y1)
            lst3_m30_code(i).BackColor = BackColor_Normal
            pnl_DataList3.Controls.Add(lst3_m30_code(i))
            x1 += 1 + l3_m30_code.Width

            lst3_rname(i) = New Label()
            lst3_rname(i).Size = l3_rname.Size
            lst3_rname(i).Location = New Point(x1, y1)
            lst3_rname(i).BackColor = BackColor_Normal
            pnl_DataList3.Controls.Add(lst3_rname(i))
            x1 += 1 + l3_rname.Width

            lst3_m22_code(i) = New Label()
            lst3_m22_code(i).Size = l3_m22_code.Size
            lst3_m22_code(i).Location = New Point(x1, y1)
            lst3_m22_code(i).BackColor = BackColor_Normal
            pnl_DataList3.Controls.Add(lst3_m22_code(i))
            x1 += 1 + l3_m22_code.Width

            lst3_m22_class(i) = New Label()
            lst3_m22_class(i).Size = l3_m22_class.Size
            lst3_m22_class(i).Location = New Point(x1, y1)
            lst3_m22_class(i).BackColor = BackColor_Normal
            pnl_DataList3.Controls.Add(lst3_m22_class(i))
            x1 += 1 + l3_m22_class.Width


            lst3_m22_name(i) = New Label()
            lst3_m22_name(i).Size = l3_m22_name.Size
            lst3_m22_name(i).Location = New Point(x1, y1)
            lst3_m22_name(i).BackColor = BackColor_Normal
            pnl_DataList3.Controls.Add(lst3_m22_name(i))
            x1 += 1 + l3_m22_name.Width

            lst3_ReturnDate(i) = New Label()
            lst3_ReturnDate(i).Size = l3_ReturnDate.Size
            lst3_ReturnDate(i).Location = New Point(x1, y1)
            lst3_ReturnDate(i).BackColor = BackColor_Normal
            pnl_DataList3.Controls.Add(lst3_ReturnDate(i))
            x1 += 1 + l3_ReturnDate.Width

        Next i

        ' Fits the panel so it ends 1 pixel below row 25 and gives the scrollbar the same height.
        ' With a 20-pixel header, row 25 starts at y=505, so the panel becomes 526 high.
        pnl_DataList3.Height = lst3_LendDate(25).Location.Y + lst3_LendDate(25).Height + 1
        VScrlBar_DataList3.Height = pnl_DataList3.Height

    End Sub


    ''' <summary>
    ''' Passes both combo boxes to SetupSelect_m02_class each time the grade selection changes.
    ''' </summary>
    Private Sub cb_grade_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_grade.SelectedIndexChanged
        SetupSelect_m02_class(cb_grade, cb_class)
    End Sub

    Private Sub Setup_Selector()
        SetupSelect_m01_grade(cb_grade)
    End Sub

    Private Sub VScrlBar_DataList1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList1.Scroll

        If VScrlBar_DataList1Active = True Then

        Else

            VScrlBar_DataList1Active = True

            ' Only EndScroll repaints the list. Every other event type, listed or not, moves the
            ' bar's Value but leaves the rows unchanged until the scroll ends.
            Select Case e.Type

                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition

                Case ScrollEventType.EndScroll
                    DataDispD1 = VScrlBar_DataList1.Value
                    DataList1_DispPage()
            End Select

            VScrlBar_DataList1Active = False

        End If


    End Sub

    Private Sub VScrlBar_DataList2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList2.Scroll

        If VScrlBar_DataList2Active = True Then

        Else

            VScrlBar_DataList2Active = True

            ' Same rule as list 1: only EndScroll copies the Value and repaints.
            Select Case e.Type

                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition

                Case ScrollEventType.EndScroll
                    DataDispD2 = VScrlBar_DataList2.Value
                    DataList2_DispPage()
            End Select

            VScrlBar_DataList2Active = False

        End If


    End Sub

    Private Sub VScrlBar_DataList3_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList3.Scroll

        If VScrlBar_DataList3Active = True Then

        Else

            VScrlBar_DataList3Active = True

            ' Same rule as list 1: only EndScroll copies the Value and repaints.
            Select Case e.Type

                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition

                Case ScrollEventType.EndScroll
                    DataDispD3 = VScrlBar_DataList3.Value
                    DataList3_DispPage()
            End Select

            VScrlBar_DataList3Active = False

        End If

    End Sub

    ''' <summary>
    ''' Set True only at the end of Init2, after the data, grids and grade selector are loaded.
    ''' </summary>
    Dim InitFin As Boolean = False

    Private Sub Init2()

        ' Uses the invariant culture's Gregorian calendar. AddMonths clamps the day, so stepping
        ' back from day 31 into a 30-day month gives day 30.
        Dim cal As Globalization.Calendar = Globalization.CultureInfo.InvariantCulture.Calendar

        ' One connection serves every read in Init2. The Finally closes and disposes it even if a
        ' read throws.
        Dim Cn As SqlConnection = New SqlConnection(DB_Sql_Cons)
        Cn.Open()
        Try

        Read_m01_grade(Cn)         ' 学年マスタ
        Read_m02_class(Cn)         ' クラスマスタ
        Read_m22_user_Count(Cn)
        Read_m15_media(Cn)

        ' The label grids must exist before the DispPage calls below fill them.
        MakeDispList1Area()
        MakeDispList2Area()
        MakeDispList3Area()

        l_DateTimeS.Value = cal.AddMonths(Today, -1)
        l_DateTimeE.Value = Today

        ' All three lists are read before any page is painted.
        ReadDispData1(Cn)
        ReadDispData2(Cn)
        ReadDispData3(Cn)

        DataList1_DispPage()
        DataList2_DispPage()
        DataList3_DispPage()

        Finally
            Cn.Close()
            Cn.Dispose()
        End Try

        ' Runs after the connection has been closed, so it does not use Cn.
        Setup_Selector()

        InitFin = True
        ' Called only once InitFin is True.
        Check_TimeALL()
    End Sub

    ''' <summary>
    ''' InitializeComponent must run first, because Init2 uses controls the designer creates, such
    ''' as pnl_DataList3 and l_DateTimeS.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()

    End Sub

    ''' <summary>
    ''' Disposes the designer's components container only on an explicit Dispose, where disposing is
    ''' True. The base control then releases the rest.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' One busy flag per job, and all three start False.
    ''' </summary>
    Dim bt_job1_executing As Boolean = False
    Dim bt_job2_executing As Boolean = False
    Dim bt_job3_executing As Boolean = False

End Class
