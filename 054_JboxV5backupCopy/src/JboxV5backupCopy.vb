' Runs once at form load as a single-instance job that thins timestamped backup archives and
' copies the newest one to a configured folder. The load handler checks a named mutex, reads
' tab-separated settings into the mode fields, then calls RemoveOldBackup on the configured target
' folder and on the UserData AutoBackup folder beside the application directory. RemoveOldBackup
' sorts matching names through the shared counter field, returns the newest name and deletes older
' files by age tier. The load handler swallows every error, so it always posts the form's close.
Imports System.Threading
Imports System.Text.RegularExpressions

Partial Class JboxV5backupCopy

    Public Sub New()
        MyBase.New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        Init2()
    End Sub

    ''' <summary>
    ''' Read from the application's startup directory by Config_Load.
    ''' </summary>
    Private Config_FileName As String = "JBOXLunch.conf"
    Private Mode_JboxV5R2_AutoBackupCopy As Integer = 1 'JboxV5R2自動バックアップコピーモード(1:する 0:しない)
    Private Mode_JboxV5R2_AutoBackupCopyDel As Integer = 1 'JboxV5R2自動バックアップコピーモードの場合、D:ファイル削除モード(1:する 0:しない)
    Private Path_JboxV5R2_AutoBackup As String = ""
    ''' <summary>
    ''' Cap on names collected per folder; matching files past it are neither returned nor thinned.
    ''' </summary>
    Private FileNmaeListMax As Integer = 20000
    ''' <summary>
    ''' Shared by both RemoveOldBackup calls and reset at the start of each.
    ''' </summary>
    Private FileNmaeListCnt As Integer = 0

    Private a As System.Threading.Mutex
    Private Function Check_JboxV5R2_AutoBackupCopy_NotExec() As Boolean
        Dim bCreatedNew As Boolean
        ' With initialOwner True, bCreatedNew comes back True only when no handle to this name
        ' existed yet.
        a = New System.Threading.Mutex( _
        True, _
        "JboxAutoBackupCopy_XXXX", _
        bCreatedNew _
        )

        Check_JboxV5R2_AutoBackupCopy_NotExec = bCreatedNew

        ' The handle is released at once, so only instances holding the mutex at this moment are
        ' detected.
        a.Close()
    End Function

    Private Sub Config_Load()

        Dim msgbuf As String
        Dim msgbuffer() As String
        Try
            'ファイルを開く
            Dim sr As System.IO.StreamReader = _
            System.IO.File.OpenText(System.Windows.Forms.Application.StartupPath + "\" + Config_FileName)
            'すべての行を読み込む
            Do While sr.Peek() >= 0
                'ファイルを1行ずつ読み込む
                msgbuf = sr.ReadLine()
                msgbuffer = Split(msgbuf, Chr(9))

                ' Only lines with exactly a key and a value count; any value other than "Off"
                ' leaves the mode flags at their default of 1.
                If msgbuffer.Length = 2 Then
                    Select Case msgbuffer(0)
                        Case "AutoBackup_DbMove"
                            If msgbuffer(1) = "Off" Then Mode_JboxV5R2_AutoBackupCopy = 0
                        Case "AutoBackup_DbMoveDel"
                            If msgbuffer(1) = "Off" Then Mode_JboxV5R2_AutoBackupCopyDel = 0
                        Case "AutoBackup_DbMove_Path"
                            Path_JboxV5R2_AutoBackup = msgbuffer(1)
                    End Select
                End If
            Loop

            '閉じる
            sr.Close()
        Catch ex As Exception
            ' A missing or unreadable file turns copying off, but the load handler still thins the
            ' source folder.
            Mode_JboxV5R2_AutoBackupCopy = 0
        End Try

    End Sub

    Private Sub Init2()

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim di As System.IO.DirectoryInfo
        Dim ar_fi() As System.IO.FileInfo
        Dim msg As String
        Dim dFileNm As String = ""
        Dim Pre_Fnmae As String = ""
        Dim AFileNmWrk As String = ""
        Dim DelFileNm As String = ""
        Dim aryNames() As String
        Dim i As Integer
        Dim result As Match
        Dim sYear As String
        Dim sMonth As String
        Dim sYYMM As String
        Dim sDay As String
        Dim sYYMMDD As String
        Dim sYYMM_pre As String = ""
        Dim sYYMMDD_pre As String = ""
        Dim AutoBackup_MMPath_Pre As String
        Dim AutoBackup_DDPath_Pre As String
        Dim YYMM_Pre13M As String = ""
        Dim YYMM_Pre2M As String = ""
        Dim YYMMDD_Pre14D As String = ""

        ReDim aryNames(FileNmaeListMax)
        Try
            If Check_JboxV5R2_AutoBackupCopy_NotExec() = True Then
                Call Config_Load()
                dFileNm = System.Windows.Forms.Application.StartupPath + "\..\UserData\AutoBackup"

                If Mode_JboxV5R2_AutoBackupCopy = 1 And Path_JboxV5R2_AutoBackup.Length > 0 Then
                    ' The target is thinned first, and only when its delete mode is on; the
                    ' returned name is its newest backup.
                    Pre_Fnmae = RemoveOldBackup(Path_JboxV5R2_AutoBackup, Mode_JboxV5R2_AutoBackupCopyDel)
                    AFileNmWrk = RemoveOldBackup(dFileNm)
                    ' Names share one prefix and fixed-width digits, so string order is time
                    ' order. An empty destination gives "" and always copies, while an empty
                    ' source never copies. Both folders are thinned before this comparison (the
                    ' target only when its delete mode is on).
                    If Pre_Fnmae < AFileNmWrk Then
                        System.IO.File.Copy(dFileNm + "\" + AFileNmWrk, Path_JboxV5R2_AutoBackup + "\" + AFileNmWrk)
                    End If
                Else
                    ' Without copying, the source folder is still thinned, always with deletion.
                    AFileNmWrk = RemoveOldBackup(dFileNm)
                End If
            End If
        Catch ex As Exception
        End Try
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close)) ' Mono disposes the form if it closes inside Load, so the close is posted.
    End Sub

    ''' <summary>
    ''' Thins the backups in RmvPath (unless DelMode is 0) and returns the newest matching name, or
    ''' "" when there is none or the listing fails.
    ''' </summary>
    Private Function RemoveOldBackup(ByVal RmvPath As String, Optional ByVal DelMode As Integer = 1) As String
        Dim di As System.IO.DirectoryInfo
        Dim ar_fi() As System.IO.FileInfo
        Dim msg As String
        Dim i As Integer
        Dim result As Match
        Dim sYear As String
        Dim sMonth As String
        Dim sYYMM As String
        Dim sDay As String
        Dim sYYMMDD As String
        Dim sYYMM_pre As String = ""
        Dim sYYMMDD_pre As String = ""
        Dim AutoBackup_MMPath_Pre As String
        Dim AutoBackup_DDPath_Pre As String
        Dim YYMM_Pre13M As String = ""
        Dim YYMM_Pre2M As String = ""
        Dim YYMMDD_Pre14D As String = ""

        Dim aryNames() As String
        ReDim aryNames(FileNmaeListMax)

        RemoveOldBackup = ""

        Try
            FileNmaeListCnt = 0
            If System.IO.Directory.Exists(RmvPath) Then
                di = New System.IO.DirectoryInfo(RmvPath)
                ar_fi = di.GetFiles
                For Each fi_FilePath As System.IO.FileInfo In ar_fi
                    ' Groups hold the first six digits, the next two single digits and the last
                    ' six digits.
                    result = Regex.Match( _
                    fi_FilePath.Name, _
                    "JboxV5R2_([0-9]{6})([0-9])([0-9])([0-9]{6}).jzp$", RegexOptions.IgnoreCase)
                    If result.Success Then
                        ' Matches beyond the cap are skipped silently.
                        If FileNmaeListCnt < FileNmaeListMax Then
                            aryNames(FileNmaeListCnt) = fi_FilePath.Name
                            FileNmaeListCnt = FileNmaeListCnt + 1
                        End If
                    End If
                Next

                'ソートする
                System.Array.Sort(aryNames, 0, FileNmaeListCnt)
            End If

            ' After the ascending sort, the last entry is the newest name, or the result stays ""
            ' when nothing matched.
            If FileNmaeListCnt > 0 Then
                RemoveOldBackup = aryNames(FileNmaeListCnt - 1)
            End If
            ' With DelMode 0, only the newest name is reported and nothing is deleted.
            If DelMode = 0 Then Exit Function

            YYMM_Pre13M = Today.AddMonths(-13).ToString("yyyyMM")
            YYMM_Pre2M = Today.AddMonths(-2).ToString("yyyyMM")
            YYMMDD_Pre14D = Today.AddDays(-14).ToString("yyyyMMdd")

            ' Walking from newest to oldest means the first file seen in each group is the one
            ' kept.
            For i = FileNmaeListCnt - 1 To 0 Step -1
                result = Regex.Match( _
                aryNames(i), _
                "JboxV5R2_([0-9]{6})([0-9])([0-9])([0-9]{6}).jzp$", RegexOptions.IgnoreCase)
                ' sYear actually holds yyyyMM, sYYMM adds the first day digit, and sYYMMDD is the
                ' full yyyyMMdd.
                sYear = result.Groups(1).Value
                sYYMM = sYear + result.Groups(2).Value
                sYYMMDD = sYYMM + result.Groups(3).Value
                sDay = result.Groups(4).Value
                ' Files 13 or more months old are left untouched.
                If sYear <= YYMM_Pre13M Then
                ElseIf sYear <= YYMM_Pre2M Then
                    ' In the monthly tier, a file is deleted when the newer file just before it
                    ' had the same month, so one file per month survives.
                    If sYYMM_pre = sYear Then
                        ' A failing delete jumps to the catch, which ends thinning, but the newest
                        ' name is already set.
                        System.IO.File.Delete(RmvPath + "\" + aryNames(i))
                    End If
                Else
                    ' Files from the last 14 days are all kept. Older ones are grouped by month
                    ' plus first day digit, so days 12 and 18 share a group and the day-12 file is
                    ' deleted. This also deletes a file just past 14 days when a newer, kept file
                    ' shares its group.
                    If sYYMMDD > YYMMDD_Pre14D Then
                    ElseIf sYYMMDD_pre = sYYMM Then
                        System.IO.File.Delete(RmvPath + "\" + aryNames(i))
                    Else
                    End If
                End If

                ' Updated for every file, kept or deleted, so each comparison is with the next
                ' newer name.
                sYYMM_pre = sYear
                sYYMMDD_pre = sYYMM
            Next

        Catch ex As Exception

        End Try


    End Function

End Class
