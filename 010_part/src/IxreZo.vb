' A Windows Forms tool prepares a SQL Server database for another program and reports the outcome
' as a numeric code. The constructor parses the command line into ExecCode and ExecMode. The Load
' handler then creates the "jbox" database and its login next to the existing jboxv2 files, when
' the code is still 0. Finally it publishes the code as the process exit code and in a result
' file, and disposes the form. ExecCode is the shared state: 0 means work still pending or
' succeeded, any other value is an error or a caller-supplied code.
Imports System.Environment
Imports System.Data.SqlClient
Imports System.IO

' V5 R1データべース作成
Public Class IxreZo
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs in the constructor, so ExecCode and DbPath are settled before the Load handler
        ' reads them.
        Init2()
    End Sub

    <STAThread()> Shared Sub Main()
        ' The Load handler disposes the form when it finishes, which ends this message loop and
        ' the process.
        System.Windows.Forms.Application.Run(New IxreZo)
    End Sub

    ' Soltatro Form の部分
    Private ExecCode As Integer = 0
    ''' <summary>
    ''' ExecMode 0 creates the database. ExecMode 1, set by the four-argument form, makes MakeV5R1
    ''' do nothing and return 0.
    ''' </summary>
    Private ExecMode As Integer = 0
    Private Sql_Cons_sa1 As String = "" ' ＝= 接続文字列（ＳＡ１）
    Private Sql_Cons_sa2 As String = "" ' ＝= 接続文字列（ＳＡ２）
    Private DbPath As String = ""

    Private DbName As String = "soltatro"   ' データベース名
    Private SvName As String = "(local)"   ' サーバー名

    Private Sub Init2()
        ' 起動時の環境設定
        Dim CommandLineStrings() As String
        ' Element 0 is the program path, so a length of 2 means exactly one argument.
        CommandLineStrings = GetCommandLineArgs()
        Sql_Cons_sa1 = DbConnectionStringLocalServerSa1(SvName, 3)
        Sql_Cons_sa2 = DbConnectionStringLocalServerSa2()
        ' Must follow the Sql_Cons_sa1 assignment, because the lookup opens a connection with that
        ' string.
        DbPath = GetSoltatroV5R2_DbPath()

        If CommandLineStrings.Length = 2 Then
            If CommandLineStrings(1) = "JboxV5DbMake" Then
                ExecCode = 0
                ExecMode = 0
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
            End If

        ElseIf CommandLineStrings.Length = 3 Then
            If CommandLineStrings(1) = "JboxV5DbMake" Then
                Try
                    ' For example, "JboxV5DbMake 7" gives ExecCode 7, so the Load handler skips
                    ' MakeV5R1 and writes 7. Non-numeric text gives -2.
                    ExecCode = CInt(CommandLineStrings(2))
                Catch ex As Exception
                    ExecCode = -2
                End Try
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
            End If

        ElseIf CommandLineStrings.Length = 4 Then
            If CommandLineStrings(1) = "SoltatroV5DbRemove" Then
                ' Compared case-insensitively, so "JBOXV2" is refused as well.
                If CommandLineStrings(2).ToUpper = "jboxv2".ToUpper Then
                    ExecCode = -1
                    MsgBox("SoltatroV2のデータベースは作成できません。", MsgBoxStyle.OkOnly, "データベース変換")
                Else
                    DbName = CommandLineStrings(2)
                    SvName = CommandLineStrings(3)
                    ExecCode = 0
                    ExecMode = 1
                End If
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
            End If

        Else
            ExecCode = -1
            MsgBox("このプログラムは単体で起動できません。", MsgBoxStyle.OkOnly, "データベース変換")
        End If

    End Sub

    Private RsFile As String = "JboxV1DbMk.res"
    Private Function GetSoltatroV5R2_DbPath() As String

        Dim lConnectionS As SqlClient.SqlConnection = Nothing

        ' Stays empty if the connection, query or read fails. MakeV5R1 then reports that the
        ' database is missing and returns 2.
        GetSoltatroV5R2_DbPath = ""
        Try
            lConnectionS = New SqlClient.SqlConnection(Sql_Cons_sa1)
            lConnectionS.Open()

            Dim Sql_Sel As String = "sp_helpfile jboxv2"
            Dim sqlcmd As SqlCommand = New SqlCommand(Sql_Sel, lConnectionS)
            Dim dr As SqlDataReader = sqlcmd.ExecuteReader()
            If dr.Read Then
                ' sp_helpfile lists the files of jboxv2, and the first row is used. A filename of
                ' "D:\Data\jboxv2.mdf" yields the folder "D:\Data", where the new files are
                ' placed.
                GetSoltatroV5R2_DbPath = Replace(dr.GetSqlString(dr.GetOrdinal("filename")).Value.Trim, "\jboxv2.mdf", "")
            End If
            dr.Close()
            lConnectionS.Close()
            lConnectionS.Dispose()

        Catch ex As Exception
            If Not lConnectionS Is Nothing Then lConnectionS.Dispose()
        End Try
    End Function

    Public Function DbConnectionStringLocalServerSa1(ByVal svn As String, ByVal TimeOut As Integer) As String
        DbConnectionStringLocalServerSa1 = "user id=sa;password=YOUR_SA_PASSWORD;server=(local);" & _
                     "Trusted_Connection=no;database=jboxv2;connection timeout=5"
    End Function

    Public Function DbConnectionStringLocalServerSa2() As String
        DbConnectionStringLocalServerSa2 = "user id=sa;password=YOUR_SA_PASSWORD;server=(local);" & _
                     "Trusted_Connection=no;database=soltatro;connection timeout=5"
    End Function

    Private Function SoltatroV1_CreateV1DB(ByVal msg As String) As Integer
        Dim lConnectionS As SqlClient.SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sql As String
        SoltatroV1_CreateV1DB = 0

        l_status.Text = msg
        Application.DoEvents()
        Try
            Dim inp As String
            lConnectionS = New SqlClient.SqlConnection(Sql_Cons_sa1)
            lConnectionS.Open()

            ' Doubling single quotes keeps a path such as "D:\Bob's" valid inside the T-SQL string
            ' literal.
            Dim safePath As String = Replace(DbPath, "'", "''")
            sql = "create database jbox on " & _
                  "(name = jbox    ,filename = '" & safePath & "\jbox.mdf')" & _
                  "log  on (name = jbox_log,filename = '" & safePath & "\jbox_log.ldf')"
            cmd = New SqlCommand(sql, lConnectionS)

            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
            ' 14 identifies a failed CREATE DATABASE, whether it failed on connect or on execute.
            SoltatroV1_CreateV1DB = 14
        Finally
            lConnectionS.Close()
            lConnectionS.Dispose()
        End Try

    End Function

    Private Function SoltatroV1_CreateUser(ByVal msg As String) As Integer
        Dim lConnectionS As SqlClient.SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sql As String
        SoltatroV1_CreateUser = 0

        l_status.Text = msg
        Application.DoEvents()
        Try
            Dim inp As String
            lConnectionS = New SqlClient.SqlConnection(Sql_Cons_sa1)
            lConnectionS.Open()

            ' Adds the login "jbox" with "jbox" as its default database. The remaining arguments
            ' are passed unchanged to sp_addlogin.
            sql = "sp_addlogin 'jbox','YOUR_LOGIN_PASSWORD','jbox',null,0xF8AE3D4546579F4080B008884511C587"

            cmd = New SqlCommand(sql, lConnectionS)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
            ' 15 identifies a failed login creation.
            SoltatroV1_CreateUser = 15
        Finally
            lConnectionS.Close()
            lConnectionS.Dispose()
        End Try

    End Function

    ' DBの作成
    Private Function MakeV5R1() As Integer
        MakeV5R1 = 0

        l_status.Text = "データベースの準備をしています。"
        Application.DoEvents()

        If (ExecMode = 0) Then
            If DbPath.Length > 0 Then
                ' Each step runs only while the result is still 0, so the first failure code (14
                ' or 15) is kept and the later step is skipped.
                If MakeV5R1 = 0 Then MakeV5R1 = SoltatroV1_CreateV1DB("データベースの作成（１）")
                If MakeV5R1 = 0 Then MakeV5R1 = SoltatroV1_CreateUser("データベースの作成（２）")
            Else
                MsgBox("データベースが見つかりません。", MsgBoxStyle.OkOnly, "データベース読込（１）")
                MakeV5R1 = 2
            End If
        End If

    End Function

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing is refused while the code is 0. Any nonzero code, such as a parameter error,
        ' lets the user close the window.
        If ExecCode = 0 Then
            MsgBox("データベース準備中は中断できません。", MsgBoxStyle.OkOnly, "データベース変換")
            e.Cancel = True
        End If
    End Sub

    Private Sub IxreZo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TopMost = True
        Visible = False ' Mono maps the window only when Visible changes, so Show() below then opens it.
        Show()
        Application.DoEvents()

        If ExecCode = 0 Then
            ' The result of MakeV5R1 replaces ExecCode: 0, 2, 14 or 15.
            ExecCode = MakeV5R1()
        End If

        ' The same code goes to the exit code and to the result file, so a caller can use either
        ' one.
        Environment.ExitCode = ExecCode
        ' The file is overwritten each run, in the program's folder, where the [713] screen reads it.
        Dim sw As New StreamWriter(Application.StartupPath & "\" & RsFile, False)
        sw.WriteLine(ExecCode.ToString)
        sw.Close()

        TopMost = False
        Dispose()

    End Sub

End Class
