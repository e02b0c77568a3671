' Lists the SQL servers that can be reached, lets the user pick one and enter a library code and
' password, and reports the result through SelectFlag and PswdOk once the form closes. Each edit
' to either box runs Check_Gakkouid_Password, which enables OK only when the password equals
' MakePassword of the code. The test button reads the stored code and password from the chosen
' server's m13_library table. It fills both boxes when a key built from them appears in the
' configured key list.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib
Imports SQLDMO

Public Class SelectDB

    ''' <summary>
    ''' Set to 1 by OK and 2 by Cancel; it keeps its default 0 if the form is closed any other way.
    ''' </summary>
    Friend SelectFlag As Integer
    ''' <summary>
    ''' Holds the result of the most recent check, so callers read it after the form closes.
    ''' </summary>
    Friend PswdOk As Boolean = False
    Private msg As Label

    Private Sub Init2()
        i_serverList.Visible = False
        t_sqlmsg.Text = "データベースを検索中です。"
        t_sqlmsg.Visible = True
        ' Lets the "searching" message paint before the server enumeration runs on the UI thread.
        System.Windows.Forms.Application.DoEvents()
        '   接続サーバー一覧の表示
        Dim serverList As ArrayList = ListAvailableSQLServers(msg)
        Dim ServerName As String
        For Each ServerName In serverList
            i_serverList.Items.AddRange(New Object() {ServerName})
        Next
        t_sqlmsg.Text = "データベースを選択してください。"
        i_serverList.Visible = True
        If (TryModeFlag = True) Then pnl_TryMode.Visible = True
    End Sub

    Public Sub New(ByRef msg_w As Label)
        Me.InitializeComponent()
        Me.msg = msg_w
        Init2()
    End Sub

    Private Sub SelOk_Click(sender As Object, e As EventArgs) Handles SelOk.Click
        SelectFlag = 1
        ' Uppercases and strips everything but digits and letters, so "12ab-c" is stored as
        ' "12ABC".
        i_lib_code.Text = Regex.Replace(i_lib_code.Text.ToUpper, "[^0-9A-Z]", "")
        i_lib_pswd.Text = Regex.Replace(i_lib_pswd.Text.ToUpper, "[^0-9A-Z]", "")
        Me.Close()
    End Sub

    Private Sub SelCan_Click(sender As Object, e As EventArgs) Handles SelCan.Click
        SelectFlag = 2
        Me.Close()
    End Sub
    '***********
    '   図書館コードとパスワードチェック
    '***********
    Private Sub Check_Gakkouid_Password()
        PswdOk = False
        ' Until the code has at least 10 characters and the password exactly 16, OK stays disabled
        ' and no error is shown, so partial typing never flags an error.
        If ((i_lib_code.Text.Length >= 10) And (i_lib_pswd.Text.Length = 16)) Then
            Dim pswd As String = MakePassword(i_lib_code.Text)
            If (pswd = Regex.Replace(i_lib_pswd.Text.ToUpper, "[^0-9A-Z]", "")) Then
                l_PwdErr.Visible = False
                SelOk.Enabled = True
                PswdOk = True
            Else
                l_PwdErr.Visible = True
                SelOk.Enabled = False
            End If
        Else
            l_PwdErr.Visible = False
            SelOk.Enabled = False
        End If
        ' Any edit hides the fill result labels because they no longer describe the current text.
        l_GetIdPwOk.Visible = False
        l_GetIdPwNg.Visible = False
    End Sub

    Private Sub i_lib_code_KeyPress(sender As Object, e As KeyPressEventArgs) Handles i_lib_code.KeyPress
        ' Rejects every key by default, then lets through only digits and backspace (Chr(8)).
        e.Handled = True
        If ((e.KeyChar >= "0"c) And (e.KeyChar <= "9"c)) Then
            e.Handled = False
        End If
        If (e.KeyChar = Chr(8)) Then
            e.Handled = False
        End If
    End Sub

    Private Sub i_lib_pswd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles i_lib_pswd.KeyPress
        ' Allows hex digits in either case plus backspace; the check uppercases before comparing,
        ' so "a" and "A" are treated the same.
        e.Handled = True
        If ((e.KeyChar >= "0"c) And (e.KeyChar <= "9"c)) Then
            e.Handled = False
        End If
        If ((e.KeyChar >= "A"c) And (e.KeyChar <= "F"c)) Then
            e.Handled = False
        End If
        If ((e.KeyChar >= "a"c) And (e.KeyChar <= "f"c)) Then
            e.Handled = False
        End If
        If (e.KeyChar = Chr(8)) Then
            e.Handled = False
        End If
    End Sub

    Private Sub i_lib_code_TextChanged(sender As Object, e As EventArgs) Handles i_lib_code.TextChanged
        Check_Gakkouid_Password()
    End Sub

    Private Sub i_lib_pswd_TextChanged(sender As Object, e As EventArgs) Handles i_lib_pswd.TextChanged
        Check_Gakkouid_Password()
    End Sub

    Private Sub bt_TestDb_Click(sender As Object, e As EventArgs) Handles bt_TestDb.Click
        Dim SqlCon As SqlConnection = Nothing
        Dim SqlCmd As SqlCommand = Nothing
        Dim FoundFile As Boolean = False
        Dim temp As String
        Dim Gakkou_id As String = ""
        Dim Gakkou_pswd As String = ""
        Dim sr As SqlDataReader = Nothing
        Dim sqlst As String
        Dim KeyCode As String

        ' Entries are separated by ";" and the first ":" field of each is a key. An empty setting
        ' still yields one empty element, hence the length test on keys(0).
        Dim keys() As String = Split(ConfigVar.GetPasswordKeys, ";")
        If ((keys.Length > 0) And (keys(0).Length > 0)) Then
            Dim csb As String = DbConnectionStringServer(i_serverList.Text, DB_Sql_Con_Db, TryModeFlag, 5)
            Try
                SqlCon = New SqlConnection(csb)
                SqlCon.Open()
                sqlst = "SELECT m13_code,m13_password FROM m13_library"
                SqlCmd = New SqlCommand(sqlst, SqlCon)
                sr = SqlCmd.ExecuteReader()
                ' Only the first row of m13_library is used.
                If sr.Read() Then
                    Gakkou_id = sr.GetSqlString(0).Value
                    Gakkou_pswd = sr.GetSqlString(1).Value
                End If
                sr.Close()
                SqlCon.Close()
            Catch ex As Exception
            Finally
                ' The connection is disposed on both paths; a failure leaves Gakkou_id empty, so
                ' the key lookup is skipped and the NG label appears.
                If (Not IsNothing(SqlCon)) Then
                    SqlCon.Dispose()
                End If
            End Try
            If (Gakkou_id.Length > 0) Then
                ' KeyCode is compared after this call with each entry's first field. A match sets
                ' both boxes, and their TextChanged handlers rerun the password check.
                PasswordKeys_make(Gakkou_id, Gakkou_pswd, ConfigVar.Cl_NAME, i_serverList.Text, KeyCode)
                For Each temp In keys
                    Dim ar() As String = Split(temp, ":")
                    If (KeyCode = ar(0)) Then
                        i_lib_code.Text = Gakkou_id
                        i_lib_pswd.Text = Gakkou_pswd
                        FoundFile = True
                    End If
                Next
            End If
        Else
            MsgBox("このパソコンに「図書館コード」「パスワード」の登録はありません。", MsgBoxStyle.OkOnly, "設定ファイル")
        End If

        ' Places both result labels where the error label sits, so the three share one spot.
        l_GetIdPwOk.Location = l_PwdErr.Location
        l_GetIdPwNg.Location = l_PwdErr.Location

        If (FoundFile = True) Then
            l_PwdErr.Visible = False
            l_GetIdPwOk.Visible = True
            l_GetIdPwNg.Visible = False
        Else
            l_PwdErr.Visible = False
            l_GetIdPwOk.Visible = False
            l_GetIdPwNg.Visible = True
        End If

    End Sub

    Private Sub SelectDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' When the code box already has text before the form shows, the OK button state is made to
        ' match it.
        If (i_lib_code.Text.Length > 0) Then
            Check_Gakkouid_Password()
        End If
    End Sub

    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click

    End Sub
End Class
