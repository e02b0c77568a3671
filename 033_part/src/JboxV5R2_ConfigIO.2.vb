Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web.HttpUtility
Imports System.Diagnostics

Public Module JboxV5R2_ConfigIO

    ''' <summary>
    ''' Holds the settings read from and written to the login XML file, plus a few runtime values
    ''' (client name, client IP, R3/R4 mode flags) that are computed on each load and never saved.
    ''' </summary>
    Structure ConfigStruct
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
        Public SyncExec As Boolean
        ''' <summary>
        ''' Filled from the URL-encoded machine name; LoadConfig compares it, upper-cased, against
        ''' the host part of each GetPasswordKeys entry.
        ''' </summary>
        Public Cl_NAME As String
        Public Cl_IP As String

        ''' <summary>
        ''' Set only by CheckModeR3 and CheckModeR4 from the presence and first line of their mode
        ''' files, not from the login file.
        ''' </summary>
        Public RunModeR3 As Boolean
        Public RunModeR4 As Boolean
    End Structure

    ''' <summary>
    ''' Holds the launch settings kept in the tab-separated launch file, plus the run ID loaded from
    ''' its own file.
    ''' </summary>
    Structure LunchStruct
        Public JboxV5R2_RunningID As String
        Public JboxV5R2_ExecName As String
        Public JboxV5R2_ExecBackup As String
        Public JboxV5R2_ExecBackupCopy As String
        Public JboxV5R2_ExecVersionupLunch As String
        Public JboxV5R2_ExecVersionupJboxV5 As String
        Public JboxV5R2_ExecSync_m30 As String
        Public JboxV5R2_ExecSync_m30_arg As String
        ''' <summary>
        ''' Mode fields use 1 for On and 0 for Off; SaveConfigLunch writes any value other than 1 as
        ''' "Off".
        ''' </summary>
        Public Mode_JboxV5R2_AutoRun As Integer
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
        ''' LunchVarInit does not reset these two flags, so once set they stay set across later
        ''' reloads.
        ''' </summary>
        Public exec_err As Boolean
        Public TestMode As Boolean
    End Structure

    ''' <summary>
    ''' Module-wide state shared by every load and save routine here; loaders overwrite it in place
    ''' rather than returning values.
    ''' </summary>
    Public ConfigVar As ConfigStruct
    Public LunchVar As LunchStruct

    ''' <summary>
    ''' All configuration files sit in the application's startup folder, so every routine reads and
    ''' writes the same fixed paths.
    ''' </summary>
    Private ConfigFileNameRunID As String = Application.StartupPath & "\JBOXRunID.conf"
    Private ConfigFileNameLogin As String = Application.StartupPath & "\JBOXLogin.conf"
    Private ConfigFileNameNetwk As String = Application.StartupPath & "\JBOXNetwk.conf"
    Private ConfigFileNameLunch As String = Application.StartupPath & "\JBOXLunch.conf"
    Private ConfigFileModeR3 As String = Application.StartupPath & "\JboxV5_R3.conf"
    Private ConfigFileModeR4 As String = Application.StartupPath & "\JboxV5_R4.conf"
    ''' <summary>
    ''' Fallback run ID used when the run ID file is missing, unreadable or fails the digit-length
    ''' check; its ten digits fall inside the accepted 9 to 12 range.
    ''' </summary>
    Private UnknownNameRunID As String = "0999999999"

    ''' <summary>
    ''' These four numbers are written into the login file as VersionV/M/R/B, but LoadConfig does
    ''' not read them back.
    ''' </summary>
    Public Const ProgVersionV As Integer = 5        '情報ＢＯＸのバージョン
    Public Const ProgVersionM As Integer = 2        '情報ＢＯＸのマイナーリビジョン番号
    Public Const ProgVersionR As Integer = 3        '情報ＢＯＸのリビジョン番号
    Public Const ProgVersionB As Integer = 1        '情報ＢＯＸのビルド番号

    ''' <summary>
    ''' LoadConfig sets this only when TryMode equals "Try" and never sets it back to False.
    ''' </summary>
    Public TryModeFlag As Boolean = False           '実行処理モード（通常モード/試行モード）
    Public MultModeFlag As Boolean = False
    Public DB_ServerConnectable As Boolean = False
    Public DB_Sql_Cons As String = ""
    Public DB_Sql_Con_Sv As String = ""
    Public DB_Sql_Con_Db As String = ""
    ''' <summary>
    ''' Filled by LoadConfigNetwork through a ByRef argument; it becomes 65536 when the network file
    ''' has no usable BlockSize.
    ''' </summary>
    Public DbSyncBlockSize As Integer = 0
    Public DebugVer As String = ""

    ''' <summary>
    ''' Builds a new label at a fixed position showing DebugVer each time it is called; the caller
    ''' must add it to a form for it to appear.
    ''' </summary>
    Public Function DebugVerDisp() As Label
        Dim DebugVerLabel As New Label
        DebugVerLabel.BackColor = System.Drawing.Color.Green
        DebugVerLabel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DebugVerLabel.ForeColor = System.Drawing.Color.White
        DebugVerLabel.Location = New System.Drawing.Point(0, 720)
        DebugVerLabel.Name = "DebugVerLabel"
        DebugVerLabel.Size = New System.Drawing.Size(80, 24)
        DebugVerLabel.TabIndex = 118
        DebugVerLabel.Text = DebugVer
        DebugVerLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        ' An empty DebugVer gives a hidden label, so callers can add it unconditionally.
        If DebugVer.Length < 1 Then DebugVerLabel.Visible = False
        Return DebugVerLabel
    End Function

    ''' <summary>
    ''' Resets ConfigVar to defaults before a load, so any element missing from the file keeps the
    ''' value set here.
    ''' </summary>
    Public Sub ConfigVarInit()
        ConfigVar.FormBorderStyle = "0"
        ConfigVar.dbServer = ""
        ConfigVar.dbIdName = ""
        ConfigVar.isLogin = True
        ConfigVar.defaultUser = String.Empty
        ConfigVar.isMenuShow = ""
        ConfigVar.marcURL = "http://catalog-portal.example/marc/MarcSearch.php"
        ConfigVar.InfomationURL = "http://catalog-portal.example/jboxsupport/info.php"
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
        ConfigVar.SyncExec = True
        ' URL-encoding turns characters outside the safe URL set into escape sequences, so a name
        ' like "PC 01" becomes "PC+01".
        ConfigVar.Cl_NAME = UrlEncode(System.Environment.MachineName, System.Text.Encoding.UTF8)
        Try
            ConfigVar.Cl_IP = System.Net.Dns.GetHostByName(ConfigVar.Cl_NAME).AddressList(0).ToString
        Catch ex As Exception
            ConfigVar.Cl_IP = "0.0.0.0"
        End Try

        ' Mode flags and server parts start cleared; LoadConfig fills them again after reading the
        ' files.
        ConfigVar.RunModeR3 = False
        ConfigVar.RunModeR4 = False
        DB_Sql_Con_Sv = ""
        DB_Sql_Con_Db = ""
    End Sub

    Public Sub LunchVarInit()
        LunchVar.JboxV5R2_RunningID = UnknownNameRunID
        LunchVar.JboxV5R2_ExecName = "JboxV5R2.exe"
        LunchVar.JboxV5R2_ExecBackup = "JboxV5backup.exe"
        LunchVar.JboxV5R2_ExecBackupCopy = "JboxV5backupCopy.exe"
        LunchVar.JboxV5R2_ExecVersionupLunch = "JboxV5VerupLunch.exe"
        LunchVar.JboxV5R2_ExecVersionupJboxV5 = "JboxV5VerupJboxV5.exe"
        LunchVar.JboxV5R2_ExecSync_m30 = "ZenviVex.exe"
        LunchVar.JboxV5R2_ExecSync_m30_arg = "m30"

        LunchVar.Mode_JboxV5R2_AutoRun = 1
        LunchVar.Mode_JboxV5R2_AutoBackup = 1
        LunchVar.Mode_JboxV5R2_AutoBackupCopy = 1
        LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 1
        LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 1
        LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1

        LunchVar.Path_JboxV5R2_AutoBackup = ""
        LunchVar.URI_JboxV5R2_AutoVersionUp_Lunch = ""
        LunchVar.URI_JboxV5R2_AutoVersionUp_JboxV5 = ""
        LunchVar.Mode_JboxV5R2_Sync_m30 = 1
    End Sub

    ''' <summary>
    ''' Wraps SaveConfig2 so a write failure shows a message and returns False instead of throwing;
    ''' VupConfig and CreateConfig follow the same pattern with different wording.
    ''' </summary>
    Public Function SaveConfig() As Boolean
        Dim Result As Boolean = True
        Try
            SaveConfig2()
        Catch ex As Exception
            Result = False
            MsgBox("設定ファイル「" & ConfigFileNameLogin & "」の更新に失敗しました。", MsgBoxStyle.OkOnly, "設定ファイル更新")
        End Try
        Return (Result)
    End Function

    ''' <summary>
    ''' Writes the current ConfigVar only after the user agrees, and returns False on refusal as
    ''' well as on a write error.
    ''' </summary>
    Private Function VupConfig() As Boolean
        Dim Result As Boolean = True
        If MessageBox.Show("設定ファイルをこの情報BOXのバ－ジョンにバージョンアップアップしますか？", _
           "設定ファイル読込", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Try
                SaveConfig2()
            Catch ex As Exception
                Result = False
                MsgBox("設定ファイル「" & ConfigFileNameLogin & "」のバージョンアップに失敗しました。", MsgBoxStyle.OkOnly, "設定ファイル更新")
            End Try
        Else
            Result = False
        End If
        Return (Result)
    End Function

    ''' <summary>
    ''' Called by LoadConfig when the login file is missing, so the file gets the values just set by
    ''' ConfigVarInit.
    ''' </summary>
    Public Function CreateConfig() As Boolean
        Dim Result As Boolean = True
        Try
            SaveConfig2()
        Catch ex As Exception
            Result = False
            MsgBox("設定ファイル「" & ConfigFileNameLogin & "」の作成に失敗しました。", MsgBoxStyle.OkOnly, "設定ファイル更新")
        End Try
        Return (Result)
    End Function

    ''' <summary>
    ''' Only the exact, case-sensitive text "On" gives True; "on", "ON", "True" or an empty element
    ''' all give False.
    ''' </summary>
    Private Function ConfFlagOnOff(ByVal OnOff As String) As Boolean
        If OnOff = "On" Then Return (True) Else Return (False)
    End Function

    ''' <summary>
    ''' Rewrites the whole login file from ConfigVar; it throws on failure, so the wrapper functions
    ''' are the ones that catch errors.
    ''' </summary>
    Public Sub SaveConfig2()
        Dim xmlw As XmlTextWriter = Nothing
        ' The writer is created outside the Try, so if the file cannot be opened the exception
        ' leaves before the Finally, and there is no writer to close.
        xmlw = New XmlTextWriter(ConfigFileNameLogin, System.Text.Encoding.UTF8)
        Try
        xmlw.Formatting = Formatting.Indented
        xmlw.Indentation = 4
        xmlw.WriteStartDocument()
        xmlw.WriteStartElement("LoginConfig")
        ' Each element name written here must match the name LoadConfig looks for, or that value
        ' falls back to its default on the next load.
        xmlw.WriteElementString("VersionV", ProgVersionV.ToString)
        xmlw.WriteElementString("VersionM", ProgVersionM.ToString)
        xmlw.WriteElementString("VersionR", ProgVersionR.ToString)
        xmlw.WriteElementString("VersionB", ProgVersionB.ToString)
        xmlw.WriteElementString("FormBorderStyle", ConfigVar.FormBorderStyle)
        xmlw.WriteElementString("DBServer", ConfigVar.dbServer)
        xmlw.WriteElementString("DbIdName", ConfigVar.dbIdName)
        xmlw.WriteElementString("TryMode", ConfigVar.TryMode)
        xmlw.WriteElementString("GetPasswordKeys", ConfigVar.GetPasswordKeys)

        ' Boolean.ToString writes "True" or "False", which Convert.ToBoolean in LoadConfig reads
        ' back.
        xmlw.WriteElementString("IsLogin", ConfigVar.isLogin.ToString)
        xmlw.WriteElementString("DefaultUser", ConfigVar.defaultUser)
        xmlw.WriteElementString("IsMenuShow", ConfigVar.isMenuShow)
        xmlw.WriteElementString("MarcURL", ConfigVar.marcURL)
        xmlw.WriteElementString("ProxyAddress", ConfigVar.proxyAddress)
        xmlw.WriteElementString("ProxyPort", ConfigVar.proxyPort)
        xmlw.WriteElementString("DBBackupPath", ConfigVar.DbBackupPath)
        xmlw.WriteElementString("InfomationURL", ConfigVar.InfomationURL)
        ' Flags are stored as "On"/"Off" text to match ConfFlagOnOff on the reading side.
        If ConfigVar.remake_m30_libmarc Then xmlw.WriteElementString("remake_libmarc", "On") Else xmlw.WriteElementString("remake_libmarc", "Off")
        If ConfigVar.remake_m30_writermarc Then xmlw.WriteElementString("remake_writermarc", "On") Else xmlw.WriteElementString("remake_writermarc", "Off")
        If ConfigVar.autoremake_m30_label Then xmlw.WriteElementString("autoremake_m30_label", "On") Else xmlw.WriteElementString("autoremake_m30_label", "Off")
        If ConfigVar.autoremake_m30_askmarc Then xmlw.WriteElementString("autoremake_m30_askmarc", "On") Else xmlw.WriteElementString("autoremake_m30_askmarc", "Off")
        If ConfigVar.edit_m30_label Then xmlw.WriteElementString("edit_m30_label", "On") Else xmlw.WriteElementString("edit_m30_label", "Off")
        If ConfigVar.edit_m30_askmarc Then xmlw.WriteElementString("edit_m30_askmarc", "On") Else xmlw.WriteElementString("edit_m30_askmarc", "Off")
        If ConfigVar.use_accessDB Then xmlw.WriteElementString("use_accessDB", "On") Else xmlw.WriteElementString("use_accessDB", "Off")
        If ConfigVar.SyncExec Then xmlw.WriteElementString("SyncExec", "On") Else xmlw.WriteElementString("SyncExec", "Off")
        ' Empty values are left out of the file entirely; on reload they stay at the empty default
        ' from ConfigVarInit, so the result is the same.
        If ConfigVar.RunDebugMode.Length > 0 Then xmlw.WriteElementString("RunDebugMode", ConfigVar.RunDebugMode)
        If ConfigVar.Admin_001.Length > 0 Then xmlw.WriteElementString("Admin_001", ConfigVar.Admin_001)
        xmlw.WriteEndElement()
        xmlw.WriteEndDocument()
        xmlw.Flush()
        Finally
            xmlw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole startup load in order: defaults, login XML, derived flags, filtering of
    ''' password keys, launch file and run ID, network file, then the R3/R4 mode files. Returns
    ''' False if the user declines to create a missing login file or if the file cannot be parsed.
    ''' </summary>
    Public Function LoadConfig() As Boolean

        Dim xmlr As XmlTextReader = Nothing
        Dim LoadFlag As Boolean = True
        ConfigVarInit()
        ' Repeats the client name and IP lookup already done in ConfigVarInit, using the same
        ' failure fallback.
        ConfigVar.Cl_NAME = UrlEncode(System.Environment.MachineName, System.Text.Encoding.UTF8)
        Try
            ConfigVar.Cl_IP = System.Net.Dns.GetHostByName(ConfigVar.Cl_NAME).AddressList(0).ToString
        Catch ex As Exception
            ConfigVar.Cl_IP = "0.0.0.0"
        End Try
        ' A missing file is created from defaults only with the user's consent; declining ends the
        ' load with False before anything else is read.
        If Not (System.IO.File.Exists(ConfigFileNameLogin)) Then
            If MessageBox.Show("設定ファイルを新規作成しますか？", _
               "設定ファイル読込", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                CreateConfig()
            Else
                '/////設定ファイルが無くてキャンセルが選ばれたときの処理
                MsgBox("情報ＢＯＸを終了します。" & vbCrLf & _
                       "設定ファイルが無いため次回も起動できません。" & vbCrLf & _
                       "起動するためには設定ファイルの作成が必要です。")
                Return (False)
            End If
        End If
        ' Cleared before reading so only an explicit "On" element in the file can enable it.
        ConfigVar.use_accessDB = False
        Try
            xmlr = New XmlTextReader(ConfigFileNameLogin)
            ' Every element node is compared against each known name; unknown elements are
            ' skipped, and a repeated element overwrites the earlier value.
            Do While (xmlr.Read)
                If xmlr.NodeType = XmlNodeType.Element Then

                    ' ReadString returns the element's text content, so nested markup inside a
                    ' value element is not read.
                    If xmlr.LocalName.Equals("FormBorderStyle") Then ConfigVar.FormBorderStyle = xmlr.ReadString()
                    If xmlr.LocalName.Equals("DBServer") Then ConfigVar.dbServer = xmlr.ReadString()
                    If xmlr.LocalName.Equals("DbIdName") Then ConfigVar.dbIdName = xmlr.ReadString()
                    If xmlr.LocalName.Equals("TryMode") Then ConfigVar.TryMode = xmlr.ReadString()
                    If xmlr.LocalName.Equals("GetPasswordKeys") Then ConfigVar.GetPasswordKeys = xmlr.ReadString()

                    ' Text other than a case-insensitive "True" or "False" throws here, which
                    ' sends the whole load into the broken-file path.
                    If xmlr.LocalName.Equals("IsLogin") Then ConfigVar.isLogin = Convert.ToBoolean(xmlr.ReadString())
                    If xmlr.LocalName.Equals("DefaultUser") Then ConfigVar.defaultUser = xmlr.ReadString()
                    If xmlr.LocalName.Equals("IsMenuShow") Then ConfigVar.isMenuShow = xmlr.ReadString()
                    If xmlr.LocalName.Equals("MarcURL") Then ConfigVar.marcURL = xmlr.ReadString()
                    If xmlr.LocalName.Equals("ProxyAddress") Then ConfigVar.proxyAddress = xmlr.ReadString()
                    If xmlr.LocalName.Equals("ProxyPort") Then ConfigVar.proxyPort = xmlr.ReadString()
                    If xmlr.LocalName.Equals("DBBackupPath") Then ConfigVar.DbBackupPath = xmlr.ReadString()
                    If xmlr.LocalName.Equals("InfomationURL") Then ConfigVar.InfomationURL = xmlr.ReadString()

                    If xmlr.LocalName.Equals("remake_libmarc") Then ConfigVar.remake_m30_libmarc = ConfFlagOnOff(xmlr.ReadString())
                    If xmlr.LocalName.Equals("remake_writermarc") Then ConfigVar.remake_m30_writermarc = ConfFlagOnOff(xmlr.ReadString())
                    If xmlr.LocalName.Equals("autoremake_m30_label") Then ConfigVar.autoremake_m30_label = ConfFlagOnOff(xmlr.ReadString())
                    If xmlr.LocalName.Equals("autoremake_m30_askmarc") Then ConfigVar.autoremake_m30_askmarc = ConfFlagOnOff(xmlr.ReadString())
                    If xmlr.LocalName.Equals("edit_m30_label") Then ConfigVar.edit_m30_label = ConfFlagOnOff(xmlr.ReadString())
                    If xmlr.LocalName.Equals("edit_m30_askmarc") Then ConfigVar.edit_m30_askmarc = ConfFlagOnOff(xmlr.ReadString())
                    If xmlr.LocalName.Equals("use_accessDB") Then ConfigVar.use_accessDB = ConfFlagOnOff(xmlr.ReadString())
                    If xmlr.LocalName.Equals("SyncExec") Then ConfigVar.SyncExec = ConfFlagOnOff(xmlr.ReadString())
                    If xmlr.LocalName.Equals("RunDebugMode") Then ConfigVar.RunDebugMode = xmlr.ReadString()
                    If xmlr.LocalName.Equals("Admin_001") Then ConfigVar.Admin_001 = xmlr.ReadString()

                End If
            Loop
            xmlr.Close()
        Catch ex As Exception
            '///////////////////////設定ファイルデータが壊れているとき
            LoadFlag = False
            If Not (xmlr Is Nothing) Then xmlr.Close()
            BrokenConfig(ConfigFileNameLogin)
        End Try
        ' Automatic rebuilding overrides manual editing, so at most one of each pair stays
        ' enabled, whatever the file says.
        If ConfigVar.autoremake_m30_label Then ConfigVar.edit_m30_label = False
        If ConfigVar.autoremake_m30_askmarc Then ConfigVar.edit_m30_askmarc = False
        ' TryMode must match "Try" exactly, including case.
        If ConfigVar.TryMode = "Try" Then TryModeFlag = True

        ' With no database ID name, the server setting alone serves as the server part and the
        ' database part stays empty; otherwise both keep their earlier values.
        If ConfigVar.dbIdName = "" Then
            DB_Sql_Con_Sv = ConfigVar.dbServer
            DB_Sql_Con_Db = ""
        End If

        ' Keeps only the "key:host;" entries whose host matches this machine and rebuilds the
        ' string in that canonical form.
        Dim GetPasswordKeys As String
        Dim PasswordElement As String
        Dim Elements() As String
        GetPasswordKeys = ""
        ' The trailing ";" yields an empty last element, which fails the two-part check and is
        ' dropped.
        Dim Words() As String = Split(ConfigVar.GetPasswordKeys, ";")
        For Each PasswordElement In Words
            Elements = Split(PasswordElement, ":")
            If Elements.Length >= 2 Then
                If ConfigVar.Cl_NAME.ToUpper = Elements(1).ToUpper Then
                    GetPasswordKeys &= Elements(0) & ":" & Elements(1) & ";"
                End If
            End If
        Next
        ' Example: stored "AB12:PC1;CD34:PC2;" on machine PC1 becomes "AB12:PC1;", which differs,
        ' so the file is rewritten. An entry such as "AB12:PC1:x" is cut to two parts and also
        ' causes a rewrite.
        If ConfigVar.GetPasswordKeys <> GetPasswordKeys Then
            ConfigVar.GetPasswordKeys = GetPasswordKeys
            SaveConfig2()
        End If

        ' True allows LoadConfigLunch to write a default launch file once if reading fails; it
        ' also loads the run ID.
        LoadConfigLunch(True)

        Dim ProxyAddr As String
        Dim ProxyPort As String
        ' Proxy values from the network file replace the login file values only when that file
        ' exists and parses; DbSyncBlockSize is set in either case.
        If LoadConfigNetwork(ProxyAddr, ProxyPort, DbSyncBlockSize) Then
            ConfigVar.proxyAddress = ProxyAddr
            ConfigVar.proxyPort = ProxyPort
        End If
        ' Computed last, so these flags always reflect the mode files and never the login file.
        ConfigVar.RunModeR3 = CheckModeR3()
        ConfigVar.RunModeR4 = CheckModeR4()


        Return (LoadFlag)
    End Function

    ''' <summary>
    ''' Returns True only if the R3 mode file exists and its first line starts with "R3",
    ''' case-sensitive; any read error counts as False.
    ''' </summary>
    Private Function CheckModeR3() As Boolean
        Dim ModeFile As StreamReader
        Dim s As String
        Dim Result As Boolean = False

        Try
            ModeFile = IO.File.OpenText(ConfigFileModeR3)
            If ModeFile.Peek >= 0 Then
                s = ModeFile.ReadLine()
                ' Appending "12" pads short lines so that Mid always has two characters to return.
                ' A line "R" becomes "R1" and fails; "R3 on" passes.
                If Mid(s & "12", 1, 2) = "R3" Then Result = True
            End If
            ModeFile.Close()
        Catch ex As Exception

        End Try

        Return (Result)
    End Function

    ''' <summary>
    ''' Same check as CheckModeR3, using the R4 mode file and the prefix "R4".
    ''' </summary>
    Private Function CheckModeR4() As Boolean
        Dim ModeFile As StreamReader
        Dim s As String
        Dim Result As Boolean = False
        Try
            ModeFile = IO.File.OpenText(ConfigFileModeR4)
            If ModeFile.Peek >= 0 Then
                s = ModeFile.ReadLine()
                If Mid(s & "12", 1, 2) = "R4" Then Result = True
            End If
            ModeFile.Close()
        Catch ex As Exception

        End Try

        Return (Result)
    End Function

    ''' <summary>
    ''' Asks twice before deleting the unreadable login file. Every path ends with an exit message,
    ''' but the program is not stopped here; the caller gets False from LoadConfig.
    ''' </summary>
    Private Sub BrokenConfig(ByVal ConfigFileNameLogin As String)
        If MessageBox.Show("設定ファイルが壊れています。" & vbCrLf & _
                           "削除して初期化しますか？" & vbCrLf & _
                           "（初期化してもデータは失われません）" _
                           , _
           "設定ファイル読込", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            ' The second confirmation guards the delete; after a delete the next start finds no
            ' file and offers to create a new one from defaults.
            If MessageBox.Show("本当に削除して初期化しますか？", _
               "設定ファイル読込", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Try
                    IO.File.Delete(ConfigFileNameLogin)
                Catch ex As Exception
                    MsgBox("設定ファイル「" & ConfigFileNameLogin & "」に失敗しました。" & vbCrLf & _
                           "手作業で設定ファイル「" & ConfigFileNameLogin & "」を削除してください。")
                End Try
                MsgBox("情報ＢＯＸを終了します。")
            Else
                '/////キャンセルでメニュー終了の場合
                MsgBox("情報ＢＯＸを終了します。" & vbCrLf & _
                       "設定ファイルが壊れているため次回も起動できません。" & vbCrLf & _
                       "起動するためには設定ファイルの削除が必要です。")
            End If
        Else
            '/////キャンセルでメニュー終了の場合
            MsgBox("情報ＢＯＸを終了します。" & vbCrLf & _
                   "設定ファイルが壊れているため次回も起動できません。" & vbCrLf & _
                   "起動するためには設定ファイルの削除が必要です。")
        End If
    End Sub

    ''' <summary>
    ''' ExitThread ends the current thread's message loop and Exit asks all message loops to close;
    ''' neither returns to a clean point, so callers should not rely on code that follows running
    ''' normally.
    ''' </summary>
    Public Sub JboxV5R2_Stop()
        Application.ExitThread()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' The restart helper is started with the given argument before this process exits.
    ''' </summary>
    Public Sub JboxV5R2_Restart(ByVal arg As String)
        Call Process.Start(Application.StartupPath & "\JboxV5Restart", arg)
        Call JboxV5R2_Stop()
    End Sub

    ''' <summary>
    ''' Overwrites the network XML file with the three values. There is no error handling here, so
    ''' write failures reach the caller, and the result is True whenever it returns.
    ''' </summary>
    Public Function SaveConfigNetwork(ByVal ProxyAddr As String, ByVal ProxyPort As String, ByVal PostBlockSize As Integer) As Boolean
        Dim xmlw As XmlTextWriter = Nothing
        Dim Result As Boolean = True
        xmlw = New XmlTextWriter(ConfigFileNameNetwk, System.Text.Encoding.UTF8)
        xmlw.Formatting = Formatting.Indented
        xmlw.Indentation = 4
        xmlw.WriteStartDocument()
        xmlw.WriteStartElement("NetworkConfig")
        xmlw.WriteElementString("ProxyAddr", ProxyAddr)
        xmlw.WriteElementString("ProxyPort", ProxyPort)
        xmlw.WriteElementString("BlockSize", PostBlockSize.ToString)
        xmlw.WriteEndElement()
        xmlw.WriteEndDocument()
        xmlw.Flush()
        xmlw.Close()
        Return (Result)
    End Function

    ''' <summary>
    ''' Fills the three ByRef values from the network file. It returns False and resets the proxy to
    ''' ""/"-" when the file is missing or unreadable.
    ''' </summary>
    Public Function LoadConfigNetwork(ByRef ProxyAddr As String, ByRef ProxyPort As String, ByRef PostBlockSize As Integer) As Boolean
        Dim xmlr As XmlTextReader = Nothing
        Dim LoadFlag As Boolean

        ' Set before anything else so the block size has a value even when the file is missing,
        ' broken, or has no BlockSize element.
        PostBlockSize = 65536
        If IO.File.Exists(ConfigFileNameNetwk) Then
            Try
                xmlr = New XmlTextReader(ConfigFileNameNetwk)
                ' Nodes are not filtered by type here, so the name checks run on every node the
                ' reader visits.
                Do While (xmlr.Read)
                        If xmlr.LocalName.Equals("ProxyAddr") Then ProxyAddr = xmlr.ReadString()
                        If xmlr.LocalName.Equals("ProxyPort") Then ProxyPort = xmlr.ReadString()
                        ' A non-numeric BlockSize makes CInt throw, which leads to the failure
                        ' branch; the block size then stays at 65536.
                        If xmlr.LocalName.Equals("BlockSize") Then PostBlockSize = CInt(xmlr.ReadString())
                Loop
                xmlr.Close()
            Catch ex As Exception
                ' Closing in the catch releases the file handle when parsing stops part way
                ' through.
                If Not (xmlr Is Nothing) Then xmlr.Close()
                ProxyAddr = ""
                ProxyPort = "-"
                LoadFlag = False
                GoTo Jump1
            End Try
        Else
            ProxyAddr = ""
            ProxyPort = "-"
            LoadFlag = False
            GoTo Jump1
        End If

        ' Reached only when the file existed and parsed; both failure branches jump past it with
        ' LoadFlag False.
        LoadFlag = True
Jump1:

        Return LoadFlag
    End Function

    ''' <summary>
    ''' Writes one "key&lt;TAB&gt;value" line per launch setting, in the format that LoadConfigLunch
    ''' splits on tabs.
    ''' </summary>
    Public Sub SaveConfigLunch()
        Try
            Using ConfigFile As StreamWriter = IO.File.CreateText(ConfigFileNameLunch)
            ConfigFile.Write("AutoRun_JboxV5" & vbTab)
            ' Only mode 1 is written as "On"; 0 or any other number becomes "Off".
            If LunchVar.Mode_JboxV5R2_AutoRun = 1 Then ConfigFile.WriteLine("On") Else ConfigFile.WriteLine("Off")

            ConfigFile.Write("AutoBackup_DB" & vbTab)
            If LunchVar.Mode_JboxV5R2_AutoBackup = 1 Then ConfigFile.WriteLine("On") Else ConfigFile.WriteLine("Off")

            ConfigFile.Write("AutoBackup_DbMove" & vbTab)
            If LunchVar.Mode_JboxV5R2_AutoBackupCopy = 1 Then ConfigFile.WriteLine("On") Else ConfigFile.WriteLine("Off")

            ConfigFile.Write("AutoBackup_DbMoveDel" & vbTab)
            If LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 1 Then ConfigFile.WriteLine("On") Else ConfigFile.WriteLine("Off")

            ConfigFile.Write("AutoBackup_DbMove_Path" & vbTab)
            ConfigFile.WriteLine(LunchVar.Path_JboxV5R2_AutoBackup)

            ConfigFile.Write("AutoVersionUp_Lunch" & vbTab)
            If LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 1 Then ConfigFile.WriteLine("On") Else ConfigFile.WriteLine("Off")

            ConfigFile.Write("AutoVersionUp_JboxV5" & vbTab)
            If LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then ConfigFile.WriteLine("On") Else ConfigFile.WriteLine("Off")

            ConfigFile.Write("AutoVersionUp_Lunch_URI" & vbTab)
            ConfigFile.WriteLine(LunchVar.URI_JboxV5R2_AutoVersionUp_Lunch)

            ConfigFile.Write("AutoVersionUp_JboxV5_URI" & vbTab)
            ConfigFile.WriteLine(LunchVar.URI_JboxV5R2_AutoVersionUp_JboxV5)

            ConfigFile.Write("Sync_m30" & vbTab)
            If LunchVar.Mode_JboxV5R2_Sync_m30 = 1 Then ConfigFile.WriteLine("On") Else ConfigFile.WriteLine("Off")

            ' The test marker is written only while TestMode is set, so saving keeps an existing
            ' test mode in place.
            If LunchVar.TestMode Then
                ConfigFile.WriteLine("SystemTestVersion" & vbTab & "5219")
            End If

            End Using
        Catch ex As Exception
            MsgBox("設定ファイル「" & ConfigFileNameLunch & "」の更新に失敗しました。", MsgBoxStyle.OkOnly, "設定ファイル更新")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the launch settings over the LunchVarInit defaults, then the run ID. RetryFlag allows
    ''' one attempt to write a default file and reload it when reading fails.
    ''' </summary>
    Public Sub LoadConfigLunch(ByVal RetryFlag As Boolean)
        Dim ConfigFile As StreamReader
        Dim ConfigFileW As StreamWriter
        Dim s As String
        Dim Elements() As String

        ' Defaults are all On (1), so the file only needs to switch settings off.
        Call LunchVarInit()

        Try
            ConfigFile = IO.File.OpenText(ConfigFileNameLunch)
            Do While ConfigFile.Peek >= 0
                s = ConfigFile.ReadLine()
                Elements = Split(s, vbTab)
                ' Lines without exactly one tab are ignored; a path or URI containing a tab would
                ' therefore be skipped.
                If Elements.Length = 2 Then
                    Select Case Elements(0)
                        Case "AutoRun_JboxV5"
                            ' Only the exact text "Off" switches a mode off; any other value
                            ' leaves it On.
                            If Elements(1) = "Off" Then LunchVar.Mode_JboxV5R2_AutoRun = 0
                        Case "AutoBackup_DB"
                            If Elements(1) = "Off" Then LunchVar.Mode_JboxV5R2_AutoBackup = 0
                        Case "AutoBackup_DbMove"
                            If Elements(1) = "Off" Then LunchVar.Mode_JboxV5R2_AutoBackupCopy = 0
                        Case "AutoBackup_DbMoveDel"
                            If Elements(1) = "Off" Then LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 0
                        Case "AutoBackup_DbMove_Path"
                            LunchVar.Path_JboxV5R2_AutoBackup = Elements(1)
                        Case "AutoVersionUp_Lunch"
                            If Elements(1) = "Off" Then LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 0
                        Case "AutoVersionUp_JboxV5"
                            If Elements(1) = "Off" Then LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 0
                        Case "AutoVersionUp_Lunch_URI"
                            LunchVar.URI_JboxV5R2_AutoVersionUp_Lunch = Elements(1)
                        Case "AutoVersionUp_JboxV5_URI"
                            LunchVar.URI_JboxV5R2_AutoVersionUp_JboxV5 = Elements(1)
                        Case "Sync_m30"
                            If Elements(1) = "Off" Then LunchVar.Mode_JboxV5R2_Sync_m30 = 0
                        Case "SystemTestVersion"
                            If Elements(1) = "5219" Then LunchVar.TestMode = True
                    End Select
                End If
            Loop
            ConfigFile.Close()
        Catch ex As Exception
            ' The recursive reload passes False, so a second failure shows the error and sets
            ' exec_err instead of looping.
            If RetryFlag Then
              Try
                ConfigFileW = IO.File.CreateText(ConfigFileNameLunch)
                ConfigFileW.WriteLine("AutoRun_JboxV5" & vbTab & "On")
                ConfigFileW.WriteLine("AutoBackup_DB" & vbTab & "On")
                ' This default file turns the backup move off, while LunchVarInit's default for it
                ' is On; the file's "Off" wins after the reload.
                ConfigFileW.WriteLine("AutoBackup_DbMove" & vbTab & "Off")
                ConfigFileW.WriteLine("AutoBackup_DbMoveDel" & vbTab & "On")
                ConfigFileW.WriteLine("AutoBackup_DbMove_Path" & vbTab)
                ConfigFileW.WriteLine("AutoVersionUp_Lunch" & vbTab & "On")
                ConfigFileW.WriteLine("AutoVersionUp_Lunch_URI" & vbTab & "http://catalog-portal.example/jboxsupport/JboxV5/JboxLunch_ver.txt")
                ConfigFileW.WriteLine("AutoVersionUp_JboxV5" & vbTab & "On")
                ConfigFileW.WriteLine("AutoVersionUp_JboxV5_URI" & vbTab & "http://catalog-portal.example/jboxsupport/JboxV5/JboxV5_ver.txt")
                ConfigFileW.WriteLine("Sync_m30" & vbTab & "On")
                ' This key has no matching case in the reader, so it is written but ignored on
                ' load.
                ConfigFileW.WriteLine("Sync_d01" & vbTab & "On")
                ConfigFileW.Close()
                ' Reloading from the file just written makes its values take effect, including the
                ' URIs that LunchVarInit leaves empty.
                Call LoadConfigLunch(False)
              Catch ex2 As Exception
                MsgBox("「情報BOX運行管理プログラム」でエラーが発生しました。管理者にお問い合わせ下さい。", , "設定ファイル作成エラー")
                LunchVar.exec_err = True
              End Try
            Else
                MsgBox("「情報BOX運行管理プログラム」でエラーが発生しました。管理者にお問い合わせ下さい。", , "設定ファイル作成エラー")
                LunchVar.exec_err = True
            End If
        End Try

        ' Runs after both success and failure, so the run ID is always refreshed. On the retry
        ' path it runs once in the nested call and once here.
        Call LoadRunnningID()
    End Sub

    ''' <summary>
    ''' Overwrites the run ID file with the given text; any write error is silently ignored.
    ''' </summary>
    Public Sub SaveRunnningID(ByVal RunID As String)
        Try
            Dim ConfigFile As StreamWriter = IO.File.CreateText(ConfigFileNameRunID)
            ConfigFile.WriteLine(RunID)
            ConfigFile.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first line of the run ID file and keeps it only if it is a plausible ID; otherwise
    ''' the fallback ID stays.
    ''' </summary>
    Private Sub LoadRunnningID()
        Dim ConfigFile As StreamReader
        LunchVar.JboxV5R2_RunningID = UnknownNameRunID
        Try
            Dim RunIdText As String
            ConfigFile = IO.File.OpenText(ConfigFileNameRunID)
            If ConfigFile.Peek >= 0 Then
                RunIdText = ConfigFile.ReadLine()
                ' All non-digit characters are removed, so "0123-4567-89" becomes "0123456789".
                RunIdText = Regex.Replace(RunIdText, "[^0-9]", "")
                ' Only 9 to 12 digits are accepted: the 10-digit example above passes, while an
                ' 8-digit or 13-digit result keeps the fallback ID.
                If RunIdText.Length > 8 And RunIdText.Length < 13 Then _
                    LunchVar.JboxV5R2_RunningID = RunIdText
            End If
            ConfigFile.Close()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Derives a key from id, password, PC and server by taking the MD5 hash of "PW;id;pw;pc;sv;".
    ''' The result is returned through PswdKey.
    ''' </summary>
    Public Sub PasswordKeys_make(ByVal id As String, ByVal pw As String, ByVal pc As String, ByVal sv As String, ByRef PswdKey As String)
        Dim sourceReba() As Byte
        Dim i As Integer
        Dim p As String
        Dim KeyChars As String = ""

        Dim md5 As New MD5CryptoServiceProvider()
        ' The ";" separators keep field boundaries distinct, so ("ab","c") and ("a","bc") hash
        ' different strings.
        Dim sourceString As String = "PW;" & id & ";" & pw & ";" & pc & ";" & sv & ";"

        Dim sourceBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(sourceString)
        sourceReba = md5.ComputeHash(sourceBytes)
        p = System.BitConverter.ToString(sourceReba)
        p = p.ToUpper
        p = p.Replace("-", "")
        ' From the 32 upper-case hex digits, only the characters at even positions are kept,
        ' giving 16 characters; for example, "0A1B2C" would yield "ABC".
        For i = 2 To Len(p) Step 2
            KeyChars &= Mid(p, i, 1)
        Next
        PswdKey = KeyChars
    End Sub

End Module
