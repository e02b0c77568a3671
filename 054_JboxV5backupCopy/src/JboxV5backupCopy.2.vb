''' <summary>
''' On load, the form prunes and refreshes a folder of dated backup archives, then closes itself.
''' Form1_Load first asks Check_JboxV5R2_AutoBackupCopy_NotExec whether it created the named mutex,
''' then calls Config_Load, which sets the mode and path fields that the rest of the load reads. It
''' deletes old archives in the configured folder, keeping the first archive of each month and one
''' per recent day. It then copies today's archives from the local UserData\AutoBackup folder into
''' that folder. Every error is swallowed and the form closes either way.
''' </summary>
Public Class JboxV5backupCopy

    ''' <summary>
    ''' The file is read from the startup directory, and each line holds a key and a value separated
    ''' by one tab.
    ''' </summary>
    Dim Config_FileName As String = "JBOXLunch.conf"
    ''' <summary>
    ''' 1 means on; Config_Load sets 0 when the key's value is "Off".
    ''' </summary>
    Dim Mode_JboxV5R2_AutoBackupCopy As Integer = 1
    Dim Mode_JboxV5R2_AutoBackupCopyDel As Integer = 1
    Dim Path_JboxV5R2_AutoBackup As String = ""
    ''' <summary>
    ''' This is cleared when the pruning pass records a kept archive dated today or later.
    ''' </summary>
    Dim BackupTodayFlag As Boolean = True


    Public Sub New()
        MyBase.New()

        InitializeComponent()
        Init2()
    End Sub


    Private Function Check_JboxV5R2_AutoBackupCopy_NotExec() As Boolean
        Static myMutex As System.Threading.Mutex
        Dim MutexResult As Boolean

        ' The third argument receives whether this call created the mutex, which is the value
        ' returned; the handle is closed straight after, so the mutex is held only during this
        ' call.
        myMutex = New System.Threading.Mutex( _
          True, "JboxAutoBackupCopy_XXXX", MutexResult)
        Check_JboxV5R2_AutoBackupCopy_NotExec = MutexResult
        myMutex.Close()

    End Function


    ''' <summary>
    ''' Lines without exactly one tab, unknown keys and any value other than "Off" for the two mode
    ''' keys leave the defaults unchanged.
    ''' </summary>
    Private Sub Config_Load()

        Dim sr As System.IO.StreamReader
        Dim widths As String

        Try
            sr = System.IO.File.OpenText(Application.StartupPath + "\" + Config_FileName)

            '１行ずつ読み込む
            While sr.Peek() >= 0
                widths = sr.ReadLine()
                Dim msary As String() = Split(widths, vbTab)

                If (msary.Length = 2) Then
                    Select Case msary(0)
                        Case "AutoBackup_DbMove"
                            If msary(1) = "Off" Then
                                Mode_JboxV5R2_AutoBackupCopy = 0
                            End If
                        Case "AutoBackup_DbMoveDel"
                            If msary(1) = "Off" Then
                                Mode_JboxV5R2_AutoBackupCopyDel = 0
                            End If
                        Case "AutoBackup_DbMove_Path"
                            Path_JboxV5R2_AutoBackup = msary(1)
                    End Select
                End If

            End While

            sr.Close()

        Catch ex As Exception
            ' A missing or unreadable file turns copying off, so Form1_Load skips both passes.
            Mode_JboxV5R2_AutoBackupCopy = 0
        End Try

    End Sub

    Private Sub Init2()


    End Sub
    Private Sub Form1_Load( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load

        Dim UDate As String = ""
        Dim directoryPath As String
        Dim di As System.IO.DirectoryInfo
        Dim fis() As System.IO.FileInfo
        Dim fi As System.IO.FileInfo
        Dim mt As System.Text.RegularExpressions.Match
        Dim RestoreDate As String

        Try


            If Check_JboxV5R2_AutoBackupCopy_NotExec() Then

                Config_Load()
                BackupTodayFlag = True

                Dim RebackupDate_YYYYMM As String


                directoryPath = Application.StartupPath + "\..\UserData\AutoBackup"

                '７か月前計算
                RebackupDate_YYYYMM = Today.AddMonths(-7).ToString("yyyyMM")
                ' The cutoffs are fixed-width digit strings, so the < and >= comparisons below
                ' order them as dates, e.g. "20240605" < "20240610".
                Dim RebackupDate_YYYYMMDD As String = Today.AddDays(-7).ToString("yyyyMMdd")
                RestoreDate = Today.ToString("yyyyMMdd")

                ' These hold the month and day of earlier matches; their initial values never
                ' equal a real date, so the first match of a month is always kept.
                Dim LastDate_YYYYMMDD As String = "000000"
                Dim LastDate_KuriageMM As String = "000000"

                If Mode_JboxV5R2_AutoBackupCopy = 1 AndAlso (System.IO.Directory.Exists(Path_JboxV5R2_AutoBackup)) Then
                    '自動バックアップ起動
                    di = New System.IO.DirectoryInfo(Path_JboxV5R2_AutoBackup)
                    fis = di.GetFiles
                    Dim YYYYMM As String
                    Dim YYYYMMDD As String
                    For Each fi In fis
                        ' Group 1 is the year and month and group 2 the day; the trailing six
                        ' digits are matched but not used.
                        mt = System.Text.RegularExpressions.Regex.Match( _
                        fi.Name, _
                        "JboxV5R2_([0-9]{6})([0-9]{2})([0-9]{6}).jzp$", _
                        System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        If mt.Success Then
                            YYYYMM = mt.Groups(1).Value
                            YYYYMMDD = YYYYMM + mt.Groups(2).Value

                            ' A file whose month is more than seven months back is deleted
                            ' outright (here and below, only with the delete mode on).
                            If YYYYMM < RebackupDate_YYYYMM Then
                                '指定日付より古ければ消す
                                If Mode_JboxV5R2_AutoBackupCopyDel = 1 Then System.IO.File.Delete(Path_JboxV5R2_AutoBackup + "\" + fi.Name)
                            Else
                                '消せないとこを調べて消す
                                If (LastDate_YYYYMMDD = YYYYMM) Then
                                    '同じ月
                                    If (YYYYMMDD < RebackupDate_YYYYMMDD) Then
                                        '指定日付より古――消す
                                        If Mode_JboxV5R2_AutoBackupCopyDel = 1 Then System.IO.File.Delete(Path_JboxV5R2_AutoBackup + "\" + fi.Name)
                                    Else
                                        ' Example with today 20240617, a day cutoff of 20240610
                                        ' and files dated 20240601, 20240615 and 20240615 in that
                                        ' order: the first opens the month and is kept, the second
                                        ' is kept and named in UDate, and the third, same day, is
                                        ' deleted.
                                        If (LastDate_KuriageMM = YYYYMMDD) Then
                                            '同日
                                            If Mode_JboxV5R2_AutoBackupCopyDel = 1 Then System.IO.File.Delete(Path_JboxV5R2_AutoBackup + "\" + fi.Name)
                                        Else
                                            UDate = fi.Name
                                        End If
                                        LastDate_KuriageMM = YYYYMMDD
                                    End If
                                End If
                                ' Each file is compared only with the previous match, so the
                                ' result depends on the order GetFiles returns.
                                LastDate_YYYYMMDD = YYYYMM
                            End If
                        End If
                    Next

                    ' This is true when the last recorded day is today, meaning an archive for
                    ' today was kept.
                    If LastDate_KuriageMM >= RestoreDate Then
                        BackupTodayFlag = False
                    End If

                End If
            End If


            '移行に必要なファイルを探す。
            If Mode_JboxV5R2_AutoBackupCopy = 1 AndAlso System.IO.Directory.Exists(Path_JboxV5R2_AutoBackup) Then
            ' This only runs when Config_Load set an existing path; if the mutex check failed, the
            ' path is still empty, Directory.Exists is false, and nothing is copied.
            di = New System.IO.DirectoryInfo(directoryPath)
            fis = di.GetFiles

            For Each fi In fis
                mt = System.Text.RegularExpressions.Regex.Match( _
                fi.Name, _
                "JboxV5R2_([0-9]{6})([0-9]{2})([0-9]{6}).jzp$", _
                System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If mt.Success Then
                    Dim YYYYMMDD As String
                    YYYYMMDD = mt.Groups(1).Value + mt.Groups(2).Value
                    ' Today's archive whose name matches the one kept in the target folder is not
                    ' copied again.
                    If YYYYMMDD = RestoreDate And fi.Name <> UDate Then
                        ' File.Copy without the overwrite argument throws if the target name
                        ' exists; the outer Catch then ends the whole pass.
                        System.IO.File.Copy(directoryPath + "\" + fi.Name, Path_JboxV5R2_AutoBackup + "\" + fi.Name)
                    End If
                End If
            Next
            End If

        Catch ex As Exception
        End Try

        ' The form closes as soon as its load work ends, whether or not an error occurred.
        Me.Close()

    End Sub


End Class
