Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Xunit

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer, net10) on a free port with an empty data
''' folder; tests that need a database connect to 127.0.0.1,Port. Dispose stops it.
''' </summary>
Public Class SqlStandIn
    Implements IDisposable
    Public ReadOnly Port As Integer, DataDir As String
    Private ReadOnly Proc As Process

    Public Sub New(Optional ByVal onPort As Integer = 0)
        Dim l As New TcpListener(IPAddress.Loopback, onPort)
        l.Start() : Port = CType(l.LocalEndpoint, IPEndPoint).Port : l.Stop()
        DataDir = Path.Combine(Path.GetTempPath(), "sqd" & Guid.NewGuid().ToString("N"))
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(root, "stubs", "SqlServer"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Dim proj As String = Path.Combine(root, "stubs", "SqlServer")
        If Not File.Exists(Path.Combine(proj, "bin", "SqlServer.dll")) Then
            Process.Start("dotnet", "build """ & Path.Combine(proj, "SqlServer.vbproj") & """").WaitForExit()
        End If
        Dim psi As New ProcessStartInfo("dotnet", """" & Path.Combine(proj, "bin", "SqlServer.dll") & """ --port " & Port & " --data """ & DataDir & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Proc = Process.Start(psi)
        Proc.StandardOutput.ReadLine()   ' "listening on ..." once it accepts connections
    End Sub

    Public Function ConnectionString(ByVal db As String) As String
        Return "user id=sa;password=sa;server=127.0.0.1," & Port & ";database=" & db & ";connection timeout=5"
    End Function

    ''' <summary>Runs each statement on db through a connection of its own (not pooled).</summary>
    Public Sub Exec(ByVal db As String, ByVal ParamArray sql() As String)
        Using c As New SqlConnection(ConnectionString(db) & ";pooling=false")
            c.Open()
            For Each s As String In sql : Call New SqlCommand(s, c).ExecuteNonQuery() : Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SqlConnection.ClearAllPools()   ' no pooled connection meets a later stand-in on this port
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit()
        If Directory.Exists(DataDir) Then Directory.Delete(DataDir, True)
    End Sub
End Class

' SqlSetup01 (051): as a new user runs it, it creates database jboxv2 and its logins through sa.
' Its connection strings name (local); the test points them at the stand-in's port and runs the
' job's own setup (Init2) on a form object made without its window.
Public Class SqlServerTests

    <Fact> Public Sub SqlSetup01CreatesJboxv2()
        Using srv As New SqlStandIn()
            Dim t As Type = GetType(SqlSetup01.StartUp)
            Dim job As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(t)
            For Each f As String In {"DbConnectionString1", "DbConnectionString2"}
                t.GetField(f, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(job, srv.ConnectionString("master"))
            Next
            t.GetMethod("Init2", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(job, Nothing)

            Using conn As New SqlConnection(srv.ConnectionString("jboxv2"))
                conn.Open()
                Assert.Equal("jboxv2", conn.Database)
                ' A second run finds the database there and fails as SQL Server does.
                Dim ex = Assert.Throws(Of SqlException)(Sub() Call New SqlCommand("create database jboxv2", conn).ExecuteNonQuery())
                Assert.Equal(1801, ex.Number)
            End Using
        End Using
    End Sub

    ' With no server to reach, both passes fail and SqlSetup01 says so in a message box.
    <Fact> Public Sub SqlSetup01ReportsNoServer()
        Dim t As Type = GetType(SqlSetup01.StartUp)
        Dim job As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(t)
        For Each f As String In {"DbConnectionString1", "DbConnectionString2"}
            t.GetField(f, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(job, "user id=sa;password=sa;server=127.0.0.1,1;database=master;connection timeout=1")
        Next
        Dim said = Sys700Tests.Dialogs(Sub() t.GetMethod("Init2", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(job, Nothing))
        Assert.StartsWith("データベースの初期化に失敗しました。", said.Single())
    End Sub

    ' Calls a private member of a job's form made without its window (its steps need no screen).
    Private Shared Function Calls(ByVal job As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return job.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(job, args)
    End Function
    Private Shared Function NewJob(ByVal t As Type, ByVal ParamArray fields() As Object) As Object
        Dim job As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(t)
        t.GetProperty("l_status", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(job, New Label())
        For i As Integer = 0 To fields.Length - 1 Step 2
            t.GetField(CStr(fields(i)), BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(job, fields(i + 1))
        Next
        Return job
    End Function

    ' JboxV5DbRemover (046) removes the V5R1 database jbox: the sysprocesses/KILL cursor batch,
    ' DROP DATABASE, sp_droplogin. Its own connection string adds
    ' "connection reset", which Mono's SqlClient refuses, so its RemoveV5R1 steps run in order here.
    <Fact> Public Sub DbRemoverDropsV5R1Database()
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2", "CREATE DATABASE jbox")
            Dim cs As String = srv.ConnectionString("jboxv2")
            Dim job As Object = NewJob(GetType(JboxV5DbRemover), "Sql_Cons_sa1", cs)
            Assert.Equal(0, Calls(job, "KillProcess", cs, "jbox"))
            Assert.Equal(0, Calls(job, "JboxV1_DropDB", "jbox", ""))
            Assert.Equal(0, Calls(job, "JboxV1_DropUser", ""))
            Dim ex = Assert.Throws(Of SqlException)(Sub() srv.Exec("jbox"))
            Assert.Equal(4060, ex.Number)
        End Using
    End Sub

    ' JboxV5DbRemover: a drop refused because jbox is in use gives a failure code; no jbox at all
    ' (nothing to drop) still gives 0.
    <Fact> Public Sub DbRemoverReportsRefusedDrop()
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2", "CREATE DATABASE jbox")
            Dim job As Object = NewJob(GetType(JboxV5DbRemover), "Sql_Cons_sa1", srv.ConnectionString("jboxv2"))
            Using held As New SqlConnection(srv.ConnectionString("jbox") & ";pooling=false")
                held.Open()
                Assert.NotEqual(0, Calls(job, "JboxV1_DropDB", "jbox", ""))
            End Using
            Assert.Equal(0, Calls(job, "JboxV1_DropDB", "jbox1", ""))
        End Using
    End Sub

    ' JboxV5DbLoader (009) restores jbox from StartupPath\JboxV1Temp.dat through SQLDMO, after its
    ' KILL batch ends the sessions still on jbox. Its connection strings name (local); the test
    ' points them (and SQLDMO's "(local)") at the stand-in's port.
    <Fact> Public Sub DbLoaderRestoresV5R1Backup()
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2", "CREATE DATABASE jbox")
            srv.Exec("jbox", "CREATE TABLE m22_user (m22_code VARCHAR(10))", "INSERT INTO m22_user VALUES ('U1')",
                     "BACKUP DATABASE jbox TO DISK = '" & Path.Combine(Application.StartupPath, "JboxV1Temp.dat") & "'", "DELETE FROM m22_user")
            Dim job As Object = NewJob(GetType(JboxV5DbLoader), "Sql_Cons_sa1", srv.ConnectionString("jboxv2"), "Sql_Cons_sa2", srv.ConnectionString("jbox"),
                                       "DbName", "jbox", "DbFile", "JboxV1Temp.dat", "UsName", "jbox", "UsPass", "pw")
            job.GetType().GetField("DbPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(job, Calls(job, "GetJboxV5R2_DbPath"))
            Environment.SetEnvironmentVariable("JBOX_SQL_LOCAL", "127.0.0.1," & srv.Port)
            Try
                Using held As New SqlConnection(srv.ConnectionString("jbox") & ";pooling=false")
                    held.Open()   ' the old program still on jbox
                    Assert.Equal(0, Calls(job, "RestoreV5R1"))
                    Assert.ThrowsAny(Of Exception)(Sub() Call New SqlCommand("SELECT 1", held).ExecuteScalar())
                End Using
                Using c As New SqlConnection(srv.ConnectionString("jbox") & ";pooling=false")
                    c.Open()
                    Assert.Equal("U1", New SqlCommand("SELECT m22_code FROM m22_user", c).ExecuteScalar())
                End Using
                File.Delete(Path.Combine(Application.StartupPath, "JboxV1Temp.dat"))
            Finally
                Environment.SetEnvironmentVariable("JBOX_SQL_LOCAL", Nothing)   ' later programs' (local) is port 1433 again
            End Try
        End Using
    End Sub

    ' The per-login upgrade (053 JboxV5R2_Init) probes each m18_authoperate column of the table
    ' definition with a SELECT and adds the column when the probe fails (error 207).
    <Fact> Public Sub InitAddsMissingOperatorColumns()
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2")
            srv.Exec("jboxv2", "CREATE TABLE m18_authoperate (m18_code INTEGER NOT NULL DEFAULT 0, m18_name NVARCHAR(20) NOT NULL DEFAULT '')", "INSERT INTO m18_authoperate (m18_code,m18_name) VALUES (1,N'管理者')")
            Using c As New SqlConnection(srv.ConnectionString("jboxv2"))
                c.Open()
                GetType(JboxV5R2_Init).GetMethod("mod_00001_m18_authoperate", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {c, New Label(), ""})
                Assert.Equal("10 1", New SqlCommand("SELECT STR(m18_counter12,2) + ' ' + STR(m18_syncflg,1) FROM m18_authoperate", c).ExecuteScalar())
            End Using
        End Using
    End Sub

    ' Sys400_05's copy history reads ISNULL(d02_returnday,'') as a date: SQL Server makes '' the
    ' date 1900-01-01, which the list takes as "not returned yet".
    <Fact> Public Sub OpenLoanHasNoReturnDay()
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2")
            DB_Sql_Cons = srv.ConnectionString("jboxv2")
            JboxV5R2_MakeTableDB(DB_Sql_Cons, SoltatroV2R2_DbDef.TblSqlDef)
            srv.Exec("jboxv2", "INSERT INTO d01_lend (d01_m13_code,d01_code,d01_m22_code,d01_m30_code,d01_m23_code,d01_lendday,d01_d02_code) VALUES ('L1',1,'U1','000001','U1','2026/12/10',0)")
            Using c As New SqlConnection(DB_Sql_Cons), f As New Sys400_05
                c.Open()
                GetType(Sys400_05).GetField("wh3_m30_code", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, "000001")
                Calls(f, "ReadDispData3", c)
                Assert.Equal("1900/01/01", CType(GetType(Sys400_05).GetField("d3_ReturnDate", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), String())(1))
            End Using
        End Using
    End Sub

    ' The default collation ignores width and kana type besides case (the desk's patron search compares its full-width
    ' key by LIKE); an explicit COLLATE Japanese_CS_AS_KS_WS tells them apart.
    <Fact> Public Sub DefaultCollationIgnoresWidthAndKanaType()
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2")
            srv.Exec("jboxv2", "CREATE TABLE m22_user (m22_code VARCHAR(10), m22_name NVARCHAR(40))", "INSERT INTO m22_user VALUES ('1',N'Suzuki Hana')", "INSERT INTO m22_user VALUES ('2',N'ｽｽﾞｷ')")
            Using c As New SqlConnection(srv.ConnectionString("jboxv2"))
                c.Open()
                Dim codes = Function(w As String) New SqlCommand("SELECT ISNULL(MAX(m22_code),'-') FROM m22_user WHERE " & w, c).ExecuteScalar()
                Assert.Equal("12--", codes("m22_name LIKE N'%ＳＵＺＵＫＩ%'") & codes("m22_name = N'すずき'") &
                             codes("m22_name LIKE N'%ＳＵＺＵＫＩ%' COLLATE Japanese_CS_AS_KS_WS") & codes("m22_name = N'すずき' COLLATE Japanese_CS_AS_KS_WS"))
            End Using
        End Using
    End Sub

    ' The library calendar (005 CalendarEdit, opened by 012 Sys700_01_Calendar) makes each missing
    ' month of its 24 years when it opens; a second open finds every month's day 1 and writes nothing.
    <Fact> Public Sub CalendarSecondOpenWritesNothing()
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2")
            DB_Sql_Cons = srv.ConnectionString("jboxv2")
            JboxV5R2_MakeTableDB(DB_Sql_Cons, SoltatroV2R2_DbDef.TblSqlDef)
            Call New CalendarEdit().Dispose()
            srv.Exec("jboxv2", "UPDATE m10_calendar SET m10_syncflg = 0")
            Call New CalendarEdit().Dispose()
            Using c As New SqlConnection(DB_Sql_Cons)
                c.Open()
                Assert.Equal("8766 0", New SqlCommand("SELECT STR(COUNT(*),4) + ' ' + STR(SUM(m10_syncflg),1) FROM m10_calendar", c).ExecuteScalar())
            End Using
        End Using
    End Sub

End Class
