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

    <Fact> Public Sub ThinsOldBackupsAndCopiesNewest()
        Dim root As String = Path.Combine(Path.GetTempPath(), "bc" & Guid.NewGuid().ToString("N"))
        Dim bin As String = Path.Combine(root, "bin")
        Dim src As String = Path.Combine(root, "UserData", "AutoBackup")
        Dim dst As String = Path.Combine(root, "copy")
        Directory.CreateDirectory(bin) : Directory.CreateDirectory(src) : Directory.CreateDirectory(dst)
        Try
            ' The ProjectReference puts the exe beside the tests (its assembly is shadow-copied).
            For Each f As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
                Dim n As String = Path.GetFileName(f)
                If n.StartsWith("JboxV5backupCopy.exe") OrElse (n.StartsWith("System.") AndAlso n.EndsWith(".dll")) Then File.Copy(f, Path.Combine(bin, n))
            Next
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

            Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(bin, "JboxV5backupCopy.exe") & """")
            psi.UseShellExecute = False
            psi.WorkingDirectory = bin
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            Using p As Process = Process.Start(psi)
                Assert.True(p.WaitForExit(60000))
                Assert.Equal(0, p.ExitCode)
            End Using

            ' 13+ months: all kept; 2-12 months: newest of each month; last 14 days: all kept;
            ' older in the two newest months: newest of each ten-day block (01-09 here).
            Dim kept() As String = {Name(all(0)), Name(all(1)), Name(all(3)), Name(all(5)), Name(all(6)), Name(all(7))}
            Assert.Equal(kept, Directory.GetFiles(src).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray())
            Assert.Equal({Name(t)}, Directory.GetFiles(dst).Select(Function(f) Path.GetFileName(f)).ToArray())
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

End Class
