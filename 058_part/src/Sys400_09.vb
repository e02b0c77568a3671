' Sets up a Windows Forms user control with five tab pages (TabClassNDC, TabPersonNDC, TabSexDay,
' TabClassMonth, TabPersonMonth), each with grade and class combo boxes, date pickers, count check
' boxes and a button. The constructor first builds the designer controls and then calls Init2.
' Init2 runs Read_m01_grade, Read_m02_class and Read_m22_user_Count over one SqlConnection, then
' fills every tab's grade combo box and presets the date pickers from today's date. InitFin stays
' False until all of these steps have finished.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class Sys400_09
    Inherits System.Windows.Forms.UserControl

#Region "Decl"
    '# File
    Private SvFilePath As String = JboxV5R2_Lib.GetUserDataPath()
    ''' <summary>
    ''' OutputXlsPath comes from the same GetUserDataPath call as SvFilePath, so both start out as
    ''' the same folder, while InputXlsPath has its own source.
    ''' </summary>
    Private InputXlsPath As String = JboxV5R2_Lib.GetXlsDataPath()
    Private OutputXlsPath As String = JboxV5R2_Lib.GetUserDataPath()
    Private SetCellWidth As Integer = 85

    '# Print File/Sheet/XlsSheet
    Private Const Prnt_3_Xl As String = "Xls341.xls" '# 図書貸し出し（曜日別集計）

#End Region

#Region "SetupSelectors"

    ''' <summary>
    ''' Each Setup_Selector_* routine passes only its own tab's grade combo box to
    ''' SetupSelect_m01_grade, so one tab can be refilled without touching the others.
    ''' </summary>
    Private Sub Setup_Selector_ClassNDC()

        SetupSelect_m01_grade(cb1_grade)

    End Sub

    Private Sub Setup_Selector_PersonNDC()

        SetupSelect_m01_grade(cb2_grade)

    End Sub

    Private Sub Setup_Selector_SexDay()

        SetupSelect_m01_grade(cb3_grade)

    End Sub

    Private Sub Setup_Selector_ClassMonth()

        SetupSelect_m01_grade(cb4_grade)

    End Sub

    Private Sub Setup_Selector_PersonMonth()

        SetupSelect_m01_grade(cb5_grade)

    End Sub
#End Region

#Region "Initialize"

    '# Init2 (init controls, not open files)
    Private Sub Init2()

        Dim Dt_YearE As Date            '# 来月１日の前日
        Dim Dt_4prev As Date            '# 今月-11
        Dim prev_Month As Date

        ' The invariant culture's Gregorian calendar keeps the month arithmetic below independent
        ' of the user's regional calendar settings.
        Dim cal As System.Globalization.Calendar = System.Globalization.CultureInfo.InvariantCulture.Calendar

        ' The three reads share one connection, and Using closes it even if a read throws; in that
        ' case the exception leaves the constructor and InitFin stays False.
        Using i_cn As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        i_cn.Open()

        Read_m01_grade(i_cn)
        Read_m02_class(i_cn)
        Read_m22_user_Count(i_cn)
        End Using

        ' All five grade selectors are filled only after the reads above have finished.
        Setup_Selector_ClassNDC() : Setup_Selector_PersonNDC() : Setup_Selector_SexDay() : Setup_Selector_ClassMonth() : Setup_Selector_PersonMonth()

        ' This lands on day 1 of the current month: if today is day 15, GetDayOfMonth returns 15
        ' and adding -15 + 1 = -14 days gives day 1.
        prev_Month = cal.AddDays(Today, -cal.GetDayOfMonth(Today) + 1)
        ' Going eleven months back from that first day means the range from Dt_4prev through the
        ' current month covers twelve months.
        Dt_4prev = cal.AddMonths(prev_Month, -11)
        ' The first of next month minus one day gives the last day of the current month, whether
        ' the month has 28, 29, 30 or 31 days.
        Dt_YearE = cal.AddMonths(prev_Month, +1)
        Dt_YearE = cal.AddDays(Dt_YearE, -1)

        ' The first three tabs default to the current calendar month, from its first day to its
        ' last day.
        l1_DateTimeS.Value = prev_Month : l1_DateTimeE.Value = Dt_YearE
        l2_DateTimeS.Value = prev_Month : l2_DateTimeE.Value = Dt_YearE
        l3_DateTimeS.Value = prev_Month : l3_DateTimeE.Value = Dt_YearE
        ' The two month tabs get only a start date here; l4_DateTimeE and l5_DateTimeE keep
        ' whatever value InitializeComponent gave them.
        l4_DateTimeS.Value = Dt_4prev
        l5_DateTimeS.Value = Dt_4prev

        ' This is set last, so a True value means every read and every control preset above has
        ' completed.
        InitFin = True

    End Sub

    ''' <summary>
    ''' InitializeComponent has to run before Init2, because Init2 writes to combo boxes and date
    ''' pickers that only exist after it has been called.
    ''' </summary>
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Init2()                 '# init2

    End Sub
#End Region

#Region "Load"

    ''' <summary>
    ''' Field initializers run before the constructor body, so this is False when Init2 starts, even
    ''' though it is declared after Init2.
    ''' </summary>
    Dim InitFin As Boolean = False      '# InitFin Flag

#End Region

#Region "Prnt_Setup"

    ' ''# 印刷範囲Settings
    Dim SexDay_CntX As Integer = 2        '##JP#="新規図書購入　印刷列数 MAX"##CH#="印刷列数 MAX"##
    ''' <summary>
    ''' SexDay_CntX times SexDay_CntY gives 2 × 3 = 6 cells per printed page.
    ''' </summary>
    Dim SexDay_CntY As Integer = 3        '##JP#="新規図書購入　印刷行数 MAX"##CH#="印刷行数 MAX"##
    ''' <summary>
    ''' The value of NdcKindNforPrn is copied once, when the control is constructed; later changes
    ''' to it do not reach this field.
    ''' </summary>
    Dim SexDay_NDCn As Integer = NdcKindNforPrn   '# NdcKindNforPrn '##JP#="新規図書購入　ＮＤＣセット数"##CH#="ＮＤＣセット数"##


#End Region

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so the components container is
        ' released only on that path and never from a finalizer.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base class is disposed on both paths, whatever the value of disposing.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' components can be Nothing, which is why Dispose checks it before calling components.Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys409Menu08 As System.Windows.Forms.Label
    ''' <summary>
    ''' Controls prefixed 1 to 5 (cb1_, l1_, bt1_ and so on) belong to the tab in the same position
    ''' as Init2's order, for example cb3_grade and l3_DateTime* on TabSexDay.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabClassNDC As System.Windows.Forms.TabPage
    Friend WithEvents TabPersonNDC As System.Windows.Forms.TabPage
    Friend WithEvents TabSexDay As System.Windows.Forms.TabPage
    Friend WithEvents TabClassMonth As System.Windows.Forms.TabPage
    Friend WithEvents TabPersonMonth As System.Windows.Forms.TabPage
    Friend WithEvents cb1_class As System.Windows.Forms.ComboBox
    Friend WithEvents l1_DateTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cb1_grade As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents l1_DateTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Pnl_Inp1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' XlsReportCtrlWrk is the only report control on the control, and the Xls341.xls name held in
    ''' Prnt_3_Xl is the only print template declared here.
    ''' </summary>
    Friend WithEvents XlsReportCtrlWrk As VBReport.XlsReportCtrl.XlsReportCtrl
    Friend WithEvents cb1_CountE As System.Windows.Forms.CheckBox
    Friend WithEvents cb1_CountK As System.Windows.Forms.CheckBox
    Friend WithEvents bt1_ClassNDC As System.Windows.Forms.Button
    Friend WithEvents cb1_CountAll As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cb2_CountAll As System.Windows.Forms.CheckBox
    Friend WithEvents cb2_CountK As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents cb3_CountE As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents cb4_CountType As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents cb3_CountType As System.Windows.Forms.CheckBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cb3_class As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents l2_DateTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents l2_DateTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents cb1_CountType As System.Windows.Forms.CheckBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents cb2_grade As System.Windows.Forms.ComboBox
    Friend WithEvents l5_DateTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents l4_DateTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents cb5_CountE As System.Windows.Forms.CheckBox
    Friend WithEvents cb4_CountE As System.Windows.Forms.CheckBox
    Friend WithEvents cb2_class As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cb5_CountK As System.Windows.Forms.CheckBox
    Friend WithEvents cb5_CountAll As System.Windows.Forms.CheckBox
    Friend WithEvents bt3_SexDay As System.Windows.Forms.Button
    Friend WithEvents cb5_NotDispZero As System.Windows.Forms.CheckBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents cb4_CountK As System.Windows.Forms.CheckBox
    Friend WithEvents cb4_CountAll As System.Windows.Forms.CheckBox
    Friend WithEvents cb4_NotDispZero As System.Windows.Forms.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents l5_DateTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents cb5_grade As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents l3_DateTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cb3_grade As System.Windows.Forms.ComboBox
    Friend WithEvents l3_DateTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cb5_class As System.Windows.Forms.ComboBox
    Friend WithEvents bt5_PersonMonth As System.Windows.Forms.Button
    Friend WithEvents cb2_CountE As System.Windows.Forms.CheckBox
    Friend WithEvents bt4_ClassMonth As System.Windows.Forms.Button
    ''' <summary>
    ''' cb2_PrintNotAll exists only on the second tab; no other tab has a matching check box.
    ''' </summary>
    Friend WithEvents cb2_PrintNotAll As System.Windows.Forms.CheckBox
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents l4_DateTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents cb4_grade As System.Windows.Forms.ComboBox
    Friend WithEvents cb4_class As System.Windows.Forms.ComboBox
    Friend WithEvents cb3_NotDispZero As System.Windows.Forms.CheckBox
    Friend WithEvents cb3_CountK As System.Windows.Forms.CheckBox
    Friend WithEvents cb3_CountAll As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    ''' <summary>
    ''' bt2_PersonNDC completes the set of five tab buttons, bt1_ClassNDC through bt5_PersonMonth,
    ''' one per tab page.
    ''' </summary>
    Friend WithEvents bt2_PersonNDC As System.Windows.Forms.Button

End Class
