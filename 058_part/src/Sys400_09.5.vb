' Runs three age-statistics reports from button clicks and keeps each tab's class list in step
' with its chosen grade. Each report handler first snaps its date pickers to whole-month bounds,
' then opens one SQL connection. It builds the filter strings with make_where_NDC and calls
' make_d01_NDC1 with that tab's count combo boxes. It then runs the print routine on the same
' connection. The control stays disabled only while printing, and the Finally block re-enables it
' and closes the connection.
Imports JboxV5R2_Lib.JboxV5R2_Lib
Imports JboxV5R2_Lib.JboxV5R2_Lib.JboxV5R2_Lib_Report

Imports JboxV5R2_Config.JboxV5R2_ConfigIO
Imports JboxV5R2_Config.JboxV5R2_ConfigUser

Imports System.Data.SqlClient

Partial Public Class Sys400_09
    Inherits System.Windows.Forms.UserControl


#Region "統計-05-各年齡別人數統計表"
    ''' <summary>
    ''' Report uses the start month's first day through the end month's last second, both taken from
    ''' the user's pickers.
    ''' </summary>
    Private Sub bt3_SexDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt3_SexDay.Click

        Dim l_Connection As SqlConnection, l_where As String
        Dim p_no, p_name, p_Contain As String
        Dim l_YearS As DateTime

        l_where = "" : p_no = "" : p_name = "" : p_Contain = ""

        ' The picker is overwritten, so the user sees the normalized start. Example: a start in
        ' mid-March becomes March 1 at 00:00:00.
        l_YearS = l3_DateTimeS.Value : l3_DateTimeS.Value = New DateTime(l_YearS.Year, l_YearS.Month, 1, 0, 0, 0)
        ' DaysInMonth handles month length and leap years. Example: an end picked in February of a
        ' non-leap year becomes the 28th at 23:59:59.
        l_YearS = l3_DateTimeE.Value : l3_DateTimeE.Value = New DateTime(l_YearS.Year, l_YearS.Month, DateTime.DaysInMonth(l_YearS.Year, l_YearS.Month), 23, 59, 59)

        l_Connection = New SqlConnection(DB_Sql_Cons) : l_Connection.Open()
        Try
        ' The filter strings start empty and are then passed to make_where_NDC, which receives the
        ' normalized picker values and the tab's grade and class combo boxes. The print call
        ' consumes these strings afterwards.
        make_where_NDC(l_where, p_no, p_name, p_Contain, l3_DateTimeS.Value, l3_DateTimeE.Value, cb3_grade, cb3_class)
        make_d01_NDC1(l_Connection, cb3_CountE, cb3_CountK, cb3_CountAll)
        ' Disabling the control blocks repeat clicks while the report is produced. The Finally
        ' block restores it even if printing throws.
        Me.Enabled = False
            print_SexDay(l_Connection, l_where, p_no, p_name, p_Contain)
        Finally
            Me.Enabled = True
            l_Connection.Close() : l_Connection.Dispose()
        End Try

    End Sub
#End Region

#Region "統計-06-各班年齡人數統計表"
    Private Sub bt4_ClassMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt4_ClassMonth.Click

        Dim l_Connection As SqlConnection, l_where As String, l_YearS As DateTime
        Dim p_no, p_name, p_Contain As String
        l_where = "" : p_no = "" : p_name = "" : p_Contain = ""

        ' Unlike the age-group report, the end picker's own choice is discarded here.
        l_YearS = l4_DateTimeS.Value : l4_DateTimeS.Value = New DateTime(l_YearS.Year, l_YearS.Month, 1, 0, 0, 0)
        ' The window is always twelve months from the start. Example: a start on the first of
        ' April gives an end of 23:59:59 on the last day of the following March.
        l4_DateTimeE.Value = l4_DateTimeS.Value.AddYears(1).AddSeconds(-1)

        l_Connection = New SqlConnection(DB_Sql_Cons) : l_Connection.Open()
        Try
        make_where_NDC(l_where, p_no, p_name, p_Contain, l4_DateTimeS.Value, l4_DateTimeE.Value, cb4_grade, cb4_class)
        make_d01_NDC1(l_Connection, cb4_CountE, cb4_CountK, cb4_CountAll)
        Me.Enabled = False
            ' Only the filter and p_no go to print_ClassMonth. p_name and p_Contain are built but
            ' not passed.
            print_ClassMonth(l_Connection, l_where, p_no)
        Finally
            Me.Enabled = True
            l_Connection.Close() : l_Connection.Dispose()
        End Try

    End Sub
#End Region

#Region "統計-07-個人年齡人數統計表"
    Private Sub bt5_PersonMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt5_PersonMonth.Click

        Dim l_Connection As SqlConnection, l_where As String, l_YearS As DateTime
        Dim p_no, p_name, p_Contain As String
        l_where = "" : p_no = "" : p_name = "" : p_Contain = ""

        l_YearS = l5_DateTimeS.Value : l5_DateTimeS.Value = New DateTime(l_YearS.Year, l_YearS.Month, 1, 0, 0, 0)
        ' Same twelve-month window as the class report, so the end picker is always overwritten.
        l5_DateTimeE.Value = l5_DateTimeS.Value.AddYears(1).AddSeconds(-1)

        l_Connection = New SqlConnection(DB_Sql_Cons) : l_Connection.Open()
        Try
        make_where_NDC(l_where, p_no, p_name, p_Contain, l5_DateTimeS.Value, l5_DateTimeE.Value, cb5_grade, cb5_class)
        make_d01_NDC1(l_Connection, cb5_CountE, cb5_CountK, cb5_CountAll)
        Me.Enabled = False
            print_PersonMonth(l_Connection, l_where, p_no, p_name, p_Contain)
        Finally
            Me.Enabled = True
            l_Connection.Close() : l_Connection.Dispose()
        End Try

    End Sub
#End Region

#Region "統計-03-各年齡別人數統計表 - Select Change"
    ''' <summary>
    ''' Each grade combo box reloads its paired class combo box on every selection change, so the
    ''' class choices follow the chosen grade.
    ''' </summary>
    Private Sub cb1_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1_grade.SelectedIndexChanged
        SetupSelect_m02_class(cb1_grade, cb1_class)
    End Sub
    Private Sub cb2_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb2_grade.SelectedIndexChanged
        SetupSelect_m02_class(cb2_grade, cb2_class)
    End Sub
#End Region

#Region "統計-04-各年齡別人數統計表"
    Private Sub cb3_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb3_grade.SelectedIndexChanged
        SetupSelect_m02_class(cb3_grade, cb3_class)
    End Sub
#End Region

#Region "統計-05-各班年齡人數統計表 - Select Change"
    Private Sub cb4_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb4_grade.SelectedIndexChanged
        SetupSelect_m02_class(cb4_grade, cb4_class)
    End Sub
#End Region

#Region "統計-06-個人年齡人數統計表 - Select Change"
    Private Sub cb5_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb5_grade.SelectedIndexChanged
        SetupSelect_m02_class(cb5_grade, cb5_class)
    End Sub
#End Region

End Class
