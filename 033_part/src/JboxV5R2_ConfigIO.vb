' Loads and saves the application's settings: the XML login file into ConfigVar, the tab-separated
' lunch file into LunchVar, an XML network file for proxy and sync block size, a running ID file
' and two one-line mode files. LoadConfig is the entry point; it resets ConfigVar to defaults,
' reads the login file and applies derived rules, then calls LoadConfigLunch, LoadConfigNetwork
' and the two mode checks in that order. SaveConfig2 writes the login file and is shared by the
' save, create and upgrade wrappers, which differ only in their messages. GetSQLversion reads the
' server's version properties and shows a mode text on labels handed over by GetSQLversionInit.
' All state lives in shared module fields.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text
Imports System.Web
Imports System.Xml

Public Module JboxV5R2_ConfigIO
    ''' <summary>
    ''' The four version parts are written as VersionV, VersionM, VersionR and VersionB at the top
    ''' of every login file SaveConfig2 produces; LoadConfig does not read them back.
    ''' </summary>
    Public Const ProgVersionV As Integer = 5
    Public Const ProgVersionM As Integer = 2
    Public Const ProgVersionR As Integer = 3
    Public Const ProgVersionB As Integer = 1

    Public DebugVer As String = ""
    ''' <summary>
    ''' Builds a new fixed-size label at (0, 720) showing DebugVer, hidden when DebugVer is empty;
    ''' each call returns a fresh label, which appears only once the caller adds it to a form's
    ''' controls.
    ''' </summary>
    Public Function DebugVerDisp() As Label
        Dim w_liblabel As Label = New Label
        w_liblabel.BackColor = System.Drawing.Color.Green
        w_liblabel.Font = New Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        w_liblabel.ForeColor = System.Drawing.Color.White
        w_liblabel.Location = New System.Drawing.Point(0, 720)
        w_liblabel.Name = "DebugVerLabel"
        w_liblabel.Size = New System.Drawing.Size(80, 24)
        w_liblabel.TabIndex = 118
        w_liblabel.Text = DebugVer
        w_liblabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        If DebugVer.Length < 1 Then
            w_liblabel.Visible = False
        End If

        Return w_liblabel
    End Function

    ''' <summary>
    ''' All config files sit next to the executable: the login and network files are XML, the lunch
    ''' and RunID files are plain text, and only the first line of the R3 and R4 files is checked.
    ''' </summary>
    Private ConfigFileNameRunID As String = Application.StartupPath & "\JBOXRunID.conf"
    Private ConfigFileNameLogin As String = Application.StartupPath & "\JBOXLogin.conf"
    Private ConfigFileNameNetwk As String = Application.StartupPath & "\JBOXNetwk.conf"
    Private ConfigFileNameLunch As String = Application.StartupPath & "\JBOXLunch.conf"

    Private ConfigFileModeR3 As String = Application.StartupPath & "\JboxV5_R3.conf"
    Private ConfigFileModeR4 As String = Application.StartupPath & "\JboxV5_R4.conf"

    ''' <summary>
    ''' Loaded from and saved to the login file but held outside ConfigVar; SaveConfig2 writes it
    ''' only when it is non-empty.
    ''' </summary>
    Public KeywordFastSync As String = ""
    ''' <summary>
    ''' Set True by LoadConfig when TryMode reads Try; nothing in this module sets it back to False.
    ''' </summary>
    Public TryModeFlag As Boolean = False
    Public MultModeFlag As Boolean = False

    Public DB_ServerConnectable As Boolean = False
    ''' <summary>
    ''' Connection string opened by GetSQLversion; it must hold a value before that call.
    ''' </summary>
    Public DB_Sql_Cons As String = ""
    ''' <summary>
    ''' LoadConfig copies dbServer into DB_Sql_Con_Sv and clears DB_Sql_Con_Db only when dbIdName is
    ''' empty; ConfigVarInit clears both.
    ''' </summary>
    Public DB_Sql_Con_Sv As String = ""
    Public DB_Sql_Con_Db As String = ""
    ''' <summary>
    ''' Receives the BlockSize from the network file through LoadConfig, or 65536 when that file is
    ''' absent, unreadable or has no BlockSize.
    ''' </summary>
    Public DbSyncBlockSize As Integer = 0

    ''' <summary>
    ''' Default running ID restored by LunchVarInit and LoadRunnningID before the RunID file is
    ''' read, so it remains whenever that file yields no acceptable ID.
    ''' </summary>
    Private UnknownNameRunID As String = "0999999999"
    Public SQLversion As String = ""
    Public SQLverSP As String = ""
    Public SQLverEdit As String = ""
    ''' <summary>
    ''' Set by GetSQLversion from the first four characters of SQLversion; at most one of the three
    ''' is True after a completed call.
    ''' </summary>
    Public SQLversion2000 As Boolean = False
    Public SQLversion2005 As Boolean = False
    Public SQLversion2008 As Boolean = False

    ''' <summary>
    ''' Labels captured by GetSQLversionInit; GetSQLversion writes to w_l_R2gokan and reads colours
    ''' from the other two, so GetSQLversionInit must run before any direct call to GetSQLversion.
    ''' </summary>
    Private w_l_R2gokan As Label
    Private w_l_R2gokanBack As Label
    Private w_jbox_version As Label
    ''' <summary>
    ''' Stores the three labels for later refreshes, then queries the server at once; ByRef here
    ''' leaves the callers' variables unchanged.
    ''' </summary>
    Public Sub GetSQLversionInit(ByRef i_l_R2gokan As Label, ByRef i_l_R2gokanBack As Label, ByRef i_jbox_version As Label)
        w_l_R2gokan = i_l_R2gokan
        w_l_R2gokanBack = i_l_R2gokanBack
        w_jbox_version = i_jbox_version
        GetSQLversion()
    End Sub

    Public Sub GetSQLversion()
        Dim Cn As SqlConnection = Nothing
        Dim Cm As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim s_sqlcmd As String
        ' Each SERVERPROPERTY value is cast to nvarchar and trimmed so every column can be read as
        ' a SqlString.
        s_sqlcmd = "SELECT LTRIM(RTRIM(CAST(SERVERPROPERTY('productversion') AS nvarchar))),LTRIM(RTRIM(CAST(SERVERPROPERTY('productlevel'  ) AS nvarchar))),LTRIM(RTRIM(CAST(SERVERPROPERTY('edition'       ) AS nvarchar)))"
        ' If opening or reading fails, the Finally block releases the reader, command and
        ' connection and the exception leaves the method, so the flags and label below are left as
        ' they were.
        Try
            Cn = New SqlConnection(DB_Sql_Cons)
            Cn.Open()
            Cm = New SqlCommand(s_sqlcmd, Cn)
            dr = Cm.ExecuteReader
            ' With no row returned, the three strings keep their previous values.
            If dr.Read Then
                SQLversion = dr.GetSqlString(0).Value
                SQLverSP = dr.GetSqlString(1).Value
                SQLverEdit = dr.GetSqlString(2).Value
            End If
        Finally
            If Not dr Is Nothing Then dr.Close()
            If Not Cm Is Nothing Then Cm.Dispose()
            If Not Cn Is Nothing Then
                Cn.Close()
                Cn.Dispose()
            End If
        End Try

        ' The flags are cleared before matching so a repeat call never keeps an earlier result.
        SQLversion2000 = False
        SQLversion2005 = False
        SQLversion2008 = False
        Dim s_ver As String = "Ｒ２互換モード"
        Dim s_SQLver As String = "不明"
        Dim s_FWver As String = "不明"
        ' The label starts with the colour of w_l_R2gokanBack and takes w_jbox_version's colour
        ' only when the 10.0 branch matches.
        w_l_R2gokan.BackColor = w_l_R2gokanBack.BackColor
        ' Four spaces are appended before taking four characters so a short or empty version still
        ' compares; 9.00.5000.00 gives 9.00, while an empty string gives four spaces, matches
        ' nothing and leaves the unknown text.
        If Mid(SQLversion & "    ", 1, 4) = "8.00" Then
            s_SQLver = "SQL2000"
            SQLversion2000 = True
        End If
        If Mid(SQLversion & "    ", 1, 4) = "9.00" Then
            s_SQLver = "SQL2005"
            SQLversion2005 = True
        End If
        ' Only this branch changes the mode text and colour; the other two matched versions keep
        ' the compatibility wording.
        If Mid(SQLversion & "    ", 1, 4) = "10.0" Then
            s_SQLver = "SQL2008"
            SQLversion2008 = True
            s_ver = "Ｒ３モード"
            w_l_R2gokan.BackColor = w_jbox_version.BackColor
        End If
        ' Takes the first three characters of the runtime version, so 4.0.30319.42000 becomes
        ' FW4.0.
        s_FWver = "FW" & Mid(System.Environment.Version.ToString & "    ", 1, 3)
        ' The label shows two lines: the mode text, then the server version and runtime in
        ' parentheses.
        w_l_R2gokan.Text = s_ver & vbCrLf & "(" & s_SQLver & "," & s_FWver & ")"
    End Sub

    ''' <summary>
    ''' Fields mirror the login file elements written by SaveConfig2, except Cl_NAME, Cl_IP,
    ''' RunModeR3 and RunModeR4, which are worked out at load time and never saved.
    ''' </summary>
    Public Structure ConfigStruct
        Public FormBorderStyle As String
        Public dbServer As String
        Public dbIdName As String
        Public isLogin As Boolean
        Public defaultUser As String
        Public isMenuShow As String
        Public marcURL As String
        Public proxyAddress As String
        Public proxyPort As String
        Public DbBackupPath As String
        Public InfomationURL As String
        Public TryMode As String
        Public GetPasswordKeys As String
        Public RunDebugMode As String
        Public Admin_001 As String
        Public remake_m30_libmarc As Boolean
        Public remake_m30_writermarc As Boolean
        Public autoremake_m30_label As Boolean
        Public autoremake_m30_askmarc As Boolean
        Public edit_m30_label As Boolean
        Public edit_m30_askmarc As Boolean
        Public use_accessDB As Boolean
        Public LendCheck As Boolean
        Public RestoreBk As Boolean
        Public JboxFinder As Boolean
        Public SyncExec As Boolean
        Public Cl_NAME As String
        Public Cl_IP As String
        Public RunModeR3 As Boolean
        Public RunModeR4 As Boolean
    End Structure
    ''' <summary>
    ''' ConfigVarInit or LoadConfig must run before SaveConfig2, because SaveConfig2 reads the
    ''' Length of string fields that are Nothing until then.
    ''' </summary>
    Public ConfigVar As ConfigStruct = Nothing

    ''' <summary>
    ''' Resets every field to its default; LendCheck, RestoreBk and JboxFinder start True here, so a
    ''' login file that omits them reads as On.
    ''' </summary>
    Public Sub ConfigVarInit()
        ConfigVar.FormBorderStyle = "0"
        ConfigVar.dbServer = ""
        ConfigVar.dbIdName = ""
        ConfigVar.isLogin = True
        ConfigVar.defaultUser = String.Empty
        ConfigVar.isMenuShow = ""
        ConfigVar.marcURL = "http://bookinfo.example/marc/MarcSearch.php"
        ConfigVar.InfomationURL = "http://bookinfo.example/jboxsupport/info.php"
        ConfigVar.proxyAddress = String.Empty
        ConfigVar.proxyPort = "-"
        ConfigVar.DbBackupPath = ""
        ConfigVar.TryMode = ""
        ConfigVar.GetPasswordKeys = ""
        ConfigVar.RunDebugMode = ""
        ConfigVar.Admin_001 = ""
        ConfigVar.remake_m30_libmarc = True
        ConfigVar.remake_m30_writermarc = True
        ConfigVar.autoremake_m30_label = True
        ConfigVar.autoremake_m30_askmarc = True
        ConfigVar.edit_m30_label = False
        ConfigVar.edit_m30_askmarc = False
        ConfigVar.use_accessDB = False
        ConfigVar.LendCheck = True
        ConfigVar.RestoreBk = True
        ConfigVar.JboxFinder = True
        ConfigVar.SyncExec = True
        ' The machine name is URL-encoded in UTF-8, so characters outside the safe set become
        ' percent escapes; this encoded form is what GetPasswordKeys records are compared with.
        ConfigVar.Cl_NAME = HttpUtility.UrlEncode(System.Environment.MachineName, System.Text.Encoding.UTF8)
        ' Takes the first address returned for the encoded name; any exception, including one from
        ' an empty list, falls back to 0.0.0.0.
        Try
            ConfigVar.Cl_IP = DnsGetHostByNameAddressList(ConfigVar.Cl_NAME)(0).ToString
        Catch ex As Exception
            ConfigVar.Cl_IP = "0.0.0.0"
        End Try
        ConfigVar.RunModeR3 = False
        ConfigVar.RunModeR4 = False
        DB_Sql_Con_Sv = ""
        DB_Sql_Con_Db = ""
    End Sub

    ''' <summary>
    ''' Holds the lunch file settings and the executable names; each Mode_ field is 1 for On and 0
    ''' for Off.
    ''' </summary>
    Public Structure LunchStruct
        Public JboxV5R2_RunningID As String
        Public JboxV5R2_ExecName As String
        Public JboxV5R2_ExecBackup As String
        Public JboxV5R2_ExecBackupCopy As String
        Public JboxV5R2_ExecVersionupLunch As String
        Public JboxV5R2_ExecVersionupJboxV5 As String
        Public JboxV5R2_ExecSync_m30 As String
        Public JboxV5R2_ExecSync_m30_arg As String
        Public Mode_JboxV5R2_AutoRun As Integer ' 1 : ON , 0 : OFF
        Public Mode_JboxV5R2_AutoBackup As Integer
        Public Mode_JboxV5R2_AutoBackupCopy As Integer
        Public Mode_JboxV5R2_AutoBackupCopyDel As Integer
        Public Mode_JboxV5R2_AutoVersionUp_Lunch As Integer
        Public Mode_JboxV5R2_AutoVersionUp_JboxV5 As Integer
        Public Path_JboxV5R2_AutoBackup As String
        Public URI_JboxV5R2_AutoVersionUp_Lunch As String
        Public URI_JboxV5R2_AutoVersionUp_JboxV5 As String
        Public Mode_JboxV5R2_Sync_m30 As Integer
        ''' <summary>
        ''' exec_err is set by LoadConfigLunch when its file cannot be read or recreated; TestMode
        ''' is set only by the SystemTestVersion line.
        ''' </summary>
        Public exec_err As Boolean
        Public TestMode As Boolean
    End Structure
    Public LunchVar As LunchStruct = Nothing

    ''' <summary>
    ''' Every Mode_ flag starts at 1 here, so the lunch file can only turn features Off; exec_err
    ''' and TestMode are not reset.
    ''' </summary>
    Public Sub LunchVarInit()
        LunchVar.JboxV5R2_RunningID = UnknownNameRunID
        LunchVar.JboxV5R2_ExecName = "JboxV5R2.exe"
        LunchVar.JboxV5R2_ExecBackup = "JboxV5backup.exe"
        LunchVar.JboxV5R2_ExecBackupCopy = "JboxV5backupCopy.exe"
        LunchVar.JboxV5R2_ExecVersionupLunch = "JboxV5VerupLunch.exe"
        LunchVar.JboxV5R2_ExecVersionupJboxV5 = "JboxV5VerupJboxV5.exe"
        LunchVar.JboxV5R2_ExecSync_m30 = "ZenviVex.exe"
        LunchVar.JboxV5R2_ExecSync_m30_arg = "m30"
        LunchVar.Mode_JboxV5R2_AutoRun = 1 ' 1 : ON , 0 : OFF
        LunchVar.Mode_JboxV5R2_AutoBackup = 1
        LunchVar.Mode_JboxV5R2_AutoBackupCopy = 1
        LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 1
        LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 1
        LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1
        LunchVar.Path_JboxV5R2_AutoBackup = ""
        LunchVar.URI_JboxV5R2_AutoVersionUp_Lunch = ""
        LunchVar.URI_JboxV5R2_AutoVersionUp_JboxV5 = ""
        LunchVar.Mode_JboxV5R2_Sync_m30 = 1 ' 1 : ON , 0 : OFF
    End Sub

    ''' <summary>
    ''' Writes the login file from ConfigVar; any exception is caught, reported in a message box,
    ''' and turned into a False result.
    ''' </summary>
    Public Function SaveConfig() As Boolean
        SaveConfig = True
        Try
            SaveConfig2()
        Catch ex As Exception
            SaveConfig = False
            MsgBox("設定ファイル「" & ConfigFileNameLogin & "」の更新に失敗しました。", vbOKOnly, "設定ファイル更新")
        End Try
    End Function
    ''' <summary>
    ''' Asks the user first; returns False when the user declines or the write fails.
    ''' </summary>
    Private Function VupConfig() As Boolean
        VupConfig = True
        If MessageBox.Show("設定ファイルをこの情報BOXのバ－ジョンにバージョンアップアップしますか？", "設定ファイル読込", MessageBoxButtons.YesNo) = vbYes Then
            Try
                SaveConfig2()
            Catch ex As Exception
                VupConfig = False
                MsgBox("設定ファイル「" & ConfigFileNameLogin & "」のバージョンアップに失敗しました。", vbOKOnly, "設定ファイル更新")
            End Try
        Else
            VupConfig = False
        End If
    End Function
    ''' <summary>
    ''' Same write as SaveConfig with a creation message; LoadConfig calls it for a missing login
    ''' file, so the new file holds the ConfigVarInit defaults.
    ''' </summary>
    Public Function CreateConfig() As Boolean
        CreateConfig = True
        Try
            SaveConfig2()
        Catch ex As Exception
            CreateConfig = False
            MsgBox("設定ファイル「" & ConfigFileNameLogin & "」の作成に失敗しました。", vbOKOnly, "設定ファイル更新")
        End Try
    End Function

    ''' <summary>
    ''' Case-sensitive: only the exact text On gives True, so on, ON or an empty element reads as
    ''' False.
    ''' </summary>
    Private Function ConfFlagOnOff(ByVal OnOff As String) As Boolean
        If OnOff = "On" Then
            ConfFlagOnOff = True
        Else
            ConfFlagOnOff = False
        End If
    End Function

    ''' <summary>
    ''' Writes every ConfigVar setting into an indented UTF-8 XML file under a LoginConfig root,
    ''' replacing the previous file; exceptions reach the caller after the writer is closed.
    ''' </summary>
    Public Sub SaveConfig2()
        Dim output As XmlTextWriter = Nothing

        ' The writer is created before the Try, so a failure to open the file propagates without
        ' reaching the Close call.
        output = New XmlTextWriter(ConfigFileNameLogin, System.Text.Encoding.UTF8)
        Try

        output.Formatting = Formatting.Indented
        output.Indentation = 4

        output.WriteStartDocument()

        output.WriteStartElement("LoginConfig")

        output.WriteElementString("VersionV", ProgVersionV.ToString)
        output.WriteElementString("VersionM", ProgVersionM.ToString)
        output.WriteElementString("VersionR", ProgVersionR.ToString)
        output.WriteElementString("VersionB", ProgVersionB.ToString)

        ' フォームスタイル
        output.WriteElementString("FormBorderStyle", ConfigVar.FormBorderStyle)
        output.WriteElementString("DBServer", ConfigVar.dbServer)
        output.WriteElementString("DbIdName", ConfigVar.dbIdName)
        output.WriteElementString("TryMode", ConfigVar.TryMode)
        output.WriteElementString("GetPasswordKeys", ConfigVar.GetPasswordKeys)

        ' ユーザIDを記憶しないかのフラグ
        output.WriteElementString("IsLogin", ConfigVar.isLogin.ToString)
        ' デフォルトユーザ名
        output.WriteElementString("DefaultUser", ConfigVar.defaultUser)
        ' メニュー初期表示
        output.WriteElementString("IsMenuShow", ConfigVar.isMenuShow)

        ' 書誌データURL
        output.WriteElementString("MarcURL", ConfigVar.marcURL)
        ' プロキシ
        output.WriteElementString("ProxyAddress", ConfigVar.proxyAddress)
        output.WriteElementString("ProxyPort", ConfigVar.proxyPort)

        ' バックアップ位置
        output.WriteElementString("DBBackupPath", ConfigVar.DbBackupPath)

        ' 追加 ここから
        output.WriteElementString("InfomationURL", ConfigVar.InfomationURL)
        ' Two-state flags are written as On or Off so ConfFlagOnOff can read them back.
        If ConfigVar.remake_m30_libmarc = True Then
            output.WriteElementString("remake_libmarc", "On")
        Else
            output.WriteElementString("remake_libmarc", "Off")
        End If
        If ConfigVar.remake_m30_writermarc = True Then
            output.WriteElementString("remake_writermarc", "On")
        Else
            output.WriteElementString("remake_writermarc", "Off")
        End If
        If ConfigVar.autoremake_m30_label = True Then
            output.WriteElementString("autoremake_m30_label", "On")
        Else
            output.WriteElementString("autoremake_m30_label", "Off")
        End If
        If ConfigVar.autoremake_m30_askmarc = True Then
            output.WriteElementString("autoremake_m30_askmarc", "On")
        Else
            output.WriteElementString("autoremake_m30_askmarc", "Off")
        End If
        If ConfigVar.edit_m30_label = True Then
            output.WriteElementString("edit_m30_label", "On")
        Else
            output.WriteElementString("edit_m30_label", "Off")
        End If
        If ConfigVar.edit_m30_askmarc = True Then
            output.WriteElementString("edit_m30_askmarc", "On")
        Else
            output.WriteElementString("edit_m30_askmarc", "Off")
        End If
        If ConfigVar.use_accessDB = True Then
            output.WriteElementString("use_accessDB", "On")
        Else
            output.WriteElementString("use_accessDB", "Off")
        End If
        ' These three are written only when Off; LoadConfig keeps them True when the element is
        ' absent, so the round trip still holds.
        If ConfigVar.LendCheck = False Then
            output.WriteElementString("LendCheck", "Off")
        End If
        If ConfigVar.RestoreBk = False Then
            output.WriteElementString("RestoreBk", "Off")
        End If
        If ConfigVar.JboxFinder = False Then
            output.WriteElementString("JboxFinder", "Off")
        End If
        If ConfigVar.SyncExec = True Then
            output.WriteElementString("SyncExec", "On")
        Else
            output.WriteElementString("SyncExec", "Off")
        End If
        ' Optional values are omitted when empty; reading then leaves them at their empty
        ' defaults, so omission and an empty value mean the same.
        If ConfigVar.RunDebugMode.Length > 0 Then
            output.WriteElementString("RunDebugMode", ConfigVar.RunDebugMode)
        End If
        If ConfigVar.Admin_001.Length > 0 Then
            output.WriteElementString("Admin_001", ConfigVar.Admin_001)
        End If
        If KeywordFastSync.Length > 0 Then
            output.WriteElementString("KeywordFastSync", KeywordFastSync)
        End If
        ' 追加 ここまで

        output.WriteEndElement()
        output.WriteEndDocument()
        ' Flush before Close makes sure the buffered document reaches the file.
        output.Flush()
        Finally
            output.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds ConfigVar from defaults and the login file, applies derived rules, trims
    ''' GetPasswordKeys to this machine, then loads the lunch, network and mode files. Returns False
    ''' when the file is missing and not created, or when reading it throws.
    ''' </summary>
    Public Function LoadConfig() As Boolean
        Dim input As XmlTextReader = Nothing
        LoadConfig = True

        ConfigVarInit()
        ConfigVar.Cl_NAME = HttpUtility.UrlEncode(System.Environment.MachineName, System.Text.Encoding.UTF8)
        Try
            ConfigVar.Cl_IP = DnsGetHostByNameAddressList(ConfigVar.Cl_NAME)(0).ToString
        Catch ex As Exception
            ConfigVar.Cl_IP = "0.0.0.0"
        End Try


        ' A missing file is either created from the defaults set just above, or loading stops with
        ' False after a message.
        If File.Exists(ConfigFileNameLogin) = False Then
            'ファイルがない場合は新規作成を確認する
            If MessageBox.Show("設定ファイルを新規作成しますか？", "設定ファイル読込", MessageBoxButtons.YesNo) = vbYes Then
                If CreateConfig() = False Then
                    'メッセージ前の設定ファイル書込失敗
                    MsgBox("情報ＢＯＸを終了します。" & vbCrLf _
                      & "設定ファイルが無いため次回も起動できません。" & vbCrLf _
                      & "起動するためには設定ファイルの作成が必要です。")
                    Return False
                End If
            Else
                'ファイルがなくて、新規作成拒否
                'メッセージ前の新規作成拒否の場合
                MsgBox("情報ＢＯＸを終了します。" & vbCrLf _
                  & "設定ファイルが無いため次回も起動できません。" & vbCrLf _
                  & "起動するためには設定ファイルの作成が必要です。")
                Return False
            End If
        End If

        ' Keeps use_accessDB off unless the file explicitly says On.
        ConfigVar.use_accessDB = False

        Try
            input = New XmlTextReader(ConfigFileNameLogin)
            ' Clearing XmlResolver stops the reader from fetching external resources referenced by
            ' the document.
            input.XmlResolver = Nothing

            ' Each element is matched by name; unknown elements, including the Version entries,
            ' are skipped, and a later duplicate overwrites an earlier one.
            While input.Read
                If input.NodeType = XmlNodeType.Element Then
                    If input.LocalName.Equals("FormBorderStyle") = True Then
                        ConfigVar.FormBorderStyle = input.ReadString()
                    End If
                    If input.LocalName.Equals("DBServer") = True Then
                        ConfigVar.dbServer = input.ReadString()
                    End If
                    If input.LocalName.Equals("DbIdName") = True Then
                        ConfigVar.dbIdName = input.ReadString()
                    End If
                    If input.LocalName.Equals("TryMode") = True Then
                        ConfigVar.TryMode = input.ReadString()
                    End If
                    If input.LocalName.Equals("GetPasswordKeys") = True Then
                        ConfigVar.GetPasswordKeys = input.ReadString()
                    End If

                    If input.LocalName.Equals("IsLogin") = True Then
                        ' Convert.ToBoolean accepts only True or False text, in any case; any
                        ' other text throws and sends the whole load to the Catch below.
                        ConfigVar.isLogin = System.Convert.ToBoolean(input.ReadString())
                    End If
                    If input.LocalName.Equals("DefaultUser") = True Then
                        ConfigVar.defaultUser = input.ReadString()
                    End If
                    If input.LocalName.Equals("IsMenuShow") = True Then
                        ConfigVar.isMenuShow = input.ReadString()
                    End If
                    If input.LocalName.Equals("MarcURL") = True Then
                        ConfigVar.marcURL = input.ReadString()
                    End If
                    If input.LocalName.Equals("ProxyAddress") = True Then
                        ConfigVar.proxyAddress = input.ReadString()
                    End If
                    If input.LocalName.Equals("ProxyPort") = True Then
                        ConfigVar.proxyPort = input.ReadString()
                    End If
                    If input.LocalName.Equals("DBBackupPath") = True Then
                        ConfigVar.DbBackupPath = input.ReadString()
                    End If
                    ' 追加 ここから 
                    If input.LocalName.Equals("InfomationURL") = True Then
                        ConfigVar.InfomationURL = input.ReadString()
                    End If
                    If input.LocalName.Equals("remake_libmarc") = True Then
                        ConfigVar.remake_m30_libmarc = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("remake_writermarc") = True Then
                        ConfigVar.remake_m30_writermarc = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("autoremake_m30_label") = True Then
                        ConfigVar.autoremake_m30_label = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("autoremake_m30_askmarc") = True Then
                        ConfigVar.autoremake_m30_askmarc = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("edit_m30_label") = True Then
                        ConfigVar.edit_m30_label = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("edit_m30_askmarc") = True Then
                        ConfigVar.edit_m30_askmarc = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("use_accessDB") = True Then
                        ConfigVar.use_accessDB = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("LendCheck") = True Then
                        ConfigVar.LendCheck = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("RestoreBk") = True Then
                        ConfigVar.RestoreBk = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("JboxFinder") = True Then
                        ConfigVar.JboxFinder = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("SyncExec") = True Then
                        ConfigVar.SyncExec = ConfFlagOnOff(input.ReadString())
                    End If
                    If input.LocalName.Equals("RunDebugMode") = True Then
                        ConfigVar.RunDebugMode = input.ReadString()
                    End If
                    If input.LocalName.Equals("Admin_001") = True Then
                        ConfigVar.Admin_001 = input.ReadString()
                    End If
                    If input.LocalName.Equals("KeywordFastSync") = True Then
                        KeywordFastSync = input.ReadString()
                    End If
                    ' 追加 ここまで 

                End If
            End While

            input.Close()
        Catch ex As Exception
            LoadConfig = False
            If Not input Is Nothing Then input.Close()
            BrokenConfig(ConfigFileNameLogin)
        End Try

        ' Auto-remake settings take precedence: when one is on, the matching edit flag is forced
        ' off whatever the file said.
        If ConfigVar.autoremake_m30_label = True Then
            ConfigVar.edit_m30_label = False
        End If
        If ConfigVar.autoremake_m30_askmarc = True Then
            ConfigVar.edit_m30_askmarc = False
        End If

        If ConfigVar.TryMode = "Try" Then
            TryModeFlag = True
        End If

        ' With no database name the server text alone is used; when dbIdName is set, both
        ' connection parts keep their earlier values.
        If ConfigVar.dbIdName = "" Then
            DB_Sql_Con_Sv = ConfigVar.dbServer
            DB_Sql_Con_Db = ""
        End If

        ' GetPasswordKeys holds key:name records separated by semicolons; only records whose
        ' second field equals Cl_NAME ignoring case are kept, rebuilt from their first two fields.
        ' For example A1:PC01;B2:PC02; on machine pc01 gives A1:PC01;. Records without a colon,
        ' such as the empty one after a trailing semicolon, are dropped.
        Dim sep1() As String
        Dim buf As String = ""
        sep1 = Split(ConfigVar.GetPasswordKeys, ";")
        Dim rec As String
        Dim sep2() As String
        For Each rec In sep1
            sep2 = Split(rec, ":")
            If sep2.Length >= 2 Then
                If ConfigVar.Cl_NAME.ToUpper = sep2(1).ToUpper Then
                    buf = buf & sep2(0) & ":" & sep2(1) & ";"
                End If
            End If
        Next
        ' Rewrites the login file only when filtering changed the text; an exception from this
        ' write is not caught in this method.
        If ConfigVar.GetPasswordKeys <> buf Then
            ConfigVar.GetPasswordKeys = buf
            SaveConfig2()
        End If

        ' RetryFlag True lets the lunch loader recreate its file once if reading fails.
        LoadConfigLunch(True)

        Dim ProxyAddr As String = ""
        Dim ProxyPort As String = ""

        ' The network file's proxy values replace the login file's only when that file is read
        ' successfully; DbSyncBlockSize is updated either way.
        If LoadConfigNetwork(ProxyAddr, ProxyPort, DbSyncBlockSize) Then
            ConfigVar.proxyAddress = ProxyAddr
            ConfigVar.proxyPort = ProxyPort
        End If

        ' Each mode is True only when its file exists and its first line starts with R3 or R4
        ' respectively.
        ConfigVar.RunModeR3 = CheckModeR3()
        ConfigVar.RunModeR4 = CheckModeR4()
    End Function

    ''' <summary>
    ''' Appending 12 keeps Mid working on an empty line, which becomes 12 and fails the test; a
    ''' missing or unreadable file is swallowed and leaves False.
    ''' </summary>
    Private Function CheckModeR3() As Boolean
        CheckModeR3 = False
        Try
            Dim reader As StreamReader = File.OpenText(ConfigFileModeR3)
            Dim lineNo As String
            If reader.Peek >= 0 Then

                lineNo = reader.ReadLine()
                If Mid(lineNo & "12", 1, 2) = "R3" Then
                    CheckModeR3 = True
                End If
            End If

            'ストリームを閉じる
            reader.Close()
        Catch ex As Exception

        End Try
    End Function

    'JboxV5_R4.conf
    Private Function CheckModeR4() As Boolean
        CheckModeR4 = False
        Try
            Dim reader As StreamReader = File.OpenText(ConfigFileModeR4)
            Dim lineNo As String
            If reader.Peek >= 0 Then
                lineNo = reader.ReadLine()
                If Mid(lineNo & "12", 1, 2) = "R4" Then
                    CheckModeR4 = True
                End If
            End If

            'ストリームを閉じる
            reader.Close()
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Asks twice before deleting the file; every branch ends with a message that the program will
    ''' close, but this method neither exits nor restarts anything itself. The parameter shares the
    ''' module field's name and is the path that gets deleted.
    ''' </summary>
    Private Sub BrokenConfig(ByVal ConfigFileNameLogin As String)
        Dim mBtn As Integer
        mBtn = MessageBox.Show("設定ファイルが壊れています。" & vbCrLf _
          & "削除して初期化しますか？" & vbCrLf & "（初期化してもデータは失われません）", _
          "設定ファイル読込", MessageBoxButtons.YesNo)
        If mBtn = vbYes Then
            If MessageBox.Show("本当に削除して初期化しますか？", "設定ファイル読込", MessageBoxButtons.YesNo) = vbYes Then
                Try
                    File.Delete(ConfigFileNameLogin)
                Catch ex As Exception
                    MsgBox("設定ファイル「" & ConfigFileNameLogin & "」に失敗しました。" & vbCrLf _
                     & "手作業で設定ファイル「" & ConfigFileNameLogin & "」を削除してください。")
                End Try

                MsgBox("情報ＢＯＸを終了します。")
            Else
                MsgBox("情報ＢＯＸを終了します。" & vbCrLf _
            & "設定ファイルが壊れているため次回も起動できません。" & vbCrLf _
            & "起動するためには設定ファイルの削除が必要です。")
            End If
        Else
            MsgBox("情報ＢＯＸを終了します。" & vbCrLf _
        & "設定ファイルが壊れているため次回も起動できません。" & vbCrLf _
        & "起動するためには設定ファイルの削除が必要です。")
        End If
    End Sub

    ''' <summary>
    ''' ExitThread ends the calling thread's message loop, then Exit closes the remaining windows
    ''' and message loops.
    ''' </summary>
    Public Sub JboxV5R2_Stop()
        Application.ExitThread()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Starts the restart helper from the startup folder with the given argument, then shuts this
    ''' process down; if the helper is missing, Process.Start throws before shutdown.
    ''' </summary>
    Public Sub JboxV5R2_Restart(ByVal arg As String)
        System.Diagnostics.Process.Start(Application.StartupPath & "\" & "JboxV5Restart.exe", arg)
        JboxV5R2_Stop()
    End Sub

    ''' <summary>
    ''' Writes the proxy and block size into a NetworkConfig XML file, replacing it; returns True on
    ''' completion, and any write exception reaches the caller.
    ''' </summary>
    Public Function SaveConfigNetwork(ByVal ProxyAddr As String, ByVal ProxyPort As String, ByVal PostBlockSize As Integer) As Boolean
        Dim output As XmlTextWriter = Nothing

        output = New XmlTextWriter(ConfigFileNameNetwk, System.Text.Encoding.UTF8)

        output.Formatting = Formatting.Indented
        output.Indentation = 4

        output.WriteStartDocument()

        output.WriteStartElement("NetworkConfig")

        output.WriteElementString("ProxyAddr", ProxyAddr)
        output.WriteElementString("ProxyPort", ProxyPort)
        output.WriteElementString("BlockSize", PostBlockSize.ToString)

        output.WriteEndElement()
        output.WriteEndDocument()
        output.Flush()
        output.Close()
        Return True
    End Function

    ''' <summary>
    ''' Fills the ByRef values from the network file. On a missing file or any read error, the proxy
    ''' becomes an empty address with port - and False is returned.
    ''' </summary>
    Public Function LoadConfigNetwork(ByRef ProxyAddr As String, ByRef ProxyPort As String, ByRef PostBlockSize As Integer) As Boolean
        Dim input As XmlTextReader = Nothing

        ' Set first so the value stays 65536 when the file is missing, lacks BlockSize, or fails
        ' part way.
        PostBlockSize = 65536

        If File.Exists(ConfigFileNameNetwk) = True Then
            Try
                input = New XmlTextReader(ConfigFileNameNetwk)
                input.XmlResolver = Nothing

                While input.Read
                    ' LocalName is tested on every node the reader visits, not only on start
                    ' elements.
                    If input.LocalName.Equals("ProxyAddr") = True Then
                        ProxyAddr = input.ReadString()
                    End If
                    If input.LocalName.Equals("ProxyPort") = True Then
                        ProxyPort = input.ReadString()
                    End If
                    If input.LocalName.Equals("BlockSize") = True Then
                        ' CInt throws on non-numeric text, which lands in the Catch and keeps the
                        ' 65536 default.
                        PostBlockSize = CInt(input.ReadString())
                    End If
                End While

                input.Close()
            Catch ex As Exception
                If Not input Is Nothing Then input.Close()
                ProxyAddr = ""
                ProxyPort = "-"
                Return False
            End Try
        Else
            ProxyAddr = ""
            ProxyPort = "-"
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A failed save closes the file and is reported to the user.
    ''' </summary>
    Public Sub SaveConfigLunch()
        Try
            Using writer As StreamWriter = File.CreateText(ConfigFileNameLunch)
            ' Each setting is one line of key, tab and value; LoadConfigLunch reads exactly this
            ' layout back.
            writer.Write("AutoRun_JboxV5" & vbTab)
            ' Any Mode value other than 1 is written as Off.
            If LunchVar.Mode_JboxV5R2_AutoRun = 1 Then
                writer.WriteLine("On")
            Else
                writer.WriteLine("Off")
            End If

            writer.Write("AutoBackup_DB" & vbTab)
            If LunchVar.Mode_JboxV5R2_AutoBackup = 1 Then
                writer.WriteLine("On")
            Else
                writer.WriteLine("Off")
            End If

            writer.Write("AutoBackup_DbMove" & vbTab)
            If LunchVar.Mode_JboxV5R2_AutoBackupCopy = 1 Then
                writer.WriteLine("On")
            Else
                writer.WriteLine("Off")
            End If

            writer.Write("AutoBackup_DbMoveDel" & vbTab)
            If LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 1 Then
                writer.WriteLine("On")
            Else
                writer.WriteLine("Off")
            End If

            ' Path and URI values are written as they are; LoadConfigLunch keeps a line only when
            ' it splits into exactly two tab-separated fields.
            writer.Write("AutoBackup_DbMove_Path" & vbTab)
            writer.WriteLine(LunchVar.Path_JboxV5R2_AutoBackup)

            writer.Write("AutoVersionUp_Lunch" & vbTab)
            If LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 1 Then
                writer.WriteLine("On")
            Else
                writer.WriteLine("Off")
            End If

            writer.Write("AutoVersionUp_JboxV5" & vbTab)
            If LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then
                writer.WriteLine("On")
            Else
                writer.WriteLine("Off")
            End If

            writer.Write("AutoVersionUp_Lunch_URI" & vbTab)
            writer.WriteLine(LunchVar.URI_JboxV5R2_AutoVersionUp_Lunch)

            writer.Write("AutoVersionUp_JboxV5_URI" & vbTab)
            writer.WriteLine(LunchVar.URI_JboxV5R2_AutoVersionUp_JboxV5)

            writer.Write("Sync_m30" & vbTab)
            If LunchVar.Mode_JboxV5R2_Sync_m30 = 1 Then
                writer.WriteLine("On")
            Else
                writer.WriteLine("Off")
            End If
            ' The test marker line is written only while TestMode is set, so saving after a normal
            ' load leaves it out.
            If LunchVar.TestMode Then
                writer.WriteLine("SystemTestVersion" & vbTab & "5219")
            End If

            End Using
        Catch ex As Exception
            MsgBox("設定ファイル「" & ConfigFileNameLunch & "」の更新に失敗しました。", vbOKOnly, "設定ファイル更新")
        End Try
    End Sub

    ''' <summary>
    ''' Resets LunchVar to defaults, applies each recognised key from the tab-separated lunch file,
    ''' then reloads the running ID.
    ''' </summary>
    Public Sub LoadConfigLunch(ByVal RetryFlag As Boolean)
        LunchVarInit()
        Try
            Dim reader As StreamReader = File.OpenText(ConfigFileNameLunch)
            Dim lineNo As String
            Dim lineSS() As String
            While reader.Peek >= 0
                lineNo = reader.ReadLine()
                lineSS = Split(lineNo, vbTab)
                ' Lines without exactly one tab are skipped, and unknown keys such as Sync_d01
                ' fall through the Select.
                If lineSS.Length = 2 Then
                    Select Case lineSS(0)
                        Case "AutoRun_JboxV5"
                            ' Flags are only ever cleared here: any value except Off, even a
                            ' misspelling, leaves the default On.
                            If lineSS(1) = "Off" Then
                                LunchVar.Mode_JboxV5R2_AutoRun = 0
                            End If
                        Case "AutoBackup_DB"
                            If lineSS(1) = "Off" Then
                                LunchVar.Mode_JboxV5R2_AutoBackup = 0
                            End If
                        Case "AutoBackup_DbMove"
                            If lineSS(1) = "Off" Then
                                LunchVar.Mode_JboxV5R2_AutoBackupCopy = 0
                            End If
                        Case "AutoBackup_DbMoveDel"
                            If lineSS(1) = "Off" Then
                                LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 0
                            End If
                        Case "AutoBackup_DbMove_Path"
                            LunchVar.Path_JboxV5R2_AutoBackup = lineSS(1)

                        Case "AutoVersionUp_Lunch"
                            If lineSS(1) = "Off" Then
                                LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 0
                            End If
                        Case "AutoVersionUp_JboxV5"
                            If lineSS(1) = "Off" Then
                                LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 0
                            End If

                        Case "AutoVersionUp_Lunch_URI"
                            LunchVar.URI_JboxV5R2_AutoVersionUp_Lunch = lineSS(1)
                        Case "AutoVersionUp_JboxV5_URI"
                            LunchVar.URI_JboxV5R2_AutoVersionUp_JboxV5 = lineSS(1)
                        Case "Sync_m30"
                            If lineSS(1) = "Off" Then
                                LunchVar.Mode_JboxV5R2_Sync_m30 = 0
                            End If
                        ' TestMode turns on only for this exact marker value and is never cleared
                        ' here.
                        Case "SystemTestVersion"
                            If lineSS(1) = "5219" Then
                                LunchVar.TestMode = True
                            End If
                    End Select
                End If
            End While
            'ストリームを閉じる
            reader.Close()

        Catch ex As Exception
            ' On the first failure, for example a missing file, a default file is written and read
            ' once more with RetryFlag False, so there is at most one retry. These defaults differ
            ' from LunchVarInit: the backup copy is Off here. An error while writing this file is
            ' reported like a failed retry.
            If RetryFlag Then
              Try
                Dim writer As StreamWriter = File.CreateText(ConfigFileNameLunch)
                writer.WriteLine("AutoRun_JboxV5" & vbTab & "On")

                writer.WriteLine("AutoBackup_DB" & vbTab & "On")
                writer.WriteLine("AutoBackup_DbMove" & vbTab & "Off")
                writer.WriteLine("AutoBackup_DbMoveDel" & vbTab & "On")
                writer.WriteLine("AutoBackup_DbMove_Path" & vbTab)

                writer.WriteLine("AutoVersionUp_Lunch" & vbTab & "On")
                writer.WriteLine("AutoVersionUp_Lunch_URI" & vbTab _
                            & "http://bookinfo.example/jboxsupport/JboxV5/JboxLunch_ver.txt")
                writer.WriteLine("AutoVersionUp_JboxV5" & vbTab & "On")
                writer.WriteLine("AutoVersionUp_JboxV5_URI" & vbTab _
                            & "http://bookinfo.example/jboxsupport/JboxV5/JboxV5_ver.txt")

                writer.WriteLine("Sync_m30" & vbTab & "On")
                writer.WriteLine("Sync_d01" & vbTab & "On")

                writer.Close()
                LoadConfigLunch(False)
              Catch ex2 As Exception
                MsgBox("「情報BOX運行管理プログラム」でエラーが発生しました。管理者にお問い合わせ下さい。", vbOKOnly, "設定ファイル作成エラー")
                LunchVar.exec_err = True
              End Try
            Else
                MsgBox("「情報BOX運行管理プログラム」でエラーが発生しました。管理者にお問い合わせ下さい。", vbOKOnly, "設定ファイル作成エラー")
                LunchVar.exec_err = True
            End If
        End Try
        ' Runs after every attempt, so after a retry it runs inside the nested call and again
        ' here.
        LoadRunnningID()
    End Sub


    ''' <summary>
    ''' Overwrites the RunID file with a single line; any failure is ignored.
    ''' </summary>
    Public Sub SaveRunnningID(ByVal RunID As String)
        Try
            Dim writer As StreamWriter = File.CreateText(ConfigFileNameRunID)
            writer.WriteLine(RunID)
            writer.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Starts from the default ID and keeps the file's first line only after removing every
    ''' non-digit and only if 9 to 12 digits remain. For example ID-0123456789 becomes 0123456789,
    ''' ten digits, and is accepted, while 12345678 has eight and is rejected. Any read error leaves
    ''' the default.
    ''' </summary>
    Private Sub LoadRunnningID()
        LunchVar.JboxV5R2_RunningID = UnknownNameRunID
        Try
            Dim RunID As String

            Dim reader As StreamReader = File.OpenText(ConfigFileNameRunID)
            If reader.Peek >= 0 Then

                RunID = reader.ReadLine()
                RunID = System.Text.RegularExpressions.Regex.Replace(RunID, "[^0-9]", "")
                If RunID.Length > 8 And RunID.Length < 13 Then
                    LunchVar.JboxV5R2_RunningID = RunID
                End If
            End If

            'ストリームを閉じる
            reader.Close()
        Catch ex As Exception

        End Try
    End Sub

#Region " プログラム 個別用Extra "

    ''' <summary>
    ''' Builds the text PW;id;pw;pc;sv;, hashes its ASCII bytes with MD5, turns the 16-byte hash
    ''' into 32 upper-case hex digits, and returns every second digit, 16 in all. Non-ASCII
    ''' characters in the inputs become ? before hashing, so different inputs can hash alike.
    ''' </summary>
    Public Sub PasswordKeys_make(ByVal id As String, _
     ByVal pw As String, ByVal pc As String, ByVal sv As String, ByRef PswdKey As String)
        Dim passBuffa As String = ""
        Dim md5Provider As New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim inputByte(), outputByte() As Byte
        Dim buff1 As String = ""
        Dim result As String
        Dim i As Integer
        buff1 = "PW" & ";" & id & ";" & pw & ";" & pc & ";" & sv & ";"
        inputByte = System.Text.Encoding.ASCII.GetBytes(buff1)
        outputByte = md5Provider.ComputeHash(inputByte)
        ' BitConverter gives pairs such as 0A-1F-...; removing the dashes then gives 0A1F...
        result = BitConverter.ToString(outputByte)
        result = result.ToUpper()
        result = result.Replace("-", "")

        ' Positions 2, 4 and so on up to 32 hold the low hex digit of each byte, so 0A1F yields
        ' AF.
        For i = 2 To Len(result) Step 2
            passBuffa = passBuffa & Mid(result, i, 1)
        Next
        PswdKey = passBuffa
    End Sub

#End Region

End Module
