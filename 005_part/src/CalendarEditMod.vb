' Edits one row of m11b_special, or creates one, through a form whose two combo boxes are filled
' before the row is read. The constructor that takes a code runs Init2. Init2 loads the
' m11_special list into arrays, turns it into 《code》name combo items, reads the row into the SP_
' fields and shows them. Combo and checkbox events keep the SP_ fields in step with the controls.
' The change button writes the m11 code, name and priority back, then closes with modify set. A
' start date before 1800 marks a row with no period assigned, and only such rows can be deleted.
Option Strict Off
Option Explicit On
Imports JboxV5R2_Lib'V5.0.0.6
Imports System.Data.SqlClient

Public Class CalendarEditMod
    ''' <summary>
    ''' Set to True once the row was written or deleted, so the code that opened the form can tell a
    ''' change from a cancel.
    ''' </summary>
    Friend modify As Boolean = False
    ''' <summary>
    ''' Code of the row being edited; zero or less means a new row is created on save, and its code
    ''' is shown as automatic.
    ''' </summary>
    Private in_m11b_code As Integer
    Private Const m11b_priority_MAX As Integer = 10 '優先度最大
    Private Const m11_code_MAX As Integer = 1000
    ''' <summary>
    ''' Parallel arrays with MAX+1 slots filled from m11_special; the first code that is zero or
    ''' less ends the list, and the loader never fills the last slot, so the list is always
    ''' terminated.
    ''' </summary>
    Private m11_code_list(m11_code_MAX) As Integer
    Private m11_name_list(m11_code_MAX) As String
    ''' <summary>
    ''' In-memory copy of the edited m11b_special row; SP_cod2 is the chosen m11 code, and SP_nam2
    ''' is that code's name taken from the combo item, shown when the row keeps no name of its own.
    ''' </summary>
    Private SP_code As Integer = 0
    Private SP_cod2 As Integer = 0
    Private SP_name As String = ""
    Private SP_nam2 As String = ""
    Private SP_dt_s As String = ""
    Private SP_dt_e As String = ""
    Private SP_prio As Integer = 0
    Private SP_retf As Integer = 0
    Private SP_retd As String = ""

    Private Sub Init2()
        Dim SQL_Con As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Try

        ' The combo boxes must be filled before the row is read, because SpecialDataGet2 looks up
        ' the m11 name among the combo items.
        Read_m11_special(SQL_Con)
        Setup_cb_m11b_m11_code()
        Setup_cb_m11b_priority()

        l_Bt_detete.Visible = False

        If (in_m11b_code > 0) Then
            l_m11b_code.Text = in_m11b_code.ToString
            Bt_delete.Visible = True

            Call SpecialDataGet2(SQL_Con, in_m11b_code)

            ' String comparison against the 1800 sentinel; a row whose start date sorts before it
            ' has no period and may be deleted, otherwise the button is disabled and a label is
            ' shown.
            If (SP_dt_s < "1800/01/01/") Then
                Bt_delete.Enabled = True
            Else
                Bt_delete.Enabled = False
                l_Bt_detete.Visible = True
            End If
        Else
            Bt_mod.Text = "作成"
            l_m11b_code.Text = "自動"
        End If

        ' An empty stored name means the m11 name is used, so the text box is locked and the
        ' checkbox is ticked.
        If (SP_name.Length = 0) Then
            i_m11b_name.ReadOnly = True
            cb_use_m10_name.Checked = True
        Else
            i_m11b_name.ReadOnly = False
            cb_use_m10_name.Checked = False
        End If

        Call Disp_m11b_special()

        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub
    Private Sub Read_m11_special(ByRef SQL_Con As SqlConnection)
        Dim IDX As Integer
        Dim cmdTxt As String
        Dim SQL_Cmd As SqlCommand
        Dim SQL_DR As SqlDataReader

        ' Only the codes are cleared; the names keep old values, which cannot show because a zero
        ' code ends the list.
        For IDX = 0 To m11_code_MAX
            m11_code_list(IDX) = 0
        Next IDX

        'm11_special
        cmdTxt = "SELECT m11_code,m11_name FROM m11_special ORDER BY m11_code"
        SQL_Cmd = New SqlCommand(cmdTxt, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()

        IDX = 0
        Do While (SQL_DR.Read)
            ' Stops at index MAX, so slot MAX stays zero as the terminator.
            If (m11_code_MAX <= IDX) Then
                Exit Do
            End If

            m11_code_list(IDX) = SQL_DR.GetSqlInt32(0).Value
            m11_name_list(IDX) = SQL_DR.GetSqlString(1).Value

            ' A row with a code of zero or less does not advance the index and is overwritten by
            ' the next row; for example, codes 3, 0, 7 fill slots 0 and 1 with 3 and 7.
            If (0 < m11_code_list(IDX)) Then
                IDX += 1
            End If
        Loop ' While (SQL_DR.Read)

        SQL_DR.Close()
        SQL_Cmd.Dispose()
    End Sub 'Private Sub Read_m11_special()
    Private Sub Setup_cb_m11b_m11_code()
        Dim IDX As Integer
        cb_m11b_m11_code.Items.Clear()
        For IDX = 0 To m11_code_MAX
            If (m11_code_list(IDX) <= 0) Then
                Exit For
            End If
            ' The 《code》name item text is parsed back by the regex in
            ' GetIdxStr_m11b_m11_code_select, SpecialDataGet2 and the selection handler. Selecting
            ' index 0 raises the selection event, which sets SP_cod2 to the first code.
            cb_m11b_m11_code.Items.Add("《" & m11_code_list(IDX).ToString & "》" & m11_name_list(IDX))
            cb_m11b_m11_code.SelectedIndex = 0 '初期表示される値
        Next IDX
    End Sub 'Private Sub Setup_cb_m11b_m11_code()
    Private Sub Setup_cb_m11b_priority()
        Dim IDX As Integer
        Dim flm0 As String

        cb_m11b_priority.Items.Clear()
        For IDX = 1 To m11b_priority_MAX
            ' Pads 1 to 9 with two spaces and 10 with one, so every item is three characters wide;
            ' an item's index is its priority minus one.
            If (IDX < m11b_priority_MAX) Then
                flm0 = "  "
            Else
                flm0 = " "
            End If
            cb_m11b_priority.Items.Add(flm0 & IDX.ToString)
        Next IDX
        cb_m11b_priority.SelectedIndex = 0 '初期表示される値
    End Sub 'Private Sub Setup_cb_m11b_priority()

    Public Sub New(ByVal inp_m11b_code As Integer)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化処理を InitializeComponent() 呼び出しの後に追加します。
        in_m11b_code = inp_m11b_code
        Init2()
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#Region "Windowsフォーム デザイナでは無いForm処理"
    Private Sub Disp_m11b_special()
        Dim str_m11b_m11_code As String = ""
        ' Clamps the priority into 1..10 before selecting it; for example, 0 becomes 1 (index 0)
        ' and 12 becomes 10 (index 9).
        If (SP_prio < 1) Then
            SP_prio = 1
        End If
        If (SP_prio > m11b_priority_MAX) Then
            SP_prio = m11b_priority_MAX
        End If
        cb_m11b_priority.SelectedIndex = SP_prio - 1 '優先度設定

        If (cb_use_m10_name.Checked) Then
            i_m11b_name.Text = SP_nam2
        Else
            i_m11b_name.Text = SP_name
        End If

        ' Falls back to index 0 when SP_cod2 matches no item; a changed index raises the selection
        ' event, which copies that item's code and name into SP_cod2 and SP_nam2.
        cb_m11b_m11_code.SelectedIndex = GetIdxStr_m11b_m11_code_select(SP_cod2, str_m11b_m11_code) '特別期間設定条件の選択

        If (SP_dt_s < "1800/01/01/") Then
            l_m13_period.Text = "－"
        Else
            l_m13_period.Text = SP_dt_s & " ～ " & SP_dt_e
        End If
    End Sub 'Private Sub Disp_m11b_special()
    ''' <summary>
    ''' Scans every combo item, parses its code and name, and returns the index of the last item
    ''' whose code equals the argument, passing its name back through name. With no match it returns
    ''' 0 and leaves name empty. The name group matches word characters only, so it stops at the
    ''' first space or punctuation mark.
    ''' </summary>
    Private Function GetIdxStr_m11b_m11_code_select(ByVal code As Integer, ByRef name As String) As Integer
        name = ""
        Dim IDX As Integer
        Dim strTmp As String
        Dim mA As System.Text.RegularExpressions.Match
        Dim reg As New System.Text.RegularExpressions.Regex( _
                    "《(?<code>\w+)》(?<name>\w+)", _
                    System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        Dim selIdx As Integer = 0
        IDX = 0
        For Each strTmp In cb_m11b_m11_code.Items
            mA = reg.Match(strTmp)
            If (mA.Success) Then
                If (code = CType(mA.Groups.Item("code").ToString, Integer)) Then
                    name = mA.Groups.Item("name").ToString
                    selIdx = IDX
                End If
            End If
            IDX += 1
        Next

        Return selIdx
    End Function
    Private Sub SpecialDataGet(ByVal m13b_code As Integer)
        Dim SQL_Con As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        Call SpecialDataGet2(SQL_Con, m13b_code)

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub
    ''' <summary>
    ''' Reads the row with the given code into the SP_ fields; when no row matches, the fields keep
    ''' their earlier values.
    ''' </summary>
    Private Sub SpecialDataGet2(ByRef SQL_Con As SqlConnection, ByVal m13b_code As Integer)
        Dim cmdTxt As String
        Dim SQL_Cmd As SqlCommand
        Dim SQL_DR As SqlDataReader
        cmdTxt = _
                "SELECT m11b_code,m11b_m11_code,m11b_name," & _
                "m11b_startday,m11b_endday,m11b_priority," & _
                "m11b_returnflg,m11b_planday1,m11b_planday2,m11b_planday3 " & _
                "FROM m11b_special WHERE m11b_code=" & m13b_code.ToString
        SQL_Cmd = New SqlCommand(cmdTxt, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()

        If (SQL_DR.Read) Then
            SP_code = SQL_DR.GetSqlInt32(0).Value
            SP_cod2 = SQL_DR.GetSqlInt32(1).Value
            SP_name = SQL_DR.GetSqlString(2).Value
            SP_nam2 = ""
            ' Keeps the first ten characters of the date text, reusing the priority maximum (10)
            ' as the length.
            SP_dt_s = SQL_DR.GetSqlDateTime(3).ToString.Substring(0, m11b_priority_MAX)
            SP_dt_e = SQL_DR.GetSqlDateTime(4).ToString.Substring(0, m11b_priority_MAX)
            SP_prio = SQL_DR.GetSqlInt16(5).Value
            SP_retf = SQL_DR.GetSqlInt16(6).Value
            SP_retd = SQL_DR.GetSqlDateTime(7).ToString.Substring(0, m11b_priority_MAX)

            Dim strTmp As String
            Dim mA As System.Text.RegularExpressions.Match
            Dim reg As New System.Text.RegularExpressions.Regex( _
            "《(?<code>\w+)》(?<name>\w+)", _
            System.Text.RegularExpressions.RegexOptions.IgnoreCase)

            ' Resolves the m11 name from the combo items, so the combo must already be filled.
            For Each strTmp In cb_m11b_m11_code.Items
                mA = reg.Match(strTmp)
                If (mA.Success) Then
                    If (CType(mA.Groups.Item("code").ToString, Integer) = SP_cod2) Then
                        SP_nam2 = mA.Groups.Item("name").ToString
                    End If
                End If
            Next

        End If
        SQL_DR.Close()
    End Sub
    Private Sub SpecialDataWrite()
        Dim SQL_Con As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Try
        ' A new row is first inserted with only its code, so the UPDATE in SpecialDataWrite2 can
        ' fill it the same way as an existing row.
        If (in_m11b_code < 1) Then
            '新規追加
            SP_code = New_m11b_code(SQL_Con)
        End If
        ' When ticked, the row stores an empty name and the m11 name is shown instead.
        If (cb_use_m10_name.Checked) Then
            SP_name = ""
        Else
            SP_name = CvIMEv1.StrToZenkakuL(i_m11b_name.Text, 18)
        End If
        Call SpecialDataWrite2(SQL_Con)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub
    Private Sub SpecialDataWrite2(ByRef SQL_Con As SqlConnection)
        Dim cmdTxt As String
        Dim SQL_Cmd As SqlCommand
        ' Writes back only the m11 code, name and priority, leaving dates and plan days as stored;
        ' the name goes through a parameter, while the numeric values are concatenated.
        cmdTxt = _
            "UPDATE m11b_special SET " & _
            "m11b_m11_code=" & SP_cod2.ToString & "," & _
            "m11b_name=@m11b_name," & _
            "m11b_priority=" & SP_prio.ToString & " " & _
            "WHERE m11b_code=" & SP_code.ToString
        SQL_Cmd = New SqlCommand(cmdTxt, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m11b_name", SP_name)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
    End Sub
    Private Function New_m11b_code(ByRef SQL_Con As SqlConnection) As Integer
        Dim rtn_m11b_code As Integer
        Dim cmdTxt As String
        Dim SQL_Cmd As SqlCommand
        Dim SQL_DR As SqlDataReader


        ' The transaction spans reading the highest code and inserting the next one, so the insert
        ' is undone if either step fails.
        SQL_Cmd = New SqlCommand("BEGIN TRANSACTION", SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        Try


        '空き番号の検出を実施
        cmdTxt = "SELECT TOP 1 m11b_code FROM m11b_special ORDER BY m11b_code DESC"
        SQL_Cmd = New SqlCommand(cmdTxt, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        If (SQL_DR.Read) Then
            rtn_m11b_code = SQL_DR.GetSqlInt32(0).Value + 1
        Else
            ' An empty table starts numbering at 10; otherwise the new code is the highest code
            ' plus one, so 57 gives 58.
            rtn_m11b_code = 10
        End If

        SQL_DR.Close()
        SQL_Cmd.Dispose()

        '空き番号に新規追加
        cmdTxt = "INSERT INTO m11b_special (m11b_code)VALUES(" & rtn_m11b_code.ToString & ")"
        SQL_Cmd = New SqlCommand(cmdTxt, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_Cmd = New SqlCommand("COMMIT TRANSACTION", SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        Catch
            ' A reader left open must be closed before another command can run on the same
            ' connection; the rollback then runs only if a transaction is still open, and the
            ' error is rethrown to the caller.
            If (SQL_DR IsNot Nothing) AndAlso (Not SQL_DR.IsClosed) Then
                SQL_DR.Close()
            End If
            SQL_Cmd = New SqlCommand("IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION", SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
            Throw
        End Try

        Return rtn_m11b_code
    End Function
    Private Function SpecialDataDelete() As Boolean
        Dim rtn As Boolean = False
        Dim SQL_Con As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        rtn = SpecialDataDelete2(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()
        Return rtn
    End Function
    Private Function SpecialDataDelete2(ByRef SQL_Con As SqlConnection) As Boolean
        Dim cmdTxt As String
        Dim SQL_Cmd As SqlCommand
        ' Repeats the pre-1800 start date condition, so a row that has a period is not deleted.
        cmdTxt = "DELETE FROM m11b_special WHERE m11b_code=" & SP_code.ToString & _
                    "AND m11b_startday < '1800/01/01'"
        SQL_Cmd = New SqlCommand(cmdTxt, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        Return True
    End Function

#End Region

#Region "イベント処理"
    Private Sub Bt_mod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_mod.Click '変更
        Call SpecialDataWrite()
        ' modify is set only after the write returns; an exception leaves it False and the form
        ' open.
        modify = True
        Me.Close()
    End Sub
    Private Sub Bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_cancel.Click   'キャンセル
        Me.Close()
    End Sub
    Private Sub Bt_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_delete.Click
        If (SpecialDataDelete()) Then
            modify = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Holds the typed name while the checkbox shows the m11 name, so unticking restores it.
    ''' </summary>
    Private old_i_m11b_name As String = ""
    Private Sub cb_use_m10_name_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_use_m10_name.CheckedChanged
        If (cb_use_m10_name.Checked) Then
            ' Refreshes SP_nam2 for the current SP_cod2 before showing it (empty if no item
            ' matches), and clears SP_name so a save stores no name of its own.
            Call GetIdxStr_m11b_m11_code_select(SP_cod2, SP_nam2)
            old_i_m11b_name = i_m11b_name.Text
            SP_name = ""
            i_m11b_name.Text = SP_nam2
            i_m11b_name.ReadOnly = True
        Else
            i_m11b_name.Text = old_i_m11b_name
            i_m11b_name.ReadOnly = False
        End If
    End Sub
    Private Sub cb_m11b_priority_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_m11b_priority.SelectedIndexChanged
        ' Index 0..9 maps to priority 1..10; for example, index 4 gives 5.
        SP_prio = cb_m11b_priority.SelectedIndex + 1
    End Sub
    Private Sub cb_m11b_m11_code_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_m11b_m11_code.SelectedIndexChanged
        Me.Name = ""

        Dim strTmp As String
        Dim mA As System.Text.RegularExpressions.Match
        Dim reg As New System.Text.RegularExpressions.Regex( _
        "《(?<code>\w+)》(?<name>\w+)", _
        System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        ' Parses the selected 《code》name text back into SP_cod2 and SP_nam2; text that does not
        ' match leaves both unchanged.
        strTmp = cb_m11b_m11_code.Text
        mA = reg.Match(strTmp)
        If (mA.Success) Then
            SP_cod2 = CType(mA.Groups.Item("code").ToString, Integer)
            SP_nam2 = mA.Groups.Item("name").ToString
            If (cb_use_m10_name.Checked) Then
                i_m11b_name.Text = SP_nam2
            End If
        End If
    End Sub
#End Region

End Class
