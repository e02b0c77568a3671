' Starts the product's launcher from a short-lived splash form. The constructor records the
' startup folder and shows the version in a label. The Load handler then runs the whole startup
' sequence and exits the application. A named mutex makes a second concurrent copy do nothing. If
' the launcher is already running, only the main program is started, and only when it is absent.
' Otherwise a numbered cab archive in a staging folder is compared with the number in a version
' file; if it is newer, it is expanded and its files are moved into the application and data
' folders, and then the launcher is started.
Imports System.IO

Public Class JboxStartup

    ''2002.04.21
    Private JboxV5R2_Startup_ProcName As String = "JboxStartup"
    ''' <summary>
    ''' Process names have no .exe suffix because they are compared with Process.ProcessName; the
    ''' startup name is also what the wildcard check leaves out.
    ''' </summary>
    Private JboxV5R2_JboxPrc_ProcName As String = "JboxV5R2"
    Private JboxV5R2_Luncher_ProcName As String = "JboxLunch"
    '
    Private JboxV5R2_Startup_ExecName As String = JboxV5R2_Startup_ProcName & ".exe"
    ''' <summary>
    ''' These start as bare file names; the Load handler later prefixes the startup folder onto the
    ''' main and launcher names before FileExists1 and Process.Start use them.
    ''' </summary>
    Private JboxV5R2_JboxPrc_ExecName As String = JboxV5R2_JboxPrc_ProcName & ".exe"
    Private JboxV5R2_Luncher_ExecName As String = JboxV5R2_Luncher_ProcName & ".exe"
    ''2002.09.27
    Private JboxV5Rx_Path_exe As String = ""

    ''' <summary>
    ''' Application.Run returns once the Load handler calls Application.Exit, so the process ends
    ''' when the startup sequence ends.
    ''' </summary>
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New JboxStartup)
    End Sub

    ''' <summary>
    ''' Runs from the constructor, so JboxV5Rx_Path_exe (startup folder plus a trailing backslash)
    ''' is set before any update code reads it; product version parts 5, 2, 1, 3 produce V5R2.1.3 in
    ''' the label.
    ''' </summary>
    Private Sub Init2()
        Dim V_Info As FileVersionInfo

        JboxV5Rx_Path_exe = System.Windows.Forms.Application.StartupPath & "\"
        V_Info = FileVersionInfo.GetVersionInfo(JboxV5Rx_Path_exe + JboxV5R2_Startup_ExecName)

        Me.l_version.Text = "情報BOX V" + V_Info.ProductMajorPart.ToString + "R" _
                            + V_Info.ProductMinorPart.ToString + "." + V_Info.ProductBuildPart.ToString + "." + V_Info.ProductPrivatePart.ToString
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Must follow InitializeComponent because it writes to l_version.
        Init2()
        'InitializeComponent() 呼び出しの後で初期化処理を追加します
    End Sub

#Region " ユーザコード "
    ''2002.03.28
    Private Sub JboxStartup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "情報BOX運行管理プログラム" & vbCrLf & "（JboxLunch）" & vbCrLf & "準備中"
        ' Show and DoEvents let the status text paint before the blocking work below, which
        ' includes a one-second sleep per process check.
        Me.Show()
        JboxV5R2_JboxPrc_ExecName = System.Windows.Forms.Application.StartupPath & "\" & JboxV5R2_JboxPrc_ExecName       ''2003.08.18
        JboxV5R2_Luncher_ExecName = System.Windows.Forms.Application.StartupPath & "\" & JboxV5R2_Luncher_ExecName       ''2003.08.18
        System.Windows.Forms.Application.DoEvents()
        JboxStartup_Load2()
        ' Ends the message loop started in Main, so the form lives only for the startup sequence.
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub JboxStartup_Load2()
        Dim CabBase As String = ""
        Dim CabFile As String = ""      '' latest files
        Dim oneFlg As Boolean

        ' The mutex is requested with initial ownership, and oneFlg comes back True only if this
        ' call created it, so a second copy started meanwhile skips every step and just exits;
        ' being Static, it is created once per form instance.
        Static oneMutex As System.Threading.Mutex = _
            New System.Threading.Mutex(True, "JboxStart_XXXX", oneFlg)
        If oneFlg = True Then
            ' A running launcher means the product is already up, so no update is attempted and
            ' the main program is started only if it is not running.
            If Check_JboxV5R2_Running(JboxV5R2_Luncher_ProcName) = True Then
                '' 既にWAIT中＝情報BOX起動中
                If Check_JboxV5R2_Running(JboxV5R2_JboxPrc_ProcName) = False Then
                    If FileExists1(JboxV5R2_JboxPrc_ExecName) = True Then
                        System.Diagnostics.Process.Start(JboxV5R2_JboxPrc_ExecName)       '2003.08.18
                    Else
                        MsgBox("情報ＢＯＸが見つからないため「情報ＢＯＸ」が起動できません。" & vbCrLf _
                               & "正しくインストールされているか確認をして下さい。", , "情報ＢＯＸ起動エラー（メイン）")
                    End If
                End If
            Else
                ' The update runs only when no other process containing Jbox in its name is
                ' running, since installing replaces their files; the launcher is started
                ' afterwards in either case.
                If Check_JboxV5Rx_Verup("JboxV5_Ver.txt", CabBase, CabFile, "JboxV", "JboxV51", "JboxV52") = True Then   '' check ver file
                    If Check_JboxV5R2_RunningWild("Jbox") = True Then
                        MsgBox("情報ＢＯＸ関連のプログラムが実行中です。自動更新するためにはWindowsの再起動をして下さい。", , "情報ＢＯＸ自動更新")
                    Else
                        Update_JboxV5Rx_Verup(CabBase, CabFile, "JboxV", "JboxV51", "JboxV52")
                    End If
                End If
                If FileExists1(JboxV5R2_Luncher_ExecName) = True Then
                    System.Diagnostics.Process.Start(JboxV5R2_Luncher_ExecName)          '2003.08.18
                Else
                    MsgBox("情報ＢＯＸ管理システムが見つからないため「情報ＢＯＸ」が起動できません。" & vbCrLf _
                           & "正しくインストールされているか確認をして下さい。", , "情報ＢＯＸ起動エラー（ランチャ）")
                End If
            End If 'Check_JboxV5R2_Running
        End If 'oneFlg

        ' Reached on every path, so the mutex handle is released before the application exits.
        oneMutex.Close()
    End Sub

    ''' <summary>
    ''' Sleeps one second before the exact-name scan, so each call adds that delay to startup.
    ''' </summary>
    Private Function Check_JboxV5R2_Running(ByVal CheckexecProcName As String) As Boolean
        ''2002.04.21
        System.Threading.Thread.Sleep(1000)
        Return Check_JboxV5R2_RunningF(CheckexecProcName)
    End Function

    Private Function Check_JboxV5R2_RunningF(ByVal CheckexecProcName As String) As Boolean
        ''2002.04.21
        Dim processes() As System.Diagnostics.Process
        Dim cntI As Integer
        Dim flg As Boolean

        flg = False
        processes = System.Diagnostics.Process.GetProcesses()        '' 既に稼働中のプロセス？
        For cntI = 0 To processes.Length - 1
            ' Exact, case-sensitive match; the loop does not stop at a hit, and the result is True
            ' if any process matches.
            If CheckexecProcName.Equals(processes(cntI).ProcessName) = True Then
                flg = True
            End If
        Next
        Return flg
    End Function

    Private Function Check_JboxV5R2_RunningWild(ByVal CheckexecProcNameWild As String) As Boolean
        ''2003.10.10
        System.Threading.Thread.Sleep(1000)
        Return Check_JboxV5R2_RunningWildF(CheckexecProcNameWild)
    End Function

    Private Function Check_JboxV5R2_RunningWildF(ByVal CheckexecProcNameWild As String) As Boolean
        ''2003.10.10
        Dim processes() As System.Diagnostics.Process
        Dim cntI As Integer
        Dim flg As Boolean
        Dim StrW As String

        flg = False
        StrW = ""
        processes = System.Diagnostics.Process.GetProcesses()        '' 既に稼働中のプロセス？
        For cntI = 0 To processes.Length - 1
            ''２００４．０７．２２
            StrW = StrW + processes(cntI).ProcessName + vbCrLf
            ' Both sides are upper-cased, making this a case-insensitive substring test:
            ' JboxStartup is skipped, while JboxLunch or JboxV5R2 contain JBOX and set the flag.
            If InStr(processes(cntI).ProcessName.ToUpper, JboxV5R2_Startup_ProcName.ToUpper, CompareMethod.Binary) < 1 Then
                If InStr(processes(cntI).ProcessName.ToUpper, CheckexecProcNameWild.ToUpper, CompareMethod.Binary) > 0 Then
                    flg = True
                End If
            End If
        Next
        Return flg
    End Function

    ''' <summary>
    ''' Returns True when the staging folder holds a cab whose three-digit number is greater than
    ''' the integer on the first line of the version file, and passes back the newest cab's base
    ''' name and file name ByRef; a missing version file leaves the current version at 0.
    ''' </summary>
    Private Function Check_JboxV5Rx_Verup(ByVal VerFile As String, ByRef CabBase As String, ByRef CabFile As String, ByVal CabTop As String, ByVal PathCab As String, ByVal PathExt As String) As Boolean
        ''2002.09.27
        Dim CurrentDir As DirectoryInfo
        Dim Stf As String = ""
        Dim GetFilesArray As FileInfo()
        Dim GetFilea As FileInfo
        Dim PathExtFD As String
        Dim VerFile1 As StreamReader
        Dim VerFileF As String
        Dim VerFileC As String
        Dim VerFileD As String
        Dim VerFileP As String
        Dim VerDirP As String
        Dim VerFileN As Integer = 0
        Dim VerCabN As Integer = 0
        Dim VerCabW As String
        Dim VerCaba As Integer = 1
        Dim VerCabC As String
        Dim PathE As String
        Dim PathD As String

        VerCabW = ""
        VerFileP = ""

        VerFileF = JboxV5Rx_Path_exe & VerFile
        '' 更新元ディスクリプション
        PathE = JboxV5Rx_Path_exe & PathCab

        ''Ver3.50.
        PathD = JboxV5Rx_Path_exe & PathExt
        '' check cab file name
        CabBase = ""
        CabFile = ""

        ' Both the staging and extraction folders are created when absent, so the scan below and
        ' the expand target always have a folder.
        If Directory.Exists(PathE) = False Then
            Directory.CreateDirectory(PathE)
        End If
        If Directory.Exists(PathD) = False Then
            Directory.CreateDirectory(PathD)
        End If
        If FileExists1(VerFileF) = True Then
            VerFile1 = File.OpenText(VerFileF)
            ' Only the first line is read, and it is converted implicitly to an Integer; nothing
            ' in this code writes the file.
            VerFileC = VerFile1.ReadLine
            ''２００４．０７．２７
            VerFileN = VerFileC
            VerFile1.Close()
        End If

        If Directory.Exists(PathE) = True Then
            CurrentDir = New DirectoryInfo(PathE)
            '' check files
            GetFilesArray = CurrentDir.GetFiles()
            For Each GetFilea In GetFilesArray

                ' Accepts only names shaped like JboxV123.cab: 12 characters, the CabTop prefix,
                ' .cab from position 9, and positions 6 to 8 taken as the cab number.
                If GetFilea.Name.Length = 12 Then
                    ''２００４．０３．１６
                    If Mid(GetFilea.Name, 1, CabTop.Length) = CabTop Then
                        If Mid(GetFilea.Name, 9) = ".cab" Then
                            VerCabC = Mid(GetFilea.Name, 6, 3)
                            VerCaba = VerCabC
                            ' Strictly greater than the running maximum, which starts at 0, so a
                            ' cab numbered 000 is never chosen.
                            If VerCaba > VerCabN Then   '' use newest
                                VerCabN = VerCaba
                                CabBase = System.IO.Path.GetFileNameWithoutExtension(GetFilea.Name)
                                CabFile = GetFilea.Name
                            End If
                        End If
                    End If
                End If
            Next GetFilea
            '' 現在のバージョン　＜　変更後バージョン？
            If VerFileN < VerCabN Then
                ' Example: the version file holds 4 and the folder has JboxV003.cab and
                ' JboxV005.cab; VerCabN ends at 5 and 4 < 5, so this returns True with CabFile
                ' JboxV005.cab.
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Takes CabBase and CabFile from the version check. Old .xl_, .gi_ and .xls files are removed
    ''' from the application folder, the cab is expanded into the extraction folder, and
    ''' InstallCopys moves the files found there and then those in a subfolder named after the cab.
    ''' </summary>
    Private Sub Update_JboxV5Rx_Verup(ByVal VerSdir As String, ByVal VerFile As String, ByVal CabTop As String, ByVal PathCab As String, ByVal PathExt As String)
        ''2003.08.18
        Dim CurrentDir As DirectoryInfo
        Dim Stf As String = ""
        Dim GetFilesArray As FileInfo()
        Dim PathExtFD As String
        Dim VerFileD As String
        Dim VerDirP As String
        Dim PathE As String
        Dim PathD As String

        '' 更新元ディスクリプション
        PathE = JboxV5Rx_Path_exe & PathCab

        ''Ver3.50.
        PathD = JboxV5Rx_Path_exe & PathExt

        Call del_files(JboxV5Rx_Path_exe, ".xl_")
        Call del_files(JboxV5Rx_Path_exe, ".gi_")
        Call del_files(JboxV5Rx_Path_exe, ".xls")

        ' Wait is True, so the expand tool finishes before InstallCopys looks for its output; the
        ' hidden window style keeps the console out of view.
        Shell("expand -r """ & PathE & "\" & VerFile & """ -F:*.* """ & PathD & """", AppWinStyle.Hide, True)

        Call InstallCopys(PathD, Stf)
        CurrentDir = New DirectoryInfo(PathD)
        GetFilesArray = CurrentDir.GetFiles()
        PathExtFD = PathD & "\" & System.IO.Path.GetFileNameWithoutExtension(VerFile)
        If Directory.Exists(PathExtFD) = True Then
            Call InstallCopys(PathExtFD, Stf)
            ' A non-recursive Delete succeeds only on an empty folder, which holds when
            ' InstallCopys has moved every file out; short-named files it skips, or any subfolder,
            ' would remain.
            Directory.Delete(PathExtFD)
        End If

        ' Stf is set only by a ".ee_" file. If several exist, the last one installed is the
        ' one started here.
        If Stf.Length > 0 Then
            Process.Start(Stf)
        End If
    End Sub

    ''
    Public Function del_files(ByVal PathD As String, ByVal ExtD As String) As Boolean
        ''2003.08.18
        Dim VerFileD As String
        Dim CurrentDir As DirectoryInfo
        Dim GetFilesArray As FileInfo()
        Dim GetFilea As FileInfo
        Dim Dfile1 As String
        Dim Sfile1 As System.IO.StreamReader
        Dim PathC As String

        ' Returns True whenever the loop completes; delete errors surface as exceptions.
        ' Extensions are compared upper-cased, so .XLS and .xls both match, and names of five
        ' characters or fewer are skipped.
        del_files = True

        CurrentDir = New DirectoryInfo(PathD)          ''2003.08.18
        '' check files
        GetFilesArray = CurrentDir.GetFiles()
        PathC = PathD + "\"
        For Each GetFilea In GetFilesArray
            If GetFilea.Name.Length > 5 Then
                Dfile1 = System.IO.Path.GetFileNameWithoutExtension(GetFilea.Name)
                VerFileD = System.IO.Path.GetExtension(GetFilea.Name)
                If VerFileD.ToUpper = ExtD.ToUpper Then
                    System.IO.File.Delete(PathC + GetFilea.Name)
                End If
            End If
        Next GetFilea

        Exit Function
    End Function

    ''' <summary>
    ''' Moves each file in in_path whose name is longer than five characters to a target chosen by
    ''' its extension. ex_file is set for each .ee_ file to the installed exe path; otherwise it
    ''' keeps the value passed in.
    ''' </summary>
    Public Sub InstallCopys(ByVal in_path As String, ByRef ex_file As String)
        ''2003.08.18
        Dim CurrentDir As DirectoryInfo
        Dim GetFilesArray As FileInfo()
        Dim GetFilea As FileInfo
        Dim Dfile1 As String
        Dim Sfile1 As System.IO.StreamReader
        Dim PathC As String
        Dim VerFileD As String

        CurrentDir = New DirectoryInfo(in_path)          ''2003.08.18
        '' check files
        GetFilesArray = CurrentDir.GetFiles()
        PathC = in_path + "\"
        For Each GetFilea In GetFilesArray
            If GetFilea.Name.Length > 5 Then
                Dfile1 = System.IO.Path.GetFileNameWithoutExtension(GetFilea.Name)
                VerFileD = System.IO.Path.GetExtension(GetFilea.Name)

                Select Case VerFileD
                    Case ".ee_"
                        Call InstallCopy2(PathC + GetFilea.Name, JboxV5Rx_Path_exe, Dfile1, "exe")
                        ex_file = JboxV5Rx_Path_exe & Dfile1 & ".exe"
                    Case ".ex_"
                        Call InstallCopy2(PathC + GetFilea.Name, JboxV5Rx_Path_exe, Dfile1, "exe")
                    Case ".dl_"
                        Call InstallCopy2(PathC + GetFilea.Name, JboxV5Rx_Path_exe, Dfile1, "dll")
                    Case ".xl_"
                        Call InstallCopy3(PathC + GetFilea.Name, JboxV5Rx_Path_exe, Dfile1, "xls")
                    Case ".gi_"
                        Call InstallCopy4(PathC + GetFilea.Name, JboxV5Rx_Path_exe, Dfile1, "gif")
                    Case Else
                        ' GetExtension keeps the leading dot, so any other file keeps its
                        ' extension; for example, readme.txt moves to the application folder as
                        ' readme.txt.
                        Call InstallCopy5(PathC + GetFilea.Name, JboxV5Rx_Path_exe, Dfile1, VerFileD)
                End Select
            End If
        Next GetFilea
        Exit Sub
    End Sub

    Public Sub InstallCopy2(ByVal fn1 As String, ByVal ot_path As String, ByVal fn As String, ByVal ex As String)
        ''2003.08.18
        Dim fn2 As String = ot_path & fn & "." & ex
        ' The running startup exe's own file is written as JboxStartup.eee instead of overwriting
        ' it; any other name keeps its stem, so foo.ex_ becomes foo.exe.
        If (fn + "." + ex).ToUpper = "JboxStartup.exe".ToUpper Then
            fn2 = ot_path & fn & ".eee"
        Else
            fn2 = ot_path & fn & "." & ex
        End If
        ' The old target is deleted first because File.Move fails when the destination exists;
        ' moving rather than copying also empties the source folder.
        If File.Exists(fn2) = True Then
            File.Delete(fn2)
        End If
        File.Move(fn1, fn2)
    End Sub

    Public Sub InstallCopy3(ByVal fn1 As String, ByVal ot_path As String, ByVal fn As String, ByVal ex As String)
        ''2003.08.18
        Dim fn2 As String = ot_path & "..\Data\Xls\" & fn & "." & ex
        ' Spreadsheets go to Data\Xls one level above the application folder, replacing any file
        ' of the same name.
        If File.Exists(fn2) = True Then
            File.Delete(fn2)
        End If
        File.Move(fn1, fn2)
    End Sub

    Public Sub InstallCopy4(ByVal fn1 As String, ByVal ot_path As String, ByVal fn As String, ByVal ex As String)
        ''2003.08.18
        ''Ver1.50.
        Dim fn2 As String = ot_path & "..\Data\" & fn & "." & ex
        ' The first three letters, lower-cased, choose an image subfolder under ..\Data; for
        ' example, J33Top.gi_ goes to ..\Data\Image001\J33Top.gif, and any other prefix goes to
        ' ..\Data itself.
        Dim fn3 As String = Mid(fn, 1, 3).ToLower
        If fn3 = "j33" Then
            fn2 = ot_path & "..\Data\Image001\" & fn & "." & ex
        ElseIf fn3 = "syo" Then
            fn2 = ot_path & "..\Data\Image002\" & fn & "." & ex
        ElseIf fn3 = "j38" Then
            fn2 = ot_path & "..\Data\Image003\" & fn & "." & ex
        ElseIf fn3 = "j16" Then
            fn2 = ot_path & "..\Data\Image005\" & fn & "." & ex
        ElseIf fn3 = "sel" Then
            fn2 = ot_path & "..\Data\Image006\" & fn & "." & ex
        End If
        If File.Exists(fn2) = True Then
            File.Delete(fn2)
        End If
        File.Move(fn1, fn2)
    End Sub

    Public Sub InstallCopy5(ByVal fn1 As String, ByVal ot_path As String, ByVal fn As String, ByVal ex As String)
        ''2003.08.18
        Dim fn2 As String = ot_path & fn & "." & ex
        ' Here ex already includes its dot, so fn + ex is compared, and an uncompressed
        ' JboxStartup.exe is renamed to .eee just as in InstallCopy2.
        If (fn + ex).ToUpper = "JboxStartup.exe".ToUpper Then
            fn2 = ot_path & fn & ".eee"
        Else
            fn2 = ot_path & fn & ex
        End If
        If File.Exists(fn2) = True Then
            File.Delete(fn2)
        End If
        File.Move(fn1, fn2)
    End Sub

    ''' <summary>
    ''' Prefixes the startup folder unless fn already starts with it. With startup C:\J (PathC is
    ''' C:\J\, length 5), JboxLunch.exe becomes C:\J\JboxLunch.exe, while C:\J\JboxLunch.exe stays
    ''' as it is, so the Load handler's full paths pass through unchanged.
    ''' </summary>
    Private Function FileExists1(ByVal fn As String) As Boolean
        ''Ver1.51 2003.10.21
        ''ファイル名にカレントディレクトリ名を挿入する。
        Dim FileName1 As String
        Dim LenC As Integer
        Dim PathC As String
        PathC = System.Windows.Forms.Application.StartupPath & "\"
        LenC = PathC.Length
        FileName1 = fn
        If fn.Length < LenC Then
            FileName1 = PathC & fn
        Else
            If Mid(fn, 1, LenC) <> PathC Then
                FileName1 = PathC & fn
            End If
        End If
        Return File.Exists(FileName1)
    End Function

    ''' <summary>
    ''' Applies the same path rule as FileExists1 and then starts the resulting file.
    ''' </summary>
    Private Sub ProcessStart1(ByVal fn As String)
        ''Ver1.51 2003.10.21
        ''ファイル名にカレントディレクトリ名を挿入する。
        Dim FileName1 As String
        Dim LenC As Integer
        Dim PathC As String
        PathC = System.Windows.Forms.Application.StartupPath & "\"
        LenC = PathC.Length
        FileName1 = fn
        If fn.Length < LenC Then
            FileName1 = PathC & fn
        Else
            If Mid(fn, 1, LenC) <> PathC Then
                FileName1 = PathC & fn
            End If
        End If
        Process.Start(FileName1)
    End Sub

#End Region
End Class
