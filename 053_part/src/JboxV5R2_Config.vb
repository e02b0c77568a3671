' Reads and writes the program's XML settings file next to the executable, keeping its values in
' the shared ConfigVar structure. LoadConfig is the entry point: it resets defaults, works out the
' file path, offers to create a missing file, parses every known element, and then compares the
' file's version with the program's. When the file is older it offers an upgrade, when it is newer
' it refuses, and when it is unreadable it offers to delete it. Every save path goes through
' SaveConfig2, which writes to the path remembered in the module field, so LoadConfig must run
' before SaveConfig is called.
Imports System.Xml
Imports System.Reflection
Imports System.IO

Public Module JboxV5R2_Config
    Private ConfigFileName As String = ""
    ''' <summary>
    ''' Builds the path from the directory of the executing assembly's first module and stores it in
    ''' the shared field as a side effect, because the save and message routines read that field
    ''' rather than the return value.
    ''' </summary>
    Private Function GetConfigFileName() As String

        ConfigFileName = Path.GetDirectoryName(Assembly.GetExecutingAssembly().GetModules()(0).FullyQualifiedName) & "\JBOXLogin.conf"
        Return ConfigFileName
    End Function


    ''' <summary>
    ''' Any failure while writing is turned into a message and a False result instead of an
    ''' exception.
    ''' </summary>
    Public Function SaveConfig() As Boolean
        Dim ret As Boolean = True
        Try
            SaveConfig2()
        Catch ex As Exception
            ret = False
            MsgBox("設定ファイル「" & ConfigFileName & "」の更新に失敗しました。")
        End Try

        Return ret
    End Function
    ''' <summary>
    ''' This runs only when the file's version is lower than the program's; it rewrites the file
    ''' with the current version numbers. A "No" answer returns False, which makes LoadConfig report
    ''' failure.
    ''' </summary>
    Private Function VupConfig() As Boolean
        Dim ret As Boolean = True

        Dim ans As DialogResult = MessageBox.Show("設定ファイルをこの情報BOXのバ－ジョンにバージョンアップアップしますか？", "設定ファイル読込", MessageBoxButtons.YesNo)
        If ans = DialogResult.Yes Then


            Try
                SaveConfig2()
            Catch ex As Exception
                ret = False
                MsgBox("設定ファイル「" & ConfigFileName & "」のバージョンアップに失敗しました。")
            End Try
        Else
            ret = False
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Writes the defaults already set by ConfigVarInit, together with the current version, so the
    ''' read that follows in LoadConfig finds a matching version.
    ''' </summary>
    Public Function CreateConfig() As Boolean
        Dim ret As Boolean = True


        Try
            SaveConfig2()
        Catch ex As Exception
            ret = False
            MsgBox("設定ファイル「" & ConfigFileName & "」の作成に失敗しました。")
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' The comparison is exact and case-sensitive, so "on", "ON", an empty string or any other text
    ''' all give False.
    ''' </summary>
    Private Function ConfFlagOnOff(ByVal OnOff As String) As Boolean
        ConfFlagOnOff = False
        If OnOff = "On" Then
            ConfFlagOnOff = True
        End If
    End Function

    ''' <summary>
    ''' Exceptions are left to the callers, which catch them and show their own message for create,
    ''' upgrade or save.
    ''' </summary>
    Public Sub SaveConfig2()
        Dim xw As XmlTextWriter = Nothing

        ' The writer is created outside the Try block, so if opening the file throws there is
        ' nothing to close and the exception goes straight to the caller.
        xw = New XmlTextWriter(ConfigFileName, System.Text.Encoding.UTF8)
        Try
        xw.Formatting = Formatting.Indented
        xw.Indentation = 4

        xw.WriteStartDocument()
        xw.WriteStartElement("LoginConfig")


        xw.WriteElementString("VersionV", ProgVersionV.ToString)
        xw.WriteElementString("VersionM", ProgVersionM.ToString)
        xw.WriteElementString("VersionR", ProgVersionR.ToString)
        xw.WriteElementString("VersionB", ProgVersionB.ToString)
        xw.WriteElementString("FormBorderStyle", ConfigVar.FormBorderStyle)
        xw.WriteElementString("DBServer", ConfigVar.dbServer)
        xw.WriteElementString("IsLogin", ConfigVar.isLogin.ToString)
        xw.WriteElementString("DefaultUser", ConfigVar.defaultUser)
        xw.WriteElementString("IsMenuShow", ConfigVar.isMenuShow)
        xw.WriteElementString("MarcURL", ConfigVar.marcURL)
        xw.WriteElementString("ProxyAddress", ConfigVar.proxyAddress)
        xw.WriteElementString("ProxyPort", ConfigVar.proxyPort.ToString)
        xw.WriteElementString("DBBackupPath", ConfigVar.DbBackupPath)
        xw.WriteElementString("InfomationURL", ConfigVar.InfomationURL)
        ' Flags are stored as "On"/"Off" and read back through ConfFlagOnOff, unlike IsLogin,
        ' which is written with Boolean.ToString as "True"/"False" and read with
        ' Convert.ToBoolean.
        If ConfigVar.remake_m30_libmarc = True Then xw.WriteElementString("remake_libmarc", "On") Else xw.WriteElementString("remake_libmarc", "Off")
        If ConfigVar.remake_m30_writermarc = True Then xw.WriteElementString("remake_writermarc", "On") Else xw.WriteElementString("remake_writermarc", "Off")
        If ConfigVar.autoremake_m30_label = True Then xw.WriteElementString("autoremake_m30_label", "On") Else xw.WriteElementString("autoremake_m30_label", "Off")
        If ConfigVar.autoremake_m30_askmarc = True Then xw.WriteElementString("autoremake_m30_askmarc", "On") Else xw.WriteElementString("autoremake_m30_askmarc", "Off")
        If ConfigVar.edit_m30_label = True Then xw.WriteElementString("edit_m30_label", "On") Else xw.WriteElementString("edit_m30_label", "Off")
        If ConfigVar.edit_m30_askmarc = True Then xw.WriteElementString("edit_m30_askmarc", "On") Else xw.WriteElementString("edit_m30_askmarc", "Off")
        If ConfigVar.use_accessDB = True Then xw.WriteElementString("use_accessDB", "On") Else xw.WriteElementString("use_accessDB", "Off")
        If ConfigVar.SyncExec = True Then xw.WriteElementString("SyncExec", "On") Else xw.WriteElementString("SyncExec", "Off")
        ' These two elements are written only when they hold text, so with the defaults they are
        ' absent from the file and keep their empty defaults on the next load.
        If ConfigVar.RunDebugMode.Length > 0 Then xw.WriteElementString("RunDebugMode", ConfigVar.RunDebugMode)
        If ConfigVar.Admin_001.Length > 0 Then xw.WriteElementString("Admin_001", ConfigVar.Admin_001)


        xw.WriteEndElement()
        xw.WriteEndDocument()
        xw.Flush()
        Finally
            xw.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Returns True only when the file was parsed and either its version equals the program's or
    ''' the user accepted an upgrade that saved successfully. Every other path returns False.
    ''' </summary>
    Public Function LoadConfig() As Boolean
        Dim xr As XmlTextReader = Nothing

        Dim loadConfigOK As Boolean = True
        Dim data As String
        Dim VerV As Integer
        Dim VerM As Integer
        Dim VerR As Integer
        Dim VerB As Integer
        Const LocalVerV As Integer = ConfigVarStruct.ProgVersionV
        Const LocalVerM As Integer = ConfigVarStruct.ProgVersionM
        Const LocalVerR As Integer = ConfigVarStruct.ProgVersionR


        Dim ConfigVerNum As Long


        Dim DbVerNum As Long
        Dim VupFlag As Integer = 0

        '--[V|M|R]が0から始まる可能性があるので番号をシフトしてBに加算する。99:+2 999:+3 9999:+4
        VerV = 0
        VerM = 0
        VerR = 0
        VerB = 0

        ' Resetting first means any element missing from the file, as in an older file, keeps its
        ' default.
        ConfigVarInit()

        ' The local version is packed into one Long with four decimal digits per part. For 5, 2, 0
        ' this gives ((5*10000+2)*10000+0)*10000 = 5000200000000, which exceeds Int32, hence the
        ' Long suffix. VersionB takes no part in the comparison.
        DbVerNum = ((LocalVerV * 10000L + LocalVerM) * 10000L + LocalVerR) * 10000L


        ' This must come before the existence check and before any save, because both use the
        ' field it sets.
        GetConfigFileName()

        If Not System.IO.File.Exists(ConfigFileName) Then
            Dim ans As DialogResult = MessageBox.Show("設定ファイルを新規作成しますか？", "設定ファイル読込", MessageBoxButtons.YesNo)
            If ans = DialogResult.Yes Then


                If CreateConfig() = False Then
                    Return False
                End If
            Else
                MsgBox("情報ＢＯＸを終了します。" & vbCrLf &
                       "設定ファイルが無いため次回も起動できません。" & vbCrLf &
                       "起動するためには設定ファイルの作成が必要です。")


                Return False
            End If

        End If
        ' The flag stays False unless the file contains use_accessDB with the value "On".
        ConfigVar.use_accessDB = False

        Try
            xr = New XmlTextReader(ConfigFileName)
            ' Clearing the resolver stops the reader from fetching any external DTD or entity that
            ' the file refers to.
            xr.XmlResolver = Nothing


            ' Each element is matched by name and its text is read with ReadString. Unknown
            ' elements are skipped, and if a name appears twice the later value wins.
            While xr.Read
                If xr.NodeType = XmlNodeType.Element Then
                    If xr.LocalName.Equals("VersionV") Then VerV = (xr.ReadString)
                    If xr.LocalName.Equals("VersionM") Then VerM = (xr.ReadString)
                    If xr.LocalName.Equals("VersionR") Then VerR = (xr.ReadString)
                    If xr.LocalName.Equals("VersionB") Then VerB = (xr.ReadString)
                    If xr.LocalName.Equals("FormBorderStyle") Then ConfigVar.FormBorderStyle = xr.ReadString
                    If xr.LocalName.Equals("DBServer") Then ConfigVar.dbServer = xr.ReadString
                    ' A value that is not a valid Boolean, or a ProxyPort that is not an integer,
                    ' throws here and sends control to the broken-file handling.
                    If xr.LocalName.Equals("IsLogin") Then data = xr.ReadString : ConfigVar.isLogin = Convert.ToBoolean(data)
                    If xr.LocalName.Equals("DefaultUser") Then ConfigVar.defaultUser = xr.ReadString
                    If xr.LocalName.Equals("IsMenuShow") Then ConfigVar.isMenuShow = xr.ReadString
                    If xr.LocalName.Equals("MarcURL") Then ConfigVar.marcURL = xr.ReadString
                    If xr.LocalName.Equals("ProxyAddress") Then ConfigVar.proxyAddress = xr.ReadString
                    If xr.LocalName.Equals("ProxyPort") Then data = xr.ReadString : ConfigVar.proxyPort = Convert.ToInt32(data)
                    If xr.LocalName.Equals("DBBackupPath") Then ConfigVar.DbBackupPath = xr.ReadString
                    If xr.LocalName.Equals("InfomationURL") Then ConfigVar.InfomationURL = xr.ReadString
                    If xr.LocalName.Equals("remake_libmarc") Then ConfigVar.remake_m30_libmarc = ConfFlagOnOff(xr.ReadString)
                    If xr.LocalName.Equals("remake_writermarc") Then ConfigVar.remake_m30_writermarc = ConfFlagOnOff(xr.ReadString)
                    If xr.LocalName.Equals("autoremake_m30_label") Then ConfigVar.autoremake_m30_label = ConfFlagOnOff(xr.ReadString)
                    If xr.LocalName.Equals("autoremake_m30_askmarc") Then ConfigVar.autoremake_m30_askmarc = ConfFlagOnOff(xr.ReadString)
                    If xr.LocalName.Equals("edit_m30_label") Then ConfigVar.edit_m30_label = ConfFlagOnOff(xr.ReadString)
                    If xr.LocalName.Equals("edit_m30_askmarc") Then ConfigVar.edit_m30_askmarc = ConfFlagOnOff(xr.ReadString)
                    If xr.LocalName.Equals("use_accessDB") Then ConfigVar.use_accessDB = ConfFlagOnOff(xr.ReadString)
                    If xr.LocalName.Equals("SyncExec") Then ConfigVar.SyncExec = ConfFlagOnOff(xr.ReadString)
                    If xr.LocalName.Equals("RunDebugMode") Then ConfigVar.RunDebugMode = xr.ReadString
                    If xr.LocalName.Equals("Admin_001") Then ConfigVar.Admin_001 = xr.ReadString
                End If
            End While


            ' For example, a file marked 5.1.9 packs to ((50001)*10000+9)*10000 = 5000100090000,
            ' which is below 5000200000000 and so leads to the upgrade prompt.
            ConfigVerNum = ((VerV * 10000L + VerM) * 10000L + VerR) * 10000L
            xr.Close()


        Catch ex As Exception
            ' VupFlag stays 0 on this path, so the final Select also shows the exit message after
            ' BrokenConfig's dialogs.
            loadConfigOK = False
            If xr IsNot Nothing Then
                xr.Close()
            End If
            BrokenConfig(ConfigFileName)
        End Try

        ' Automatic remaking and manual editing are kept mutually exclusive: when the automatic
        ' flag is on, the edit flag is forced off whatever the file said.
        If ConfigVar.autoremake_m30_label = True Then
            ConfigVar.edit_m30_label = False
        End If

        If ConfigVar.autoremake_m30_askmarc = True Then
            ConfigVar.edit_m30_askmarc = False
        End If

        ' VupFlag is 1 for an equal version and 2 for an older file. A newer file leaves it at 0,
        ' which ends in the exit message.
        If loadConfigOK = True Then
            If ConfigVerNum < DbVerNum Then VupFlag = 2
            If ConfigVerNum = DbVerNum Then VupFlag = 1
            If ConfigVerNum > DbVerNum Then
                MsgBox("情報ＢＯＸのバージョンが設定ファイル「" & ConfigFileName & "」のバージョンより古いものです。" & vbCrLf &
                       "情報ＢＯＸのバージョン  V" &
                       VerV.ToString & " M" &
                       VerM.ToString & " R" &
                       VerR.ToString & " 以降の情報BOXをお使い下さい。")
                loadConfigOK = False
            End If
        End If
        ' Case 1 needs no action. Case 2 rewrites the file with the current version only if the
        ' user agrees.
        Select Case VupFlag
            Case 0
                MsgBox("情報ＢＯＸを終了します。")
            Case 1
            Case 2
                If VupConfig() = False Then
                    loadConfigOK = False
                End If
            Case Else
        End Select
        Return loadConfigOK

    End Function


    ''' <summary>
    ''' Asks for confirmation twice before deleting. Every branch ends with an exit message, and
    ''' after a deletion the next start finds no file and offers to create a fresh one.
    ''' </summary>
    Private Sub BrokenConfig(ByVal ConfigFileName As String)
        Dim ans As DialogResult = MessageBox.Show("設定ファイルが壊れています。" & vbCrLf &
                                                  "削除して初期化しますか？" & vbCrLf &
                                                  "（初期化してもデータは失われません）", "設定ファイル読込", MessageBoxButtons.YesNo)
        If ans = DialogResult.Yes Then
            ans = MessageBox.Show("本当に削除して初期化しますか？", "設定ファイル読込", MessageBoxButtons.YesNo)
            If ans = DialogResult.Yes Then
                Try
                    ' A failed delete is reported, and the user is asked to remove the file by
                    ' hand.
                    System.IO.File.Delete(ConfigFileName)
                Catch ex As Exception
                    MsgBox("設定ファイル「" & ConfigFileName & "」に失敗しました。" & vbCrLf &
                           "手作業で設定ファイル「" & ConfigFileName & "」を削除してください。")
                End Try
                MsgBox("情報ＢＯＸを終了します。")
            Else
                MsgBox("情報ＢＯＸを終了します。" & vbCrLf &
                       "設定ファイルが壊れているため次回も起動できません。" & vbCrLf &
                       "起動するためには設定ファイルの削除が必要です。")
            End If
        Else
            MsgBox("情報ＢＯＸを終了します。" & vbCrLf &
                   "設定ファイルが壊れているため次回も起動できません。" & vbCrLf &
                   "起動するためには設定ファイルの削除が必要です。")
        End If

    End Sub

End Module
