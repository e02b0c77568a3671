#Region "Microsoft SQL Server Desktop Engine(MSDE)"	'------------------------------------------------------

Imports System.Collections
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Module MSDE_DBIO
  Public in_gakkouid As String = "", in_gakkoupw As String = ""

	'MSDEインスタンス選択ダイアログボックス表示
	Public Function DbSelect(ByRef msg As Label) As SystemVarStruct.DbCnTstRes

		Dim sv As New SelectDB(msg)
		in_gakkouid = ""
		in_gakkoupw = ""

		sv.ShowDialog()

		' The server setting is cleared before the result is checked, so a cancelled dialog leaves
		' dbServer empty and returns CanntConnect.
		JboxV5R2_ConfigIO.ConfigVar.dbServer = ""

		DbSelect = SystemVarStruct.DbCnTstRes.CanntConnect

		' A SelectFlag of 1 is the only value treated as a confirmed choice. Any other value keeps
		' the CanntConnect default and leaves in_gakkouid and in_gakkoupw empty.
		If sv.SelectFlag = 1 Then
			JboxV5R2_ConfigIO.ConfigVar.dbServer = sv.i_serverList.Text
			DbSelect = SystemVarStruct.DbCnTstRes.OK
			in_gakkouid = sv.i_lib_code.Text
      in_gakkoupw = sv.i_lib_pswd.Text

      ' The chosen server is copied into the SQL connection settings and the database name is
      ' emptied.
      JboxV5R2_ConfigIO.DB_Sql_Con_Sv = JboxV5R2_ConfigIO.ConfigVar.dbServer
      JboxV5R2_ConfigIO.DB_Sql_Con_Db = ""

    End If

    sv.Dispose()

	End Function

	'ID,PW 入力
	Public Function DbIdPw() As SystemVarStruct.DbCnTstRes

		Dim sv As New InputIDPW
		in_gakkouid = ""
		in_gakkoupw = ""

		sv.ShowDialog()
		DbIdPw = SystemVarStruct.DbCnTstRes.CanntConnect
		' This follows the same confirm-or-cancel pattern as DbSelect but leaves the server
		' settings untouched.
		If sv.SelectFlag = 1 Then
			DbIdPw = SystemVarStruct.DbCnTstRes.OK
			in_gakkouid = sv.i_lib_code.Text
			in_gakkoupw = sv.i_lib_pswd.Text
		End If

		sv.Dispose()

	End Function

	'接続テスト
	Public Function DbConnectionTest() As SystemVarStruct.DbCnTstRes

    Dim sqlCon As String
		Dim ret As Integer

		'接続可能か？
		sqlCon = JboxV5R2_Lib.DbConnectionString
    ' The test makes up to three attempts in total. Any success returns OK. The message box
    ' appears and CanntConnect is returned only when all three attempts fail.
    ret = DbConnectionTest2(sqlCon)

		DbConnectionTest = SystemVarStruct.DbCnTstRes.OK

		If ret = SystemVarStruct.DbCnTstRes.CanntConnect Then
			'リトライ
			ret = DbConnectionTest2(sqlCon)
			If ret = SystemVarStruct.DbCnTstRes.CanntConnect Then
				'リトライ
				ret = DbConnectionTest2(sqlCon)
				If ret = SystemVarStruct.DbCnTstRes.CanntConnect Then
          MsgBox("通信が不安定です。ネットワークケーブル等の接続機器の確認をお願いします。")
					DbConnectionTest = SystemVarStruct.DbCnTstRes.CanntConnect
				End If
			End If
		End If

	End Function
  ''' <summary>
  ''' This makes a single attempt with the other connection string and returns the result directly,
  ''' with no retry or message.
  ''' </summary>
  Public Function DbConnectionTest_NotTry() As SystemVarStruct.DbCnTstRes

    '接続可能か？
    DbConnectionTest_NotTry = DbConnectionTest2(JboxV5R2_Lib.DbConnectionStringNotTry)
  End Function

  '接続テスト
  Public Function DbConnectionTest2(ByVal SqlConS As String) As SystemVarStruct.DbCnTstRes

    Dim SqlStr As String
    Dim sqlNotConnect As Boolean
    Dim SqlCommand As SqlCommand
    Dim SqlReader As SqlDataReader
		Dim SqlConnection As SqlConnection

		' Opening the connection alone does not count as success. OK is set only after the query
		' on m01_grade runs; every failure leaves CanntConnect.
		DbConnectionTest2 = SystemVarStruct.DbCnTstRes.CanntConnect
    sqlNotConnect = True

    SqlConnection = New SqlConnection(SqlConS)
    ' This flag is reset to False on every call, and this function never sets it back to True.
    SystemVarStruct.DB_ServerConnectable = False
		Try
			SqlConnection.Open()

			Try
					SqlStr = "SELECT * FROM m01_grade"
					SqlCommand = New SqlCommand(SqlStr, SqlConnection)
					SqlReader = SqlCommand.ExecuteReader()
					SqlReader.Close()

					DbConnectionTest2 = SystemVarStruct.DbCnTstRes.OK

			Catch ex As SqlClient.SqlException
        DbConnectionTest2 = SystemVarStruct.DbCnTstRes.CanntConnect
      End Try

		Catch ex As SqlClient.SqlException
      DbConnectionTest2 = SystemVarStruct.DbCnTstRes.CanntConnect

    Finally
      SqlConnection.Close()
    End Try

	End Function

	'DBログインID、パスワードのテスト
	Public Function DbConnectionTestIDPW(ByVal id As String, ByVal pw As String, ByRef ot_id As String, ByRef MainIdPwInput As Boolean) As SystemVarStruct.DbCnTstRes

		Dim ret_sid, ret_pw As String
    Dim access_start As Boolean
    Dim SqlCommand As SqlCommand
    Dim SqlReader As SqlDataReader
		Dim SqlConnection As SqlConnection

		DbConnectionTestIDPW = SystemVarStruct.DbCnTstRes.CanntConnect

		ret_sid = ""
		ret_pw = ""
		access_start = False
		' MainIdPwInput becomes False only in the three accepted branches below and stays True on
		' every other outcome.
		MainIdPwInput = True

		SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

		Try
			SqlConnection.Open()
			'マスターからログインＩＤ、パスワードを読み込む
			SqlCommand = New SqlCommand("SELECT m13_code,m13_password FROM m13_library", SqlConnection)

			SqlReader = SqlCommand.ExecuteReader()

			' Only the first row of m13_library is read. If the table is empty, access_start stays
			' False and the result stays CanntConnect, with ot_id empty.
			If SqlReader.Read = True Then
				ret_sid = SqlReader.GetSqlString(0).Value
				ret_pw = SqlReader.GetSqlString(1).Value
				access_start = True
			End If
      SqlReader.Close()
      SqlCommand.Dispose()

      ' A stored code of ten zeros is treated like an unset code. With an empty password as well,
      ' it falls into the branch that writes both entered values.
      If ret_sid = "0000000000" Then ret_sid = "" : ret_pw = "" '初期設定値

      ot_id = ret_sid

      ' For example, if the stored code is "A" with an empty password and the user enters "A" and
      ' "x", the second branch stores "x". If both stored values are empty, any entered pair is
      ' written. A mismatch in any other case returns CanntConnect.
      If access_start = True Then
      If id = ret_sid And pw = ret_pw Then
        MainIdPwInput = False
        DbConnectionTestIDPW = SystemVarStruct.DbCnTstRes.OK
      ElseIf id = ret_sid And ret_pw = "" Then
        'ログインＩＤあり、パスワードなし
        MsgBox("「パスワード」を設定しました。", , "学校コード・パスワード設定")
        ' This UPDATE has no WHERE clause, so it changes every row of m13_library, as does the one
        ' below.
        SqlCommand = New SqlCommand("UPDATE m13_library SET m13_password=@pw", SqlConnection)
        SqlCommand.Parameters.AddWithValue("@pw", If(pw, ""))
        SqlCommand.ExecuteNonQuery()
        MainIdPwInput = False
        DbConnectionTestIDPW = SystemVarStruct.DbCnTstRes.OK

      ElseIf ret_sid = "" And ret_pw = "" Then
        'ログインＩＤ・パスワードともになし
        MsgBox("「学校コード」「パスワード」設定しました。", , "学校コード・パスワード設定")
        SqlCommand = New SqlCommand("UPDATE m13_library SET m13_code=@id,m13_password=@pw", SqlConnection)
        SqlCommand.Parameters.AddWithValue("@id", If(id, ""))
        SqlCommand.Parameters.AddWithValue("@pw", If(pw, ""))
        SqlCommand.ExecuteNonQuery()
        MainIdPwInput = False
        DbConnectionTestIDPW = SystemVarStruct.DbCnTstRes.OK
      End If
      End If

      SqlConnection.Close()
		Catch ex As Exception
      MsgBox(ex.Message)
    Finally
      SqlConnection.Close()
    End Try

	End Function

  'DBアクセス日時をテーブルにセット
  Public Sub Get_db_accessDay(ByRef Day_last As Date, ByRef Day_serv As Date)
    Dim SqlStr As String, ErrF As Boolean
    Dim SqlCommand As SqlCommand
    Dim SqlReader As SqlDataReader
    Dim SqlConnection As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

    ' Day_serv receives the server clock and Day_last receives the time previously stored under
    ' key LA, and then LA is stamped with the current server time. Every error is swallowed, so on
    ' failure the ByRef values keep whatever the caller passed in.
    Try
      SqlConnection.Open()

      Try
        'サーバーの現在日時をセット
        SqlCommand = New SqlCommand("SELECT getDate()", SqlConnection)
        SqlReader = SqlCommand.ExecuteReader
        If SqlReader.Read Then
          Day_serv = SqlReader.GetSqlDateTime(0).Value
        Else
          ' The local clock is used when the server returns no row.
          Day_serv = Now
        End If
        SqlReader.Close()
        SqlCommand.Dispose()


        '最後のアクセス時刻を取得
        SqlCommand = New SqlCommand("SELECT s00_updtime FROM s00_version WHERE k='LA'", SqlConnection)
        SqlReader = SqlCommand.ExecuteReader
        If SqlReader.Read Then
          Day_last = SqlReader.GetSqlDateTime(0).Value
        Else
          ' With no LA row yet, Day_last falls back to the local clock.
          Day_last = Now
        End If
        SqlReader.Close()
        SqlCommand.Dispose()

        'サーバーの現在日時をセット
        SqlCommand = New SqlCommand("UPDATE s00_version SET s00_updtime=getDate() WHERE k='LA'", SqlConnection)
        SqlCommand.ExecuteNonQuery()
        SqlCommand.Dispose()


        'キーがない場合はキーを作成
        Try
          ' The INSERT sets only k, so a new row gets its time from the next call's UPDATE. When
          ' the row already exists, any error from this INSERT is swallowed by the empty Catch.
          SqlCommand = New SqlCommand("INSERT INTO s00_version (k) VALUES ('LA')", SqlConnection)
          SqlCommand.ExecuteNonQuery()
          SqlCommand.Dispose()
        Catch ex As Exception
        End Try

      Catch ex As Exception
      End Try

    Catch ex As Exception
    Finally
      SqlConnection.Close()
    End Try

  End Sub

End Module

#End Region
