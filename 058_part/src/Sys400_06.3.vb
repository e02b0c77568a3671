' Sets up a user control that shows two ranked lists, each drawn from large fixed-size data arrays
' through a fixed set of reusable label rows. The constructor builds the designer controls and
' then calls Init2. Init2 loads master data over a single SQL connection, creates both label
' grids, sets default date ranges and print limits, and fills both lists. After closing the
' connection it sets up the selectors, and only then marks initialization as finished.
Imports System.Data.SqlClient

Partial Public Class Sys400_06


    Inherits System.Windows.Forms.UserControl

    Private m13_dateflg As Integer = 0
    Private InputXlsPath As String = GetXlsDataPath()
    Private OutputXlsPath As String = GetUserDataPath()
    Private BackColor_Normal As Color = Color.White
    Private BackColor_Error As Color = Color.LightPink
    ''' <summary>
    ''' Each label array has indices 0 to 25, so it holds 26 rows.
    ''' </summary>
    Private lst1_rank_1(25) As Label
    Private lst1_rank_2(25) As Label
    Private lst1_rank_3(25) As Label
    Private lst1_m01_code(25) As Label
    Private lst1_m02_code(25) As Label
    Private lst1_m22_number(25) As Label
    Private lst1_m22_code(25) As Label
    Private lst1_m22_name(25) As Label
    Private lst1_m22_sex(25) As Label
    Private lst1_lend(25) As Label
    Private lst1_page(25) As Label
    Private DataCountN1 As Integer = 0
    Private DataDispD1 As Integer = 0
    ''' <summary>
    ''' List 1 data arrays have indices 0 to 16000, a bound separate from the 26 label rows.
    ''' </summary>
    Private d1_rank_1(16000) As Integer
    Private d1_rank_2(16000) As Integer
    Private d1_rank_3(16000) As Integer
    Private d1_m01_code(16000) As Integer
    Private d1_m02_code(16000) As Integer
    Private d1_m22_number(16000) As Integer
    Private d1_m22_code(16000) As String
    Private d1_m22_name(16000) As String
    Private d1_m22_sex(16000) As Integer
    Private d1_lend(16000) As Long
    Private d1_page(16000) As Long
    Private lst2_rank(25) As Label
    Private lst2_rname(25) As Label
    Private lst2_note(25) As Label
    Private lst2_writer(25) As Label
    Private lst2_pname(25) As Label
    Private lst2_askmarc(25) As Label
    Private lst2_count(25) As Label
    Private lst2_page(25) As Label
    Private DataCountN2 As Integer = 0
    Private DataDispD2 As Integer = 0
    ''' <summary>
    ''' List 2 data arrays have indices 0 to 48000, three times the list 1 capacity.
    ''' </summary>
    Private d2_rank(48000) As Integer
    Private d2_rname(48000) As String
    Private d2_note(48000) As String
    Private d2_writer(48000) As String
    Private d2_pname(48000) As String
    Private d2_askmarc(48000) As String
    Private d2_count(48000) As Integer
    Private d2_page(48000) As Integer
    Private PrintSQL_1 As String = ""
    Private PrintSQL_2 As String = ""
    Private VScrlBar_DataList1Active As Boolean = False
    Private VScrlBar_DataList2Active As Boolean = False
    ''' <summary>
    ''' Stays False until Init2 has run to its last line, so it is never set if Init2 throws.
    ''' </summary>
    Private InitFin As Boolean = False
    Private bt_job1_executing As Boolean = False
    Private i1_CountS_w As String = ""
    Private i1_CountE_w As String = ""
    Private bt_job2_executing As Boolean = False
    Private i2_CountS_w As String = ""
    Private i2_CountE_w As String = ""

    Public Sub New()
        InitializeComponent()
        Init2()
    End Sub

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit dispose, not during finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub Init2()
        Dim an_date As Date
        Dim dateT As Date
        Dim conn As SqlConnection
        Dim dt1 As Date

        Dim c As System.Globalization.Calendar = _
            System.Globalization.CultureInfo.InvariantCulture.Calendar
        ' One connection is opened once and handed to every read in order, instead of each read
        ' opening its own.
        conn = New SqlConnection(DB_Sql_Cons)
        Try
        conn.Open()
        Read_m01_grade(conn)
        Read_m02_class(conn)
        Read_m22_user_Count(conn)
        Read_m15_media(conn)
        Read_m07_ndcColor(conn)
        '2段目
        MakeDispList1Area()
        MakeDispList2Area()
        ' Moves back to the first of the current month; for the 15th, 1 - 15 = -14 days gives the
        ' 1st.
        dt1 = c.AddDays(Today, 1 - c.GetDayOfMonth(Today))
        ' Eleven months before the first of the current month, so this range plus the current
        ' month covers twelve months.
        dateT = c.AddMonths(dt1, -11)
        '初期表示期間
        l1_DateTimeS.Value = dt1
        ' Taking one day off the first of next month gives the month's true last day, such as 28
        ' or 29 in February.
        an_date = c.AddMonths(dt1, 1)
        l1_DateTimeE.Value = c.AddDays(an_date, -1)

        l2_DateTimeS.Value = dt1
        l2_DateTimeE.Value = c.AddDays(an_date, -1)

        l2_DateTimeSu.Value = dateT
        l2_DateTimeEu.Value = c.AddDays(an_date, -1)

        cb1_PrintLimit1.SelectedIndex = 4
        cb2_PrintLimit1.SelectedIndex = 4

        ' Keeps the starting text of the count bounds for later comparison or restoring.
        i1_CountS_w = i1_CountS.Text
        i1_CountE_w = i1_CountE.Text
        '1段目
        ReadDispData1(conn)
        ReadDispData2(conn)

        Finally
        conn.Close()
        conn.Dispose()
        End Try

        ' The selectors are set up after the connection is closed, since they are not given it.
        Setup_Selector1()
        Setup_Selector2()

        InitFin = True

    End Sub


End Class
