' Prepares folders and marker files under the application's startup folder for a sync process: a
' switch-off check based on the presence of a config file, creation of the working, status and log
' folders, per-category status marker files, and a timestamp file. MakeStatusDir fills the status
' path prefixes that every Status_* sub builds on, so it has to run before any of them. The
' module-level fields hold state shared by every caller in the process, such as SyncExec.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Data.SqlClient

Module ZenviVex_Lib1
    Private SyncTime_File As String = ""
    Public exec_err As Boolean = False
    Public Init_fin As Boolean = False

    Private SyncMeOff_File As String = ""
    Private SyncMeOff As Boolean = False

    ''' <summary>
    ''' SyncExec starts True, and SyncMeCheckOff is the only shown code that changes it, always to
    ''' False, so once switched off it stays off for the life of the process.
    ''' </summary>
    Public SyncExec As Boolean = True

    '** Sync　無効確認
    Public Function SyncMeCheckOff() As Boolean
        ' The path is rebuilt from the startup folder on each call, so every check sees the file
        ' as it is at that moment.
        SyncMeOff_File = Application.StartupPath & "\" & "SyncMeOff.conf"

        SyncMeOff = SyncFileCheck(SyncMeOff_File)

        ' For example, if SyncMeOff.conf is present, this returns False. If the file is deleted
        ' later, the function still returns False, because nothing here sets SyncExec back to
        ' True.
        If SyncMeOff = True Then
            SyncExec = False
        End If

        Return SyncExec
    End Function

    '** 無効ファイル存在チェック関数
    Private Function SyncFileCheck(ByVal SyncMeFile As String) As Boolean
        ' File.Exists returns False instead of throwing when a path is missing or cannot be
        ' checked, so any such problem counts as "not switched off".
        If System.IO.File.Exists(SyncMeFile) = True Then
            Return True
        End If
        Return False
    End Function


    '** Data dir temp
    Private Temp_Path1 As String = "DBSync"
    Private Temp_Path As String = ""

    Public Function MakeTempDir() As Boolean
        ' An existing folder counts as success and is left untouched.
        Temp_Path = Application.StartupPath & "\" & Temp_Path1

        If System.IO.Directory.Exists(Temp_Path) = False Then
            Try
                System.IO.Directory.CreateDirectory(Temp_Path)
            Catch ex As Exception
                ' A creation failure is reported as False rather than passed up as an exception.
                Return False
            End Try
        End If

        Return True
    End Function

    '** Status dir 
    Private StatusPath1 As String = "SyncStatus"
    Private StatusPath As String = ""
    Private StatusNameBase_d01 As String = ""
    Private StatusNameBase_m05 As String = ""
    Private StatusNameBase_m30 As String = ""
    Private StatusNameBase_m31 As String = ""

    Public Function MakeStatusDir() As Boolean
        ' These prefixes must be set before any Status_* sub runs. If they are still empty, the
        ' marker names become bare relative names such as "run.log" in the current folder.
        StatusPath = Application.StartupPath & "\" & StatusPath1
        ' For example, the d01 run marker becomes <startup>\SyncStatus\d01_sync_run.log.
        StatusNameBase_d01 = StatusPath & "\" & "d01_sync_"
        StatusNameBase_m05 = StatusPath & "\" & "m05_sync_"
        StatusNameBase_m30 = StatusPath & "\" & "m30_sync_"
        StatusNameBase_m31 = StatusPath & "\" & "m31_sync_"

        If System.IO.Directory.Exists(StatusPath) = False Then
            Try
                System.IO.Directory.CreateDirectory(StatusPath)
            Catch ex As Exception
                Return False
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Each Status sub deletes the other markers of its category before writing its own, so after
    ''' any single call at most one of non/run/fin exists for that category. err.log is removed, but
    ''' none of the shown subs creates it. File.Delete ignores files that do not exist, so the first
    ''' call also works.
    ''' </summary>
    Public Sub Status_d01_non()
        System.IO.File.Delete(StatusNameBase_d01 & "run.log")
        System.IO.File.Delete(StatusNameBase_d01 & "err.log")
        System.IO.File.Delete(StatusNameBase_d01 & "fin.log")

        Dim wsw As System.IO.StreamWriter
        ' CreateText overwrites an existing file, so repeating the same call leaves one marker
        ' with one line.
        wsw = System.IO.File.CreateText(StatusNameBase_d01 & "non.log")
        wsw.WriteLine("Non")
        wsw.Close()
    End Sub

    Public Sub Status_d01_run()
        System.IO.File.Delete(StatusNameBase_d01 & "non.log")
        System.IO.File.Delete(StatusNameBase_d01 & "err.log")
        System.IO.File.Delete(StatusNameBase_d01 & "fin.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_d01 & "run.log")
        wsw.WriteLine("Run")
        wsw.Close()
    End Sub

    Public Sub Status_d01_fin()
        System.IO.File.Delete(StatusNameBase_d01 & "non.log")
        System.IO.File.Delete(StatusNameBase_d01 & "run.log")
        System.IO.File.Delete(StatusNameBase_d01 & "err.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_d01 & "fin.log")
        wsw.WriteLine("Fin")
        wsw.Close()
    End Sub

    ''' <summary>
    ''' Same marker pattern as d01, using the m05 prefix.
    ''' </summary>
    Public Sub Status_m05_non()
        System.IO.File.Delete(StatusNameBase_m05 & "run.log")
        System.IO.File.Delete(StatusNameBase_m05 & "err.log")
        System.IO.File.Delete(StatusNameBase_m05 & "fin.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_m05 & "non.log")
        wsw.WriteLine("Non")
        wsw.Close()
    End Sub

    Public Sub Status_m05_run()
        System.IO.File.Delete(StatusNameBase_m05 & "non.log")
        System.IO.File.Delete(StatusNameBase_m05 & "err.log")
        System.IO.File.Delete(StatusNameBase_m05 & "fin.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_m05 & "run.log")
        wsw.WriteLine("Run")
        wsw.Close()
    End Sub

    Public Sub Status_m05_fin()
        System.IO.File.Delete(StatusNameBase_m05 & "non.log")
        System.IO.File.Delete(StatusNameBase_m05 & "run.log")
        System.IO.File.Delete(StatusNameBase_m05 & "err.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_m05 & "fin.log")
        wsw.WriteLine("Fin")
        wsw.Close()
    End Sub

    ''' <summary>
    ''' Same marker pattern, using the m30 prefix.
    ''' </summary>
    Public Sub Status_m30_non()
        System.IO.File.Delete(StatusNameBase_m30 & "run.log")
        System.IO.File.Delete(StatusNameBase_m30 & "err.log")
        System.IO.File.Delete(StatusNameBase_m30 & "fin.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_m30 & "non.log")
        wsw.WriteLine("Non")
        wsw.Close()
    End Sub

    Public Sub Status_m30_run()
        System.IO.File.Delete(StatusNameBase_m30 & "non.log")
        System.IO.File.Delete(StatusNameBase_m30 & "err.log")
        System.IO.File.Delete(StatusNameBase_m30 & "fin.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_m30 & "run.log")
        wsw.WriteLine("Run")
        wsw.Close()
    End Sub

    Public Sub Status_m30_fin()
        System.IO.File.Delete(StatusNameBase_m30 & "non.log")
        System.IO.File.Delete(StatusNameBase_m30 & "run.log")
        System.IO.File.Delete(StatusNameBase_m30 & "err.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_m30 & "fin.log")
        wsw.WriteLine("Fin")
        wsw.Close()
    End Sub

    ''' <summary>
    ''' Same marker pattern, using the m31 prefix.
    ''' </summary>
    Public Sub Status_m31_non()
        System.IO.File.Delete(StatusNameBase_m31 & "run.log")
        System.IO.File.Delete(StatusNameBase_m31 & "err.log")
        System.IO.File.Delete(StatusNameBase_m31 & "fin.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_m31 & "non.log")
        wsw.WriteLine("Non")
        wsw.Close()
    End Sub

    Public Sub Status_m31_run()
        System.IO.File.Delete(StatusNameBase_m31 & "non.log")
        System.IO.File.Delete(StatusNameBase_m31 & "err.log")
        System.IO.File.Delete(StatusNameBase_m31 & "fin.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_m31 & "run.log")
        wsw.WriteLine("Run")
        wsw.Close()
    End Sub

    Public Sub Status_m31_fin()
        System.IO.File.Delete(StatusNameBase_m31 & "non.log")
        System.IO.File.Delete(StatusNameBase_m31 & "run.log")
        System.IO.File.Delete(StatusNameBase_m31 & "err.log")

        Dim wsw As System.IO.StreamWriter
        wsw = System.IO.File.CreateText(StatusNameBase_m31 & "fin.log")
        wsw.WriteLine("Fin")
        wsw.Close()
    End Sub

    '** Log dir
    Private LogPath1 As String = "DyncLog"
    Private LogPath As String = ""
    Private Logname As String = ""

    Public Function MakeLogFile() As Boolean
        ' Despite the function's name, only the folder is created here; no log file is opened or
        ' named.
        LogPath = Application.StartupPath & "\" & LogPath1

        If System.IO.Directory.Exists(LogPath) = False Then
            Try
                System.IO.Directory.CreateDirectory(LogPath)
            Catch ex As Exception
                Return False
            End Try
        End If

        Return True
    End Function

    Public Sub SyncTimeSet()
        SyncTime_File = Application.StartupPath & "\" & "SyncTime.conf"

        ' The file's creation time, not its content, records the last call. An existing file only
        ' has its creation time moved to now, and a new file is written with a fixed line, so its
        ' creation time is also now.
        If System.IO.File.Exists(SyncTime_File) = True Then
            System.IO.File.SetCreationTime(SyncTime_File, Now())
        Else
            Dim wsw As System.IO.StreamWriter

            wsw = System.IO.File.CreateText(SyncTime_File)
            wsw.WriteLine("Time")
            wsw.Close()
        End If
    End Sub

End Module
