' Restores the jbox database from a backup file in one unattended run, started by another program
' with the argument "RestoreV5R1". The constructor calls Init2, which builds the two connection
' strings, finds the server's data folder and turns the arguments into ExecCode. The Load handler
' runs RestoreV5R1 only when ExecCode is 0. RestoreV5R1 ends open sessions on jbox, restores the
' backup through SQL-DMO, maps the login and grants rights. The final code becomes the process
' exit code and is written to the result file for the caller.
Imports System.IO
Imports System.Data.SqlClient

Public Class JboxV5DbLoader

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Call Init2()
        'InitializeComponent() 呼び出しのあとで初期化処理を追加します
    End Sub

#Region "ユーザー定義コード"

    ''' <summary>
    ''' 0 means go ahead, or success after the restore; -1 means bad arguments, -2 a non-numeric
    ''' third argument, and 2, 16 or 17 come from RestoreV5R1.
    ''' </summary>
    Private ExecCode As Integer = 0                 'データベース読込結果コード
    Private Sql_Cons_sa1 As String = ""             'DB接続文字列#1 sa
    Private Sql_Cons_sa2 As String = ""             'DB接続文字列#2 sa
    Private DbPath As String = ""                   'DBパス
    Private UsName As String = "jbox"               'ユーザー名
    Private UsPass As String = "JBOX_LOGIN_PASSWORD" 'パスワード
    Private DbName As String = "jbox"               'データベース名
    ''' <summary>
    ''' Backup file name; JboxV1_LoadDB_2 reads it from the startup folder, while JboxV1_LoadDB_1
    ''' reads it from DbPath.
    ''' </summary>
    Private DbFile As String = "JboxV1Temp.dat"     'データベースファイル名
    Private RsFile As String = "JboxV1Temp.res"     'リザルトファイル名

    ''' <summary>
    ''' Set and connected only inside JboxV1_LoadDB_2; AddLoginUser and LoginUserExists rely on that
    ''' open connection.
    ''' </summary>
    Private _sqlServer As SQLDMO.SQLServer

#Region "初期処理"

    Private Sub Init2()
        Dim args As String() = System.Environment.GetCommandLineArgs()

        ' Sql_Cons_sa1 must be set before GetJboxV5R2_DbPath runs, because that query connects
        ' with it.
        Sql_Cons_sa1 = DbConnectionStringLocalServerSa1()                               'DB接続立ち上げ(Sa1)
        Sql_Cons_sa2 = DbConnectionStringLocalServerSa2()                               'DB接続立ち上げ(Sa2)

        DbPath = GetJboxV5R2_DbPath()                                                   'DBパスの取得

        If args.Length = 2 Then
            If args(1) = "RestoreV5R1" Then
                ExecCode = 0
            Else
                ExecCode = -1
                Call MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
            End If
        ElseIf args.Length = 3 Then
            If args(1) = "RestoreV5R1" Then
                Try
                    ExecCode = CType(args(2), Integer)
                Catch ex As Exception
                    ExecCode = -2
                End Try
            Else
                ExecCode = -1
                Call MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
            End If
        Else
            ExecCode = -1
            Call MsgBox("このプログラムは単体で起動できません。", MsgBoxStyle.OkOnly, "データベース変換")
        End If
    End Sub


    Private Sub JboxV5DbLoader_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = True
        Visible = False ' Mono maps the window only when Visible changes, so Show() below then opens it.
        Show()
        ' Lets the form paint before the restore blocks the UI thread.
        Application.DoEvents()
        If ExecCode = 0 Then
            ExecCode = RestoreV5R1()
        End If
        System.Environment.ExitCode = ExecCode

        'リザルトファイルの作成
        Dim sw As New StreamWriter(Application.StartupPath & "\" & RsFile, False)
        sw.WriteLine(ExecCode.ToString)
        sw.Close()
        TopMost = False


        Call Dispose()
    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' ExecCode stays 0 after a successful restore as well, so closing is refused both while
        ' the restore runs and after it succeeds.
        If ExecCode = 0 Then
            Call MsgBox("データベース読込中は中断できません。", MsgBoxStyle.OkOnly, "データベース変換")
            e.Cancel = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Takes the first row of sp_helpfile for jboxv2 and strips the file name to leave its folder.
    ''' For example, "D:\Data\jboxv2.mdf" becomes "D:\Data". Any error returns "", and RestoreV5R1
    ''' then stops with code 2.
    ''' </summary>
    Private Function GetJboxV5R2_DbPath() As String
        Dim Path As String = ""
        Dim cn1 As SqlConnection = Nothing
        Try
            cn1 = New SqlConnection(Sql_Cons_sa1)
            cn1.Open()
            Dim strSql As String = "sp_helpfile jboxv2"
            Dim cmd As New SqlCommand(strSql, cn1)
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            ' Replace compares case-sensitively here, so a file name in different case stays in
            ' the path.
            If dr.Read Then Path = Replace(dr.GetSqlString(dr.GetOrdinal("filename")).Value.Trim, "\jboxv2.mdf", "")
            dr.Close()
            cn1.Close()
            cn1.Dispose()
        Catch ex As Exception
        Finally
            If Not cn1 Is Nothing Then cn1.Dispose()
        End Try
        Return Path
    End Function

    ''' <summary>
    ''' Targets jboxv2 so that work on jbox does not hold a session inside the database being
    ''' replaced; connecting gives up after 5 seconds.
    ''' </summary>
    Function DbConnectionStringLocalServerSa1() As String
        Dim cnstr As String
        cnstr = "user id=sa" + _
                ";password=SA_PASSWORD" + _
                ";server=(local)" + _
                ";Trusted_Connection=no" + _
                ";database=jboxv2" + _
                ";connection timeout=5"
        Return (cnstr)
    End Function

    ''' <summary>
    ''' Targets jbox itself, for steps that must run inside the restored database.
    ''' </summary>
    Function DbConnectionStringLocalServerSa2() As String
        Dim cnstr As String
        cnstr = "user id=sa" + _
                ";password=SA_PASSWORD" + _
                ";server=(local)" + _
                ";Trusted_Connection=no" + _
                ";database=jbox" + _
                ";connection timeout=5"
        Return (cnstr)
    End Function

#End Region

#Region "データベース操作"

    ''' <summary>
    ''' Kills every session whose dbid is that of the named database, so a restore can take it over.
    ''' It runs from the jboxv2 connection so that its own session is not among them. Errors are
    ''' swallowed and it returns 0 either way, so RestoreV5R1 always goes on to the restore.
    ''' </summary>
    Private Function KillProcess(ByVal databaseName As String) As Integer
        Dim cn1 As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim strSql As String

        strSql = ""
        strSql = strSql + " DECLARE @p varchar(10)"
        strSql = strSql + "    DECLARE cur CURSOR FAST_FORWARD FOR"
        strSql = strSql + "     SELECT spid FROM master..sysprocesses WITH(NOLOCK)"
        strSql = strSql + "      WHERE dbid = DB_ID(@dbname)"
        strSql = strSql + "    OPEN cur"
        strSql = strSql + "    FETCH NEXT FROM cur INTO @p"
        strSql = strSql + "    WHILE (@@FETCH_STATUS <> -1)"
        strSql = strSql + "    BEGIN"
        ' KILL does not take a variable, so the spid is concatenated into a dynamic statement.
        strSql = strSql + "       EXEC('KILL ' + @p)"
        strSql = strSql + "       FETCH NEXT FROM cur INTO @p"
        strSql = strSql + "    END"
        strSql = strSql + "    CLOSE cur"
        strSql = strSql + "    DEALLOCATE cur"
        Try
            cn1 = New SqlConnection(Sql_Cons_sa1)
            cn1.Open()
            cmd = New SqlCommand(strSql, cn1)
            cmd.Parameters.Add("@dbname", SqlDbType.NVarChar, 128).Value = databaseName
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            If Not cmd Is Nothing Then cmd.Dispose()
            If Not cn1 Is Nothing Then cn1.Dispose()
        End Try

        Return 0
    End Function


    ''' <summary>
    ''' Makes the jbox database user a db_owner and grants it all permissions. Any failure returns
    ''' 16, which sets it apart from the restore's 17.
    ''' </summary>
    Private Function JboxV1_SetupUser(ByVal msg As String) As Integer
        Dim strSql As String
        Dim cn1 As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim Rc As Integer = 0

        l_status.Text = msg
        Application.DoEvents()

        Try
            '-----------------------------------------------------------------
            '   DB準備
            '-----------------------------------------------------------------
            cn1 = New SqlConnection(Sql_Cons_sa2)
            cn1.Open()

            cmd = New SqlCommand("sp_addrolemember db_owner, jbox", cn1)
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            cmd = New SqlCommand("grant all to jbox", cn1)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
            Rc = 16
        Finally
            cn1.Close()
            cn1.Dispose()
        End Try

        Return Rc
    End Function

    ''' <summary>
    ''' Restores through a T-SQL RESTORE of DbPath\DbFile without moving any files. Returns 17 on
    ''' failure.
    ''' </summary>
    Private Function JboxV1_LoadDB_1(ByVal msg As String) As Integer
        Dim strSql As String
        Dim cn1 As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim Rc As Integer = 0

        l_status.Text = msg
        Application.DoEvents()

        Try
            '-----------------------------------------------------------------
            '   DB準備
            '-----------------------------------------------------------------
            Try
                cn1 = New SqlConnection(Sql_Cons_sa1)
                cn1.Open()

                strSql = "RESTORE DATABASE jbox FROM disk=@path"
                cmd = New SqlCommand(strSql, cn1)
                cmd.Parameters.Add("@path", SqlDbType.NVarChar, 260).Value = DbPath + "\" + DbFile

                cmd.ExecuteNonQuery()
                cmd.Dispose()
            Catch ex As Exception
                Rc = 17
            End Try
        Finally
            cn1.Close()
            cn1.Dispose()
        End Try

        Return Rc
    End Function

    ''' <summary>
    ''' Reads the backup's file list and takes the LogicalName of row 1 as the data file and row 2
    ''' as the log. Without both it shows a message and returns 17. Otherwise it restores over jbox,
    ''' placing the files in DbPath, and then sets up the login. Any SQL-DMO exception also gives
    ''' 17.
    ''' </summary>
    Private Function JboxV1_LoadDB_2(ByVal msg As String) As Integer
        Dim Rc As Integer = 0
        Dim rs As SQLDMO.Restore = New SQLDMO.Restore
        Dim rslt As SQLDMO.QueryResults
        Dim LogicalNameMDF As String = String.Empty
        Dim LogicalNameLDF As String = String.Empty

        _sqlServer = New SQLDMO.SQLServer
        Try
        _sqlServer.LoginSecure = False
        _sqlServer.Connect("(local)", "sa", "SA_PASSWORD")
        rs.Action = SQLDMO.SQLDMO_RESTORE_TYPE.SQLDMORestore_Database

        ' SQL-DMO takes file lists as bracketed names.
        rs.Files = "[" + Application.StartupPath + "\" + DbFile + "]"
        rslt = rs.ReadFileList(_sqlServer)

        Dim row As Integer
        Dim column As Integer
        For row = 1 To rslt.Rows
            For column = 1 To rslt.Columns
                If rslt.ColumnName(column) = "LogicalName" And row = 1 Then
                    LogicalNameMDF = rslt.GetColumnString(row, column)
                End If
                If rslt.ColumnName(column) = "LogicalName" And row = 2 Then
                    LogicalNameLDF = rslt.GetColumnString(row, column)
                End If
            Next
        Next

        If LogicalNameMDF.Equals(String.Empty) OrElse LogicalNameLDF.Equals(String.Empty) Then
            Call MsgBox("リストア対象のファイルではありません", MsgBoxStyle.OkOnly, "データベース読込")
            Rc = 17
        Else
            ' Pairs each logical name with its new physical path. With DbPath "D:\Data" this gives
            ' [data],[D:\Data\jbox.mdf],[log],[D:\Data\jbox_log.ldf].
            Dim MoveFile As String = "[" + LogicalNameMDF + "],[" + DbPath + "\" + DbName + ".mdf],[" + LogicalNameLDF + "],[" + DbPath + "\" + DbName + "_log.ldf]"
            rs.Database = DbName
            ' Lets the restore overwrite an existing jbox database instead of failing.
            rs.ReplaceDatabase = True
            Dim sib As System.Runtime.InteropServices.UCOMIConnectionPointContainer
            sib = CType(rs, System.Runtime.InteropServices.UCOMIConnectionPointContainer)
            rs.RelocateFiles = MoveFile
            ' Exceptions from SQL-DMO give the result 17.
            rs.SQLRestore(_sqlServer)

            ' The database user from the backup has no matching server login yet. A login is
            ' created if needed and then linked to that user.
            AddLoginUser(UsName, UsPass)
            ExecChangeUsersLogin(UsName)
        End If
        Catch ex As Exception
            Rc = 17
        End Try

        ' Kept separate so that a failed disconnect cannot change Rc.
        Try
            _sqlServer.DisConnect()
        Catch ex As Exception
        End Try

        Return Rc
    End Function

    ''' <summary>
    ''' Adds a standard SQL login with jbox as its default database, unless one with the same name
    ''' already exists. Refresh reloads the Logins collection so later lookups see the new entry.
    ''' </summary>
    Private Sub AddLoginUser(ByVal userId As String, ByVal password As String)
        If LoginUserExists(userId) = False Then
            Dim l As SQLDMO.Login = New SQLDMO.Login
            l.Name = userId
            l.SetPassword("", password)
            l.Database = DbName
            l.Type = SQLDMO.SQLDMO_LOGIN_TYPE.SQLDMOLogin_Standard
            _sqlServer.Logins.Add(l)
            _sqlServer.Logins.Refresh(True)
        End If
    End Sub

    ''' <summary>
    ''' sp_change_users_login 'Update_One' links the database user to the server login of the same
    ''' name. Errors only show a message box and are not passed up, so JboxV1_LoadDB_2 still returns
    ''' 0.
    ''' </summary>
    Private Sub ExecChangeUsersLogin(ByVal userId As String)
        Dim sql As String = String.Empty
        Dim cn1 As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing

        Try
            cn1 = New SqlConnection(Sql_Cons_sa2)
            cn1.Open()

            sql += "exec sp_change_users_login 'Update_One', @userId, @userId" + Environment.NewLine
            cmd = New SqlCommand(sql, cn1)
            cmd.Parameters.Add("@userId", SqlDbType.NVarChar, 128).Value = userId
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            Call MsgBox("er")
        Finally
            If Not cmd Is Nothing Then cmd.Dispose()
            If Not cn1 Is Nothing Then
                cn1.Close()
                cn1.Dispose()
            End If
        End Try

    End Sub

    Private Function LoginUserExists(ByVal userid As String) As Boolean
        For Each l As SQLDMO.Login In _sqlServer.Logins
            ' Compares names without regard to case.
            If UCase(l.Name) = UCase(userid) Then Return True
        Next
        Return False
    End Function


    ''' <summary>
    ''' Runs the steps in order, and each step runs only while Rc is still 0, so the first nonzero
    ''' code ends the chain and is returned. Returns 2 when no data folder was found.
    ''' </summary>
    Private Function RestoreV5R1() As Integer
        Dim Rc As Integer = 0

        l_status.Text = "データベースの準備をしています。"
        Application.DoEvents()

        If DbPath.Length > 0 Then

            If Rc = 0 Then Rc = KillProcess("jbox")                                 'プロセスの破壊

            If Rc = 0 Then Rc = JboxV1_LoadDB_2("データベースの読込（１）")          'データベース読み込み

            If Rc = 0 Then Rc = JboxV1_SetupUser("データベースの読込（２）")         'データベース設定（２）

        Else
            Call MsgBox("データベースが見つかりません。", MsgBoxStyle.OkOnly, "データベース読込")
            Rc = 2

        End If

        Return Rc
    End Function

#End Region

End Class
