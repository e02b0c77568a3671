' Lets the user apply one set of changes to many user records at once: grade, class, sex,
' enrollment status, validity, authorization group, a free-text info field and a registration
' fiscal year. The user-code list is passed in through the constructor. Init2 loads three code
' tables from SQL Server into parallel arrays, fills the combo boxes from them, and labels the
' fiscal-year radio buttons from today's date. When the user confirms, bt_ModGo_Click builds the
' SET clauses once and runs them for each user. It updates m22_user and, from the chosen start
' year onward, the rows in d01_lend, d02_return and d03_reserve. The combo indexes double as
' indexes into the code arrays, so the Read_ and Setup_ methods must run in that order.
Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO
Imports System.Data.SqlClient

Public Class Sys500_07_Mod

    ''' <summary>
    ''' Initial values for the registration-year radio buttons; Setup_EntranceDay overwrites all
    ''' three with fiscal years relative to today.
    ''' </summary>
    Dim EntranceDay1_yyyy As Integer = 1798
    Dim EntranceDay2_yyyy As Integer = 2100
    Dim EntranceDay4_yyyy As Integer = 2100

    ''' <summary>
    ''' Start years for the cutoff applied to d01, d02 and d03 rows. Setup_StartDay overwrites
    ''' StartDay2 to StartDay4, but StartDay1_yyyy keeps its initial 1798, which is the cutoff when
    ''' none of those three radio buttons is checked.
    ''' </summary>
    Dim StartDay1_yyyy As Integer = 1798
    Dim StartDay2_yyyy As Integer = 2100
    Dim StartDay3_yyyy As Integer = 2100
    Dim StartDay4_yyyy As Integer = 2100

    ''' <summary>
    ''' User codes to update, read from index 1 up to l_UserCount inclusive, so the caller must fill
    ''' those slots.
    ''' </summary>
    Dim l_UsrCod() As String
    Dim l_UserCount As Integer

    ''' <summary>
    ''' Parallel arrays: index 0 holds the sentinel code -1 named "do nothing", and index i matches
    ''' combo item i. NMAX is the row count, so each array has NMAX+1 slots.
    ''' </summary>
    Dim lc_m01_code() As Integer
    Dim lc_m01_name() As String
    Dim lc_m01_NMAX As Integer = 0

    Dim lc_m02_code() As Integer
    Dim lc_m02_name() As String
    Dim lc_m02_NMAX As Integer = 0

    Dim lc_m14_code() As Integer
    Dim lc_m14_name() As String
    Dim lc_m14_sumflg() As Integer
    Dim lc_m14_NMAX As Integer = 0

    ''' <summary>
    ''' Counts the valid grades first so the arrays can be sized to count+1, then reads them in code
    ''' order into slots 1 to count after the sentinel in slot 0. A missing count row gives 0, which
    ''' leaves only the sentinel.
    ''' </summary>
    Private Sub Read_m01_grade(ByRef SQL_Con As SqlConnection)

        Dim CmdTxt As String
        Dim SQL_Cmd As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim I As Integer

        CmdTxt = "SELECT count(m01_code) " & _
                 "FROM m01_grade " & _
                 "WHERE m01_validflg=0"

        SQL_Cmd = New SqlCommand(CmdTxt, SQL_Con)
        SQL_Rd = SQL_Cmd.ExecuteReader
        If SQL_Rd.Read Then
            lc_m01_NMAX = SQL_Rd.GetSqlInt32(0).Value
        Else
            lc_m01_NMAX = 0
        End If
        SQL_Rd.Close()
        SQL_Cmd.Dispose()

        ReDim lc_m01_code(lc_m01_NMAX)
        ReDim lc_m01_name(lc_m01_NMAX)

        CmdTxt = "SELECT m01_code,m01_name,m01_impnum " & _
                 "FROM m01_grade " & _
                 "WHERE m01_validflg=0 " & _
                 "ORDER BY m01_code"

        SQL_Cmd = New SqlCommand(CmdTxt, SQL_Con)
        SQL_Rd = SQL_Cmd.ExecuteReader

        lc_m01_code(0) = -1
        lc_m01_name(0) = "何もしない"

        I = 0
        Do While SQL_Rd.Read
            I = I + 1
            ' The code column is read as a 16-bit value, so it must be a smallint in the table.
            lc_m01_code(I) = SQL_Rd.GetSqlInt16(0).Value
            lc_m01_name(I) = SQL_Rd.GetSqlString(1).Value
        Loop
        SQL_Rd.Close()
        SQL_Cmd.Dispose()

    End Sub

    ''' <summary>
    ''' Same count-then-fill pattern as Read_m01_grade, filtered on m02_valid=0 for classes.
    ''' </summary>
    Private Sub Read_m02_class(ByRef SQL_Con As SqlConnection)

        Dim CmdTxt As String
        Dim SQL_Cmd As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim I As Integer

        CmdTxt = "SELECT count(m02_code) " & _
                 "FROM m02_class " & _
                 "WHERE m02_valid=0"

        SQL_Cmd = New SqlCommand(CmdTxt, SQL_Con)
        SQL_Rd = SQL_Cmd.ExecuteReader
        If SQL_Rd.Read Then
            lc_m02_NMAX = SQL_Rd.GetSqlInt32(0).Value
        Else
            lc_m02_NMAX = 0
        End If
        SQL_Rd.Close()
        SQL_Cmd.Dispose()

        ReDim lc_m02_code(lc_m02_NMAX)
        ReDim lc_m02_name(lc_m02_NMAX)

        CmdTxt = "SELECT m02_code,m02_name " & _
                 "FROM m02_class " & _
                 "WHERE m02_valid=0 " & _
                 "ORDER BY m02_code"

        SQL_Cmd = New SqlCommand(CmdTxt, SQL_Con)
        SQL_Rd = SQL_Cmd.ExecuteReader

        lc_m02_code(0) = -1
        lc_m02_name(0) = "何もしない"

        I = 0
        Do While SQL_Rd.Read
            I = I + 1
            lc_m02_code(I) = SQL_Rd.GetSqlInt16(0).Value
            lc_m02_name(I) = SQL_Rd.GetSqlString(1).Value
        Loop
        SQL_Rd.Close()
        SQL_Cmd.Dispose()

    End Sub

    ''' <summary>
    ''' Same count-then-fill pattern, but with no validity filter: every authorization group is
    ''' listed. It also keeps m14_sumflg, which is later copied into d01_sumflg. The sentinel slot's
    ''' sumflg stays 0 and is never used, because only indexes of 1 or more are read.
    ''' </summary>
    Private Sub Read_m14_authuser(ByRef SQL_Con As SqlConnection)

        Dim CmdTxt As String
        Dim SQL_Cmd As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim I As Integer

        CmdTxt = "SELECT count( m14_code ) " & _
                 "FROM m14_authuser"

        SQL_Cmd = New SqlCommand(CmdTxt, SQL_Con)
        SQL_Rd = SQL_Cmd.ExecuteReader
        If SQL_Rd.Read Then
            lc_m14_NMAX = SQL_Rd.GetSqlInt32(0).Value
        Else
            lc_m14_NMAX = 0
        End If
        SQL_Rd.Close()
        SQL_Cmd.Dispose()

        ReDim lc_m14_code(lc_m14_NMAX)
        ReDim lc_m14_name(lc_m14_NMAX)
        ReDim lc_m14_sumflg(lc_m14_NMAX)

        CmdTxt = "SELECT m14_code,m14_name,m14_sumflg " & _
                 "FROM m14_authuser " & _
                 "ORDER BY m14_code"

        SQL_Cmd = New SqlCommand(CmdTxt, SQL_Con)
        SQL_Rd = SQL_Cmd.ExecuteReader
        I = 0
        lc_m14_code(I) = -1
        lc_m14_name(I) = "何もしない"
        Do While SQL_Rd.Read
            I = I + 1
            lc_m14_code(I) = SQL_Rd.GetSqlInt16(0).Value
            lc_m14_name(I) = SQL_Rd.GetSqlString(1).Value

            lc_m14_sumflg(I) = CInt(SQL_Rd.GetSqlInt16(2).Value)

        Loop
        SQL_Rd.Close()
        SQL_Cmd.Dispose()

    End Sub

    ''' <summary>
    ''' Loads the name array as combo items so that SelectedIndex equals the array index, and starts
    ''' on "do nothing".
    ''' </summary>
    Private Sub Setup_m01()
        cb_m01.Items.Clear()
        cb_m01.Items.AddRange(lc_m01_name)
        cb_m01.SelectedIndex = 0
    End Sub

    Private Sub Setup_m02()
        cb_m02.Items.Clear()
        cb_m02.Items.AddRange(lc_m02_name)
        cb_m02.SelectedIndex = 0
    End Sub

    Private Sub Setup_m14()
        cb_m14.Items.Clear()
        cb_m14.Items.AddRange(lc_m14_name)
        cb_m14.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Item positions matter: Get_code_sex_index turns index 1 "unknown", 2 "male" and 3 "female"
    ''' into stored codes 0, 1 and 2.
    ''' </summary>
    Private Sub Setup_m22_sex()
        cb_Sex.Items.Clear()
        cb_Sex.Items.Add("何もしない")
        cb_Sex.Items.Add("不明")
        cb_Sex.Items.Add("男")
        cb_Sex.Items.Add("女")
        cb_Sex.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Index 1 "valid" maps to validflg 0 and index 2 "invalid" to 1. Choosing index 2 also
    ''' triggers the reservation invalidation in bt_ModGo_Click.
    ''' </summary>
    Private Sub Setup_m22_vld()
        cb_Vld.Items.Clear()
        cb_Vld.Items.Add("何もしない")
        cb_Vld.Items.Add("有効")
        cb_Vld.Items.Add("無効")
        cb_Vld.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Index 1 "enrolled" maps to graduationflg 0 and index 2 "not enrolled" to 1. Index 2 also
    ''' triggers the reservation invalidation.
    ''' </summary>
    Private Sub Setup_m22_grd()
        cb_Grd.Items.Clear()
        cb_Grd.Items.Add("何もしない")
        cb_Grd.Items.Add("在学")
        cb_Grd.Items.Add("在学でない")
        cb_Grd.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Returns -1 for index 0 or any out-of-range index; callers only call it when the index is at
    ''' least 1.
    ''' </summary>
    Private Function Get_code_sex_index(ByVal Idx As Integer) As Integer
        If Idx = 1 Then
            Get_code_sex_index = 0
        ElseIf Idx = 2 Then
            Get_code_sex_index = 1
        ElseIf Idx = 3 Then
            Get_code_sex_index = 2
        Else
            Get_code_sex_index = -1
        End If
    End Function

    Private Function Get_code_vld_index(ByVal Idx As Integer) As Integer
        If Idx = 1 Then
            Get_code_vld_index = 0
        ElseIf Idx = 2 Then
            Get_code_vld_index = 1
        Else
            Get_code_vld_index = -1
        End If
    End Function

    Private Function Get_code_grd_index(ByVal Idx As Integer) As Integer
        If Idx = 1 Then
            Get_code_grd_index = 0
        ElseIf Idx = 2 Then
            Get_code_grd_index = 1
        Else
            Get_code_grd_index = -1
        End If
    End Function

    ''' <summary>
    ''' Works out the current fiscal year, which starts in April, then labels three radio buttons
    ''' with next, current and previous fiscal year. Example: on 2025-02-10 the month is below 4, so
    ''' the base year is 2024, giving EntranceDay1=2025, EntranceDay2=2024 and EntranceDay4=2023.
    ''' </summary>
    Private Sub Setup_EntranceDay()

        Dim Dt As Date = Today
        Dim iYear As Integer
        Dim iMonth As Integer

        iYear = Dt.Year
        iMonth = Dt.Month
        If iMonth < 4 Then
            iYear = iYear - 1
        End If

        iYear = iYear + 1
        EntranceDay1_yyyy = iYear

        iYear = iYear - 1
        EntranceDay2_yyyy = iYear

        iYear = iYear - 1
        EntranceDay4_yyyy = iYear

        rb_EntranceDay4.Text = "登録年度は" & Wareki(EntranceDay4_yyyy) & _
                                "年度(" & EntranceDay4_yyyy.ToString & "/04)"
        rb_EntranceDay2.Text = "登録年度は" & Wareki(EntranceDay2_yyyy) & _
                                "年度(" & EntranceDay2_yyyy.ToString & "/04)"
        rb_EntranceDay1.Text = "登録年度は" & Wareki(EntranceDay1_yyyy) & _
                                "年度(" & EntranceDay1_yyyy.ToString & "/04)"

    End Sub

    ''' <summary>
    ''' Same fiscal-year arithmetic as Setup_EntranceDay, in reverse naming. On 2025-02-10 this
    ''' gives StartDay4=2025, StartDay3=2024 and StartDay2=2023. Each label says changes apply to
    ''' records from April 1 of that year onward.
    ''' </summary>
    Private Sub Setup_StartDay()

        Dim Dt As Date = Today
        Dim iYear As Integer
        Dim iMonth As Integer

        iYear = Dt.Year
        iMonth = Dt.Month
        If iMonth < 4 Then
            iYear = iYear - 1
        End If

        iYear = iYear + 1
        StartDay4_yyyy = iYear

        iYear = iYear - 1
        StartDay3_yyyy = iYear

        iYear = iYear - 1
        StartDay2_yyyy = iYear

        rb_StartDay4.Text = "実績への適用は" & Wareki(StartDay4_yyyy) & _
                                "年度(" & StartDay4_yyyy.ToString & "/04)以後に適用"
        rb_StartDay3.Text = "実績への適用は" & Wareki(StartDay3_yyyy) & _
                                "年度(" & StartDay3_yyyy.ToString & "/04)以後に適用"
        rb_StartDay2.Text = "実績への適用は" & Wareki(StartDay2_yyyy) & _
                                "年度(" & StartDay2_yyyy.ToString & "/04)以後に適用"

    End Sub

    ''' <summary>
    ''' Reads all three tables on one connection that is closed in Finally even if a read throws.
    ''' The combos are filled only after the arrays exist.
    ''' </summary>
    Private Sub Init2()

        Dim SQL_Con As SqlConnection

        SQL_Con = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        Try
            Call Read_m01_grade(SQL_Con)
            Call Read_m02_class(SQL_Con)
            Call Read_m14_authuser(SQL_Con)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try


        Call Setup_m01()
        Call Setup_m02()
        Call Setup_m14()
        Call Setup_m22_sex()
        Call Setup_m22_vld()
        Call Setup_m22_grd()
        Call Setup_EntranceDay()
        Call Setup_StartDay()

    End Sub

    ''' <summary>
    ''' Stores the caller's user-code array and count, and pre-fills the "original text" box used by
    ''' the search-and-replace info mode. It then loads all lists.
    ''' </summary>
    Public Sub New(ByRef UsrCod() As String, ByVal UserCount As Integer, ByVal m22_info_org As String)

        '
        ' Windows フォーム デザイナに必要
        '
        InitializeComponent()

        l_UsrCod = UsrCod
        l_UserCount = UserCount

        i_m22_info_org.Text = m22_info_org
        Call Init2()

    End Sub

    ''' <summary>
    ''' Only builds the form controls. No lists or user codes are loaded, so l_UserCount stays 0 and
    ''' a confirmed update would loop over no users.
    ''' </summary>
    Public Sub New()

        '
        ' Windows フォーム デザイナに必要
        '
        InitializeComponent()

    End Sub

    Private Sub bt_Can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Can.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds each SET clause as a string of ", col=value" pieces, strips the leading comma with
    ''' Mid(...,2), and ends it with WHERE or AND so the per-user condition can be appended inside
    ''' the loop. An empty string means that table is left alone.
    ''' </summary>
    Private Sub bt_ModGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ModGo.Click

        Dim SQL_Con As SqlConnection
        Dim SQL_Cmd As SqlCommand
        Dim CmdTxt As String
        Dim CmdTxt_m22 As String
        Dim CmdTxt_d03 As String
        Dim CmdTxt_d01 As String
        Dim CmdTxt_d02 As String
        Dim StartDay As String
        Dim Idx As Integer

        Dim m22_info_org As String = ""
        Dim m22_info_new As String = ""

        ' Picks the cutoff timestamp for the history tables. If several radio buttons could be
        ' checked, the last check wins: StartDay4 over StartDay3 over StartDay2.
        StartDay = StartDay1_yyyy.ToString & "/04/01" & " 00:00:00"
        If rb_StartDay2.Checked Then
            StartDay = StartDay2_yyyy.ToString & "/04/01" & " 00:00:00"
        End If

        If rb_StartDay3.Checked Then
            StartDay = StartDay3_yyyy.ToString & "/04/01" & " 00:00:00"
        End If

        If rb_StartDay4.Checked Then
            StartDay = StartDay4_yyyy.ToString & "/04/01" & " 00:00:00"
        End If

        CmdTxt_m22 = ""

        If cb_m01.SelectedIndex >= 1 Then
            CmdTxt_m22 = CmdTxt_m22 & ",m22_m01_code     =" & lc_m01_code(cb_m01.SelectedIndex).ToString
        End If

        If cb_m02.SelectedIndex >= 1 Then
            CmdTxt_m22 = CmdTxt_m22 & ",m22_m02_code     =" & lc_m02_code(cb_m02.SelectedIndex).ToString
        End If

        If cb_Sex.SelectedIndex >= 1 Then
            CmdTxt_m22 = CmdTxt_m22 & ",m22_sex          =" & Get_code_sex_index(cb_Sex.SelectedIndex).ToString
        End If

        If cb_Grd.SelectedIndex >= 1 Then
            CmdTxt_m22 = CmdTxt_m22 & ",m22_graduationflg=" & Get_code_grd_index(cb_Grd.SelectedIndex).ToString
        End If

        If cb_Vld.SelectedIndex >= 1 Then
            CmdTxt_m22 = CmdTxt_m22 & ",m22_validflg     =" & Get_code_vld_index(cb_Vld.SelectedIndex).ToString
        End If

        If cb_m14.SelectedIndex >= 1 Then
            CmdTxt_m22 = CmdTxt_m22 & ",m22_m14_code=" & lc_m14_code(cb_m14.SelectedIndex).ToString
        End If

        ' rb_m22_info0 means leave m22_info unchanged. Both texts are narrowed from full-width to
        ' half-width before use. Modes 1 to 4 overwrite, prepend, replace a substring, or append,
        ' and each result is cut to 199 characters by LEFT.
        If rb_m22_info0.Checked = False Then

            m22_info_org = StrConv(i_m22_info_org.Text, VbStrConv.Narrow)
            m22_info_new = StrConv(i_m22_info.Text, VbStrConv.Narrow)

            If rb_m22_info1.Checked Then
                CmdTxt_m22 = CmdTxt_m22 & ",m22_info=LEFT(@m22_info_new,199)"
            End If
            If rb_m22_info2.Checked Then
                CmdTxt_m22 = CmdTxt_m22 & ",m22_info=LEFT(@m22_info_new+m22_info,199)"
            End If
            If rb_m22_info3.Checked Then
                CmdTxt_m22 = CmdTxt_m22 & ",m22_info=LEFT(REPLACE(m22_info,@m22_info_org,@m22_info_new),199)"
            End If
            If rb_m22_info4.Checked Then
                CmdTxt_m22 = CmdTxt_m22 & ",m22_info=LEFT(m22_info+@m22_info_new,199)"
            End If
        End If

        ' Sets m22_update to April 1 of the chosen registration year; if no EntranceDay button is
        ' checked, the column is not touched.
        If rb_EntranceDay1.Checked Then
            CmdTxt_m22 = CmdTxt_m22 & ",m22_update" & "=" & "'" & EntranceDay1_yyyy.ToString & "/04/01" & " 00:00:00'"
        End If

        If rb_EntranceDay2.Checked Then
            CmdTxt_m22 = CmdTxt_m22 & ",m22_update" & "=" & "'" & EntranceDay2_yyyy.ToString & "/04/01" & " 00:00:00'"
        End If

        If rb_EntranceDay4.Checked Then
            CmdTxt_m22 = CmdTxt_m22 & ",m22_update" & "=" & "'" & EntranceDay4_yyyy.ToString & "/04/01" & " 00:00:00'"
        End If

        ' Any non-empty clause starts with a comma, so a length above 1 means at least one field
        ' was chosen.
        If CmdTxt_m22.Length > 1 Then
            CmdTxt_m22 = "UPDATE m22_user SET " & Mid(CmdTxt_m22, 2) & " WHERE"
        End If

        If CmdTxt_m22.Length > 1 Then
            If MessageBox.Show("本当に修正しますか？", "修正確認", MessageBoxButtons.YesNo) = vbYes Then

                CmdTxt_d03 = ""
                ' Marking a user as not enrolled or invalid also sets d03_valid=1 on their
                ' reservations dated on or after the cutoff. Reservations are otherwise not
                ' changed.
                If cb_Grd.SelectedIndex = 2 Or cb_Vld.SelectedIndex = 2 Then
                    CmdTxt_d03 = CmdTxt_d03 & "UPDATE d03_reserve SET d03_valid=1" & " WHERE d03_reserveday>='" & StartDay & "' AND"
                End If

                ' Lending rows get the same grade, class, sex and group changes as m22_user, plus
                ' the group's sumflg. Info, status and registration year are not copied.
                CmdTxt_d01 = ""
                If cb_m01.SelectedIndex >= 1 Then
                    CmdTxt_d01 = CmdTxt_d01 & ",d01_m01_code     =" & lc_m01_code(cb_m01.SelectedIndex).ToString
                End If
                If cb_m02.SelectedIndex >= 1 Then
                    CmdTxt_d01 = CmdTxt_d01 & ",d01_m02_code     =" & lc_m02_code(cb_m02.SelectedIndex).ToString
                End If
                If cb_Sex.SelectedIndex >= 1 Then
                    CmdTxt_d01 = CmdTxt_d01 & ",d01_sex          =" & Get_code_sex_index(cb_Sex.SelectedIndex).ToString
                End If
                If cb_m14.SelectedIndex >= 1 Then
                    CmdTxt_d01 = CmdTxt_d01 & ",d01_m14_code=" & lc_m14_code(cb_m14.SelectedIndex).ToString
                    CmdTxt_d01 = CmdTxt_d01 & ",d01_sumflg=" & lc_m14_sumflg(cb_m14.SelectedIndex).ToString
                End If
                If CmdTxt_d01.Length > 1 Then
                    CmdTxt_d01 = "Update d01_lend SET " & Mid(CmdTxt_d01, 2) & " WHERE d01_lenddaytime>='" & StartDay & "' AND"
                End If

                ' Return rows take only grade, class and sex, not the authorization group.
                CmdTxt_d02 = ""
                If cb_m01.SelectedIndex >= 1 Then
                    CmdTxt_d02 = CmdTxt_d02 & ",d02_m01_code     =" & lc_m01_code(cb_m01.SelectedIndex).ToString
                End If
                If cb_m02.SelectedIndex >= 1 Then
                    CmdTxt_d02 = CmdTxt_d02 & ",d02_m02_code     =" & lc_m02_code(cb_m02.SelectedIndex).ToString
                End If
                If cb_Sex.SelectedIndex >= 1 Then
                    CmdTxt_d02 = CmdTxt_d02 & ",d02_sex          =" & Get_code_sex_index(cb_Sex.SelectedIndex).ToString
                End If
                If CmdTxt_d02.Length > 1 Then
                    CmdTxt_d02 = "Update d02_return SET " & Mid(CmdTxt_d02, 2) & " WHERE d02_returnday>='" & StartDay & "' AND"
                End If

                SQL_Con = New SqlConnection(DB_Sql_Cons)
                SQL_Con.Open()
                SQL_Cmd = Nothing

                Try
                ' For each user, up to four statements run one after another on the same
                ' connection. They are not wrapped in a transaction, so an exception midway leaves
                ' earlier users and tables already updated. Both info parameters are added even
                ' when the SET clause does not use them.
                For Idx = 1 To l_UserCount
                    CmdTxt = CmdTxt_m22 & " m22_code=@m22_code"
                    SQL_Cmd = New SqlCommand(CmdTxt, SQL_Con)
                    SQL_Cmd.Parameters.AddWithValue("@m22_code", l_UsrCod(Idx))
                    SQL_Cmd.Parameters.AddWithValue("@m22_info_org", m22_info_org)
                    SQL_Cmd.Parameters.AddWithValue("@m22_info_new", m22_info_new)
                    SQL_Cmd.ExecuteNonQuery()
                    SQL_Cmd.Dispose()

                    If CmdTxt_d03.Length > 1 Then
                        CmdTxt = CmdTxt_d03 & " d03_m22_code=@m22_code"
                        SQL_Cmd = New SqlCommand(CmdTxt, SQL_Con)
                        SQL_Cmd.Parameters.AddWithValue("@m22_code", l_UsrCod(Idx))
                        SQL_Cmd.ExecuteNonQuery()
                        SQL_Cmd.Dispose()
                    End If

                    If CmdTxt_d01.Length > 1 Then
                        CmdTxt = CmdTxt_d01 & " d01_m22_code=@m22_code"
                        SQL_Cmd = New SqlCommand(CmdTxt, SQL_Con)
                        SQL_Cmd.Parameters.AddWithValue("@m22_code", l_UsrCod(Idx))
                        SQL_Cmd.ExecuteNonQuery()
                        SQL_Cmd.Dispose()
                    End If

                    If CmdTxt_d02.Length > 1 Then
                        CmdTxt = CmdTxt_d02 & " d02_m22_code=@m22_code"
                        SQL_Cmd = New SqlCommand(CmdTxt, SQL_Con)
                        SQL_Cmd.Parameters.AddWithValue("@m22_code", l_UsrCod(Idx))
                        SQL_Cmd.ExecuteNonQuery()
                        SQL_Cmd.Dispose()
                    End If

                Next Idx

                Finally
                    ' Disposes the last command if an exception interrupted the loop before its
                    ' own Dispose, then releases the connection.
                    If SQL_Cmd IsNot Nothing Then SQL_Cmd.Dispose()
                    SQL_Con.Close()
                    SQL_Con.Dispose()
                End Try

                MsgBox("修正を完了しました。")
                Me.Close()

            End If
        Else
            ' Reached when every combo is on "do nothing", the info mode is unchanged and no
            ' registration year is chosen.
            MsgBox("修正する項目がありません。")
        End If

    End Sub

End Class
