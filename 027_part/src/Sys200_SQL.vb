' Holds the names of the SQL execution log file and folder, with empty path fields, and opens a
' SqlConnection supplied by the caller, reporting success as True.
Imports System.Data.SqlClient


Public Module Sys200_SQL

    '　刷新日誌檔案名稱
    '================================================
    Private Const SqlLogFileName = "SqlExecLog"         'SQL執行日誌檔名
    Private Const SqlLogPathName = "ExecLog"           'SQL執行日誌路徑
    Private LogPath As String = ""          'SQL執行日誌路徑
    Private LogFile As String = ""          'SQL執行日誌檔名

    '　連結資料庫
    '================================================
    Function SQL_Con_Open(ByRef SQL_Con As SqlConnection) As Boolean
        ' A failed Open throws an exception instead of returning False, so callers only ever get
        ' True back.
        SQL_Con.Open()
        Return True
    End Function

    '　創立日誌目錄
    '================================================
    Private Sub MakeExecLogDir()

    End Sub
End Module
