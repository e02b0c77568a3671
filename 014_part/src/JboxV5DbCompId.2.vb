' Reads one library code and name from each of two SQL Server databases and writes all four
' values, one per line, to a resource file in the configured database folder. The constructor
' loads the configuration, which sets the folder and replaces the second connection string before
' the form's Load handler runs. Load shows the form on top, does the export synchronously, then
' disposes the form, which ends Application.Run and so the process.
Option Strict On


Imports System.Data.SqlClient

Imports JboxV5R2_Config
Imports JboxV5R2_Lib

Public Class JboxV5DbCompId
    Inherits System.Windows.Forms.Form

    Private ExecCode As Integer = 0
    Private Sql_Cons_jboxv1_1 As String = "user id=jbox;password=YOUR_PASSWORD;server=(local);Trusted_Connection=no;database=jbox;connection reset = false;connection timeout=5"
    ''' <summary>
    ''' Init2 overwrites this with the configured connection string, so this literal is only used
    ''' until the constructor finishes.
    ''' </summary>
    Private Sql_Cons_jboxv2_1 As String = "user id=jboxv2;password=YOUR_PASSWORD;server=(local);Trusted_Connection=no;database=jboxv2;connection reset = false;connection timeout=5"
    Private DbPath As String = ""
    Private RsFileId As String = "JboxV1V2Id.res"

    <STAThread()> _
    Public Shared Sub Main()

        Application.Run(New JboxV5DbCompId())
    End Sub

    Private Sub Init2()

        'Loading Configuration
        JboxV5R2_ConfigIO.LoadConfig()

        'Directory Path
        DbPath = JboxV5R2_Lib.GetJboxV5R2_DbPath()

        'DB Connection String
        Sql_Cons_jboxv2_1 = JboxV5R2_Lib.DbConnectionString()

    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' This must run before Load, because MakeResFile needs DbPath and the second connection
        ' string.
        Init2()
        '初期化後の処理をこの後に追加します。

    End Sub

    Private Sub MakeResFile()
        Dim sql As String
        Dim sqlcmd As SqlCommand = Nothing
        Dim rsid1 As String = ""
        Dim rsname1 As String = ""
        Dim rsid2 As String = ""
        Dim rsname2 As String = ""
        Dim sqlrs As SqlDataReader = Nothing
        Dim sqlcon As SqlConnection = Nothing

        Try
            'JboxV1　ライブラリーＩＤ読み込み
            sqlcon = New SqlConnection(Sql_Cons_jboxv1_1)
            sqlcon.Open()
            sql = "SELECT ISNULL(m13_code,''),ISNULL(m13_name,'') FROM m13_library ORDER BY m13_seq"
            sqlcmd = New SqlCommand(sql, sqlcon)
            sqlrs = sqlcmd.ExecuteReader()
            ' Only the first row is used. If the table has no rows, both values stay empty
            ' strings.
            If sqlrs.Read() Then
                rsid1 = sqlrs.GetSqlString(0).Value
                rsname1 = sqlrs.GetSqlString(1).Value
            End If
            sqlrs.Close()
            sqlcmd.Dispose()
            sqlcon.Close()
            sqlcon.Dispose()

            'JboxV2　ライブラリーＩＤ読み込み
            sqlcon = New SqlConnection(Sql_Cons_jboxv2_1)
            sqlcon.Open()
            sql = "SELECT ISNULL(m13_code,''),ISNULL(m13_name,'') FROM m13_library"
            sqlcmd = New SqlCommand(sql, sqlcon)
            sqlrs = sqlcmd.ExecuteReader()
            If sqlrs.Read() Then
                rsid2 = sqlrs.GetSqlString(0).Value
                rsname2 = sqlrs.GetSqlString(1).Value
            End If
            sqlrs.Close()
            sqlcmd.Dispose()
            sqlcon.Close()
            sqlcon.Dispose()
        Catch ex As Exception
            If Not sqlrs Is Nothing Then sqlrs.Close()
            If Not sqlcmd Is Nothing Then sqlcmd.Dispose()
            If Not sqlcon Is Nothing Then sqlcon.Dispose()
        End Try

        'res書き込み
        Try
            ' False overwrites any existing file. The four lines are the first code, the first
            ' name, the second code and the second name.
            Dim Sw As New System.IO.StreamWriter(DbPath + "\" + RsFileId, False)
            Sw.WriteLine(rsid1)
            Sw.WriteLine(rsname1)
            Sw.WriteLine(rsid2)
            Sw.WriteLine(rsname2)
            Sw.Close()
        Catch ex As Exception
        End Try

    End Sub


    Private Sub JboxV5DbCompId_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TopMost = True
        ' Showing the form and pumping messages lets the window paint before the blocking database
        ' work starts.
        Me.Show()
        Application.DoEvents()

        MakeResFile()

        TopMost = False

        Me.Dispose()

    End Sub
End Class
