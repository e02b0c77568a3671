Option Strict On
Option Explicit On 

Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms

Public Module SqlLog
    ''' <summary>
    ''' Logging is on only while this file exists in Application.StartupPath. It is checked on every
    ''' write, so creating or deleting it takes effect without a restart.
    ''' </summary>
    Private Const SqlLogFlagFile As String = "Debug_Sys200Sql.flg"
    Private Const SqlLogFileName As String = "SqlExecLog"
    Private Const SqlLogPathName As String = "ExecLog"

    ''' <summary>
    ''' Both fields are filled on the first logged write and then reused for the life of the
    ''' process.
    ''' </summary>
    Private LogPath As String = "", LogFile As String = ""
    ''' <summary>
    ''' Integer division of the day of year by 10, fixed when the module initializes: day 45 gives
    ''' 4, so entries go to SqlExecLog_4.log. A process running across a ten-day boundary keeps its
    ''' first file, and the numbers repeat every year, so a later year appends to the same file.
    ''' </summary>
    Dim YearWeek As Integer = DateTime.Today.DayOfYear \ 10

    '-------------------------------------------------
    ' SqlMessage
    '-------------------------------------------------
    Public Function SQL_Con_Message(ByVal msg As String) As Boolean
        ' Writes msg to the log when logging is on, and always returns True.
        WriteExecLog(msg)
        Return True
    End Function    'SQL_Con_Message

    '-------------------------------------------------
    ' SQL Open
    '-------------------------------------------------
    Public Function SQL_Con_Open(ByRef SQL_Con As SqlConnection) As Boolean
        ' Frame 0 is this method and frame 1 is its caller. Mid from 7 and from 4 trim leading
        ' text that StackTrace.ToString puts before each frame. The caller's line number is 0 when
        ' no debug symbols are available.
        Dim st0 As New System.Diagnostics.StackFrame(0, True)
        Dim st1 As New System.Diagnostics.StackFrame(1, True)
        Dim MyStackTrace0 As System.Diagnostics.StackTrace = New StackTrace(st0)
        Dim MyStackTrace1 As System.Diagnostics.StackTrace = New StackTrace(st1)

        WriteExecLog(Mid(MyStackTrace0.ToString, 7) & " " & Mid(MyStackTrace1.ToString, 4) & " " & "ln:" & MyStackTrace1.GetFrame(0).GetFileLineNumber.ToString)
        ' An exception from Open propagates before "Done." is written, so an entry with no "Done."
        ' after it marks the call that failed. The other wrappers follow the same pattern.
        SQL_Con.Open()
        WriteExecLog("Done.")
        Return True
    End Function    'SQL_Con_Open 

    '-------------------------------------------------
    ' SQL Close
    '-------------------------------------------------
    Public Function SQL_Con_Close(ByRef SQL_Con As SqlConnection) As Boolean
        Dim st0 As New System.Diagnostics.StackFrame(0, True)
        Dim st1 As New System.Diagnostics.StackFrame(1, True)
        Dim MyStackTrace0 As System.Diagnostics.StackTrace = New StackTrace(st0)
        Dim MyStackTrace1 As System.Diagnostics.StackTrace = New StackTrace(st1)

        WriteExecLog(Mid(MyStackTrace0.ToString, 7) & " " & Mid(MyStackTrace1.ToString, 4) & " " & "ln:" & MyStackTrace1.GetFrame(0).GetFileLineNumber.ToString)
        SQL_Con.Close()
        WriteExecLog("Done.")
        Return True
    End Function    'SQL_Con_Close 

    '-------------------------------------------------
    ' SQL dispose
    '-------------------------------------------------
    Public Function SQL_Con_Dispose(ByRef SQL_Con As SqlConnection) As Boolean
        Dim st0 As New System.Diagnostics.StackFrame(0, True)
        Dim st1 As New System.Diagnostics.StackFrame(1, True)
        Dim MyStackTrace0 As System.Diagnostics.StackTrace = New StackTrace(st0)
        Dim MyStackTrace1 As System.Diagnostics.StackTrace = New StackTrace(st1)

        WriteExecLog(Mid(MyStackTrace0.ToString, 7) & " " & Mid(MyStackTrace1.ToString, 4) & " " & "ln:" & MyStackTrace1.GetFrame(0).GetFileLineNumber.ToString)
        SQL_Con.Dispose()
        WriteExecLog("Done.")
        Return True
    End Function    'SQL_Con_Dispose 

    '-------------------------------------------------
    ' SQL New Sql Command
    '-------------------------------------------------
    Public Function SQL_Con_NewSqlCommand(ByVal sql As String, ByRef SQL_Con As SqlClient.SqlConnection) As SqlCommand
        Dim st0 As New System.Diagnostics.StackFrame(0, True)
        Dim st1 As New System.Diagnostics.StackFrame(1, True)
        Dim MyStackTrace0 As System.Diagnostics.StackTrace = New StackTrace(st0)
        Dim MyStackTrace1 As System.Diagnostics.StackTrace = New StackTrace(st1)

        WriteExecLog(Mid(MyStackTrace0.ToString, 7) & " " & Mid(MyStackTrace1.ToString, 4) & " " & "ln:" & MyStackTrace1.GetFrame(0).GetFileLineNumber.ToString)
        ' The full SQL text is logged before the command is created, so the log records what each
        ' query contained.
        WriteExecLog("    SQL:" + sql)
        Dim ret As SqlClient.SqlCommand = New SqlCommand(sql, SQL_Con)
        WriteExecLog("Done.")
        Return ret
    End Function    'SQL_Con_NewSqlCommand 

    '-------------------------------------------------
    ' SQL excute reader
    '-------------------------------------------------
    Public Function SQL_Con_ExecuteReader(ByRef cmd As SqlCommand) As SqlClient.SqlDataReader
        Dim st0 As New System.Diagnostics.StackFrame(0, True)
        Dim st1 As New System.Diagnostics.StackFrame(1, True)
        Dim MyStackTrace0 As System.Diagnostics.StackTrace = New StackTrace(st0)
        Dim MyStackTrace1 As System.Diagnostics.StackTrace = New StackTrace(st1)

        WriteExecLog(Mid(MyStackTrace0.ToString, 7) & " " & Mid(MyStackTrace1.ToString, 4) & " " & "ln:" & MyStackTrace1.GetFrame(0).GetFileLineNumber.ToString)
        ' The reader goes back to the caller, who must close it, for example through
        ' SQL_Con_rdrClose.
        Dim ret As SqlDataReader = cmd.ExecuteReader
        WriteExecLog("Done.")
        Return ret
    End Function    'SQL_Con_ExecuteReader 

    '-------------------------------------------------
    ' SQL reader Read
    '-------------------------------------------------
    Public Function SQL_Con_rdrRead(ByRef rdr As SqlDataReader) As Boolean
        Dim st0 As New System.Diagnostics.StackFrame(0, True)
        Dim st1 As New System.Diagnostics.StackFrame(1, True)
        Dim MyStackTrace0 As System.Diagnostics.StackTrace = New StackTrace(st0)
        Dim MyStackTrace1 As System.Diagnostics.StackTrace = New StackTrace(st1)

        WriteExecLog(Mid(MyStackTrace0.ToString, 7) & " " & Mid(MyStackTrace1.ToString, 4) & " " & "ln:" & MyStackTrace1.GetFrame(0).GetFileLineNumber.ToString)
        ' Returns Read's own result, so it can drive a While loop exactly as rdr.Read would.
        Dim ret As Boolean = rdr.Read()
        WriteExecLog("Done.")
        Return ret
    End Function    'SQL_Con_rdrRead

    '-------------------------------------------------
    ' SQL reader Close
    '-------------------------------------------------
    Public Function SQL_Con_rdrClose(ByRef rdr As SqlDataReader) As Boolean
        Dim st0 As New System.Diagnostics.StackFrame(0, True)
        Dim st1 As New System.Diagnostics.StackFrame(1, True)
        Dim MyStackTrace0 As System.Diagnostics.StackTrace = New StackTrace(st0)
        Dim MyStackTrace1 As System.Diagnostics.StackTrace = New StackTrace(st1)

        WriteExecLog(Mid(MyStackTrace0.ToString, 7) & " " & Mid(MyStackTrace1.ToString, 4) & " " & "ln:" & MyStackTrace1.GetFrame(0).GetFileLineNumber.ToString)
        rdr.Close()
        WriteExecLog("Done.")
        Return True
    End Function    'SQL_Con_rdrClose

    '-------------------------------------------------
    ' SQLログ書き込み
    '-------------------------------------------------
    Private Sub WriteExecLog(ByVal log As String)
        Dim NowDate As Date = Date.Now

        ' Every call checks the flag file first. When the file is absent nothing else happens, not
        ' even directory creation.
        If System.IO.File.Exists(Application.StartupPath & "\" & SqlLogFlagFile) Then

            MakeExecLogDir()

            ' The file is opened and closed for each entry, so no handle is held between writes.
            Dim writer As StreamWriter = File.AppendText(LogFile)
            ' Each entry is timestamped to the millisecond, and CRLF pairs become spaces so
            ' multi-line SQL stays on one log line. Lone LF characters are left as they are.
            writer.WriteLine((NowDate.ToString("yyyy/MM/dd HH:mm:ss.fff") & " " & log).Replace(vbCrLf, " "))
            writer.Flush()
            writer.Close()
        End If

    End Sub
    Private Sub MakeExecLogDir()

        ' The paths are built once and then cached in the module fields.
        If LogPath.Length < 1 Then LogPath = Application.StartupPath & "\" & SqlLogPathName
        If LogFile.Length < 1 Then LogFile = LogPath & "\" & SqlLogFileName & "_" & YearWeek.ToString & ".log"

        If Not Directory.Exists(LogPath) Then
            ' A failure to create the directory is ignored. The header step below is then skipped,
            ' and the append in WriteExecLog raises the error instead.
            Try
                Directory.CreateDirectory(LogPath)
            Catch ex As System.Exception
            End Try
        End If


        If Directory.Exists(LogPath) Then
            If Not File.Exists(LogFile) Then
                ' A new file starts with a NewFile line, so the first entry of each file follows
                ' it.
                Dim writer As StreamWriter = File.CreateText(LogFile)
                writer.WriteLine("NewFile")
                writer.Flush()
                writer.Close()
            End If
        End If

    End Sub
End Module
