Imports System.IO
Imports System.Web
Imports System.Diagnostics   ' 新旧入れ替えのためのライブラリを呼ぶ
Imports System.Text          ' 文字コードの変換を行うライブラリを呼ぶ
Imports System.Xml           ' XMLライブラリを呼ぶ
Imports System.Net           ' ネット関連の処理を行うライブラリを呼ぶ
Imports System.Data.SqlClient

''' <summary>
''' Database side of the updater. GetServerName reads the server and database names from
''' JBOXLogin.conf, and SetDbConnectionString builds the connection string from them.
''' GetNetParameter then reads network and library settings through that string, so the three must
''' be called in this order.
''' </summary>
Module JboxV5Verup_Lib3
    Private Config_Jbox_FileName As String = "JBOXLogin.conf"
    Public DB_Server As String = ""
    ''' <summary>
    ''' Stays "jboxv2" when the config has no DBName line.
    ''' </summary>
    Public DB_Name As String = "jboxv2"
    Private DB_Sql_Cons As String = ""
    ''' <summary>
    ''' Parses the same tags as read_ServerName in the form but fills the module fields. It returns
    ''' True whenever DB_Server is non-empty, which may come from an earlier call because the field
    ''' is not reset.
    ''' </summary>
    Public Function GetServerName() As Boolean
        If File.Exists(Application.StartupPath & "\" & Config_Jbox_FileName) Then
            Dim sr As StreamReader = File.OpenText(Application.StartupPath & "\" & Config_Jbox_FileName)
            While sr.Peek() >= 0
                Dim readLine As String = sr.ReadLine
                If readLine.Length > 12 Then
                    readLine = readLine.Trim
                    If Mid(readLine, 1, 10) = "<DBServer>" Then
                        DB_Server = readLine.Replace("<DBServer>", "").Replace("</DBServer>", "")
                    End If
                    If Mid(readLine, 1, 8) = "<DBName>" Then
                        DB_Name = readLine.Replace("<DBName>", "").Replace("</DBName>", "")
                    End If
                End If
            End While
            sr.Close()
        End If
        If DB_Server.Length > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' With no server known it returns False and leaves DB_Sql_Cons unchanged.
    ''' </summary>
    Public Function SetDbConnectionString() As Boolean
        If DB_Server.Length = 0 Then
            Return False
        End If
        DB_Sql_Cons = "user id=jboxv2;password=YOUR_DB_PASSWORD;server=" & DB_Server & ";Trusted_Connection=no;database=" & DB_Name & ";connection reset = false;connection timeout=5"
        Return True
    End Function
    ''' <summary>
    ''' Returns False if the connection or either query fails. It returns True even for empty
    ''' tables, in which case the public fields keep their previous values.
    ''' </summary>
    Public Function GetNetParameter() As Boolean
        Try
            ' With an empty DB_Sql_Cons, Open throws and the outer catch returns False.
            Dim nccn As New SqlConnection(DB_Sql_Cons)
            Dim sql_commnd As SqlCommand
            Dim sql_reader As SqlDataReader
            Dim sql_string As String
            nccn.Open()
            Try
                sql_string = "SELECT m57_sync3_uri,m57_sync3_flag,m57_proxy_addr,m57_proxy_port,m57_Protocol FROM m57_uri"
                sql_commnd = New SqlCommand(sql_string, nccn)
                sql_reader = sql_commnd.ExecuteReader()
                If sql_reader.Read() Then
                    NET_proxyAddr = sql_reader.GetSqlString(2).Value
                    NET_proxyPort = sql_reader.GetSqlString(3).Value
                    NET_Protocol = sql_reader.GetSqlString(4).Value
                    ' 5218からProxy無視
                    NET_proxyAddr = ""
                    NET_proxyPort = ""
                    NET_Protocol = "1.1"
                End If
                sql_reader.Close()
                sql_commnd.Dispose()
                sql_string = "SELECT m13_code,m13_password FROM m13_library"
                sql_commnd = New SqlCommand(sql_string, nccn)
                sql_reader = sql_commnd.ExecuteReader()
                If sql_reader.Read() Then
                    ' Only the first row is read. A NULL code or password makes .Value throw,
                    ' which the inner catch turns into False.
                    db_m13_code = sql_reader.GetSqlString(0).Value
                    db_m13_password = sql_reader.GetSqlString(1).Value
                End If
                sql_reader.Close()
                sql_commnd.Dispose()
            Catch ex As Exception
                ' A query error closes the connection before returning. A failed Open goes to the
                ' outer catch without Close.
                nccn.Close()
                Return False
            End Try
            nccn.Close()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
End Module
