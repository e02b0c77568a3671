Imports System.Data.SqlClient
Imports JboxV5R2_Lib
Imports JboxV5R2_Lib2
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Backup
Imports JboxV5R2_Init

''' <summary>
''' Lets the user choose a database server, test it, and edit the startup settings held in
''' ConfigVar: the auto-login user and password, the startup menu, and the window border style. The
''' constructor copies ConfigVar into the conf_ fields, fills the controls, sets InitFin, and then
''' tests the configured server without showing a message. A successful test in CheckServerConnect
''' loads the operators from m18_authoperate into the parallel w_m18 arrays and enables the setting
''' groups; the login-user combo box and the save handler look names up in those arrays. The save
''' handler checks the password and writes ConfigVar through SaveConfig2, while the
''' practice-database routines build a separate database on NowServer and fill it from the live one.
''' </summary>
Public Class Sys700_05
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Holds the server name from the config, replaced only when CheckServerConnect accepts a
    ''' server; this name is saved and is used for every later query.
    ''' </summary>
    Dim NowServer As String = ""
    ''' <summary>
    ''' Set only by CheckServerConnect after a passing version check; any edit to the server name
    ''' clears it, and Get_m18_authoperate reads nothing while it is False.
    ''' </summary>
    Dim ServerConnected As Boolean = False
    Dim conf_LoginAuto As Boolean = False
    ''' <summary>
    ''' Code of the auto-login operator; -1 means none, and the save handler writes -1 to the config
    ''' when auto login is off.
    ''' </summary>
    Dim conf_defaultUser As Integer = 0
    ''' <summary>
    ''' The operator code as first read from the config; the save handler asks for a password only
    ''' when the chosen user differs from this code.
    ''' </summary>
    Dim conf_defaultUserOrg As Integer = 0
    Dim conf_MenuShow As String = ""
    Dim conf_MenuShowOrg As String = ""
    ''' <summary>
    ''' Stored password of the operator last resolved by Get_m18_code_set_conf_defaultUser, compared
    ''' against the typed password when saving.
    ''' </summary>
    Dim conf_password As String = ""
    Const w_m18_max = 400
    ''' <summary>
    ''' The arrays run from 0 to w_m18_max, which gives 401 slots, but the loader stops at 400 rows,
    ''' so the last slot is never filled.
    ''' </summary>
    Dim w_m18_code(w_m18_max) As Integer
    Dim w_m18_name(w_m18_max) As String
    Dim w_m18_password(w_m18_max) As String
    Dim w_m18_count As Integer = 0
    ''' <summary>
    ''' Stays False until Init2_2 has set up the controls; the event handlers check it so that
    ''' setting control values during setup does not trigger a server test or disable the groups.
    ''' </summary>
    Dim InitFin As Boolean = False

    Private Sub Setup_Select_ServerName()
        ' Only the text is set from NowServer; the drop-down list is filled by the server-search
        ' dialog, which receives this combo box.
        cb_ServerName.Items.Clear()
        cb_ServerName.Text = NowServer
    End Sub

    Private Sub Server_Not_Connect()
        grp_LoginAuto.Enabled = False
        grp_LibrarySetup.Enabled = False
        grp_OtherSetup.Enabled = False
        bt_ConfUpdate.Enabled = False
    End Sub

    ''' <summary>
    ''' The order matters: the operator list must be loaded before the combo box is filled, and the
    ''' box must be filled before the default user's name can be selected in it.
    ''' </summary>
    Private Sub Server_Connected()
        grp_LoginAuto.Enabled = True
        grp_LibrarySetup.Enabled = True
        grp_OtherSetup.Enabled = True
        bt_ConfUpdate.Enabled = True
        ' Reads from the connected server, using the multi-library database name from ConfigIO as
        ' the database.
        Get_m18_authoperate(NowServer, JboxV5R2_ConfigIO.DB_Sql_Con_Db)
        Setup_Select_LoginUser()
        Set_LoginUser_code(conf_defaultUser)
        Setup_LoginAuto()
        Setup_LibrarySetup()
    End Sub

    Private Sub Get_m18_authoperate(ByVal svnm As String, ByVal dbnm As String)

        Dim SqlCon As SqlConnection = Nothing
        Dim SqlCom As SqlCommand = Nothing
        Dim SqlDtr As SqlDataReader = Nothing
        Dim TempSql As String

        ' Resetting the count first means a reload replaces the earlier list, and a failed or
        ' skipped read leaves the list empty.
        w_m18_count = 0

        If ServerConnected = False Then
            Exit Sub
        End If

        Dim svCn As String = _
            DbConnectionStringServer(svnm, dbnm, TryModeFlag, 5)

        Try
        SqlCon = New SqlConnection(svCn)

        SqlCon.Open()

        TempSql = "SELECT m18_code,m18_name,m18_password FROM m18_authoperate"

        SqlCom = New SqlCommand(TempSql, SqlCon)
        SqlDtr = SqlCom.ExecuteReader()

        While SqlDtr.Read()
            ' Rows past the 400th are still read but are dropped.
            If w_m18_count < w_m18_max Then
                w_m18_code(w_m18_count) = SqlDtr.GetSqlInt32(0).Value
                w_m18_name(w_m18_count) = SqlDtr.GetSqlString(1).Value
                w_m18_password(w_m18_count) = SqlDtr.GetSqlString(2).Value
                w_m18_count = w_m18_count + 1
            End If
        End While

        Catch ex As Exception
        Finally
            If Not SqlDtr Is Nothing Then
                SqlDtr.Close()
            End If
            If Not SqlCon Is Nothing Then
                SqlCon.Close()
                SqlCon.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Shows the name of the operator whose code is cd; if codes repeat, the last match wins, and
    ''' an unknown code or -1 clears the text.
    ''' </summary>
    Private Sub Set_LoginUser_code(ByVal cd As Integer)
        Dim i As Integer
        Dim iSel As Integer = -1

        For i = 0 To w_m18_count - 1
            If w_m18_code(i) = cd Then
                iSel = i
            End If
        Next

        If iSel >= 0 Then
            cb_LoginUser.Text = w_m18_name(iSel)
        Else
            cb_LoginUser.Text = ""
        End If

    End Sub

    Private Sub Setup_Select_LoginUser()
        Dim i As Integer
        cb_LoginUser.Items.Clear()
        ' The leading blank entry lets the user select no auto-login user, which then resolves to
        ' code -1.
        cb_LoginUser.Items.Add("")
        For i = 0 To w_m18_count - 1
            cb_LoginUser.Items.Add(w_m18_name(i))
        Next
    End Sub

    ''' <summary>
    ''' Returns the code of the last operator with this name, or -1 when no operator matches, for
    ''' example for the blank entry.
    ''' </summary>
    Private Function Get_m18_code_defaultUser(ByVal m18_name As String) As Integer
        Dim i As Integer
        Dim iSel As Integer = -1

        For i = 0 To w_m18_count - 1
            If w_m18_name(i) = m18_name Then
                iSel = w_m18_code(i)
            End If
        Next

        Get_m18_code_defaultUser = iSel

    End Function

    ''' <summary>
    ''' Like Get_m18_code_defaultUser, but also stores the matched operator's password; with no
    ''' match it sets code -1 and an empty password.
    ''' </summary>
    Private Sub Get_m18_code_set_conf_defaultUser(ByVal m18_name As String)
        Dim i As Integer
        Dim iSel As Integer = -1

        For i = 0 To w_m18_count - 1
            If w_m18_name(i) = m18_name Then
                iSel = i
            End If
        Next

        If iSel >= 0 Then
            conf_defaultUser = w_m18_code(iSel)
            conf_password = w_m18_password(iSel)
        Else
            conf_defaultUser = -1
            conf_password = ""
        End If

    End Sub

    Private Sub Setup_LoginAuto()
        ' Auto login turns on the user, password and menu controls; the login-with-authentication
        ' choice turns them off. Setting Checked here raises the radio buttons' CheckedChanged
        ' events, which ignore it until InitFin is set.
        If conf_LoginAuto Then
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
        Dim n As Integer
        ' Appending "0" maps the saved one-character style to a number: "1" becomes 10 and selects
        ' style 1, "2" becomes 20, and an empty value becomes 0, which falls through to style 0.
        n = CInt(ConfigVar.FormBorderStyle & "0")
        If n = 10 Then
            rb_FormBorderStyle1.Checked = True
        ElseIf n = 20 Then
            rb_FormBorderStyle2.Checked = True
        Else
            rb_FormBorderStyle0.Checked = True
        End If
    End Sub


    ''' <summary>
    ''' Runs once at the end of construction; InitFin is set only after the controls are filled, and
    ''' then the configured server is tested silently.
    ''' </summary>
    Sub Init2_2()

        Setup_Select_ServerName()
        Setup_OtherSetup()
        Setup_LoginAuto()
        InitFin = True
        CheckServerConnect(False)

    End Sub

    Private Sub init2()
        ' Stops the j23_book6 remaker process of Lib2 before the settings are edited.
        JboxV5R2_Lib2.Stop_j23_book6_remaker()

        conf_LoginAuto = ConfigVar.isLogin

        cb_LoginMenu.Items.Clear()
        cb_LoginMenu.Items.Add("貸出・返却")
        cb_LoginMenu.Items.Add("蔵書検索")
        cb_LoginMenu.Items.Add("装備処理")
        cb_LoginMenu.Items.Add("蔵書管理")

        ' An empty startup-menu setting defaults to the third item when the configured default
        ' user is "1", and to the first item otherwise.
        If JboxV5R2_ConfigIO.ConfigVar.isMenuShow.Length < 1 Then
            If JboxV5R2_ConfigIO.ConfigVar.defaultUser = "1" Then
                JboxV5R2_ConfigIO.ConfigVar.isMenuShow = "3"
            Else
                JboxV5R2_ConfigIO.ConfigVar.isMenuShow = "1"
            End If
        End If

        If CInt(JboxV5R2_ConfigIO.ConfigVar.isMenuShow) < 1 Then
            JboxV5R2_ConfigIO.ConfigVar.isMenuShow = "1"
        End If

        ' The setting is one-based and the list is zero-based: "3" selects index 2. Setting the
        ' index raises cb_LoginMenu_SelectedIndexChanged, which writes the same value back.
        cb_LoginMenu.SelectedIndex = CInt(JboxV5R2_ConfigIO.ConfigVar.isMenuShow) - 1

        NowServer = JboxV5R2_ConfigIO.ConfigVar.dbServer
        conf_LoginAuto = JboxV5R2_ConfigIO.ConfigVar.isLogin

        ' An empty default user means no auto-login user; in that case conf_defaultUserOrg keeps
        ' its initial 0.
        If JboxV5R2_ConfigIO.ConfigVar.defaultUser.Length > 0 Then
            conf_defaultUser = CInt(JboxV5R2_ConfigIO.ConfigVar.defaultUser)
            conf_defaultUserOrg = conf_defaultUser

        Else
            conf_defaultUser = -1
        End If
        Init2_2()
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' init2 must run after InitializeComponent because it fills and selects the
        ' designer-created controls.
        init2()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub Sys705Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys705Menu08.Click
        ' Reloads the config file before closing, which discards in-memory ConfigVar changes, such
        ' as a startup menu already written by the menu combo box.
        LoadConfig()            ' 設定ファイルを戻す。
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Tests the server named in the combo box and enables or disables the setting groups to match;
    ''' MsgFlg decides whether the result is also shown in a message box. An empty name skips the
    ''' test, leaves the groups as they were and only hides the busy panel.
    ''' </summary>
    Private Sub CheckServerConnect(ByVal MsgFlg As Boolean)
        Dim SqlCon As SqlConnection = Nothing
        Dim SqlCom As SqlCommand = Nothing
        Dim SqlDtr As SqlDataReader = Nothing
        Dim ConnectOK As Boolean = False
        Dim ConSv As String
        Dim Sql As String
        Dim JboxVer As Integer = 0
        Dim JboxMaj As Integer = 0
        Dim JboxRel As Integer = 0

        ServerConnected = False
        l_message.Text = "サーバー接続確認中"
        pnl_message.Visible = True

        ' Lets the busy panel paint before the blocking connection attempt.
        Application.DoEvents()

        ConSv = cb_ServerName.Text.Replace(";", "")

        If ConSv.Length > 0 Then
            ' If removing semicolons changed the name, it contained one; for example "srv;x"
            ' becomes "srvx", which no longer matches, so the name is rejected without connecting.
            If ConSv = cb_ServerName.Text Then
                Try
                    SqlCon = New SqlConnection(DbConnectionStringServer(ConSv, "", TryModeFlag, 3))
                    SqlCon.Open()

                    Sql = "SELECT v,m,r FROM s00_version WHERE k='DA'"

                    SqlCom = New SqlCommand(Sql, SqlCon)
                    SqlDtr = SqlCom.ExecuteReader()

                    ' A missing version row makes the following GetSqlInt32 calls throw, and that
                    ' ends in the catch block's message about a non-V5R2 database.
                    SqlDtr.Read()
                    JboxVer = SqlDtr.GetSqlInt32(0).Value
                    JboxMaj = SqlDtr.GetSqlInt32(1).Value
                    JboxRel = SqlDtr.GetSqlInt32(2).Value
                    SqlDtr.Close()

                    ' Only version 5, major 2 and release 0 is accepted, and only then does
                    ' NowServer change to the tested name.
                    If JboxVer = 5 And JboxMaj = 2 And JboxRel = 0 Then
                        NowServer = ConSv
                        ConnectOK = True
                    Else
                        MsgBox("サーバーのデータベースのバージョンが違います。" & vbCrLf & _
                               "このデータベースは「情報ＢＯＸ V" & JboxVer.ToString & "R" & _
                               JboxMaj.ToString & "." & JboxRel.ToString & "」です。" & vbCrLf & _
                               "情報ＢＯＸは V5R2.0 より新しいバージョンのデータベースが必要です。")
                    End If

                Catch ex As Exception
                    MsgBox("このサーバーのデータベースは「情報ＢＯＸ V5R2」のものでないか、" & vbCrLf & _
                           "「情報ＢＯＸ V5R2」より前のものです。")
                Finally
                    If Not SqlCon Is Nothing Then
                        SqlCon.Close()
                    End If
                End Try
            Else
                MsgBox("サーバー名に「;」は使えません。サーバー名の変更をお願いします。")
            End If

            ServerConnected = ConnectOK

            If ServerConnected Then
                Server_Connected()
                If MsgFlg Then
                    MsgBox("サーバー接続テストが成功しました。", MsgBoxStyle.OkOnly, "サーバー接続テスト")
                End If
            Else
                Server_Not_Connect()
                If MsgFlg Then
                    MsgBox("サーバー接続テストに失敗しました。", MsgBoxStyle.OkOnly, "サーバー接続テスト")
                End If
            End If
        End If
        pnl_message.Visible = False
        Application.DoEvents()
    End Sub

    Private Sub bt_ServerConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ServerConnect.Click
        CheckServerConnect(True)
    End Sub

    Private Sub cb_ServerName_SelectedTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_ServerName.TextChanged
        ' Typing any change invalidates the connection and disables the groups until the server is
        ' tested again; choosing an entry from the list tests it at once, below.
        ServerConnected = False
        If InitFin Then
            Server_Not_Connect()
        End If
    End Sub

    Private Sub cb_ServerName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_ServerName.SelectedIndexChanged
        ServerConnected = False
        If InitFin Then
            CheckServerConnect(False)
        End If
    End Sub

    Private Sub rb_LoginAuth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_LoginAuth.CheckedChanged
        ' Both radio buttons raise CheckedChanged when the selection moves; acting only on the one
        ' that became checked keeps conf_LoginAuto from being set twice.
        If InitFin And rb_LoginAuth.Checked Then
            conf_LoginAuto = False
            Setup_LoginAuto()
        End If
    End Sub

    Private Sub rb_LoginAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_LoginAuto.CheckedChanged
        If InitFin And rb_LoginAuto.Checked Then
            conf_LoginAuto = True
            Setup_LoginAuto()
        End If
    End Sub

    Private Sub bt_ConfUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ConfUpdate.Click
        Dim ConfSaveExec As Boolean = True
        '#### パスワードチェック

        If conf_LoginAuto Then
            Get_m18_code_set_conf_defaultUser(cb_LoginUser.Text)
            If conf_defaultUserOrg <> conf_defaultUser Then
                If conf_defaultUser < 0 Then
                    MsgBox("自動ログインのユーザーが指定されていないか、無効です。", MsgBoxStyle.OkOnly, "設定ファイル更新")
                    ConfSaveExec = False
                Else
                    ' Spaces are removed because the password box shows the value padded to eight
                    ' characters with spaces; for example "abc     " is compared as "abc".
                    If Replace(i_LoginPassword.Text, " ", "") = conf_password Then
                    Else
                        MsgBox("自動ログインのパスワードが違います。", MsgBoxStyle.OkOnly, "設定ファイル更新")
                        ConfSaveExec = False
                    End If
                End If
            End If
        Else
            conf_defaultUser = -1
        End If


        If ConfSaveExec Then

            '#### 設定項目の更新

            Try
                ' The style is saved as "0", "1" or "2", the values Setup_OtherSetup reads back.
                ConfigVar.FormBorderStyle = "0"

                If rb_FormBorderStyle1.Checked Then ConfigVar.FormBorderStyle = "1"
                If rb_FormBorderStyle2.Checked Then ConfigVar.FormBorderStyle = "2"

                ConfigVar.dbServer = NowServer
                ConfigVar.isLogin = conf_LoginAuto
                ConfigVar.defaultUser = conf_defaultUser.ToString

                JboxV5R2_ConfigIO.SaveConfig2()

                MsgBox("設定ファイルを更新しました。次回の起動から有効になります。", MsgBoxStyle.OkOnly, "設定ファイル更新")

            Catch ex As Exception
                ' Reloads the config so that ConfigVar does not keep values that failed to save.
                LoadConfig()

                MsgBox("設定ファイルの更新に失敗しました。", MsgBoxStyle.OkOnly, "設定ファイル更新")
                ConfSaveExec = False

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Shows the marker label while the selected name resolves to the operator code first loaded
    ''' from the config.
    ''' </summary>
    Private Sub cb_LoginUser_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LoginUser.SelectedIndexChanged
        If conf_defaultUserOrg = Get_m18_code_defaultUser(cb_LoginUser.Text) Then
            l_LoginUserMod.Visible = True
        Else
            l_LoginUserMod.Visible = False
        End If

    End Sub

    Private Sub i_LoginPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_LoginPassword.Click

        Dim f_Sys700_01_Pswd As New Sys700_01_Pswd

        f_Sys700_01_Pswd.Text = "パスワード変更"
        f_Sys700_01_Pswd.ShowInTaskbar = False
        f_Sys700_01_Pswd.StartPosition = FormStartPosition.CenterParent
        f_Sys700_01_Pswd.FormBorderStyle = FormBorderStyle.FixedToolWindow
        ' The dialog receives the password box itself. Afterwards the box shows the box's Tag,
        ' padded and cut to eight characters: a Tag of "abc" shows as "abc" plus five spaces, a
        ' ten-character Tag keeps its first eight, and a Tag of Nothing shows eight spaces.
        f_Sys700_01_Pswd.i_passwd = i_LoginPassword

        f_Sys700_01_Pswd.ShowDialog()
        i_LoginPassword.Text = (CType(i_LoginPassword.Tag, String) & "        ").Substring(0, 8)
        f_Sys700_01_Pswd.Dispose()

    End Sub

    Private Sub bt_ServerSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ServerSearch.Click
        Dim f_SearchSv As Sys700_05_SearchServer
        ' A non-empty multi-library database name blocks the search, and the user must type the
        ' server name instead.
        If JboxV5R2_ConfigIO.DB_Sql_Con_Db.Length > 0 Then
            MsgBox("複数図書館モードではＤＢサーバーの検索は出来ません。" & vbCrLf & "サーバー名を直接入力して下さい。", MsgBoxStyle.OkOnly, "ＤＢサーバー選択")
            Exit Sub
        End If

        ' The search dialog gets the current server and the combo box it can fill or change.
        f_SearchSv = New Sys700_05_SearchServer(NowServer, cb_ServerName)

        f_SearchSv.ShowDialog()
        Application.DoEvents()
    End Sub

    Private Sub cb_LoginMenu_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb_LoginMenu.SelectedIndexChanged
        ' Writes the one-based menu number straight into ConfigVar, so the choice is held in
        ' memory before the settings are saved.
        JboxV5R2_ConfigIO.ConfigVar.isMenuShow = CStr(cb_LoginMenu.SelectedIndex + 1)
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F12 closes the control without reloading the config, and returning True marks the key as
        ' handled.
        If keyData = System.Windows.Forms.Keys.F12 Then
            '閉じる
            Me.Dispose()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function

    ''' <summary>
    ''' Reports whether the practice database exists on server nsv; a connection or query error
    ''' returns False. The cursor and the Enabled state are restored on both paths.
    ''' </summary>
    Private Function CheckTryDb(ByVal nsv As String, _
                                ByVal Id As String) As Boolean

        Dim SqlCon As SqlConnection = Nothing
        Dim SqlCom As SqlCommand = Nothing
        Dim SqlDtr As SqlDataReader = Nothing
        Dim ExistTry As Boolean = False
        Dim TryDbName As String
        Dim myCursor As Windows.Forms.Cursor

        myCursor = System.Windows.Forms.Cursor.Current

        System.Windows.Forms.Cursor.Current = _
            System.Windows.Forms.Cursors.WaitCursor

        Me.Enabled = False


        TryDbName = "jboxv2"

        If Id.Length > 0 Then
            ' The name is built and upper-cased for a case-insensitive match: Id "" gives
            ' "JBOXV2_TRY", and Id "A1" gives "JBOXV2_A1_TRY".
            TryDbName = TryDbName & "_" & Id
        End If

        TryDbName = TryDbName & "_Try"

        TryDbName = TryDbName.ToUpper()

        Try
            SqlCon = New SqlConnection(DbConnectionStringServerSa1_Exec(nsv, 5, "jboxv2"))
            SqlCon.Open()

            SqlCom = New SqlCommand("sp_databases", SqlCon)
            SqlDtr = SqlCom.ExecuteReader()

            While SqlDtr.Read()
                ' Compares each database_name column returned by sp_databases after trimming and
                ' upper-casing it.
                If SqlDtr.GetSqlString(SqlDtr.GetOrdinal("database_name")).Value.Trim().ToUpper() = TryDbName Then
                    ExistTry = True
                End If
            End While

            SqlDtr.Close()
            SqlDtr = Nothing

            SqlCom.Dispose()
            SqlCom = Nothing

            SqlCon.Close()
            SqlCon.Dispose()
            SqlCon = Nothing

        Catch ex As Exception
            If Not SqlDtr Is Nothing Then
                SqlDtr.Close()
            End If
            If Not SqlCom Is Nothing Then
                SqlCom.Dispose()
            End If
            If Not SqlCon Is Nothing Then
                SqlCon.Close()
            End If

        End Try
        System.Windows.Forms.Cursor.Current = myCursor

        Me.Enabled = True

        Return ExistTry

    End Function

    ''' <summary>
    ''' Restores the bundled data file from the startup folder into the database named by
    ''' Sql_Cons_in. It does this by pointing the shared DB_Sql_Cons at that database for the
    ''' duration and then putting the previous value back, so DbRestoreData and the init routine act
    ''' on the target.
    ''' </summary>
    Private Sub DbRestoreTryNewData(ByVal Sql_Cons_in As String)

        Dim myPsBar As Windows.Forms.Label
        Dim myRdBar As Windows.Forms.Label
        Dim myPanel As Windows.Forms.Panel
        Dim myLabel As Windows.Forms.Label
        Dim Sql_Cons_Tmp As String
        Const Directory As String = "jboxV5R2_R2.29_NullDB.jzp"

        ' These labels and the panel are never added to a form; they exist only to fill the
        ' progress parameters of the restore and init routines.
        myPsBar = New Label
        myRdBar = New Label
        myPanel = New Panel
        myLabel = New Label

        Sql_Cons_Tmp = JboxV5R2_ConfigIO.DB_Sql_Cons

        JboxV5R2_ConfigIO.DB_Sql_Cons = Sql_Cons_in


        If DbRestoreData(System.Windows.Forms.Application.StartupPath & "\" & _
                   Directory, myPsBar, myRdBar) Then

            JboxV5R2_Init.JboxV5R2_InitSub(myPanel, myLabel)

            MsgBox("初期化が完了しました", MsgBoxStyle.OkOnly, "練習モードＤＢ初期化")

        End If

        ' Runs whether or not the restore succeeded, so later code again uses the original
        ' connection.
        JboxV5R2_ConfigIO.DB_Sql_Cons = Sql_Cons_Tmp
    End Sub

    ''' <summary>
    ''' Rebuilds the practice database from the bundled data file and then copies only the m13 data
    ''' from the live database. The two connection strings differ only in the practice flag: False
    ''' for the source and True for the destination.
    ''' </summary>
    Private Sub bt_TryDB_make1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myCursor As Windows.Forms.Cursor

        myCursor = System.Windows.Forms.Cursor.Current

        Dim Cn_jbox_src As String = _
           JboxV5R2_Lib.DbConnectionStringServer(NowServer, "", False, 5)

        Dim Cn_jbox_dest As String = _
           JboxV5R2_Lib.DbConnectionStringServer(NowServer, "", True, 5)

        Try
        If CheckTryDb(NowServer, "") Then
            ' DefaultButton2 makes No the default answer, so pressing Enter keeps the existing
            ' practice data.
            If MsgBox("既に「練習モードＤＢ」が存在します。初期化しますか？", _
                      MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "練習モードＤＢ初期化") = MsgBoxResult.Yes Then

                System.Windows.Forms.Cursor.Current = _
                System.Windows.Forms.Cursors.WaitCursor

                Me.Enabled = False

                ' Tables are dropped and recreated from TblSqlDef before the restore, so old
                ' practice data does not remain.
                CreateNewDB.JboxV5R2_DropTableDB(Cn_jbox_dest, JboxV2R2_DbDef.TblSqlDef)

                CreateNewDB.JboxV5R2_MakeTableDB(Cn_jbox_dest, JboxV2R2_DbDef.TblSqlDef)

                DbRestoreTryNewData(Cn_jbox_dest)

                ' The shared CnDB is opened only around the m13 copy; the Finally block closes it
                ' again even when an error occurs.
                JboxV5R2_ConfigIO.CnDB.Open()

                CreateNewDB.DbRestoreCopyRealData_m13(Cn_jbox_src, _
                                          Cn_jbox_dest)

                JboxV5R2_ConfigIO.CnDB.Close()

            End If

        Else
            System.Windows.Forms.Cursor.Current = _
                System.Windows.Forms.Cursors.WaitCursor

            Me.Enabled = False

            ' When no practice database exists yet, it is created first, and then the same table,
            ' restore and copy steps follow.
            CreateNewDB.JboxV5R2_CreateTryDB(NowServer, "", JboxV2R2_DbDef.TblSqlDef)

            CreateNewDB.JboxV5R2_MakeTableDB(Cn_jbox_dest, JboxV2R2_DbDef.TblSqlDef)

            DbRestoreTryNewData(Cn_jbox_dest)

            JboxV5R2_ConfigIO.CnDB.Open()

            CreateNewDB.DbRestoreCopyRealData_m13(Cn_jbox_src, _
                                      Cn_jbox_dest)

            JboxV5R2_ConfigIO.CnDB.Close()

        End If
        Catch ex As Exception
            MsgBox("練習モードＤＢの初期化に失敗しました。", MsgBoxStyle.OkOnly, "練習モードＤＢ初期化")
        Finally
            JboxV5R2_ConfigIO.CnDB.Close()
            System.Windows.Forms.Cursor.Current = myCursor

            Me.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Like bt_TryDB_make1_Click, but it skips the bundled data file and copies every table in
    ''' TblSqlDef from the live database into the practice one.
    ''' </summary>
    Private Sub bt_TryDB_make2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myCursor As Windows.Forms.Cursor

        myCursor = System.Windows.Forms.Cursor.Current

        Dim Cn_jbox_src As String = _
           JboxV5R2_Lib.DbConnectionStringServer(NowServer, "", False, 5)

        Dim Cn_jbox_dest As String = _
           JboxV5R2_Lib.DbConnectionStringServer(NowServer, "", True, 5)


        If CheckTryDb(NowServer, "") Then
            If MsgBox("既に「練習モードＤＢ」が存在します。実行すると以前の練習データが削除されます、実行しますか？", _
                      MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "練習モードＤＢ初期化") = MsgBoxResult.Yes Then

                System.Windows.Forms.Cursor.Current = _
                        System.Windows.Forms.Cursors.WaitCursor

                Me.Enabled = False

                CreateNewDB.JboxV5R2_DropTableDB(Cn_jbox_dest, JboxV2R2_DbDef.TblSqlDef)

                CreateNewDB.JboxV5R2_MakeTableDB(Cn_jbox_dest, JboxV2R2_DbDef.TblSqlDef)

                CreateNewDB.DbRestoreCopyRealData(Cn_jbox_src, _
                                      Cn_jbox_dest, _
                                      JboxV2R2_DbDef.TblSqlDef)

            End If

        Else
            System.Windows.Forms.Cursor.Current = _
                        System.Windows.Forms.Cursors.WaitCursor

            Me.Enabled = False


            CreateNewDB.JboxV5R2_CreateTryDB(NowServer, "", JboxV2R2_DbDef.TblSqlDef)

            CreateNewDB.JboxV5R2_MakeTableDB(Cn_jbox_dest, JboxV2R2_DbDef.TblSqlDef)

            CreateNewDB.DbRestoreCopyRealData(Cn_jbox_src, _
                                  Cn_jbox_dest, _
                                  JboxV2R2_DbDef.TblSqlDef)

        End If

        ' The cursor and Enabled state are restored only here, after both branches.
        System.Windows.Forms.Cursor.Current = myCursor

        Me.Enabled = True
    End Sub


End Class
