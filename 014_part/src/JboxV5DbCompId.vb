' Copies the first row's two columns of the m13_library table from two SQL Server databases into a
' four-line text file beside the executable. The form runs the whole job from its Load handler: it
' shows itself briefly, calls MakeResFile, then disposes itself, which ends the message loop
' started in Main. MakeResFile reads the first database, then the second, then writes the file
' even if a read failed.
Imports System.IO
Imports System.Data.SqlClient

Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO

Public Class JboxV5DbCompId
    Private ExecCode As Integer = 0                 '実行コード(0:通常実行 1:エラー発生)
    Private Sql_Cons_jboxv1_1 As String = "user id=jbox;password=YOUR_PASSWORD;" & _
                                          "server=(local);Trusted_Connection=no;database=jbox;" & _
                                          "connection timeout=5"
    Private Sql_Cons_jboxv2_1 As String = "user id=jboxv2;password=YOUR_PASSWORD;" & _
                                          "server=(local);Trusted_Connection=no;database=jboxv2;" & _
                                          "connection timeout=5"
    Private RsPath As String = ""                   '記録ファイルのフォルダ
    Private RsFileId As String = "JboxV1V2Id.res"   'ファイルID

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New JboxV5DbCompId())
    End Sub

    Private Sub Init2()

        LoadConfig()

        RsPath = System.Windows.Forms.Application.StartupPath

        ' Only the second database's connection string comes from configuration; the first keeps
        ' its literal value.
        Sql_Cons_jboxv2_1 = DbConnectionString()
    End Sub

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        Init2()

    End Sub


    '記録ファイル作成
    Private Sub MakeResFile()
        Dim cn As SqlConnection = Nothing
        Dim cm As SqlCommand = Nothing
        Dim rs As SqlDataReader = Nothing
        Dim Sql As String
        Dim v1UserId As String = ""
        Dim v1Password As String = ""
        Dim v2UserId As String = ""
        Dim v2Password As String = ""

        Try

            '----- v1.1 
            cn = New SqlConnection(Sql_Cons_jboxv1_1)
            cn.Open()
            Sql = "SELECT ISNULL(m13_code,''),ISNULL(m13_name,'') " & _
                  "FROM m13_library ORDER BY m13_seq"
            cm = New SqlCommand(Sql, cn)
            rs = cm.ExecuteReader()
            ' Only the first row is used. ISNULL turns NULL into an empty string, so
            ' SqlString.Value never throws here.
            If rs.Read() Then
                v1UserId = rs.GetSqlString(0).Value
                v1Password = rs.GetSqlString(1).Value
            End If
            rs.Close()
            cm.Dispose()
            cn.Close()
            cn.Dispose()

            '----- v2.0
            cn = New SqlConnection(Sql_Cons_jboxv2_1)
            cn.Open()

            ' Without ORDER BY, which row comes first is up to the server.
            Sql = "SELECT ISNULL(m13_code,''),ISNULL(m13_name,'') " & _
                  "FROM m13_library"

            cm = New SqlCommand(Sql, cn)

            rs = cm.ExecuteReader()
            If rs.Read() Then
                v2UserId = rs.GetSqlString(0).Value
                v2Password = rs.GetSqlString(1).Value
            End If
            rs.Close()
            cm.Dispose()
            cn.Close()
            cn.Dispose()

        Catch e As System.Exception
            '後始末のみ
            If Not rs Is Nothing Then rs.Close()
            If Not cm Is Nothing Then cm.Dispose()
            If Not cn Is Nothing Then cn.Dispose()
        End Try

        'ファイルにユーザーID,パスワードを記録(ほかでも使うので)
        Try

            '----- ファイルの書き込み
            Dim fs As New StreamWriter(RsPath & "\" & RsFileId, False)
            fs.WriteLine(v1UserId)
            fs.WriteLine(v1Password)
            fs.WriteLine(v2UserId)
            fs.WriteLine(v2Password)
            fs.Close()

        Catch e As Exception
            '何もしない
        End Try

    End Sub


    '========== メイン・ループここから ==========

    Private Sub JboxV5DbCompId_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'フォームの表示
        Me.TopMost = True
        Me.Visible = False ' Mono maps the window only when Visible changes, so Show() below then opens it.
        Me.Show()
        Application.DoEvents()

        'メイン処理(記録ファイル作成)
        Call MakeResFile()

        'フォームを閉じる
        Me.TopMost = False
        ' Disposing the main form closes it, so Application.Run returns and the program exits.
        Me.Dispose()

    End Sub


End Class
