Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports JboxV5R2_Lib
Imports JboxV5R2_Backup
Imports JboxV5R2_Lib2
Imports JboxV5R2_Init
Imports JboxV5R2_Sys700_Calendar
Imports JboxV5R2_ConfigIO


''' <summary>
''' A settings panel that tests a database server and records startup options: the server name,
''' automatic login with a default operator and password, the first menu after login, the window
''' border style and an SQL log flag file. init2 reads ConfigVar into private fields and controls,
''' then Init2_2 sets InitFin and runs a silent connection test. A successful test, which needs a
''' version row of 5, 2, 0, loads the operator list and enables the login and settings groups.
''' bt_ConfUpdate checks the chosen operator's password and writes the fields back to ConfigVar
''' before SaveConfig2. The try-mode database routines build or refill a practice database on
''' NowServer.
''' </summary>
Public Class Sys700_05
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化処理を InitializeComponent() 呼び出しの後で追加します。
        init2()
    End Sub

#End Region

#Region "個別＞サーバー＞独立"


    ''' <summary>
    ''' The list is emptied and only the current server name is shown. The TextChanged this raises
    ''' does nothing during init2, because InitFin is still False then.
    ''' </summary>
    Private Sub Setup_Select_ServerName()
        cb_ServerName.Items.Clear()
        cb_ServerName.Text = NowServer
    End Sub
    ''' <summary>
    ''' Locks every control that needs a verified server, including the save button, so settings
    ''' can't be saved against an untested name.
    ''' </summary>
    Private Sub Server_Not_Connect()
        grp_LoginAuto.Enabled = False
        grp_OtherSetup.Enabled = False
        bt_ConfUpdate.Enabled = False
    End Sub
    ''' <summary>
    ''' The order matters: operators must be loaded before the combo is filled, and the combo must
    ''' be filled before the configured default operator's name can be shown in it.
    ''' </summary>
    Private Sub Server_Connected()
        grp_LoginAuto.Enabled = True
        grp_OtherSetup.Enabled = True
        bt_ConfUpdate.Enabled = True

        Get_m18_authoperate(NowServer, DB_Sql_Con_Db)

        Setup_Select_LoginUser()
        Set_LoginUser_code(conf_defaultUser)
        Setup_LoginAuto()

        Setup_LibrarySetup()

    End Sub

    ''' <summary>
    ''' Replaced only after CheckServerConnect passes the version check. This value, not the combo
    ''' text, is what bt_ConfUpdate saves.
    ''' </summary>
    Private NowServer As String = ""
    Private ServerConnected As Boolean = False
    Private Debug_Sys200Sql_File As String = ""


    Private conf_LoginAuto As Boolean = False

    ''' <summary>
    ''' Operator code for automatic login, or -1 for none. conf_defaultUserOrg keeps the code read
    ''' at startup so a change can be detected.
    ''' </summary>
    Private conf_defaultUser As Integer = 0
    Private conf_defaultUserOrg As Integer = 0
    Private conf_MenuShow As String = ""
    Private conf_MenuShowOrg As String = ""
    ''' <summary>
    ''' Password of the operator picked in cb_LoginUser. It is compared with the typed password
    ''' before saving.
    ''' </summary>
    Private conf_password As String = ""

    '******************************************************* \Sys700_03.vbより移植
    Const w_m18_max As Integer = 400
    ''' <summary>
    ''' Parallel arrays filled by Get_m18_authoperate. Index i in each array describes the same
    ''' operator, and only the first w_m18_count entries are valid.
    ''' </summary>
    Dim w_m18_code(w_m18_max) As Integer
    Dim w_m18_name(w_m18_max) As String
    Dim w_m18_password(w_m18_max) As String
    Dim w_m18_count As Integer = 0
    ''' <summary>
    ''' Fills the parallel arrays with operators whose code is above zero, in code order. It does
    ''' nothing unless ServerConnected is already True. On a read error it shows a message and keeps
    ''' the rows read so far.
    ''' </summary>
    Private Sub Get_m18_authoperate(ByVal svnm As String, ByVal dbnm As String)

        Dim w_cnct_sv As SqlConnection = Nothing
        Dim w_cmd_sv As SqlCommand = Nothing
        Dim w_reader_sv As SqlDataReader = Nothing

        w_m18_count = 0

        If ServerConnected Then
            Try
                Dim w_cn_str As String = DbConnectionStringServer(svnm, dbnm, TryModeFlag, 10)
                w_cnct_sv = New SqlClient.SqlConnection(w_cn_str)
                w_cnct_sv.Open()

                Dim w_sql_str As String = "SELECT m18_code,m18_name,m18_password FROM m18_authoperate WHERE m18_code>0 ORDER BY m18_code"
                w_cmd_sv = New SqlCommand(w_sql_str, w_cnct_sv)
                w_reader_sv = w_cmd_sv.ExecuteReader()

                Do While w_reader_sv.Read()
                    ' Rows past the 400th are read but not stored, so the count never exceeds
                    ' w_m18_max.
                    If w_m18_count < w_m18_max Then
                        w_m18_code(w_m18_count) = w_reader_sv.GetSqlInt32(0).Value
                        w_m18_name(w_m18_count) = w_reader_sv.GetSqlString(1).Value
                        w_m18_password(w_m18_count) = w_reader_sv.GetSqlString(2).Value
                        w_m18_count += 1
                    End If
                Loop
                w_cnct_sv.Close()
            Catch ex As Exception
                MsgBox("オペレーターの読み込みに失敗しました。")
            Finally
                ' Close is skipped when an exception is thrown, so Dispose here is what releases
                ' the connection on that path.
                If w_cnct_sv IsNot Nothing Then
                    w_cnct_sv.Dispose()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows the name for code cd. If codes repeat, the last match wins. An unknown code, including
    ''' -1, leaves the combo text empty.
    ''' </summary>
    Private Sub Set_LoginUser_code(ByVal cd As Integer)
        Dim w_index As Integer
        Dim w_user_index As Integer = -1

        For w_index = 0 To w_m18_count - 1
            If w_m18_code(w_index) = cd Then
                w_user_index = w_index
            End If
        Next

        If w_user_index >= 0 Then
            cb_LoginUser.Text = w_m18_name(w_user_index)
        Else
            cb_LoginUser.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The leading empty item lets the user choose no operator. That choice maps to code -1, which
    ''' bt_ConfUpdate rejects when it differs from the original.
    ''' </summary>
    Private Sub Setup_Select_LoginUser()
        Dim w_index As Integer

        cb_LoginUser.Items.Clear()
        cb_LoginUser.Items.Add("")
        For w_index = 0 To w_m18_count - 1
            cb_LoginUser.Items.Add(w_m18_name(w_index))
        Next

    End Sub

    ''' <summary>
    ''' Returns the code of the last operator with this exact name, or -1 when no operator has it.
    ''' </summary>
    Private Function Get_m18_code_defaultUser(ByVal m18_name As String) As Integer
        Dim w_index As Integer

        Get_m18_code_defaultUser = -1

        For w_index = 0 To w_m18_count - 1
            If w_m18_name(w_index) = m18_name Then
                Get_m18_code_defaultUser = w_m18_code(w_index)
            End If
        Next
    End Function

    ''' <summary>
    ''' Sets both the code and the password from one lookup, so they always refer to the same
    ''' operator. If the name is not found, the code becomes -1 and the password is emptied.
    ''' </summary>
    Private Sub Get_m18_code_set_conf_defaultUser(ByVal m18_name As String)
        Dim w_index As Integer
        Dim sk_code As Integer = -1


        For w_index = 0 To w_m18_count - 1
            If w_m18_name(w_index) = m18_name Then
                sk_code = w_index
            End If
        Next

        If sk_code >= 0 Then
            conf_defaultUser = w_m18_code(sk_code)
            conf_password = w_m18_password(sk_code)
        Else
            conf_defaultUser = -1
            conf_password = ""
        End If
    End Sub


    ''' <summary>
    ''' The radio button and the enabled state of the login inputs both follow conf_LoginAuto.
    ''' </summary>
    Private Sub Setup_LoginAuto()

        If conf_LoginAuto = True Then
            rb_LoginAuto.Checked = True
            l_LoginUser.Enabled = True
            l_LoginPassword.Enabled = True
            cb_LoginUser.Enabled = True
            i_LoginPassword.Enabled = True
            cb_LoginMenu.Enabled = True
        Else
            rb_LoginAuth.Checked = True
            l_LoginUser.Enabled = False
            l_LoginPassword.Enabled = False
            cb_LoginUser.Enabled = False
            i_LoginPassword.Enabled = False
            cb_LoginMenu.Enabled = False
        End If

    End Sub


    Private Sub Setup_LibrarySetup()
    End Sub

    Private Sub Setup_OtherSetup()

        ' Appending "0" maps "1" to 10 and "2" to 20. Any other numeric value selects style 0, and
        ' a non-numeric value makes CInt throw.
        Select Case CInt(ConfigVar.FormBorderStyle + "0")
            Case 10
                rb_FormBorderStyle1.Checked = True
            Case 20
                rb_FormBorderStyle2.Checked = True
            Case Else
                rb_FormBorderStyle0.Checked = True
        End Select

    End Sub

    Public Sub Init2_2()
        Call Setup_Select_ServerName()
        Call Setup_OtherSetup()
        Call Setup_LoginAuto()
        ' InitFin is set only after the setup calls, so the CheckedChanged and TextChanged
        ' handlers ignore the changes made during setup.
        InitFin = True
        Call CheckServerConnect(False)
    End Sub

    ''' <summary>
    ''' Reads ConfigVar into the fields and controls, then hands over to Init2_2.
    ''' </summary>
    Private Sub init2()
        Debug_Sys200Sql_File = Application.StartupPath + "\Debug_Sys200Sql.flg"

        Stop_j23_book6_remaker()

        conf_LoginAuto = ConfigVar.isLogin

        'ログインの後の動作
        cb_LoginMenu.Items.Clear()
        cb_LoginMenu.Items.Add("貸出・返却")
        cb_LoginMenu.Items.Add("蔵書検索")
        cb_LoginMenu.Items.Add("装備処理")
        cb_LoginMenu.Items.Add("蔵書管理")

        ' With no stored menu choice, the default is "3" when the default user is "1" and "1"
        ' otherwise.
        If ConfigVar.isMenuShow.Length < 1 Then
            If ConfigVar.defaultUser = "1" Then
                ConfigVar.isMenuShow = "3"
            Else
                ConfigVar.isMenuShow = "1"
            End If
        End If

        If CInt(ConfigVar.isMenuShow) < 1 Then
            ConfigVar.isMenuShow = "1"
        End If

        ' isMenuShow is one-based, so "3" selects index 2, the third entry. Values above 4 would
        ' be outside the four items added above.
        cb_LoginMenu.SelectedIndex = CInt(ConfigVar.isMenuShow) - 1


        NowServer = ConfigVar.dbServer
        conf_LoginAuto = ConfigVar.isLogin
        ' With no stored user the code is -1, while conf_defaultUserOrg keeps its initial 0.
        If ConfigVar.defaultUser.Length > 0 Then
            conf_defaultUser = CInt(ConfigVar.defaultUser)
            conf_defaultUserOrg = conf_defaultUser
        Else
            conf_defaultUser = -1
        End If

        ' The log panel opens at startup only when the flag file already exists. InitFin is still
        ' False here, so the checkbox change does not touch the file.
        If System.IO.File.Exists(Debug_Sys200Sql_File) Then
            DispLogPnl()
        End If

        Call Init2_2()

    End Sub

#End Region

#Region "個別＞サーバー＞接続確認"
    Private Sub Sys705Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys705Menu08.Click
        ' Handlers such as cb_LoginMenu_SelectedIndexChanged write to ConfigVar directly, and
        ' LoadConfig is called before this control is disposed.
        LoadConfig()

        Me.Dispose()
    End Sub


    Private InitFin As Boolean = False

    ''' <summary>
    ''' Tests the server named in the combo by reading the version row for key 'DA'. On success it
    ''' switches NowServer and loads operators; otherwise it locks the settings. MsgFlg adds a
    ''' success or failure message box. An empty name skips the test and only leaves ServerConnected
    ''' False.
    ''' </summary>
    Private Sub CheckServerConnect(ByVal MsgFlg As Boolean)
        Dim w_ServerConnected As Boolean = False

        Dim w_Sv_SqlCon As SqlConnection = Nothing
        Dim cmd_sv As SqlCommand = Nothing
        Dim reader_sv As SqlDataReader = Nothing

        Dim w_U_v1, w_U_v2, w_U_v3 As Integer

        Dim w_U_v1_S As SqlInt32
        Dim w_U_v2_S As SqlInt32
        Dim w_U_v3_S As SqlInt32

        Dim w_NewServer As String

        ServerConnected = False


        w_U_v1 = 0
        w_U_v2 = 0
        w_U_v3 = 0

        '****************************** 20050726
        pnl_message.Location = New System.Drawing.Point(grp_LoginAuto.Location.X + grp_LoginAuto.Width \ 2 - pnl_message.Width \ 2, grp_LoginAuto.Location.Y + grp_LoginAuto.Height \ 2 - pnl_message.Height \ 2)

        ' Any ";" is removed for the comparison below. A name that contains one is refused instead
        ' of being used.
        w_NewServer = cb_ServerName.Text.Replace(";", "")

        If w_NewServer.Length > 0 Then

            '*************************************** 20050726
            If w_NewServer = cb_ServerName.Text Then

                l_message.Text = "サーバー接続確認中"
                pnl_message.Visible = True
                pnl_message.BringToFront()
                ' DoEvents lets the message panel paint before the blocking Open call.
                Application.DoEvents()

                Try
                    Dim w_Sv_Sql_Cons As String = DbConnectionStringServer(w_NewServer, "", TryModeFlag, 8)

                    w_Sv_SqlCon = New SqlClient.SqlConnection(w_Sv_Sql_Cons)


                    w_Sv_SqlCon.Open()

                    cmd_sv = New SQLcommand("SELECT v,m,r FROM s00_version WHERE k='DA'", w_Sv_SqlCon)


                    reader_sv = cmd_sv.ExecuteReader()

                    ' If the table has no 'DA' row, Read returns False and GetSqlInt32 throws. The
                    ' catch then reports the database as not a V5R2 one.
                    reader_sv.Read()
                    w_U_v1_S = reader_sv.GetSqlInt32(0)
                    w_U_v1 = w_U_v1_S.Value
                    w_U_v2_S = reader_sv.GetSqlInt32(1)
                    w_U_v2 = w_U_v2_S.Value
                    w_U_v3_S = reader_sv.GetSqlInt32(2)
                    w_U_v3 = w_U_v3_S.Value

                    reader_sv.Close()

                    ' Exactly 5, 2, 0 is accepted. Any other version leaves NowServer unchanged
                    ' and shows the version that was found.
                    If w_U_v1 = 5 And w_U_v2 = 2 And w_U_v3 = 0 Then
                        NowServer = w_NewServer
                        w_ServerConnected = True
                    Else
                        MsgBox("サーバーのデータベースのバージョンが違います。" + vbNewLine + _
                            "このデータベースは「情報ＢＯＸ V" + w_U_v1.ToString + "R" + w_U_v2.ToString + "." + w_U_v3.ToString + "」です。" + vbNewLine + _
                            "情報ＢＯＸは V5R2.0 より新しいバージョンのデータベースが必要です。")
                    End If

                Catch ex As Exception
                    MsgBox("このサーバーのデータベースは「情報ＢＯＸ V5R2」のものでないか、" + vbNewLine + _
                        "「情報ＢＯＸ V5R2」より前のものです。")


                Finally
                    If w_Sv_SqlCon IsNot Nothing Then w_Sv_SqlCon.Close()

                End Try


                pnl_message.Visible = False

            Else
                MsgBox("サーバー名に「;」は使えません。サーバー名の変更をお願いします。")
            End If

            ' The combo text is not restored on failure, so NowServer and the combo can differ
            ' until the next successful test.
            ServerConnected = w_ServerConnected
            If ServerConnected Then
                Call Server_Connected()
                If MsgFlg = True Then MsgBox("サーバー接続テストが成功しました。", , "サーバー接続テスト")
            Else
                Call Server_Not_Connect()
                If MsgFlg = True Then MsgBox("サーバー接続テストに失敗しました。", , "サーバー接続テスト")
            End If
        End If

        pnl_message.Visible = False
        Application.DoEvents()


    End Sub

    Private Sub bt_ServerConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ServerConnect.Click
        Call CheckServerConnect(True)
    End Sub


    ''' <summary>
    ''' Typing a name only locks the settings. A new test runs on a list selection or on the connect
    ''' button.
    ''' </summary>
    Private Sub cb_ServerName_SelectedTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_ServerName.TextChanged
        ServerConnected = False
        If InitFin = True Then
            Call Server_Not_Connect()
        End If
    End Sub

    Private Sub cb_ServerName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_ServerName.SelectedIndexChanged
        ServerConnected = False
        If InitFin = True Then
            'コンボボックス＞接続テスト
            Call CheckServerConnect(False)
        End If
    End Sub

    '*************************************** 20050414_8.01.開始設定保存


    Private Sub rb_LoginAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_LoginAuth.CheckedChanged
        ' Both radio handlers act only on the button that became checked, so each switch runs
        ' Setup_LoginAuto once.
        If InitFin = True And rb_LoginAuth.Checked = True Then
            conf_LoginAuto = False
            Call Setup_LoginAuto()
        End If
    End Sub

    Private Sub rb_LoginAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_LoginAuto.CheckedChanged
        If InitFin = True And rb_LoginAuto.Checked = True Then
            conf_LoginAuto = True
            Call Setup_LoginAuto()
        End If
    End Sub

    ''' <summary>
    ''' Validates the automatic-login choice, then writes ConfigVar and saves it. Validation runs
    ''' only when the chosen operator differs from the one loaded at startup, so an unchanged
    ''' operator is saved without asking for the password again.
    ''' </summary>
    Private Sub bt_ConfUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ConfUpdate.Click

        Dim w_ErrMessage As String = ""

        Dim w_chk As Boolean = True
        Dim w_change As Boolean = False

        If conf_LoginAuto = True Then
            Call Get_m18_code_set_conf_defaultUser(cb_LoginUser.Text)
            If conf_defaultUserOrg <> conf_defaultUser Then
                If conf_defaultUser < 0 Then
                    MsgBox("自動ログインのユーザーが指定されていないか、無効です。", , "設定ファイル更新")
                    w_chk = False
                Else

                    ' Spaces are removed before comparing because the password box holds a
                    ' space-padded value. For example, "abc     " becomes "abc" and must equal
                    ' conf_password.
                    If Replace(i_LoginPassword.Text, " ", "") = conf_password Then
                    Else
                        MsgBox("自動ログインのパスワードが違います。", , "設定ファイル更新")
                        w_chk = False
                    End If
                End If
            End If
        Else
            ' Turning automatic login off also clears the default operator, so -1 is saved.
            conf_defaultUser = -1
        End If

        If w_chk Then
            Try

                ' Start from "0" so that the saved style matches whichever radio button is
                ' checked, with no checked button giving 0.
                ConfigVar.FormBorderStyle = "0"
                If rb_FormBorderStyle1.Checked = True Then
                    ConfigVar.FormBorderStyle = "1"
                End If
                If rb_FormBorderStyle2.Checked = True Then
                    ConfigVar.FormBorderStyle = "2"
                End If

                ConfigVar.dbServer = NowServer
                ConfigVar.isLogin = conf_LoginAuto
                ConfigVar.defaultUser = conf_defaultUser.ToString
                SaveConfig2()

                MsgBox("設定ファイルを更新しました。次回の起動から有効になります。", , "設定ファイル更新")

            Catch ex As Exception
                ' After a save error, LoadConfig is called so ConfigVar stops holding the values
                ' that failed to save.
                LoadConfig()
                MsgBox("設定ファイルの更新に失敗しました。", , "設定ファイル更新")
                w_chk = False
            End Try

        End If
    End Sub

    Private Sub cb_LoginUser_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LoginUser.SelectedIndexChanged
        ' The label is visible when the selected name maps to the code loaded at startup. A name
        ' that is not found gives -1, which never equals the initial 0.
        If conf_defaultUserOrg = Get_m18_code_defaultUser(cb_LoginUser.Text) Then
            l_LoginUserMod.Visible = True
        Else
            l_LoginUserMod.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on a click, not on typing. The box's text is rebuilt from its Tag after the dialog
    ''' closes.
    ''' </summary>
    Private Sub i_LoginPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_LoginPassword.Click

        Dim Fm As New Sys700_01_Pswd


        Fm.Text = "パスワード変更"

        Fm.ShowInTaskbar = False
        Fm.StartPosition = FormStartPosition.CenterParent
        Fm.FormBorderStyle = FormBorderStyle.FixedToolWindow

        Fm.i_passwd = i_LoginPassword
        Fm.ShowDialog()

        ' Tag plus eight spaces, cut to eight characters. A Tag of "abc" becomes "abc     ", and a
        ' missing Tag becomes eight spaces.
        i_LoginPassword.Text = (CStr(i_LoginPassword.Tag) + "        ").Substring(0, 8)
        Fm.Dispose()
    End Sub
#End Region

#Region "閉じる"

    Private Sub bt_ServerSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ServerSearch.Click
        ' A non-empty DB_Sql_Con_Db means multi-library mode, where searching is refused and the
        ' name must be typed in.
        If DB_Sql_Con_Db.Length > 0 Then
            MsgBox("複数図書館モードではＤＢサーバーの検索は出来ません。" + vbNewLine + "サーバー名を直接入力して下さい。", , "ＤＢサーバー選択")
            Exit Sub
        End If
        Dim Fm As New Sys700_05_SearchServer(NowServer, cb_ServerName)

        Fm.ShowDialog()
        Fm.Dispose()
        Application.DoEvents()


    End Sub


    Private Sub cb_LoginMenu_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LoginMenu.SelectedIndexChanged

        ' Stores the one-based menu number straight into ConfigVar, which is the inverse of the
        ' index set in init2.
        ConfigVar.isMenuShow = (cb_LoginMenu.SelectedIndex + 1).ToString

    End Sub


#End Region

    ''' <summary>
    ''' F12 disposes the panel and reports the key as handled, so it goes no further.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F12
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        End If

        Return MyBase.ProcessDialogKey(keyData)

    End Function

#Region "テスト用クリック"
    '  tryDB生成
    Private Function CheckTryDb(ByVal nsv As String, ByVal Id As String) As Boolean

        ' Returns True when sp_databases lists a database named JBOXV2_TRY, or JBOXV2_<ID>_TRY
        ' when Id is given, compared trimmed and in upper case. Any error gives False. The cursor
        ' and Enabled are restored on both paths because the catch does not rethrow.
        Dim cnct As SqlConnection = Nothing
        Dim cmd_sv As SqlCommand = Nothing
        Dim reader_sv As SqlDataReader = Nothing

        CheckTryDb = False                '練習モードチェック


        Dim w_cursor As Windows.Forms.Cursor
        w_cursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.Enabled = False


        Const OLD_SAVEDB_NAME As String = "jboxv2"

        Dim w_tryModeName As String
        w_tryModeName = OLD_SAVEDB_NAME
        ' For example, Id "a1" gives JBOXV2_A1_TRY, and an empty Id gives JBOXV2_TRY.
        If Id.Length > 0 Then
            w_tryModeName &= "_" & Id
        End If
        w_tryModeName &= "_Try"
        w_tryModeName = w_tryModeName.ToUpper

        Try

            cnct = New SqlClient.SqlConnection(DbConnectionStringServerSa1_Exec(nsv, 10, "jboxv2"))

            cnct.Open()

            cmd_sv = New SqlCommand("sp_databases", cnct)

            reader_sv = cmd_sv.ExecuteReader()

            Do While reader_sv.Read()
                If reader_sv.GetSqlString(reader_sv.GetOrdinal("database_name")).Value.Trim.ToUpper = w_tryModeName Then
                    'TryMode用jboxv2があればＯＫ。
                    CheckTryDb = True
                End If
            Loop

            reader_sv.Close()
            reader_sv = Nothing
            cmd_sv.Dispose()
            cmd_sv = Nothing
            cnct.Close()
            cnct.Dispose()
            cnct = Nothing

        Catch ex As Exception
            If reader_sv IsNot Nothing Then
                reader_sv.Close()
            End If
            If cmd_sv IsNot Nothing Then
                cmd_sv.Dispose()
            End If
            If cnct IsNot Nothing Then
                cnct.Close()
            End If
        End Try
        System.Windows.Forms.Cursor.Current = w_cursor
        Me.Enabled = True
    End Function

    ''' <summary>
    ''' DB_Sql_Cons is swapped for the given connection string so that DbRestoreData and
    ''' JboxV5R2_InitSub act on the practice database. The original value is put back afterwards.
    ''' </summary>
    Private Sub DbRestoreTryNewData(ByVal Sql_Cons_in As String)
        Dim w_lblmsg1 As New Label, w_lblmsg2 As New Label
        Dim w_result As Boolean

        ' Get filename
        Dim filename As [String] = Application.StartupPath + "\jboxV5R2_R2.29_NullDB.jzp"

        ' The panel, labels and version label are created only to fill the parameters of the
        ' restore and init calls. They are never shown.
        Dim pnl As New Panel
        Dim lblver As New Label

        Dim Sql_Cons_org As String = DB_Sql_Cons
        DB_Sql_Cons = Sql_Cons_in

        ' Do Restore
        w_result = True And _
        DbRestoreData(filename, w_lblmsg1, w_lblmsg2)

        If w_result Then
            Call JboxV5R2_InitSub(pnl, lblver)
            MsgBox("初期化が完了しました", , "練習モードＤＢ初期化")
        End If

        DB_Sql_Cons = Sql_Cons_org

    End Sub


    ''' <summary>
    ''' Both connection strings target NowServer and differ only in the try-mode flag. Data flows
    ''' from the first, the real database, into the second. An existing practice database is rebuilt
    ''' empty with only m13 copied, after a confirmation whose default answer is No.
    ''' </summary>
    Private Sub bt_TryDB_make1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim w_cursor As Windows.Forms.Cursor
        Dim Sql_Cons_org As String
        Dim Sql_Cons_in As String
        Dim Result As MsgBoxResult

        w_cursor = System.Windows.Forms.Cursor.Current

        Sql_Cons_org = DbConnectionStringServer(NowServer, "", False, 10)
        Sql_Cons_in = DbConnectionStringServer(NowServer, "", True, 10)

        If CheckTryDb(NowServer, "") Then
            Result = MsgBox("既に「練習モードＤＢ」が存在します。初期化しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "練習モードＤＢ初期化")
            If Result = MsgBoxResult.Yes Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Me.Enabled = False

                ' Tables are dropped and recreated before the restore so the practice database
                ' matches TblSqlDef.
                JboxV5R2_DropTableDB(Sql_Cons_in, TblSqlDef)
                JboxV5R2_MakeTableDB(Sql_Cons_in, TblSqlDef)

                'データを空に
                DbRestoreTryNewData(Sql_Cons_in)
                DbRestoreCopyRealData_m13(Sql_Cons_org, Sql_Cons_in)
            End If

        Else

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Me.Enabled = False

            ' Create DB
            JboxV5R2_CreateTryDB(NowServer, "", TblSqlDef)

            'テーブル作成
            JboxV5R2_MakeTableDB(Sql_Cons_in, TblSqlDef)

            'データを空に
            DbRestoreTryNewData(Sql_Cons_in)
            DbRestoreCopyRealData_m13(Sql_Cons_org, Sql_Cons_in)

        End If

        System.Windows.Forms.Cursor.Current = w_cursor
        Me.Enabled = True
    End Sub
    ''' <summary>
    ''' Same flow as bt_TryDB_make1_Click, but every table in TblSqlDef is copied from the real
    ''' database instead of restoring an empty one.
    ''' </summary>
    Private Sub bt_TryDB_make2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim w_cursor As Windows.Forms.Cursor
        Dim Sql_Cons_org As String
        Dim Sql_Cons_in As String
        Dim Result As MsgBoxResult

        w_cursor = System.Windows.Forms.Cursor.Current
        Sql_Cons_org = DbConnectionStringServer(NowServer, "", False, 10)
        Sql_Cons_in = DbConnectionStringServer(NowServer, "", True, 10)

        If CheckTryDb(NowServer, "") Then
            Result = MsgBox("既に「練習モードＤＢ」が存在します。実行すると以前の練習データが削除されます、実行しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "練習モードＤＢ初期化")
            If Result = MsgBoxResult.Yes Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Me.Enabled = False

                JboxV5R2_DropTableDB(Sql_Cons_in, TblSqlDef)

                JboxV5R2_MakeTableDB(Sql_Cons_in, TblSqlDef)

                DbRestoreCopyRealData(Sql_Cons_org, Sql_Cons_in, TblSqlDef)

            End If

        Else

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Me.Enabled = False

            ' Create DB
            JboxV5R2_CreateTryDB(NowServer, "", TblSqlDef)

            'テーブル作成
            JboxV5R2_MakeTableDB(Sql_Cons_in, TblSqlDef)

            'データをコピー
            DbRestoreCopyRealData(Sql_Cons_org, Sql_Cons_in, TblSqlDef)

        End If

        System.Windows.Forms.Cursor.Current = w_cursor
        Me.Enabled = True
    End Sub

#End Region

#Region "練習モード"

    Private Sub bt_SoundSys200_23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SoundSys200_23.Click
        ' Opened as a modal dialog and disposed once it closes.
        Dim Fm As New Sys700_05_Sound23

        Fm.ShowDialog()
        Fm.Dispose()

    End Sub

#End Region

#Region "その他の設定"
    ''' <summary>
    ''' Shows the log panel over the button that opens it, with the checkbox reflecting whether the
    ''' flag file exists. The button is disabled while the panel is shown.
    ''' </summary>
    Private Sub DispLogPnl()
        bt_OpenLogPnl.Enabled = False
        If System.IO.File.Exists(Debug_Sys200Sql_File) Then
            cb_LogSys200Sql.Checked = True
        Else
            cb_LogSys200Sql.Checked = False
        End If
        pnl_LogCheck.Location = bt_OpenLogPnl.Location
        pnl_LogCheck.Visible = True
    End Sub

    Private Sub bt_OpenLogPnl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_OpenLogPnl.Click
        DispLogPnl()

    End Sub

    ''' <summary>
    ''' The flag file's existence is the log setting. Checking the box creates the file, or
    ''' refreshes its creation time if it already exists; unchecking deletes it. Nothing happens
    ''' before InitFin, so syncing the checkbox in init2 changes no file.
    ''' </summary>
    Private Sub cb_LogSys200Sql_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LogSys200Sql.CheckedChanged

        If InitFin = True Then

            If cb_LogSys200Sql.Checked = True Then
                If System.IO.File.Exists(Debug_Sys200Sql_File) Then
                    System.IO.File.SetCreationTime(Debug_Sys200Sql_File, Now)
                Else

                    Dim sw As System.IO.StreamWriter

                    sw = System.IO.File.CreateText(Debug_Sys200Sql_File)
                    sw.WriteLine("Log on")
                    sw.Close()

                End If
                SQL_Con_Message("SQL log on")

            Else
                If System.IO.File.Exists(Debug_Sys200Sql_File) Then
                    ' The "SQL log off" message is sent before the delete, while the flag file
                    ' still exists.
                    SQL_Con_Message("SQL log off")
                    System.IO.File.Delete(Debug_Sys200Sql_File)

                End If
            End If
        End If

    End Sub

#End Region

End Class
