' Sets up a local SQL Server database and login while the form is being built, then closes the
' form once it loads. The constructor calls Init2, which connects to master with the first
' connection string, changes the sa password and creates database jboxv2, its login, its user, its
' db_owner membership and its grant. If any step throws, the local flag f stays False and a second
' pass reconnects with the other connection string. That pass repeats the work, with guards that
' skip objects that already exist.
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class StartUp

    ''' <summary>
    ''' Init2 runs after InitializeComponent, so setup finishes during construction, before the Load
    ''' event fires.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。
        Init2()
    End Sub

    ''' <summary>
    ''' Logs in as sa with the initial password; only the first pass uses it.
    ''' </summary>
    Private DbConnectionString1 As String = _
        "user id=sa;password=sa;server=(local);database=master;Trusted_Connection=no;" & _
        "connection timeout=5"

    ''' <summary>
    ''' Holds the same password text that the first pass's sp_password call sets, so a rerun can
    ''' still connect after sa has been changed.
    ''' </summary>
    Private DbConnectionString2 As String = _
        "user id=sa;password=<SA_PASSWORD>;server=(local);database=master;Trusted_Connection=no;" & _
        "connection timeout=5"

    ''' <summary>
    ''' データベース初期化
    ''' </summary>
    Private Sub Init2()
        Dim conn As SqlConnection = Nothing
        Dim sqlcmd As SqlCommand = Nothing
        Dim f As Boolean = False
        Dim sql As String
        Dim root As String

        ' Root is the parent of the startup folder plus a backslash, e.g. C:\App\bin gives
        ' C:\App\, so the data file becomes C:\App\SQL\jboxv2.mdf.
        root = Path.GetDirectoryName(Application.StartupPath) + "\"
        ' Doubling quotes keeps a path such as C:\O'Neil\ valid inside the quoted T-SQL filename
        ' literals.
        root = root.Replace("'", "''")

        '''''''''''
        '   初期設定
        '''''''''''
        'SQL's DBMS 用のコネクションを生成
        Try
            conn = New SqlConnection(DbConnectionString1)
            conn.Open()

            '★SA登録
            sqlcmd = New SqlCommand("sp_password 'sa','<SA_PASSWORD>','sa'", conn)
            ' The sa password changes first, so if a later step in this pass fails, sa already has
            ' the new password that string 2 expects.
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()
            '★DB生成
            sql = "create database jboxv2 on (name = jboxv2,filename = '" & _
                  root & "SQL\jboxv2.mdf')" & _
                "log    on (name = jboxv2_tst_log, filename = '" & _
                  root & "SQL\jboxv2_log.ldf')"

            ' No existence check here, so an existing jboxv2 makes this throw and sends control to
            ' the second pass.
            sqlcmd = New SqlCommand(sql, conn)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            '★ログインID現況
            sqlcmd = New SqlCommand( _
                "sp_addlogin 'jboxv2','<JBOXV2_PASSWORD>','jboxv2',null,0xD76A2D0685CD2E4BAF7674E25B1E9798", _
                conn)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            ' This switches the connection to jboxv2, so the user and role commands that follow
            ' act there rather than in master.
            sqlcmd = New SqlCommand("use jboxv2", conn)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            sqlcmd = New SqlCommand("sp_grantdbaccess jboxv2", conn)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            sqlcmd = New SqlCommand("sp_addrolemember db_owner, jboxv2", conn)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            sqlcmd = New SqlCommand("grant all to jboxv2", conn)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Dispose()

            ' Set only after every command succeeds; any exception leaves it False.
            f = True
        Catch ex As Exception
            '無視する
        Finally
            conn.Close()
            conn.Dispose()
        End Try

        If f = False Then
            Try
                conn = New SqlConnection(DbConnectionString2)
                conn.Open()

                '★DB生成
                sql = "if db_id('jboxv2') is null create database jboxv2 on (name = jboxv2,filename = '" & _
                      root & "SQL\jboxv2.mdf')" & _
                    "log    on (name = jboxv2_tst_log, filename = '" & _
                      root & "SQL\jboxv2_log.ldf')"
                ' The db_id guard makes creation a no-op when jboxv2 survives from an earlier run.
                sqlcmd = New SqlCommand(sql, conn)
                sqlcmd.ExecuteNonQuery()
                sqlcmd.Dispose()

                '★ログインID現況
                sqlcmd = New SqlCommand( _
                    "if suser_sid('jboxv2') is null exec sp_addlogin 'jboxv2','<JBOXV2_PASSWORD>','jboxv2',null,0xD76A2D0685CD2E4BAF7674E25B1E9798", _
                    conn)
                sqlcmd.ExecuteNonQuery()
                sqlcmd.Dispose()

                sqlcmd = New SqlCommand("use jboxv2", conn)
                sqlcmd.ExecuteNonQuery()
                sqlcmd.Dispose()

                sqlcmd = New SqlCommand("if user_id('jboxv2') is null exec sp_grantdbaccess jboxv2", conn)
                sqlcmd.ExecuteNonQuery()
                sqlcmd.Dispose()

                sqlcmd = New SqlCommand("sp_addrolemember db_owner, jboxv2", conn)
                sqlcmd.ExecuteNonQuery()
                sqlcmd.Dispose()

                sqlcmd = New SqlCommand("grant all to jboxv2", conn)
                sqlcmd.ExecuteNonQuery()
                sqlcmd.Dispose()

                f = True
            Catch ex As Exception
                ' Both passes failed, so the database is not set up: this is reported.
                MsgBox("データベースの初期化に失敗しました。" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "データベース初期化")
            Finally
                conn.Close()
                conn.Dispose()
            End Try
        End If
    End Sub

    Private Sub StartUp_Load( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.Load
        ' Disposing during Load closes the form at once; its work was done in the constructor.
        Me.Dispose()
    End Sub

End Class
