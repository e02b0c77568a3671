Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports Xunit

' First start of the main program through the program's own classes, without the exe.
Public Class StartupTests

    ' The shipped blank database (Data/jboxV5R2_R2.29_NullDB.jzp): BootErr's rebuild makes the tables
    ' and restores it; the per-login upgrade runs to the end on it; operator 1 logs in with "1".
    <Fact> Public Sub NullDbRebuildsTheDatabase()
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(root, "Data", "jboxV5R2_R2.29_NullDB.jzp"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2")
            DB_Sql_Cons = DbConnectionStringServer("127.0.0.1," & srv.Port, "", False, 5)
            JboxV5R2_ConfigIO.ConfigVarInit()
            JboxV5R2_MakeTableDB(DB_Sql_Cons, SoltatroV2R2_DbDef.TblSqlDef)
            Assert.True(DbRestoreData(Path.Combine(root, "Data", "jboxV5R2_R2.29_NullDB.jzp"), New Label, New Label))

            JboxV5R2_Init.JboxV5R2_InitSub(New Panel, New Label)
            Using c As New SqlConnection(DB_Sql_Cons)
                c.Open()
                Assert.Equal(7, CInt(New SqlCommand("SELECT COUNT(*) FROM m40_menudiv", c).ExecuteScalar()))
                Assert.Equal("システム情報", New SqlCommand("SELECT m41_name FROM m41_menu WHERE m41_m40_code=7 AND m41_code=17", c).ExecuteScalar())
                ' The library row waits for its code and password (first use of InputIDPW/SelectDB).
                Assert.Equal("", New SqlCommand("SELECT m13_code FROM m13_library", c).ExecuteScalar())
                ' The internet settings [710] and the conversions update the one row of m57_uri.
                Assert.Equal(1, CInt(New SqlCommand("SELECT COUNT(*) FROM m57_uri", c).ExecuteScalar()))
                ' Spine labels and cards [306] print with label pattern 1 and call-number pattern 1; authors
                ' keep their roles (m36).
                Assert.Equal("22|1|1", String.Join("|", {"m36_writerdiv", "m38_label", "m39_askmarc"}.Select(Function(t) New SqlCommand("SELECT COUNT(*) FROM " & t, c).ExecuteScalar().ToString())))
                ' [503] makes a page per patron group and, in each, a tab per special period.
                Assert.Equal("2|5", New SqlCommand("SELECT COUNT(*) FROM m14_authuser", c).ExecuteScalar().ToString() & "|" & New SqlCommand("SELECT COUNT(*) FROM m11_special", c).ExecuteScalar().ToString())
            End Using
            Dim code As Integer, goNext As Boolean
            Assert.Equal(Auth.AuthRes.AUTH_OK, Auth.AuthCheckLogin("1", code, goNext))
            Assert.Equal(1, code) : Assert.Equal("管理者", LoginUserFlag.Name) : Assert.Equal(1, LoginUserFlag.Menu(7))
        End Using
    End Sub

    ' JBOXLogin.conf beside the program: written by SaveConfig2, read back by LoadConfig.
    <Fact> Public Sub SettingsFileRoundTrip()
        Dim fn As String = Path.Combine(Application.StartupPath, "JBOXLogin.conf")
        Try
            JboxV5R2_ConfigIO.ConfigVarInit()
            ConfigVar.dbServer = "127.0.0.1,1433" : ConfigVar.defaultUser = "99"
            SaveConfig2()
            ConfigVar.dbServer = "" : ConfigVar.defaultUser = ""
            Assert.True(LoadConfig())
            Assert.Equal("127.0.0.1,1433", ConfigVar.dbServer) : Assert.Equal("99", ConfigVar.defaultUser)
        Finally
            File.Delete(fn)
        End Try
    End Sub

    ' The cancel dialog of the server retries: shown, hidden and disposed as CheckDB_SV does; its pump
    ' thread ends with it.
    <Fact> Public Sub RetryCancelDialogThreadEnds()
        Dim d As New JboxChkSVCan
        d.Visible = True : Application.DoEvents()
        Dim t As Threading.Thread = CType(GetType(JboxChkSVCan).GetField("trd", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(d), Threading.Thread)
        d.Visible = False : d.Dispose()
        Assert.True(t.Join(3000))
    End Sub

    ' The login keypad: the pointer over tile 1 lights it (the hit test reads the tile picture's
    ' pixel under the pointer) and a click on it enters "1", as the keyboard's 2 does.
    <Fact> Public Sub KeypadTileTakesAClick()
        Const bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim exe As String = Path.Combine(Application.StartupPath, "JboxV5R2.exe")   ' its version label reads it
        File.Copy(GetType(LoginWin).Assembly.Location, exe, True)
        SystemVarStruct.SystemFirstStart = False   ' no auto-login on a later idle
        Try
            Using w As New LoginWin
                GetType(LoginWin).GetMethod("bt_MouseMove", bf).Invoke(w, {1, 67, 77})
                GetType(LoginWin).GetMethod("Label01_Click", bf).Invoke(w, {Nothing, EventArgs.Empty})
                Assert.Equal("1", GetType(LoginWin).GetField("InPassword", bf).GetValue(w))
                Assert.Equal("情報BOX V5R2.3.1", w.Controls.Find("jbox_version", True)(0).Text)   ' the program's version, 5.2.3.1
            End Using
        Finally
            File.Delete(exe)
        End Try
    End Sub

    ' The menu built after login with the server gone: the message is shown and the login form is
    ' enabled again.
    <Fact> Public Sub MenuWithServerGoneEnablesTheForm()
        Dim exe As String = Path.Combine(Application.StartupPath, "JboxV5R2.exe")   ' its version label reads it
        File.Copy(GetType(LoginWin).Assembly.Location, exe, True)
        DB_Sql_Cons = DbConnectionStringServer("127.0.0.1,1", "", False, 1)
        Try
            Using f As New Form, m As New MenuTop
                Sys700Tests.Dialogs(Sub() m.FMenuGet(f, New Panel, New Label))
                Assert.True(f.Enabled)
            End Using
        Finally
            File.Delete(exe)
        End Try
    End Sub

End Class
