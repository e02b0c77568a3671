Imports System.Data.SqlClient
Imports System.IO
Imports Xunit

' The separate programs, each run as its users run it: mono, from a bin folder
' laid out like run/, on input made here (BackupCopyTests.CopyPrograms/StartProgram/RunProgram).
Public Class HelperProgramsTests

    Private Shared Function NewRoot(ByRef bin As String) As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "hp" & Guid.NewGuid().ToString("N"))
        bin = Path.Combine(root, "bin")
        Directory.CreateDirectory(bin)
        Return root
    End Function

    ' A database jboxv2 made by the program's own table definitions, with the m57_uri columns the main
    ' program's start adds (JboxV5R2_Init), then the given rows.
    Private Shared Sub MakeDb(ByVal srv As SqlStandIn, ByVal ParamArray rows() As String)
        Using c As New SqlConnection(srv.ConnectionString("master"))
            c.Open() : Call New SqlCommand("CREATE DATABASE jboxv2", c).ExecuteNonQuery()
        End Using
        JboxV5R2_MakeTableDB(srv.ConnectionString("jboxv2"), SoltatroV2R2_DbDef.TblSqlDef)
        Using c As New SqlConnection(srv.ConnectionString("jboxv2"))
            c.Open()
            For Each sql As String In {"ALTER TABLE m57_uri ADD m57_proxy_id VARCHAR(500) NOT NULL DEFAULT ''", "ALTER TABLE m57_uri ADD m57_proxy_pw VARCHAR(500) NOT NULL DEFAULT ''"}.Concat(rows)
                Call New SqlCommand(sql, c).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ' Writes bin\JboxV5R2.exe: a script standing in for the main program (not built yet) that only
    ' notes in started.txt that it was started.
    Private Shared Sub FakeMainProgram(ByVal bin As String)
        File.WriteAllText(Path.Combine(bin, "JboxV5R2.exe"), "#!/bin/sh" & vbLf & "echo started >> started.txt" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(bin, "JboxV5R2.exe") & """").WaitForExit()
    End Sub

    Private Shared Function WaitFile(ByVal f As String) As Boolean
        For i As Integer = 1 To 300
            If File.Exists(f) OrElse Directory.Exists(f) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    ' Ends the programs that run from folder bin (Mono names them all mono-sgen, so /proc tells).
    Private Shared Sub StopPrograms(ByVal bin As String)
        For Each p As Process In Process.GetProcesses()
            Try
                If File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(bin) Then p.Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub

    ' JboxStartup (038): JboxVnnn.cab in JboxV51 newer than JboxV5_Ver.txt is expanded (stand-ins for
    ' expand and cmd, stubs/WinCommands), installed by extension, then the launcher is started.
    <Fact> Public Sub StartupInstallsNewerCabAndStartsLauncher()
        Dim bin As String = Nothing, root As String = NewRoot(bin)
        Try
            BackupCopyTests.CopyPrograms(bin, "JboxStartup.exe", "expand", "cmd", "JboxV5R2Lib.dll", "JboxLunch.exe.config")
            ' The Data folders of the run layout the build makes.
            Dim run As String = AppDomain.CurrentDomain.BaseDirectory
            While Not Directory.Exists(Path.Combine(run, "run", "Data")) : run = Path.GetDirectoryName(run.TrimEnd(Path.DirectorySeparatorChar)) : End While
            For Each d As String In Directory.GetDirectories(Path.Combine(run, "run", "Data")) : Directory.CreateDirectory(Path.Combine(root, "Data", Path.GetFileName(d))) : Next
            File.WriteAllText(Path.Combine(bin, "JboxV5_Ver.txt"), "1")
            File.WriteAllText(Path.Combine(bin, "JBOXLunch.conf"), "AutoRun_JboxV5" & vbTab & "Off")
            ' The cab: the launcher, JboxStartup itself, a template, images and the new version number.
            Dim src As String = Path.Combine(root, "cab") : Directory.CreateDirectory(src)
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JboxLunch.exe"), Path.Combine(src, "JboxLunch.ex_"))
            File.Copy(Path.Combine(bin, "JboxStartup.exe"), Path.Combine(src, "JboxStartup.ex_"))
            File.WriteAllText(Path.Combine(src, "list901.xl_"), "x")
            File.WriteAllText(Path.Combine(src, "j33new.gi_"), "g") : File.WriteAllText(Path.Combine(src, "syo1.gi_"), "g") : File.WriteAllText(Path.Combine(src, "selG3.gi_"), "g")
            File.WriteAllText(Path.Combine(src, "JboxV5_Ver.txt"), "2")
            Directory.CreateDirectory(Path.Combine(bin, "JboxV51"))
            Dim psi As New ProcessStartInfo("gcab", "-c -n """ & Path.Combine(bin, "JboxV51", "JboxV002.cab") & """ " & String.Join(" ", Directory.GetFiles(src).Select(Function(f) """" & f & """")))
            psi.UseShellExecute = False
            Process.Start(psi).WaitForExit()

            BackupCopyTests.RunProgram(bin, "JboxStartup.exe")

            Assert.Equal("2", File.ReadAllText(Path.Combine(bin, "JboxV5_Ver.txt")).Trim())
            Assert.True(File.Exists(Path.Combine(root, "Data", "Xls", "list901.xls")))
            Assert.True(File.Exists(Path.Combine(root, "Data", "Image001", "j33new.gif")))
            Assert.True(File.Exists(Path.Combine(root, "Data", "Image002", "syo1.gif"))) : Assert.True(File.Exists(Path.Combine(root, "Data", "Image006", "selG3.gif")))
            Assert.True(File.Exists(Path.Combine(bin, "JboxStartup.eee")))   ' it cannot replace itself while it runs
            ' The installed launcher starts: it makes its work folder.
            Assert.True(WaitFile(Path.Combine(bin, "temp")))
        Finally
            StopPrograms(bin)
            Directory.Delete(root, True)
        End Try
    End Sub

    ' JboxV5backup (018): dumps the tables of the database named in JBOXLogin.conf to
    ' ..\UserData\AutoBackup\JboxV5R2_<time>.jzp, which the restore of [708] reads back.
    <Fact> Public Sub BackupWritesJzpThatRestores()
        Dim bin As String = Nothing, root As String = NewRoot(bin)
        Try
            Using srv As New SqlStandIn()
                MakeDb(srv, "INSERT INTO m36_writerdiv (m36_code,m36_name) VALUES (7,N'編''著')")
                BackupCopyTests.CopyPrograms(bin, "JboxV5backup.exe", "JboxV5R2Lib.dll", "ICSharpCode.SharpZipLib.dll")
                File.WriteAllText(Path.Combine(bin, "JBOXLogin.conf"), "<DBServer>127.0.0.1," & srv.Port & "</DBServer>" & vbCrLf)

                BackupCopyTests.RunProgram(bin, "JboxV5backup.exe")

                Dim jzp() As String = Directory.GetFiles(Path.Combine(root, "UserData", "AutoBackup"))
                Assert.Single(jzp)
                Assert.Matches("JboxV5R2_\d{14}\.jzp$", jzp(0))
                Using c As New SqlConnection(srv.ConnectionString("jboxv2"))
                    c.Open() : Call New SqlCommand("DELETE FROM m36_writerdiv", c).ExecuteNonQuery()
                End Using
                Assert.True(DbRestoreDataCheck(jzp(0), New Label, New Label))
                DB_Sql_Cons = srv.ConnectionString("jboxv2")
                Assert.True(DbRestoreData(jzp(0), New Label, New Label))
                Using c As New SqlConnection(srv.ConnectionString("jboxv2"))
                    c.Open()
                    Assert.Equal("編'著", New SqlCommand("SELECT m36_name FROM m36_writerdiv WHERE m36_code=7", c).ExecuteScalar())
                End Using
            End Using
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    ' The main program's backup and restore (049 DbDump, DbRestoreData, as [707]/[708] run them): a
    ' name holding backslashes and a line break, and a time with milliseconds, come back as written.
    <Fact> Public Sub BackupRestoresTextAndTimeAsWritten()
        Dim bin As String = Nothing, root As String = NewRoot(bin)
        Try
            Using srv As New SqlStandIn()
                MakeDb(srv)
                DB_Sql_Cons = srv.ConnectionString("jboxv2")
                Dim name As String = "a\\b" & vbCrLf & "c", t As New Date(2024, 5, 6, 7, 8, 9, 120)
                Using c As New SqlConnection(DB_Sql_Cons)
                    c.Open()
                    Dim ins As New SqlCommand("INSERT INTO m36_writerdiv (m36_code,m36_name,m36_instime) VALUES (7,@n,@t)", c)
                    ins.Parameters.AddWithValue("@n", name) : ins.Parameters.AddWithValue("@t", t)
                    ins.ExecuteNonQuery()
                End Using
                Dim fn As String = Path.Combine(root, "b.jzp")
                DbDump(fn, New Label)
                Assert.True(DbRestoreDataCheck(fn, New Label, New Label))
                Assert.True(DbRestoreData(fn, New Label, New Label))
                Using c As New SqlConnection(DB_Sql_Cons)
                    c.Open()
                    Using r As SqlDataReader = New SqlCommand("SELECT m36_name,m36_instime FROM m36_writerdiv WHERE m36_code=7", c).ExecuteReader()
                        Assert.True(r.Read())
                        Assert.Equal(name, r.GetString(0))
                        Assert.Equal(t, r.GetDateTime(1))
                    End Using
                End Using
            End Using
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    ' JboxLunch (061): with AutoRun on, the launcher starts the main program when it opens, and stays
    ' in the tray.
    <Fact> Public Sub LauncherStartsMainProgram()
        Dim bin As String = Nothing, root As String = NewRoot(bin)
        Try
            BackupCopyTests.CopyPrograms(bin, "JboxLunch.exe", "JboxV5R2Lib.dll", "ZenviVex.exe", "JboxV5backup.exe")   ' the launcher shows their versions
            FakeMainProgram(bin)
            File.WriteAllText(Path.Combine(bin, "JBOXLunch.conf"), "AutoRun_JboxV5" & vbTab & "On" & vbLf & "AutoVersionUp_Lunch" & vbTab & "Off" & vbLf)
            Using p As Process = BackupCopyTests.StartProgram(bin, "JboxLunch.exe")
                Assert.True(WaitFile(Path.Combine(bin, "started.txt")))
                Assert.False(p.HasExited)
            End Using
        Finally
            StopPrograms(bin)
            Directory.Delete(root, True)
        End Try
    End Sub

    ' JboxLunch (061): its check that the main program is not running, made before it starts it and
    ' before 完全に終了する, still says so after it has run once in the launcher's process. (The form
    ' is not constructed: its constructor reads the launcher's files beside the test host.)
    <Fact> Public Sub LauncherCheckFreesMainProgramName()
        Dim f As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(JboxLunch.JboxLunch))
        Dim check = GetType(JboxLunch.JboxLunch).GetMethod("Check_JboxV5R2_NotExec", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.True(check.Invoke(f, Nothing))
        Assert.True(check.Invoke(f, Nothing))
    End Sub

    ' JboxV5VerupLunch (052): asks the update server (system proxy) for the launcher's newest number
    ' and downloads JboxLnnn.cab into Lunch1.
    <Fact> Public Sub LauncherUpdaterDownloadsNewestCab()
        Dim bin As String = Nothing, root As String = NewRoot(bin)
        Try
            Directory.CreateDirectory(Path.Combine(root, "web", "update")) : Directory.CreateDirectory(Path.Combine(bin, "Lunch1"))
            File.WriteAllText(Path.Combine(root, "web", "update", "JboxL002.cab"), "old")
            File.WriteAllText(Path.Combine(root, "web", "update", "JboxL003.cab"), "new")
            BackupCopyTests.CopyPrograms(bin, "JboxV5VerupLunch.exe")
            Using web As New WebStandIn(Path.Combine(root, "web"))
                ' The machine's proxy setting, in the program's own .config, points at the stand-in.
                Dim conf As String = Path.Combine(bin, "JboxV5VerupLunch.exe.config")
                File.WriteAllText(conf, File.ReadAllText(conf).Replace("</configuration>", "<system.net><defaultProxy><proxy usesystemdefault=""False"" proxyaddress=""http://127.0.0.1:" &
                                  web.Port & """ bypassonlocal=""False"" /></defaultProxy></system.net></configuration>"))
                ' Its Load disposes the form, which Mono's Application.Run then reports (exit code 1).
                Using p As Process = BackupCopyTests.StartProgram(bin, "JboxV5VerupLunch.exe")
                    Assert.True(p.WaitForExit(60000))
                End Using
                Assert.True(File.Exists(Path.Combine(bin, "Lunch1", "JboxL003.cab")), "requests answered:" & vbLf & web.Log.ToString())
            End Using
            Assert.Equal({"JboxL003.cab"}, Directory.GetFiles(Path.Combine(bin, "Lunch1")).Select(Function(f) Path.GetFileName(f)).ToArray())
            Assert.Equal("new", File.ReadAllText(Path.Combine(bin, "Lunch1", "JboxL003.cab")))
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    ' JboxV5VerupJboxV5 (050), as JboxLunch starts it: sends the machine's facts (WMI memory, disk)
    ' with the library ID to the update server through the proxy in m57_uri, then downloads the
    ' newest main-program cab it names into JboxV51, where the launcher looks for it.
    <Fact> Public Sub VersionUpDownloadsNewestMainCab()
        Dim bin As String = Nothing, root As String = NewRoot(bin)
        Try
            Directory.CreateDirectory(Path.Combine(root, "web", "update")) : Directory.CreateDirectory(Path.Combine(bin, "JboxV51"))
            File.WriteAllText(Path.Combine(root, "web", "update", "JboxV102.cab"), New String("o"c, 200))
            File.WriteAllText(Path.Combine(root, "web", "update", "JboxV103.cab"), New String("n"c, 300))
            Using srv As New SqlStandIn(), web As New WebStandIn(Path.Combine(root, "web"))
                MakeDb(srv, "INSERT INTO m57_uri (m57_marc_uri,m57_sync3_uri,m57_proxy_addr,m57_proxy_port) VALUES ('','','127.0.0.1','" & web.Port & "')",
                       "INSERT INTO m13_library (m13_code) VALUES ('1234567890')")
                BackupCopyTests.CopyPrograms(bin, "JboxV5VerupJboxV5.exe", "JboxV5R2Lib.dll", "CvIME.dll", "OutsideControls.dll", "JboxV5R2.exe")
                File.WriteAllText(Path.Combine(bin, "JBOXLogin.conf"), "<DBServer>127.0.0.1," & srv.Port & "</DBServer>" & vbCrLf)
                ' Its Load disposes the form, which Mono's Application.Run then reports (exit code 1).
                Using p As Process = BackupCopyTests.StartProgram(bin, "JboxV5VerupJboxV5.exe")
                    Assert.True(p.WaitForExit(60000))
                End Using
            End Using
            Assert.Equal({"JboxV103.cab"}, Directory.GetFiles(Path.Combine(bin, "JboxV51")).Select(Function(f) Path.GetFileName(f)).ToArray())
            Assert.Equal(300, New FileInfo(Path.Combine(bin, "JboxV51", "JboxV103.cab")).Length)
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    ' JboxV5FreeMem (026): its window shows the machine's memory sizes (WMI, in MB) and rates them.
    <Fact> Public Sub FreeMemShowsMemorySizes()
        Using f As New JboxV5FreeMem.JboxV5FreeMem
            f.Show() : Application.DoEvents()
            Dim t = Function(n As String) f.Controls.Find(n, True)(0).Text
            Assert.Matches("^[1-9][0-9]*MB$", t("lbv_MemPhsT"))
            Assert.True(CLng(t("lbv_MemPhsF").Replace("MB", "")) <= CLng(t("lbv_MemPhsT").Replace("MB", "")))
            Assert.Equal("良好", t("lbs_MemPhsT"))
        End Using
    End Sub

    ' ZenviVex (048), as JboxLunch starts it: sends the rows flagged as changed to the sync server
    ' (through the proxy in m57_uri), one group a run (locations, then copies), and clears their
    ' flags. With "test" (the sync test of [710]) it fetches the 512 KB test data, posts it back and
    ' writes the result beside the programs, where the launcher and [710] look for it.
    <Fact> Public Sub SyncSendsChangedRowsAndTestReportsOk()
        Dim bin As String = Nothing, root As String = NewRoot(bin)
        Try
            Using srv As New SqlStandIn(), web As New WebStandIn(Path.Combine(root, "web"))
                MakeDb(srv, "INSERT INTO m57_uri (m57_marc_uri,m57_sync3_uri,m57_proxy_addr,m57_proxy_port) VALUES ('','http://d.sync-server.example/dbsync4/dbsync4.php','127.0.0.1','" & web.Port & "')",
                       "INSERT INTO m13_library (m13_code,m13_password) VALUES ('1234567890','pw')",
                       "INSERT INTO m05_location (m05_code,m05_name) VALUES (3,N'第一書庫')",
                       "INSERT INTO m30_collection (m30_code,m30_lendingflg) VALUES ('0000001',1)",
                       "INSERT INTO m30_collection (m30_code,m30_remove) VALUES ('0000002',2)")
                BackupCopyTests.CopyPrograms(bin, "ZenviVex.exe")
                File.WriteAllText(Path.Combine(bin, "JBOXLogin.conf"), "<DBServer>127.0.0.1," & srv.Port & "</DBServer>" & vbCrLf)
                File.WriteAllText(Path.Combine(bin, "JBOXLunch.conf"), "Sync_m30" & vbTab & "On" & vbLf)
                BackupCopyTests.RunProgram(bin, "ZenviVex.exe")
                Assert.Contains("3,'第一書庫'", File.ReadAllText(Path.Combine(root, "web", "sync", "1234567890", "m05_location.txt")))
                Using c As New SqlConnection(srv.ConnectionString("jboxv2"))
                    c.Open() : Assert.Equal(0S, New SqlCommand("SELECT m05_syncflg FROM m05_location", c).ExecuteScalar())
                End Using
                BackupCopyTests.RunProgram(bin, "ZenviVex.exe")   ' the next run sends the changed copies
                ' Each copy goes with its state after its note: 33 on loan, 42 withdrawn.
                Dim m30() As String = File.ReadAllLines(Path.Combine(root, "web", "sync", "1234567890", "m30_collection.txt"))
                Assert.Contains("'0000001',", m30(0)) : Assert.Contains(",'',33,", m30(0))
                Assert.Contains("'0000002',", m30(1)) : Assert.Contains(",'',42,", m30(1))
                BackupCopyTests.RunProgram(bin, "ZenviVex.exe", "test")
            End Using
            Assert.Equal("Sync Ok", File.ReadAllText(Path.Combine(bin, "DbSync4_test_fnsh1.txt")).Trim())
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    ' JboxV5Restart (057): once no JboxV5R2 process runs, it starts the main program again.
    <Fact> Public Sub RestartStartsMainProgram()
        Dim bin As String = Nothing, root As String = NewRoot(bin)
        Try
            BackupCopyTests.CopyPrograms(bin, "JboxV5Restart.exe")
            FakeMainProgram(bin)
            BackupCopyTests.RunProgram(bin, "JboxV5Restart.exe")
            Assert.True(WaitFile(Path.Combine(bin, "started.txt")))
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    ' JboxV5xlsCopy (034): moves the .xls templates from the program folder into ..\Data\Xls.
    <Fact> Public Sub XlsCopyMovesTemplates()
        Dim bin As String = Nothing, root As String = NewRoot(bin)
        Try
            BackupCopyTests.CopyPrograms(bin, "JboxV5xlsCopy.exe")
            Directory.CreateDirectory(Path.Combine(root, "Data", "Xls"))
            File.WriteAllText(Path.Combine(bin, "list101.xls"), "t")
            BackupCopyTests.RunProgram(bin, "JboxV5xlsCopy.exe")
            Assert.False(File.Exists(Path.Combine(bin, "list101.xls")))
            ' Listed: a lookup from the test host finds ..\data\Xls\list101.xls under this name too.
            Assert.Equal({"list101.xls"}, Directory.GetFiles(Path.Combine(root, "Data", "Xls")).Select(Function(f) Path.GetFileName(f)).ToArray())
            Assert.Equal("t", File.ReadAllText(Path.Combine(root, "Data", "Xls", "list101.xls")))
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    ' JboxLunch (061): at its backup check the launcher counts today's backup in ..\UserData\AutoBackup
    ' as made when it is the first of its month, so it starts no second backup. (The form is not
    ' constructed, as above; the check reads the folder beside the test host.)
    <Fact> Public Sub LauncherCountsTodaysFirstBackupOfMonth()
        Dim dir As String = Path.Combine(Path.GetDirectoryName(Application.StartupPath), "UserData", "AutoBackup")
        Dim made As Boolean = Not Directory.Exists(dir)
        Dim jzp As String = Path.Combine(dir, "JboxV5R2_" & Today.ToString("yyyyMMdd") & "090000.jzp")
        Directory.CreateDirectory(dir) : File.WriteAllText(jzp, "")
        Try
            Dim f As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(JboxLunch.JboxLunch))
            Const bf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            GetType(JboxLunch.JboxLunch).GetMethod("Check_Backup", bf).Invoke(f, Nothing)
            Assert.False(GetType(JboxLunch.JboxLunch).GetField("BackupTodayFlag", bf).GetValue(f))
        Finally
            If made Then Directory.Delete(dir, True) Else File.Delete(jzp)
        End Try
    End Sub

End Class
