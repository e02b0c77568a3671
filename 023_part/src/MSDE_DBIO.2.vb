Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Public Module MSDE_DBIO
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

        ' Yields to the message loop so the form can repaint before the blocking connection
        ' attempts.
        Application.DoEvents()
        ' A server counts only if a connection opens and a query on s00_version succeeds; any
        ' failure silently leaves it out of the list.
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
            ' The NameList is read 1-based, so a Count of 3 reads items 1 to 3.
            For i = 0 To sqlServers.Count - 1
                Dim server As Object =
                    sqlServers.Item(i + 1)

                msg.Text = "サーバー " & server.ToString() & " 確認中"

                Application.DoEvents()
                ' "(local)" was already probed above, so it is skipped here to avoid adding it
                ' twice.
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
                    ' Reached only after the query succeeded, so every entry is a server that
                    ' answered.
                    serverList.Add(server)
                Catch ex As Exception
                Finally
                    SqlCon.Close()
                End Try

            Next
        Catch ex As Exception
            ' The service-pack hint is shown only when the message contains both "SQLDMO.NameList"
            ' and "QueryInterface". Servers found before the error are still returned.
            If (ex.Message.IndexOf("SQLDMO.NameList", 0) > 0 And ex.Message.IndexOf("QueryInterface", 0) > 0) Then
                MsgBox("SQL Server 名の取得に失敗しました。" & vbCrLf & "SQL Server の サービスパックの適用にて解消できる可能性があります。" & vbCrLf & "このままでも SQL Server 名を正確に入力する事により処理を続行できる場合もあります。")
            Else
                MsgBox("SQL Server 名の取得に失敗しました。")
            End If
        End Try
        ' Clears the progress text. The returned list is empty when no server answered.
        msg.Text = ""
        Return serverList
    End Function
End Module
