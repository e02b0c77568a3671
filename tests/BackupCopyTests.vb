Imports System.IO
Imports Xunit

' JboxV5backupCopy (054): thins the backups in StartupPath\..\UserData\AutoBackup and in the
' target folder named in StartupPath\JBOXLunch.conf, then copies the newest backup there.
' The program finds its folders from Application.StartupPath, so the exe is run (as JboxLunch
' starts it) from a copy in a temporary bin folder laid out like run/.
Public Class BackupCopyTests

    Private Shared Function Name(ByVal d As Date) As String
        Return "JboxV5R2_" & d.ToString("yyyyMMdd") & "120000.jzp"
    End Function

    ' The ProjectReferences put the programs beside the tests (their assemblies are shadow-copied):
    ' copies the named files (name prefixes) and the System.* dlls into bin.
    Friend Shared Sub CopyPrograms(ByVal bin As String, ByVal ParamArray names() As String)
        For Each f As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            Dim n As String = Path.GetFileName(f)
            If names.Any(Function(x) n.StartsWith(x)) OrElse (n.StartsWith("System.") AndAlso n.EndsWith(".dll")) Then File.Copy(f, Path.Combine(bin, n), True)
        Next
    End Sub

    ' Starts bin\exe as its users do (mono, from its folder).
    Friend Shared Function StartProgram(ByVal bin As String, ByVal exe As String, Optional ByVal args As String = "") As Process
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(bin, exe) & """ " & args)
        psi.UseShellExecute = False
        psi.WorkingDirectory = bin
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' A program started by another one as "bin\x.exe" gets the folder above as its base under Mono.
        psi.EnvironmentVariables("MONO_PATH") = bin
        Return Process.Start(psi)
    End Function

    ' Runs bin\exe as StartProgram does and waits for it to end with code 0.
    Friend Shared Sub RunProgram(ByVal bin As String, ByVal exe As String, Optional ByVal args As String = "")
        Using p As Process = StartProgram(bin, exe, args)
            Assert.True(p.WaitForExit(60000))
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    <Fact> Public Sub ThinsOldBackupsAndCopiesNewest()
        Dim root As String = Path.Combine(Path.GetTempPath(), "bc" & Guid.NewGuid().ToString("N"))
        Dim bin As String = Path.Combine(root, "bin")
        Dim src As String = Path.Combine(root, "UserData", "AutoBackup")
        Dim dst As String = Path.Combine(root, "copy")
        Directory.CreateDirectory(bin) : Directory.CreateDirectory(src) : Directory.CreateDirectory(dst)
        Try
            CopyPrograms(bin, "JboxV5backupCopy.exe")
            File.WriteAllText(Path.Combine(bin, "JBOXLunch.conf"), "AutoBackup_DbMove_Path" & vbTab & dst & vbCrLf)

            Dim t As Date = Today
            Dim m20 As Date = t.AddMonths(-20), m5 As Date = t.AddMonths(-5), m1 As Date = t.AddMonths(-1)
            Dim all() As Date = {New Date(m20.Year, m20.Month, 2), New Date(m20.Year, m20.Month, 9),
                                 New Date(m5.Year, m5.Month, 3), New Date(m5.Year, m5.Month, 21),
                                 New Date(m1.Year, m1.Month, 1), New Date(m1.Year, m1.Month, 5),
                                 t.AddDays(-1), t}
            For Each d As Date In all
                File.WriteAllText(Path.Combine(src, Name(d)), "")
            Next

            RunProgram(bin, "JboxV5backupCopy.exe")

            ' 13+ months: all kept; 2-12 months: newest of each month; last 14 days: all kept;
            ' older in the two newest months: newest of each ten-day block (01-09 here).
            Dim kept() As String = {Name(all(0)), Name(all(1)), Name(all(3)), Name(all(5)), Name(all(6)), Name(all(7))}
            Assert.Equal(kept, Directory.GetFiles(src).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray())
            Assert.Equal({Name(t)}, Directory.GetFiles(dst).Select(Function(f) Path.GetFileName(f)).ToArray())
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    ' AutoBackup_DbMove Off: nothing goes to the target and it stays as it is; AutoBackup_DbMoveDel
    ' Off: the newest backup goes, and the target's old files stay.
    <Fact> Public Sub CopyAndDeleteModesOff()
        Dim root As String = Path.Combine(Path.GetTempPath(), "bc" & Guid.NewGuid().ToString("N"))
        Dim bin As String = Path.Combine(root, "bin"), src As String = Path.Combine(root, "UserData", "AutoBackup"), dst As String = Path.Combine(root, "copy")
        Directory.CreateDirectory(bin) : Directory.CreateDirectory(src) : Directory.CreateDirectory(dst)
        Try
            CopyPrograms(bin, "JboxV5backupCopy.exe")
            Dim m5 As Date = Today.AddMonths(-5), files = Function() Directory.GetFiles(dst).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
            Dim old() As String = {Name(New Date(m5.Year, m5.Month, 3)), Name(New Date(m5.Year, m5.Month, 21))}
            For Each n As String In old : File.WriteAllText(Path.Combine(dst, n), "") : Next
            File.WriteAllText(Path.Combine(src, Name(Today)), "")
            For Each m As String In {"AutoBackup_DbMove", "AutoBackup_DbMoveDel"}
                File.WriteAllText(Path.Combine(bin, "JBOXLunch.conf"), m & vbTab & "Off" & vbCrLf & "AutoBackup_DbMove_Path" & vbTab & dst & vbCrLf)
                RunProgram(bin, "JboxV5backupCopy.exe")
                Assert.Equal(If(m = "AutoBackup_DbMove", old, {old(0), old(1), Name(Today)}), files())
            Next
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

End Class
