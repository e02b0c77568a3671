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

    Public Sub New()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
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

    Public Sub Dispose() Implements IDisposable.Dispose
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

End Class
