''' <summary>
''' Keeps sync bookkeeping as files under the application's startup folder. SyncMeOff.conf switches
''' syncing off, and DbSyncSize_N.txt markers pick ZenviVex_Lib3.SyncBolckSize and expire after a
''' day. The module also creates work, status and log folders, writes per-table status marker files
''' and stamps SyncTime.conf. MakeStatusDir must run before any Status_ method because it fills the
''' path prefixes they write to; until then the prefixes are empty and markers land in the current
''' directory. DownDbSyncSize pushes the marker ladder upward, shrinking the size GetDbSyncSize
''' picks, and daily expiry lets it grow back.
''' </summary>
Module ZenviVex_Lib1

    Private SyncTime_File As String = ""
    Public exec_err As Boolean = False

    Public Init_fin As Boolean = False
    Private SyncMeOff_File As String = ""
    Private SyncMeOff As Boolean = False
    ''' <summary>
    ''' Starts True and SyncMeCheckOff can only clear it, so once disabled it stays disabled for the
    ''' process even if the switch file is later removed.
    ''' </summary>
    Public SyncExec As Boolean = True
    Private Temp_Path1 As String = "DBSync"
    Private Temp_Path As String = ""

    Private StatusPath1 As String = "SyncStatus"
    Private StatusPath As String = ""


    ''' <summary>
    ''' Path prefixes for the d01, m05, m30 and m31 status markers; they stay empty until
    ''' MakeStatusDir sets them.
    ''' </summary>
    Private StatusNameBase_d01 As String = ""
    Private StatusNameBase_m05 As String = ""
    Private StatusNameBase_m30 As String = ""
    Private StatusNameBase_m31 As String = ""
    Private LogPath1 As String = "DyncLog"
    Private LogPath As String = ""

    Private Logname As String = ""

    Public Function SyncMeCheckOff() As Boolean
        ' Only the file's presence matters; its contents are never read.
        SyncMeOff_File = Application.StartupPath & "\" & "SyncMeOff.conf"
        SyncMeOff = SyncFileCheck(SyncMeOff_File)
        If SyncMeOff = True Then
            SyncExec = False
        End If
        ' Returns True when syncing is disabled, the inverse of SyncExec after the check.
        Return Not SyncExec
    End Function

    Private Function SyncFileCheck(ByVal SyncMeFile As String) As Boolean
        If System.IO.File.Exists(SyncMeFile) Then
            Return True
        Else
            Return False
        End If
    End Function

    '抽出反映時に、ブロックサイズの遅延をかけるためのコード
    Public Sub GetDbSyncSize()
        ' Takes the highest live marker from 9 down to 0 and sets the block size to 1024 at level
        ' 9, doubling per level to 524288 at level 0. Each hit except level 0 also rewrites the
        ' marker one level lower. Example: with markers 0 and 1, level 1 wins, the size is 262144
        ' and marker 0 is refreshed.
        If GetDbSyncSizeFileCheck(9) Then
            MakeDbSyncSizeFile(8)
            ZenviVex_Lib3.SyncBolckSize = 1024
        ElseIf GetDbSyncSizeFileCheck(8) Then
            MakeDbSyncSizeFile(7)
            ZenviVex_Lib3.SyncBolckSize = 2048
        ElseIf GetDbSyncSizeFileCheck(7) Then
            MakeDbSyncSizeFile(6)
            ZenviVex_Lib3.SyncBolckSize = 4096
        ElseIf GetDbSyncSizeFileCheck(6) Then
            MakeDbSyncSizeFile(5)
            ZenviVex_Lib3.SyncBolckSize = 8192
        ElseIf GetDbSyncSizeFileCheck(5) Then
            MakeDbSyncSizeFile(4)
            ZenviVex_Lib3.SyncBolckSize = 16384
        ElseIf GetDbSyncSizeFileCheck(4) Then
            MakeDbSyncSizeFile(3)
            ZenviVex_Lib3.SyncBolckSize = 32768
        ElseIf GetDbSyncSizeFileCheck(3) Then
            MakeDbSyncSizeFile(2)
            ZenviVex_Lib3.SyncBolckSize = 65536
        ElseIf GetDbSyncSizeFileCheck(2) Then
            MakeDbSyncSizeFile(1)
            ZenviVex_Lib3.SyncBolckSize = 131072
        ElseIf GetDbSyncSizeFileCheck(1) Then
            MakeDbSyncSizeFile(0)
            ZenviVex_Lib3.SyncBolckSize = 262144
        ElseIf GetDbSyncSizeFileCheck(0) Then
            ZenviVex_Lib3.SyncBolckSize = 524288
        Else
            ' No live marker at any level gives 1048576 bytes, the largest size.
            ZenviVex_Lib3.SyncBolckSize = 1024 * 1024
        End If
    End Sub

    ''' <summary>
    ''' Pushes every live marker up one level and always rewrites marker 0, so each call raises the
    ''' level GetDbSyncSize finds by one and halves the block size, down to the 1024 floor. Example:
    ''' with only marker 0, this leaves markers 0 and 1, giving 262144 instead of 524288.
    ''' </summary>
    Public Sub DownDbSyncSize()
        ' At the top level, marker 9 is refreshed and marker 99 is written; nothing in this module
        ' reads level 99.
        If GetDbSyncSizeFileCheck(9) Then
            MakeDbSyncSizeFile(9)
            MakeDbSyncSizeFile(99)
        End If
        ' Checks run from high to low, so a marker created in this pass is not seen by a later
        ' check and pushed up twice. Existing markers are kept, not moved.
        If GetDbSyncSizeFileCheck(8) Then MakeDbSyncSizeFile(9)
        If GetDbSyncSizeFileCheck(7) Then MakeDbSyncSizeFile(8)
        If GetDbSyncSizeFileCheck(6) Then MakeDbSyncSizeFile(7)
        If GetDbSyncSizeFileCheck(5) Then MakeDbSyncSizeFile(6)
        If GetDbSyncSizeFileCheck(4) Then MakeDbSyncSizeFile(5)
        If GetDbSyncSizeFileCheck(3) Then MakeDbSyncSizeFile(4)
        If GetDbSyncSizeFileCheck(2) Then MakeDbSyncSizeFile(3)
        If GetDbSyncSizeFileCheck(1) Then MakeDbSyncSizeFile(2)
        If GetDbSyncSizeFileCheck(0) Then MakeDbSyncSizeFile(1)
        MakeDbSyncSizeFile(0)
    End Sub

    ''' <summary>
    ''' Creates or truncates the empty marker for level fn and stamps its creation time with now,
    ''' which restarts its one-day lifetime; any I/O error is silently ignored.
    ''' </summary>
    Private Sub MakeDbSyncSizeFile(ByVal fn As Integer)
        Dim DbSyncSizeFile As String
        Dim ofs As System.IO.FileStream

        DbSyncSizeFile = Application.StartupPath & "\" & "DbSyncSize_" & fn.ToString & ".txt"
        Try
            ofs = System.IO.File.Create(DbSyncSizeFile)
            ofs.Close()
            System.IO.File.SetCreationTime(DbSyncSizeFile, Now)

        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Removes the marker for level fn if it exists; exceptions from File.Delete are not caught
    ''' here.
    ''' </summary>
    Public Sub DeleteDbSyncSizeFile(ByVal fn As Integer)
        Dim DbSyncSizeFile As String
        DbSyncSizeFile = Application.StartupPath & "\" & "DbSyncSize_" & fn.ToString & ".txt"
        If System.IO.File.Exists(DbSyncSizeFile) Then
            System.IO.File.Delete(DbSyncSizeFile)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the level-fn marker exists and was created within the last day; an
    ''' expired marker is deleted as a side effect, so each check also prunes.
    ''' </summary>
    Private Function GetDbSyncSizeFileCheck(ByVal fn As Integer) As Boolean
        Dim DbSyncSizeFile As String

        Dim CreateTime As Date
        DbSyncSizeFile = Application.StartupPath & "\" & "DbSyncSize_" & fn.ToString & ".txt"
        If System.IO.File.Exists(DbSyncSizeFile) Then
            CreateTime = System.IO.File.GetCreationTime(DbSyncSizeFile)
            ' Example: a marker created 25 hours ago fails this test and is removed, while one
            ' created 23 hours ago still counts.
            If CreateTime.AddDays(1) < Now Then
                System.IO.File.Delete(DbSyncSizeFile)
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sets Temp_Path and ensures the DBSync folder exists; it returns False only if creating the
    ''' folder throws, and True if the folder already existed.
    ''' </summary>
    Public Function MakeTempDir() As Boolean
        Temp_Path = Application.StartupPath & "\" & Temp_Path1
        If System.IO.Directory.Exists(Temp_Path) = False Then
            Try
                System.IO.Directory.CreateDirectory(Temp_Path)
            Catch ex As Exception
                Return False
            End Try
        End If
        Return True
    End Function

    Public Function MakeStatusDir() As Boolean
        ' The four prefixes are filled before the existence check, so they are set even when
        ' creating the folder fails and False is returned.
        StatusPath = Application.StartupPath & "\" & StatusPath1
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

    Public Sub Status_d01_non()
        ' Each Status_ method deletes the other marker names for its table and then writes its own
        ' one-line marker, leaving one state file per table. File.Delete does not throw for a
        ' missing file, but a missing SyncStatus folder makes these calls throw.
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_d01 & "run.log")
        ' No method in this module creates err.log; it is only ever removed.
        System.IO.File.Delete(StatusNameBase_d01 & "err.log")
        System.IO.File.Delete(StatusNameBase_d01 & "fin.log")
        ' CreateText overwrites any existing file with the same name.
        sw = System.IO.File.CreateText(StatusNameBase_d01 & "non.log")
        sw.WriteLine("Non")
        sw.Close()
    End Sub

    Public Sub Status_d01_run()
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_d01 & "non.log")
        System.IO.File.Delete(StatusNameBase_d01 & "err.log")
        System.IO.File.Delete(StatusNameBase_d01 & "fin.log")
        sw = System.IO.File.CreateText(StatusNameBase_d01 & "run.log")
        sw.WriteLine("Run")
        sw.Close()
    End Sub

    Public Sub Status_d01_fin()
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_d01 & "non.log")
        System.IO.File.Delete(StatusNameBase_d01 & "run.log")
        System.IO.File.Delete(StatusNameBase_d01 & "err.log")
        sw = System.IO.File.CreateText(StatusNameBase_d01 & "fin.log")
        sw.WriteLine("Fin")
        sw.Close()
    End Sub

    Public Sub Status_m05_non()
        ' Same pattern as the d01 methods on the m05 prefix; the m30 and m31 groups below repeat
        ' it with their own prefixes.
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_m05 & "run.log")
        System.IO.File.Delete(StatusNameBase_m05 & "err.log")
        System.IO.File.Delete(StatusNameBase_m05 & "fin.log")
        sw = System.IO.File.CreateText(StatusNameBase_m05 & "non.log")
        sw.WriteLine("Non")
        sw.Close()
    End Sub

    Public Sub Status_m05_run()
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_m05 & "non.log")
        System.IO.File.Delete(StatusNameBase_m05 & "err.log")
        System.IO.File.Delete(StatusNameBase_m05 & "fin.log")
        sw = System.IO.File.CreateText(StatusNameBase_m05 & "run.log")
        sw.WriteLine("Run")
        sw.Close()
    End Sub

    Public Sub Status_m05_fin()
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_m05 & "non.log")
        System.IO.File.Delete(StatusNameBase_m05 & "run.log")
        System.IO.File.Delete(StatusNameBase_m05 & "err.log")
        sw = System.IO.File.CreateText(StatusNameBase_m05 & "fin.log")
        sw.WriteLine("Fin")
        sw.Close()
    End Sub

    Public Sub Status_m30_non()
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_m30 & "run.log")
        System.IO.File.Delete(StatusNameBase_m30 & "err.log")
        System.IO.File.Delete(StatusNameBase_m30 & "fin.log")
        sw = System.IO.File.CreateText(StatusNameBase_m30 & "non.log")
        sw.WriteLine("Non")
        sw.Close()
    End Sub

    Public Sub Status_m30_run()
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_m30 & "non.log")
        System.IO.File.Delete(StatusNameBase_m30 & "err.log")
        System.IO.File.Delete(StatusNameBase_m30 & "fin.log")
        sw = System.IO.File.CreateText(StatusNameBase_m30 & "run.log")
        sw.WriteLine("Run")
        sw.Close()
    End Sub

    Public Sub Status_m30_fin()
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_m30 & "non.log")
        System.IO.File.Delete(StatusNameBase_m30 & "run.log")
        System.IO.File.Delete(StatusNameBase_m30 & "err.log")
        sw = System.IO.File.CreateText(StatusNameBase_m30 & "fin.log")
        sw.WriteLine("Fin")
        sw.Close()
    End Sub

    Public Sub Status_m31_non()
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_m31 & "run.log")
        System.IO.File.Delete(StatusNameBase_m31 & "err.log")
        System.IO.File.Delete(StatusNameBase_m31 & "fin.log")
        sw = System.IO.File.CreateText(StatusNameBase_m31 & "non.log")
        sw.WriteLine("Non")
        sw.Close()
    End Sub

    Public Sub Status_m31_run()
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_m31 & "non.log")
        System.IO.File.Delete(StatusNameBase_m31 & "err.log")
        System.IO.File.Delete(StatusNameBase_m31 & "fin.log")
        sw = System.IO.File.CreateText(StatusNameBase_m31 & "run.log")
        sw.WriteLine("Run")
        sw.Close()
    End Sub

    Public Sub Status_m31_fin()
        Dim sw As System.IO.StreamWriter
        System.IO.File.Delete(StatusNameBase_m31 & "non.log")
        System.IO.File.Delete(StatusNameBase_m31 & "run.log")
        System.IO.File.Delete(StatusNameBase_m31 & "err.log")
        sw = System.IO.File.CreateText(StatusNameBase_m31 & "fin.log")
        sw.WriteLine("Fin")
        sw.Close()
    End Sub

    ''' <summary>
    ''' Sets LogPath and ensures the DyncLog folder exists. Despite the name, no log file is
    ''' created, and False is returned only when creating the folder throws.
    ''' </summary>
    Public Function MakeLogFile() As Boolean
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

    ''' <summary>
    ''' When SyncTime.conf exists, only its creation time is moved to now and its content stays
    ''' untouched; otherwise it is created with one line, so its creation time records the latest
    ''' call.
    ''' </summary>
    Public Sub SyncTimeSet()
        Dim sw As System.IO.StreamWriter
        SyncTime_File = Application.StartupPath & "\" & "SyncTime.conf"
        If System.IO.File.Exists(SyncTime_File) Then
            System.IO.File.SetCreationTime(SyncTime_File, Now)
        Else
            sw = System.IO.File.CreateText(SyncTime_File)
            sw.WriteLine("Time")
            sw.Close()
        End If
    End Sub

End Module
