Imports System.Data.SqlClient
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit

' Core library of the main program (053, 049, ...): the rules that need no screen.
Public Class CoreLibTests

    <Fact> Public Sub ConnectionStringAndDatabaseName()
        ' "id" keeps the given server, "server;id" names both; try mode adds "_try"; no id is jboxv2.
        Dim cs As String = DbConnectionStringServer("SV1", "A", False, 5)
        Assert.Contains("server=SV1;", cs) : Assert.Contains("database=jboxv2_A;", cs)
        Assert.EndsWith("connection timeout=5", cs)
        cs = DbConnectionStringServer("SV1", "SV2;A", True, 8)
        Assert.Contains("server=SV2;", cs) : Assert.Contains("database=jboxv2_A_try;", cs)
        Assert.Contains("database=jboxv2;", DbConnectionStringServer("SV1", "", False, 5))
        ' The try database CreateNewDB makes has the name the connection string asks for.
        Assert.Equal("jboxv2_A_try", DbConnectionStringServerDbn("A", True))
        Assert.Equal("jboxv2", DbConnectionStringServerDbn("", False))
    End Sub

    <Fact> Public Sub BackupOfThisVersionPassesTheCheck()
        ' A .jzp holds one entry per table after a marker entry named by the schema level.
        Dim fn As String = Path.Combine(Path.GetTempPath(), "h" & Guid.NewGuid().ToString("N") & ".jzp")
        Try
            Using zw As New ZipOutputStream(File.Create(fn))
                zw.Password = "<BACKUP_ZIP_PASSWORD>"
                zw.PutNextEntry(New ZipEntry(SoltatroV2R2_DbDef.TblSqlDefVerBase & SoltatroV2R2_DbDef.TblSqlDefVerDBv.ToString))
                zw.Write(New Byte() {1, 2, 3}, 0, 3)
            End Using
            Assert.True(DbRestoreDataCheck(fn, New Label, New Label))
        Finally
            File.Delete(fn)
        End Try
    End Sub

    <Fact> Public Sub AuthLogsInByOperatorPassword()
        ' The program's own table definitions make the database on the SQL stand-in.
        Using srv As New SqlStandIn()
            Using c As New SqlConnection(srv.ConnectionString("master"))
                c.Open()
                Call New SqlCommand("CREATE DATABASE jboxv2", c).ExecuteNonQuery()
            End Using
            DB_Sql_Cons = DbConnectionStringServer("127.0.0.1," & srv.Port, "", False, 5)
            JboxV5R2_MakeTableDB(DB_Sql_Cons, SoltatroV2R2_DbDef.TblSqlDef)
            Using c As New SqlConnection(DB_Sql_Cons)
                c.Open()
                Call New SqlCommand("INSERT INTO m18_authoperate (m18_code,m18_name,m18_password,m18_counter12) VALUES (3,N'司書','12A',25)", c).ExecuteNonQuery()
            End Using

            Dim code As Integer, goNext As Boolean
            Assert.Equal(Auth.AuthRes.AUTH_OK, Auth.AuthCheckLogin("12A", code, goNext))
            Assert.Equal(3, code) : Assert.Equal("司書", LoginUserFlag.Name) : Assert.Equal(25, LoginUserFlag.Counter(12))
            Assert.Equal(Auth.AuthRes.AUTH_NG, Auth.AuthCheckLogin("12B", code, goNext))
            Assert.Equal(-1, code) : Assert.False(goNext)
            Assert.Equal(Auth.AuthRes.AUTH_OK, Auth.AuthCheckAutologin(3))
            Assert.Equal(Auth.AuthRes.AUTH_NG, Auth.AuthCheckAutologin(4))
        End Using
    End Sub

    ' [710]'s version-up test (JboxV5R2_VerUp.test_VerUp1/2: check, then download without installing)
    ' leaves the cab that the updater has already put in JboxV51 for JboxStartup to install.
    <Fact> Public Sub VersionUpDownloadTestKeepsPendingCab()
        Dim web As String = Path.Combine(Path.GetTempPath(), "vu" & Guid.NewGuid().ToString("N"))
        Dim dir As String = Path.Combine(Application.StartupPath, "JboxV51"), made As Boolean = Not Directory.Exists(dir)
        Dim cab As String = Path.Combine(dir, "JboxV103.cab"), exe As String = Path.Combine(Application.StartupPath, "JboxV5R2.exe")   ' the check sends its version
        Dim madeExe As Boolean = Not File.Exists(exe)
        If madeExe Then File.Copy(GetType(LoginWin).Assembly.Location, exe)
        Directory.CreateDirectory(Path.Combine(web, "update")) : Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(web, "update", "JboxV103.cab"), New String("n"c, 300))
        File.WriteAllText(cab, New String("n"c, 300))
        Try
            Using ws As New WebStandIn(web)
                JboxV5R2_Lib.NET_proxyAddr = "127.0.0.1" : JboxV5R2_Lib.NET_proxyPort = ws.Port.ToString() : JboxV5R2_Lib.NET_Protocol = "1.1"
                JboxV5R2_Lib.NET_m13_code = "1234567890"
                Assert.True(JboxV5R2_Net.JboxV5R2_VerUp.test_VerUp1(New Label))
                Assert.True(JboxV5R2_Net.JboxV5R2_VerUp.test_VerUp2(New Label))
            End Using
            Assert.Equal({"JboxV103.cab"}, Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)).ToArray())
            Assert.Equal(300, New FileInfo(cab).Length)
        Finally
            If made Then Directory.Delete(dir, True) Else File.Delete(cab)
            If madeExe Then File.Delete(exe)
            Directory.Delete(web, True)
        End Try
    End Sub

End Class
