Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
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
        WithUpdateSite(Sub(web, cab)
                           File.WriteAllText(cab, New String("n"c, 300))
                           Assert.True(JboxV5R2_Net.JboxV5R2_VerUp.test_VerUp1(New Label))
                           Assert.True(JboxV5R2_Net.JboxV5R2_VerUp.test_VerUp2(New Label))
                           Assert.Equal({"JboxV103.cab"}, Directory.GetFiles(Path.GetDirectoryName(cab)).Select(Function(f) Path.GetFileName(f)).ToArray())
                           Assert.Equal(300, New FileInfo(cab).Length)
                       End Sub)
    End Sub

    ' A download that comes in shorter than the size the check gave is not put in JboxV51 for install.
    <Fact> Public Sub VersionUpShortDownloadIsNotPutInPlace()
        WithUpdateSite(Sub(web, cab)
                           File.Delete(cab)
                           Assert.True(JboxV5R2_Net.JboxV5R2_VerUp.test_VerUp1(New Label))
                           File.WriteAllText(Path.Combine(web, "update", "JboxV103.cab"), New String("n"c, 200))   ' cut off on the way
                           JboxV5R2_Net.JboxV5R2_VerUp.JboxV5R2_VerUp_Download(True, False)
                           Assert.False(File.Exists(cab))
                       End Sub)
    End Sub

    ' The update site serves a 300-byte JboxV103.cab; job gets the site folder and the cab's place in JboxV51.
    Private Shared Sub WithUpdateSite(ByVal job As Action(Of String, String))
        Dim web As String = Path.Combine(Path.GetTempPath(), "vu" & Guid.NewGuid().ToString("N"))
        Dim dir As String = Path.Combine(Application.StartupPath, "JboxV51"), made As Boolean = Not Directory.Exists(dir)
        Dim cab As String = Path.Combine(dir, "JboxV103.cab"), exe As String = Path.Combine(Application.StartupPath, "JboxV5R2.exe")   ' the check sends its version
        Dim madeExe As Boolean = Not File.Exists(exe)
        If madeExe Then File.Copy(GetType(LoginWin).Assembly.Location, exe)
        Directory.CreateDirectory(Path.Combine(web, "update")) : Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(web, "update", "JboxV103.cab"), New String("n"c, 300))
        Try
            Using ws As New WebStandIn(web)
                JboxV5R2_Lib.NET_proxyAddr = "127.0.0.1" : JboxV5R2_Lib.NET_proxyPort = ws.Port.ToString() : JboxV5R2_Lib.NET_Protocol = "1.1"
                JboxV5R2_Lib.NET_m13_code = "1234567890"
                job(web, cab)
            End Using
        Finally
            If made Then Directory.Delete(dir, True) Else File.Delete(cab)
            If madeExe Then File.Delete(exe)
            Directory.Delete(web, True)
        End Try
    End Sub

    ' A database made by the program's own table definitions; job gets an open connection.
    Private Shared Sub WithDb(ByVal job As Action(Of SqlStandIn, SqlConnection))
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2")
            DB_Sql_Cons = DbConnectionStringServer("127.0.0.1," & srv.Port, "", False, 5)
            JboxV5R2_MakeTableDB(DB_Sql_Cons, SoltatroV2R2_DbDef.TblSqlDef)
            Using cn As New SqlConnection(DB_Sql_Cons)
                cn.Open()
                job(srv, cn)
            End Using
        End Using
    End Sub
    Private Shared Function Value(ByVal cn As SqlConnection, ByVal sql As String) As String
        Using c As New SqlCommand(sql, cn)
            Return Convert.ToString(c.ExecuteScalar())
        End Using
    End Function
    ' A startup step of JboxV5R2_Init (private), run as JboxV5R2_InitSub runs it.
    Private Shared Sub InitStep(ByVal name As String, ByVal ParamArray args() As Object)
        GetType(JboxV5R2_Init).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
    End Sub

    <Fact> Public Sub StartupMakesTheRecommendedBooksTableWithItsKey()
        ' A database from before the table: the startup step makes it, keyed by group and row.
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "DROP TABLE f02_OsusumeBooks")
                   InitStep("mod_00313_f02_OsusumeBooks", cn, New Label, "")
                   srv.Exec("jboxv2", "INSERT INTO f02_OsusumeBooks (ii,jj,nn,xx,ksno) VALUES (1,1,1,1,'K1')",
                            "INSERT INTO f02_OsusumeBooks (ii,jj,nn,xx,ksno) VALUES (1,1,2,1,'K2')")
                   Assert.ThrowsAny(Of Exception)(Sub() srv.Exec("jboxv2", "INSERT INTO f02_OsusumeBooks (ii,jj,nn,xx,ksno) VALUES (1,1,1,0,'K3')"))
                   Assert.Equal("2", Value(cn, "SELECT COUNT(*) FROM f02_OsusumeBooks"))
               End Sub)
    End Sub

    <Fact> Public Sub StartupKeepsAReservationNumbered999()
        ' The step's throwaway row is 999 (valid 1); a real cancelled reservation 999 stays.
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "INSERT INTO d03_reserve (d03_code,d03_valid,d03_m22_code,d03_j23_code) VALUES (999,1,'U1',5)")
                   InitStep("mod_00317_d03_reserve", cn, New Label, "")
                   Assert.Equal("U1", Value(cn, "SELECT d03_m22_code FROM d03_reserve WHERE d03_code=999"))
               End Sub)
    End Sub

    <Fact> Public Sub StartupMatchesAReturnToItsLoanWithTheLoansLendDay()
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m30_code,d01_lendday,d01_lenddaytime) VALUES (7,'U1','000001','2026/01/10','2026/01/10 10:00:00')",
                            "INSERT INTO d02_return (d02_code,d02_m22_code,d02_m30_code,d02_returnday) VALUES (3,'U1','000001','2026/01/20')")
                   InitStep("mod_01203_d02_return_d01_lend", cn, New Label, "", New Label)
                   Assert.Equal("3", Value(cn, "SELECT d01_d02_code FROM d01_lend WHERE d01_code=7"))
                   Assert.Equal(New Date(2026, 1, 10), CDate(Value(cn, "SELECT d02_d01_lendday FROM d02_return WHERE d02_code=3")))
               End Sub)
    End Sub

    <Fact> Public Sub StartupSetsAReturnsLendDayFromItsLoan()
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m30_code,d01_lendday,d01_d02_code) VALUES (7,'U1','000001','2026/01/10',3)",
                            "INSERT INTO d02_return (d02_code,d02_m22_code,d02_m30_code,d02_returnday,d02_d01_code,d02_d01_lendday) VALUES (3,'U1','000001','2026/01/20',7,'2026/01/20')")
                   InitStep("mod_01304_d02_return_d02_d01_lendday", cn, New Label, "")
                   Assert.Equal(New Date(2026, 1, 10), CDate(Value(cn, "SELECT d02_d01_lendday FROM d02_return WHERE d02_code=3")))
               End Sub)
    End Sub

    <Fact> Public Sub StartupCopiesBookNamesPastOneThatFails()
        ' Book 1's reading is NULL (a column an older database let be NULL), so its copy fails; the
        ' step goes on to book 2 and ends.
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "ALTER TABLE j23_book1 ALTER COLUMN j23_bnamey NVARCHAR(200) NULL",
                            "INSERT INTO j23_book1 (j23_code,j23_bname,j23_bnamey) VALUES (1,'本一',NULL)", "INSERT INTO j23_book1 (j23_code,j23_bname) VALUES (2,'本二')")
                   Dim t As New Threading.Thread(Sub() InitStep("mod_00303_j23_book1", cn, New Label, "")) With {.IsBackground = True}
                   t.Start()
                   Assert.True(t.Join(20000))
                   Assert.Equal("本二", Value(cn, "SELECT j23_rname FROM j23_book1 WHERE j23_code=2"))
               End Sub)
    End Sub

    <Fact> Public Sub StartupLeavesConvertedBooksToThemselves()
        ' The one book already has its j23_book6 row: the step ends without starting the conversion.
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "INSERT INTO j23_book1 (j23_code,j23_bname) VALUES (5,'本')", "INSERT INTO j23_book6 (j23_code) VALUES (5)")
                   Dim l As New Label
                   InitStep("mod_00306_j23_book6", cn, l, "確認中")
                   Assert.Equal("更新中", l.Text)
               End Sub)
    End Sub

    <Fact> Public Sub StartupAddsTheSecondColumnAfterAStartThatAddedOnlyTheFirst()
        ' An earlier start added the step's first column and failed on the second.
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "ALTER TABLE j23_book6 DROP COLUMN j23_writerykeylist", "ALTER TABLE j23_book5 DROP COLUMN j23_bk_ndate2",
                            "ALTER TABLE j23_book1 DROP COLUMN j23_keywordreallocd")
                   InitStep("mod_00301_j23_books", cn, New Label, "")
                   InitStep("mod_00303_j23_bk_ndate_1", cn, New Label, "")
                   InitStep("mod_00305_j23_book1_keywordrealloc", cn, New Label, "")
                   Value(cn, "SELECT TOP 1 j23_writerykeylist FROM j23_book6")
                   Value(cn, "SELECT TOP 1 j23_bk_ndate2 FROM j23_book5")
                   Value(cn, "SELECT TOP 1 j23_keywordreallocd FROM j23_book1")
               End Sub)
    End Sub

    <Fact> Public Sub RestrictedResourceCheckRefusesAnUnknownName()
        ' The import's restricted check (cb_m03_code_Check) takes only names found in m03_resource.
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "INSERT INTO m03_resource (m03_code,m03_name) VALUES (1,'図書')")
                   JboxV5R2_Lib.Read_m03_code(cn)
                   Dim d As String = "", v As Integer
                   Assert.True(JboxV5R2_Lib.DtCnvChck_m03_code_1("図書", d, v)) : Assert.Equal(1, v)
                   Assert.False(JboxV5R2_Lib.DtCnvChck_m03_code_1("雑誌", d, v))
               End Sub)
    End Sub

    <Fact> Public Sub ItemOfADoneReservationIsNotKeptForTheNext()
        ' U1's reservation of title 5 was served (returned copy 000001 kept, then lent to U1);
        ' U2's reservation of the same title has no copy kept yet.
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "INSERT INTO d03_reserve (d03_code,d03_m22_code,d03_j23_code,d03_m30_code,d03_d02_code,d03_d01_code) VALUES (1,'U1',5,'000001',3,7)",
                            "INSERT INTO d03_reserve (d03_code,d03_m22_code,d03_j23_code) VALUES (2,'U2',5)")
                   Assert.False(JboxV5R2_Lib3.CheckReserveBookKeep_m22(cn, "U2", ""))
               End Sub)
    End Sub

    <Fact> Public Sub StartupRaisesAGroupsTotalAfterGroupsWithoutADefault()
        ' Groups 1 and 2 have a row for medium 5 only; group 3's total (medium 0) is below its
        ' medium 5 row, so the startup check offers to raise it, and はい raises it.
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "INSERT INTO m17_speciallend (m17_m14_code,m17_m15_code,m17_m11_code,m17_normal_max) VALUES (1,5,1,2)",
                            "INSERT INTO m17_speciallend (m17_m14_code,m17_m15_code,m17_m11_code,m17_normal_max) VALUES (2,5,1,2)",
                            "INSERT INTO m17_speciallend (m17_m14_code,m17_m15_code,m17_m11_code,m17_normal_max) VALUES (3,0,1,1)",
                            "INSERT INTO m17_speciallend (m17_m14_code,m17_m15_code,m17_m11_code,m17_normal_max) VALUES (3,5,1,3)")
                   Dim tm As New Timer With {.Interval = 200}
                   AddHandler tm.Tick, Sub()
                                           For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                               Dim b = d.Controls.OfType(Of Button)().FirstOrDefault(Function(x) {"Yes", "はい"}.Contains(x.Text.Replace("&", "")))
                                               If d.Modal AndAlso b IsNot Nothing Then d.BeginInvoke(Sub() b.PerformClick())
                                           Next
                                       End Sub
                   tm.Start()
                   Try
                       JboxV5R2_Limit.Check_m17_speciallend(cn)
                   Finally
                       tm.Dispose()
                   End Try
                   Assert.Equal("3", Value(cn, "SELECT m17_normal_max FROM m17_speciallend WHERE m17_m14_code=3 AND m17_m15_code=0"))
               End Sub)
    End Sub

    <Fact> Public Sub ImportChecksFailABlankCell()
        ' The import's checks of a blank media cell, and of a shelf cell of spaces (the import reads
        ' an empty one as 不明).
        Dim d As String = "", v As Integer = 5
        Assert.False(JboxV5R2_Lib.DtCnvChck_Is_m15_code(" ", d, v)) : Assert.Equal(0, v)
        Assert.False(JboxV5R2_Lib.DtCnvChck_m31_code_1(" ", d, v, 1))
        Assert.False(JboxV5R2_Lib.DtCnvChck_m31_code_2("　", d, v, 1)) : Assert.Equal(0, v)
    End Sub

    <Fact> Public Sub CheckDigitScheme4CountsTheFirstCharacter()
        ' A label printed with scheme 4 passes the copy-code check; a leading letter gives "X".
        SystemVarStruct.m13_equipflg01 = 7 : SystemVarStruct.m13_equipflg12 = 4 : SystemVarStruct.m13_equipflg13 = 0
        Dim prn As String = "", dsp As String = "", db As String = ""
        JboxV5R2_Lib.MakeBookCheckDigit("1234567", prn, dsp, 1, 7, 4, 0)
        Assert.True(JboxV5R2_Lib.cal_Zousyono(prn, db, False)) : Assert.Equal("1234567", db)
        JboxV5R2_Lib.MakeUserCheckDigit("A23456", dsp, prn, 4, 0) : Assert.Equal("A23456X", prn)
    End Sub

    <Fact> Public Sub SexCodeOfUnsetTexts()
        ' "0" and the half-width "-" give the unset code 0, as "－" does.
        Assert.Equal(0, JboxV5R2_Lib.code_m22_sex("0")) : Assert.Equal(0, JboxV5R2_Lib.code_m22_sex("-"))
    End Sub

    <Fact> Public Sub KanjiTitleSearchStartsWith()
        ' The search screen's 「で始まる」 (mode 1) against 「を含む」 (mode 0).
        Assert.DoesNotContain("'%", Search_lib.JboxSearch_title_kanji("ABC", 1))
        Assert.Contains("'%", Search_lib.JboxSearch_title_kanji("ABC", 0))
    End Sub

End Class
