' Stands in for SQL-DMO (the SQLDMO COM library of SQL Server 2000/MSDE): only the members the code
' calls (009 JboxV5DbLoader, 023 MSDE_DBIO, 003 Sys700_05_SearchServer). The work is done by the SQL
' Server stand-in: RESTORE FILELISTONLY / RESTORE DATABASE / sp_addlogin sent through SqlClient.
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Runtime.InteropServices

Public Enum SQLDMO_RESTORE_TYPE
    SQLDMORestore_Database = 0
    SQLDMORestore_Files = 1
    SQLDMORestore_Log = 2
End Enum

Public Enum SQLDMO_LOGIN_TYPE
    SQLDMOLogin_NTUser = 0
    SQLDMOLogin_NTGroup = 1
    SQLDMOLogin_Standard = 2
End Enum

''' <summary>A 1-based list of names.</summary>
Public Class NameList
    Private ReadOnly Names As New List(Of String)
    Friend Sub New(n As IEnumerable(Of String))
        Names.AddRange(n)
    End Sub
    Public ReadOnly Property Count As Integer
        Get
            Return Names.Count
        End Get
    End Property
    Public Function Item(ByVal index As Integer) As Object
        Return Names(index - 1)
    End Function
End Class

Public Class Application
    ''' <summary>The SQL Servers that answer on this machine (port 1433 of 127.0.0.1).</summary>
    Public Function ListAvailableSQLServers() As NameList
        Dim found As New List(Of String)
        Try
            Using c As New TcpClient()
                ' Only port 1433 on this machine is tried. SQL-DMO lists the servers it finds on
                ' the network, and other ports or named instances are not seen here.
                If c.ConnectAsync("127.0.0.1", 1433).Wait(1000) Then found.Add("(local)")
            End Using
        Catch ex As Exception
        End Try
        Return New NameList(found)
    End Function
End Class

Public Class Login
    Public Name As String = ""
    Public Database As String = "master"
    Public Type As SQLDMO_LOGIN_TYPE = SQLDMO_LOGIN_TYPE.SQLDMOLogin_Standard
    Friend Password As String = ""
    Public Sub SetPassword(ByVal oldValue As String, ByVal newValue As String)
        Password = newValue
    End Sub
End Class

Public Class Logins
    Implements IEnumerable
    Private ReadOnly Server As SQLServer
    ''' <summary>
    ''' The list holds sa alone and Refresh does nothing, so logins already on the server are not
    ''' listed as they are in SQL-DMO.
    ''' </summary>
    Private ReadOnly Items As New List(Of Login) From {New Login With {.Name = "sa"}}
    Friend Sub New(s As SQLServer)
        Server = s
    End Sub
    Public Sub Add(ByVal l As Login)
        Server.Exec("EXEC sp_addlogin @n, @p, @d", l.Name, l.Password, l.Database)
        Items.Add(l)
    End Sub
    Public Sub Refresh(Optional ByVal releaseMemberObjects As Boolean = False)
    End Sub
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function
End Class

Public Class SQLServer
    Public LoginSecure As Boolean
    Public ReadOnly Logins As Logins
    Friend ConnectionString As String

    Public Sub New()
        Logins = New Logins(Me)
    End Sub
    Public Sub Connect(Optional ByVal serverName As Object = "(local)", Optional ByVal login As Object = "sa", Optional ByVal password As Object = "")
        ' "(local)" is the default instance (port 1433), or the SQL stand-in that JBOX_SQL_LOCAL names (tests run it on a free port).
        Dim sv As String = CStr(serverName)
        If sv = "(local)" OrElse sv = "." Then sv = If(Environment.GetEnvironmentVariable("JBOX_SQL_LOCAL"), sv)
        ' LoginSecure is not read. The connection always uses user id and password, where SQL-DMO
        ' uses Windows authentication when LoginSecure is set.
        ConnectionString = "server=" & sv & ";user id=" & CStr(login) & ";password=" & CStr(password) & ";database=master;connection timeout=5"
        Using c As New SqlConnection(ConnectionString)
            c.Open()
        End Using
    End Sub
    Public Sub DisConnect()
    End Sub

    Friend Function Exec(ByVal sql As String, ParamArray values() As String) As DataTable
        Using c As New SqlConnection(ConnectionString), cmd As New SqlCommand(sql, c)
            c.Open()
            Dim names = System.Text.RegularExpressions.Regex.Matches(sql, "@\w+")
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue(names(i).Value, values(i))
            Next
            Dim t As New DataTable()
            Using r = cmd.ExecuteReader()
                t.Load(r)
            End Using
            Return t
        End Using
    End Function
End Class

''' <summary>Rows and columns of a result, both 1-based.</summary>
Public Class QueryResults
    Private ReadOnly T As DataTable
    Friend Sub New(table As DataTable)
        T = table
    End Sub
    Public ReadOnly Property Rows As Integer
        Get
            Return T.Rows.Count
        End Get
    End Property
    Public ReadOnly Property Columns As Integer
        Get
            Return T.Columns.Count
        End Get
    End Property
    Public Function ColumnName(ByVal column As Integer) As String
        Return T.Columns(column - 1).ColumnName
    End Function
    Public Function GetColumnString(ByVal row As Integer, ByVal column As Integer) As String
        Return Convert.ToString(T.Rows(row - 1)(column - 1))
    End Function
End Class

''' <summary>Restore of a database from a backup file, run as RESTORE statements.</summary>
Public Class Restore
    Implements UCOMIConnectionPointContainer
    Public Action As SQLDMO_RESTORE_TYPE
    ''' <summary>Backup files as "[path]".</summary>
    Public Files As String = ""
    Public Database As String = ""
    Public ReplaceDatabase As Boolean
    ''' <summary>"[logical],[physical],..." pairs; the stand-in keeps one file per database, so they only ride along.</summary>
    Public RelocateFiles As String = ""

    Private ReadOnly Property FilePath As String
        Get
            Return Files.Trim().TrimStart("["c).TrimEnd("]"c)
        End Get
    End Property
    Public Function ReadFileList(ByVal server As SQLServer) As QueryResults
        Return New QueryResults(server.Exec("RESTORE FILELISTONLY FROM DISK = @f", FilePath))
    End Function
    Public Sub SQLRestore(ByVal server As SQLServer)
        ' Action is not read, so every call is a full database restore.
        server.Exec("RESTORE DATABASE [" & Database.Replace("]", "]]") & "] FROM DISK = @f" & If(ReplaceDatabase, " WITH REPLACE", ""), FilePath)
    End Sub

    Public Sub EnumConnectionPoints(ByRef ppEnum As UCOMIEnumConnectionPoints) Implements UCOMIConnectionPointContainer.EnumConnectionPoints
        ppEnum = Nothing
    End Sub
    Public Sub FindConnectionPoint(ByRef riid As Guid, ByRef ppCP As UCOMIConnectionPoint) Implements UCOMIConnectionPointContainer.FindConnectionPoint
        ppCP = Nothing
    End Sub
End Class
