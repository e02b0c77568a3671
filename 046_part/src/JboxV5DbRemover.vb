' Removes a SQL Server database when another program launches it with a fixed keyword argument,
' then reports a result code both as the process exit code and in a one-line result file. The
' constructor parses the command line into ExecCode, ExecMode, DbName and SvName, and the Load
' handler runs the removal only if ExecCode is still 0. In mode 0 the jbox database is removed
' along with its login and its files, which are looked for in the folder of jboxv2's first file.
' In mode 1 a named database on a named server is dropped. Each removal step runs only while the
' previous steps returned 0.
Option Strict On
Option Explicit On 
Imports System.Data.SqlClient

Public Class JboxV5DbRemover
	Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

	' 実行コード
	' 　０：正常終了
	'-1:引数が不正
	'-2:引数で指定したデータベースが見つからない（データベース番号が指定されていない）
	Dim ExecCode As Integer = 0
	' 実行モード　0 = データベース削除
	'             1 = データベース削除（jboxV2以外の任意のデータベースを削除する）
	Dim ExecMode As Integer = 0
	''' <summary>
	''' Built in RemoveV5R1 and read by JboxV1_DropUser and JboxV1_DropDB, so it must be set before
	''' either of them runs.
	''' </summary>
	Dim Sql_Cons_sa1 As String = ""
	''' <summary>
	''' Folder of jboxv2's data file; in mode 0 an empty value stops the removal with code 2.
	''' </summary>
	Dim DbPath As String = ""
	''' <summary>
	''' These defaults are used in mode 0; mode 1 replaces both from the command line.
	''' </summary>
	Dim DbName As String = "jbox"
	Dim SvName As String = "(local)"
	''' <summary>
	''' Name of the result file, written in the program's startup folder.
	''' </summary>
	Dim RsFile As String = "JboxV1DbRm.res"

	Public Sub New()
		MyBase.New()

		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()

		'--------------------------------------
		'実行を開始する
		'--------------------------------------
		Init2()

	End Sub

#End Region

#Region "初期化２"
	Private Sub Init2()
		Dim arg() As String = System.Environment.GetCommandLineArgs()

		' arg(0) is the program path, so a length of 2 means one argument, and only the keyword
		' selects mode 0.
		If arg.Length = 2 Then
			If arg(1) = "JboxV5DbRemove" Then
				ExecCode = 0
				ExecMode = 0
			Else
				ExecCode = -1
				MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
			End If
		ElseIf arg.Length = 3 Then
			If arg(1) = "JboxV5DbRemove" Then
				Try
					' A numeric third argument becomes the code itself: "5" leaves ExecCode at 5,
					' so Load skips the removal and writes 5. A non-numeric value gives -2, and no
					' message box is shown.
					ExecCode = CInt(arg(2))
				Catch ex As Exception
					ExecCode = -2
				End Try
			Else
				ExecCode = -1
				MsgBox("プログラムの起動パラメータが違います。", MsgBoxStyle.OkOnly, "データベース変換")
			End If
		ElseIf arg.Length = 4 Then
			If arg(1) = "JboxV5DbRemove" Then
				' Both sides are uppercased, so jboxv2 in any casing is refused.
				If arg(2).ToUpper = "jboxv2".ToUpper Then
					ExecCode = -1
					MsgBox("JboxV2のデータベースは消せません。", MsgBoxStyle.OkOnly, "データベース変換")
				Else
					DbName = arg(2)
					SvName = arg(3)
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
#End Region

#Region "JboxV5R2データベースパス取得"
	Private Function GetJboxV5R2_DbPath(ByVal Sql_Cons As String, ByVal databaseName As String) As String
		Dim filePath As String = ""
		Dim fName As String

		Dim sqlCon As SqlConnection = Nothing
		Dim sqlCmd As SqlCommand
		Dim sqlDtr As SqlDataReader

		Try
			sqlCon = New SqlConnection(Sql_Cons)
			sqlCon.Open()

			' sp_helpfile lists jboxv2's files. Only the first row's physical path is used,
			' trimmed, and its folder becomes the result; on any error the result stays empty.
			fName = "sp_helpfile jboxv2"
			sqlCmd = New SqlCommand(fName, sqlCon)
			sqlDtr = sqlCmd.ExecuteReader
			If sqlDtr.Read Then
				filePath = System.IO.Path.GetDirectoryName(sqlDtr.GetSqlString(sqlDtr.GetOrdinal("filename")).Value.Trim)
			End If
			sqlDtr.Close()

			sqlCon.Close()
			sqlCon.Dispose()

		Catch ex As Exception
			If Not sqlCon Is Nothing Then sqlCon.Dispose()
		End Try

		Return filePath
	End Function
#End Region

#Region "DB接続文字列（ＳＡ権限1）"
	Public Function DbConnectionStringServerSa1(ByVal svn As String, ByVal TimeOut As Integer) As String
		' Uses SQL authentication as sa against the jboxv2 database, with a 5-second connection
		' timeout.
		Return ("user id=sa;password=YOUR_SA_PASSWORD" & ";server=" & svn & ";Trusted_Connection=no;database=jboxv2;connection timeout=5")
	End Function
#End Region

	'--------------------------------------------------------------
	' DBをアタッチしているプロセスを削除する
	'   引数１　Sql接続文字列
	'   引数２　データベース名
	'   戻り値　０＝正常終了
	'--------------------------------------------------------------
	Private Function KillProcess(ByVal Sql_Cons As String, ByVal databaseName As String) As Integer
		Dim sql As String

		Dim sqlCn As System.Data.SqlClient.SqlConnection = Nothing
		Dim sqlCom As System.Data.SqlClient.SqlCommand = Nothing

		' プロセスチェック
		sql = sql & " DECLARE @p varchar(10)"
		sql = sql & "    DECLARE cur CURSOR FAST_FORWARD FOR"
		' Each session whose dbid matches the target is ended one at a time through a dynamic
		' KILL, so that the later DROP DATABASE is not held up by open connections. If the name
		' has no DB_ID, the cursor is empty and nothing is killed.
		sql = sql & "     SELECT spid FROM master..sysprocesses WITH(NOLOCK)"
		sql = sql & "      WHERE dbid = DB_ID(@dbname)"
		sql = sql & "    OPEN cur"
		sql = sql & "    FETCH NEXT FROM cur INTO @p"
		sql = sql & "    WHILE (@@FETCH_STATUS <> -1)"
		sql = sql & "    BEGIN"
		sql = sql & "       EXEC('KILL ' + @p)"
		sql = sql & "       FETCH NEXT FROM cur INTO @p"
		sql = sql & "    END"
		sql = sql & "    CLOSE cur"
		sql = sql & "    DEALLOCATE cur"

		Try
			' DB接続準備
			sqlCn = New System.Data.SqlClient.SqlConnection(Sql_Cons)
			' DB接続
			sqlCn.Open()

			' sql文を設定
			sqlCom = New System.Data.SqlClient.SqlCommand(sql, sqlCn)
			sqlCom.Parameters.AddWithValue("@dbname", databaseName)

			sqlCom.ExecuteNonQuery()

		Catch ex As Exception
		Finally
			If Not sqlCom Is Nothing Then sqlCom.Dispose()
			If Not sqlCn Is Nothing Then sqlCn.Dispose()
		End Try

		' Returns 0 whatever happened above, so callers always go on to the drop.
		Return (0)
	End Function
	'--------------------------------------------------------------
	'
	'  JboxV1 ユーザー削除
	'
	'   戻り値　０＝正常終了
	'--------------------------------------------------------------
	Private Function JboxV1_DropUser(ByVal msg As String) As Integer
		Dim con As SqlConnection
		Dim sql As String
		Dim cmd As SqlCommand
		Dim rder As SqlDataReader
		Const ret As Integer = 0

		l_status.Text = msg
		' Shows the step and pumps messages so the label repaints before the blocking SQL call.
		Application.DoEvents()

		Try
			'ＳＱＬ接続を作成します。
			con = New SqlConnection(Sql_Cons_sa1)
			'ＳＱＬ接続を開きます。
			con.Open()

			'ログインユーザーを削除する
			cmd = New SqlCommand("sp_droplogin jbox", con)	'ログインユーザー名　jbox
			' Removes the server login jbox; any error is ignored and 0 is still returned.
			cmd.ExecuteNonQuery()
			cmd.Dispose()

		Catch ex As Exception
		Finally
			'ＳＱＬ接続を閉じます。
			con.Close()
			'ＳＱＬ接続を後始末します。
			con.Dispose()
		End Try

		Return (ret)

	End Function
	'--------------------------------------------------------------
	'
	'  JboxV1 データベース削除
	'
	'   戻り値　０＝正常終了
	'--------------------------------------------------------------
	Private Function JboxV1_DropDB(ByVal databaseName As String, ByVal msg As String) As Integer
		Dim con As SqlConnection
		Dim sql As String
		Dim cmd As SqlCommand
		Dim rder As SqlDataReader
		Dim ret As Integer = 0

		l_status.Text = msg
		Application.DoEvents()

		Try
			'ＳＱＬ接続を作成します。
			con = New SqlConnection(Sql_Cons_sa1)
			'ＳＱＬ接続を開きます。
			con.Open()

			'データベースを削除する
			cmd = New SqlCommand("drop database [" & databaseName.Replace("]", "]]") & "]", con)
			cmd.ExecuteNonQuery()
			cmd.Dispose()

		Catch ex As SqlException When ex.Number = 3701
			' The database is not there (3701): nothing to drop, so this still counts as done.
		Catch ex As Exception
			' Any other failure (e.g. still in use) is returned, and the caller reports it.
			ret = 3
		Finally
			'ＳＱＬ接続を閉じます。
			con.Close()
			'ＳＱＬ接続を後始末します。
			con.Dispose()
		End Try

		Return (ret)
	End Function
	'--------------------------------------------------------------
	'
	'  JboxV1 データベースファイル削除
	'
	'   戻り値　０＝正常終了
	'--------------------------------------------------------------
	Private Function JboxV1_DeleteDbFile(ByVal databaseName As String, ByVal DbPth As String, ByVal msg As String) As Integer
		Const ret As Integer = 0

		l_status.Text = msg
		Application.DoEvents()

		Try
			'最後にＤＢファイルを削除する
			System.IO.File.Delete(DbPth & "\" & databaseName & ".mdf")
			System.IO.File.Delete(DbPth & "\" & databaseName & "_log.ldf")

		Catch ex As Exception
		End Try

		Return (ret)
	End Function
	'--------------------------------------------------------------
	'
	'  JboxV5R1 データベース削除
	'
	'   戻り値　０＝正常終了
	'--------------------------------------------------------------
	Private Function RemoveV5R1() As Integer
		Dim ret As Integer = 0

		l_status.Text = "データベースの準備をしています。"
		Application.DoEvents()

		' ＳＱＬ接続用文字列（ＳＡ権限１）作成
		Sql_Cons_sa1 = DbConnectionStringServerSa1(SvName, 3)

		'JboxV2データベースからファイルパスを取得する
		DbPath = GetJboxV5R2_DbPath(Sql_Cons_sa1, SvName)

		' Mode 0 runs in this order: end sessions, drop the database, drop the login, then delete
		' the files. A non-zero result, such as 3 from the drop, skips the remaining steps.
		If ExecMode = 0 Then
			' JboxV1
			If DbPath.Length > 0 Then

				If ret = 0 Then ret = KillProcess(Sql_Cons_sa1, "jbox")

				If ret = 0 Then ret = JboxV1_DropDB("jbox", "データベースの準備（１）")

				If ret = 0 Then ret = JboxV1_DropUser("データベースの準備（２）")

				If ret = 0 Then ret = JboxV1_DeleteDbFile("jbox", DbPath, "データベースの準備（３）")

			Else
				MsgBox("データベースが見つかりません。", MsgBoxStyle.OkOnly, "データベース読込（１）")
				ret = 2
			End If
		End If


		' Mode 1 ends sessions and drops only the named database; the login and the files are left
		' in place.
		If ExecMode = 1 Then

			If ret = 0 Then ret = KillProcess(Sql_Cons_sa1, DbName)

			If ret = 0 Then ret = JboxV1_DropDB(DbName, "データベースの準備（１）")

		End If

		Return (ret)
	End Function
	Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Closing is refused while ExecCode is 0.
		If ExecCode = 0 Then
			MsgBox("データベース準備中は中断できません。", MsgBoxStyle.OkOnly, "データベース変換")
			e.Cancel = True
		End If
	End Sub
	Private Sub JboxV5DbRemover_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.TopMost = True
		Me.Visible = False ' Mono maps the window only when Visible changes, so Show() below then opens it.
		Me.Show()
		Application.DoEvents()

		' Argument errors leave ExecCode non-zero, so the removal is skipped but the code is still
		' written out.
		If ExecCode = 0 Then
			ExecCode = RemoveV5R1()
		End If
		' 終了コードの設定
		System.Environment.ExitCode = ExecCode
		' Overwrites the result file in the program's folder, where the [713] screen reads the code.
		Dim sw As New System.IO.StreamWriter(Application.StartupPath & "\" & RsFile, False)
		' The code is written as a single line: for example 3 after a failed drop, 2 when the path
		' was empty, or -1 for bad arguments.
		sw.WriteLine(ExecCode.ToString)
		sw.Close()


		' 親プロセスに制御を戻す
		Me.TopMost = False
		Me.Dispose()
	End Sub
End Class
