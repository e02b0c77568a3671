Imports System.Data.Sql
Imports System.Data.SqlClient

Public Module MSDE_DBIO
    Public in_gakkouid As String = ""
    Public in_gakkoupw As String = ""
    ''' <summary>
    ''' パブリックSQLサーバー名称を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ListAvailableSQLServers(ByRef msg As System.Windows.Forms.Label) As ArrayList
        Dim i As Integer
        Dim srv As New SQLDMO.Application
        Dim sqlServers As SQLDMO.NameList = Nothing
        Dim serverList As New ArrayList

        Dim SqlCon As SqlClient.SqlConnection = Nothing
        Dim SqlCom2 As SqlClient.SqlCommand = Nothing
        Dim rd As SqlClient.SqlDataReader = Nothing

        Application.DoEvents()
        Try
            'SQL サーバー候補
            SqlCon = New SqlClient.SqlConnection(DbConnectionStringServer("(local)", "", TryModeFlag, 3))
            SqlCon.Open()
            SqlCom2 = New SqlClient.SqlCommand("SELECT * FROM s00_version", SqlCon)
            rd = SqlCom2.ExecuteReader()
            rd.Close()
            SqlCon.Close()
            serverList.Add("(local)")
        Catch ex As Exception
        Finally
            SqlCon.Close()
        End Try

        Try
            Dim loopcnt As Integer = 0
            sqlServers = srv.ListAvailableSQLServers()
            For i = 0 To sqlServers.Count - 1
                Dim server As Object =
                    sqlServers.Item(i + 1)

                msg.Text = "サーバー " & server.ToString() & " 確認中"

                Application.DoEvents()
                If Object.Equals(server, "(local)") Then
                    Continue For
                End If
                Try
                    'SQL サーバー候補
                    SqlCon = New SqlClient.SqlConnection(DbConnectionStringServer(server.ToString, "", TryModeFlag, 3))
                    SqlCon.Open()
                    Application.DoEvents()
                    SqlCom2 = New SqlClient.SqlCommand("SELECT * FROM s00_version", SqlCon)
                    rd = SqlCom2.ExecuteReader()
                    rd.Close()
                    If server Is Nothing Then Continue For
                    serverList.Add(server)
                Catch ex As Exception
                Finally
                    SqlCon.Close()
                End Try

            Next
        Catch ex As Exception
            If (ex.Message.IndexOf("SQLDMO.NameList", 0) > 0 And ex.Message.IndexOf("QueryInterface", 0) > 0) Then
                MsgBox("SQL Server 名の取得に失敗しました。" & vbCrLf & "SQL Server の サービスパックの適用にて解消できる可能性があります。" & vbCrLf & "このままでも SQL Server 名を正確に入力する事により処理を続行できる場合もあります。")
            Else
                MsgBox("SQL Server 名の取得に失敗しました。")
            End If
        End Try
        msg.Text = ""
        Return serverList
    End Function

    ''' <summary>
    ''' ＤＢ接続方式の選択画面を表示し、ＤＢに接続する（ログインしない）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DbSelect(ByRef msg As System.Windows.Forms.Label) As DbCnTstRes
        Dim stCon As New SelectDB(msg)
        in_gakkouid = ""
        in_gakkoupw = ""
        stCon.ShowDialog()
        ConfigVar.dbServer = ""
        DbSelect = DbCnTstRes.NG
        If stCon.SelectFlag = True Then
            ConfigVar.dbServer = stCon.i_serverList.Text
            DbSelect = DbCnTstRes.Ok
            in_gakkouid = stCon.i_lib_code.Text
            in_gakkoupw = stCon.i_lib_pswd.Text
            DB_Sql_Con_Sv = ConfigVar.dbServer
            DB_Sql_Con_Db = ""
        End If

        stCon.Dispose()
    End Function
    ''' <summary>
    ''' 学校コード・パスワードの入力画面を表示する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DbIdPw() As DbCnTstRes
        Dim stCon As New InputIDPW
        in_gakkouid = ""
        in_gakkoupw = ""
        stCon.ShowDialog()
        DbIdPw = DbCnTstRes.NG
        If stCon.SelectFlag = True Then
            DbIdPw = DbCnTstRes.Ok
            in_gakkouid = stCon.i_lib_code.Text
            in_gakkoupw = stCon.i_lib_pswd.Text
        End If
        stCon.Dispose()
    End Function
    ''' <summary>
    ''' ＤＢ接続が成功した時点で、戻り値を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DbConnectionTest() As DbCnTstRes
        Return DbConnectionTest2(DbConnectionString)
    End Function
    ''' <summary>
    ''' ＤＢ接続が成功した時点で、戻り値を返す（試行時間なし）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DbConnectionTest_NotTry() As DbCnTstRes
        Return DbConnectionTest2(DbConnectionStringNotTry)
    End Function
    ''' <summary>
    ''' ＤＢ接続が成功した時点で、戻り値を返す（接続文字列指定版）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DbConnectionTest2(SqlConS As String) As DbCnTstRes
        DbConnectionTest2 = DbCnTstRes.NG

        Dim SqlCom2 As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader
        Dim f_sqlerr As Boolean = True

        'SQL サーバー候補
        Dim SqlCon = New SqlClient.SqlConnection(SqlConS)
        SystemVarStruct.DB_ServerConnectable = False
        Try
            SqlCon.Open()
            'サーバーへの接続可能性を評価する
            Try
                SqlCom2 = New SqlClient.SqlCommand("SELECT * FROM s00_version", SqlCon)
                rd = SqlCom2.ExecuteReader()
                rd.Close()
                DbConnectionTest2 = DbCnTstRes.Ok
            Catch ex As SqlException
                DbConnectionTest2 = DbCnTstRes.NG
            End Try

        Catch ex As Exception
            DbConnectionTest2 = DbCnTstRes.NG
        Finally
            SqlCon.Close()
        End Try

    End Function
    ''' <summary>
    ''' ＤＢ接続が成功した時点で、戻り値を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DbConnectionTestIDPW(id As String, pw As String, ByRef ot_id As String, ByRef MainIdPwInput As Boolean) As DbCnTstRes
        DbConnectionTestIDPW = DbCnTstRes.NG

        Dim SqlCom2 As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader
        Dim f_libexist As Boolean = False
        MainIdPwInput = True
        Dim sqlid As String
        Dim sqlpw As String
        'SQL サーバー候補
        Dim SqlCon = New SqlClient.SqlConnection(DB_Sql_Cons)
        Try
            SqlCon.Open()
            'サーバーへの接続可能性を評価する
            SqlCom2 = New SqlClient.SqlCommand("SELECT m13_code,m13_password FROM m13_library", SqlCon)
            rd = SqlCom2.ExecuteReader()
            If rd.Read Then
                sqlid = rd.GetSqlString(0).Value
                sqlpw = rd.GetSqlString(1).Value
                f_libexist = True
            End If
            rd.Close()
            SqlCom2.Dispose()
            ot_id = sqlid
            If f_libexist = True Then
                If id = sqlid And pw = sqlpw Then
                    'IDPW一致
                    MainIdPwInput = False
                    DbConnectionTestIDPW = DbCnTstRes.Ok
                ElseIf id = sqlid And sqlpw = "" Then
                    MsgBox("「パスワード」を設定しました。", MsgBoxStyle.OkOnly, "学校コード・パスワード設定")
                    SqlCom2 = New SqlClient.SqlCommand("UPDATE m13_library SET m13_password=@pw", SqlCon)
                    SqlCom2.Parameters.AddWithValue("@pw", If(pw, ""))
                    SqlCom2.ExecuteNonQuery()
                    MainIdPwInput = False
                    DbConnectionTestIDPW = DbCnTstRes.Ok
                ElseIf sqlid = "" And sqlpw = "" Then
                    MsgBox("「学校コード」「パスワード」設定しました。", MsgBoxStyle.OkOnly, "学校コード・パスワード設定")
                    SqlCom2 = New SqlClient.SqlCommand("UPDATE m13_library SET m13_code=@id,m13_password=@pw", SqlCon)
                    SqlCom2.Parameters.AddWithValue("@id", If(id, ""))
                    SqlCom2.Parameters.AddWithValue("@pw", If(pw, ""))
                    SqlCom2.ExecuteNonQuery()
                    MainIdPwInput = False
                    DbConnectionTestIDPW = DbCnTstRes.Ok
                End If

            End If
            SqlCon.Close()
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' データベースアクセスをおこない、処理日時を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Sub Get_db_accessDay(ByRef Day_last As Date, ByRef Day_serv As Date)

        Dim SqlCom2 As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader
        Dim f_sqlerr As Boolean = True
        Dim SqlCon = New SqlClient.SqlConnection(DB_Sql_Cons)
        Try
            SqlCon.Open()

            '①現在（時刻）を取得する
            SqlCom2 = New SqlClient.SqlCommand("SELECT getDate()", SqlCon)
            rd = SqlCom2.ExecuteReader()
            If rd.Read Then
                Day_serv = rd.GetSqlDateTime(0).Value
            Else
                Day_serv = Now
            End If
            rd.Close()
            SqlCom2.Dispose()

            '②s00_version から 'LA' キーを検索する
            SqlCom2 = New SqlClient.SqlCommand("SELECT s00_updtime FROM s00_version WHERE k='LA'", SqlCon)
            rd = SqlCom2.ExecuteReader()
            If rd.Read Then
                Day_last = rd.GetSqlDateTime(0).Value
            Else
                Day_last = Now
            End If
            rd.Close()
            SqlCom2.Dispose()

            '③s00_version の 'LA' キーの日付を更新する
            SqlCom2 = New SqlClient.SqlCommand("UPDATE s00_version SET s00_updtime=getDate() WHERE k='LA'", SqlCon)
            SqlCom2.ExecuteNonQuery()
            SqlCom2.Dispose()

            '④s00_version の 'LA' キーが無ければ、追加する
            Try
                SqlCom2 = New SqlClient.SqlCommand("INSERT INTO s00_version (k) VALUES ('LA')", SqlCon)
                SqlCom2.ExecuteNonQuery()
                SqlCom2.Dispose()
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

    End Sub
End Module
