Imports System.IO

Partial Public Class JboxStartup
    ''' <summary>
    ''' Runs once when the form is shown: it checks a named mutex, then either starts the main
    ''' process (when the launcher is already running) or checks a CAB folder for a newer build,
    ''' installs it if no related process is running, and starts the launcher before the application
    ''' exits. The executable-name fields start as bare file names, and the Shown handler rewrites
    ''' two of them into full paths under the startup folder before any check or launch uses them.
    ''' Process detection goes through GetProcessesList, which falls back from Process.GetProcesses
    ''' to parsing tasklist output and remembers that choice in a shared flag. The seven DbSync4
    ''' file-name fields are filled only by ResetCheckDBSyncTest.
    ''' </summary>
    Private JboxV5R2_Startup_ProcName As String = "JboxStartup"
    Private JboxV5R2_JboxPrc_ProcName As String = "JboxV5R2"
    Private JboxV5R2_Luncher_ProcName As String = "JboxLunch"
    ''' <summary>
    ''' The startup name keeps its bare form because Init2 prefixes the folder itself; the other two
    ''' become absolute in the Shown handler.
    ''' </summary>
    Private JboxV5R2_Startup_ExecName As String = JboxV5R2_Startup_ProcName + ".exe"
    Private JboxV5R2_JboxPrc_ExecName As String = JboxV5R2_JboxPrc_ProcName + ".exe"
    Private JboxV5R2_Luncher_ExecName As String = JboxV5R2_Luncher_ProcName + ".exe"

    Private Sub Init2()
        JboxV5Rx_Path_exe = Application.StartupPath
        ' Reads the version resource of this startup executable from the startup folder, so the
        ' label shows the build actually on disk.
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(JboxV5Rx_Path_exe + "\" + JboxV5R2_Startup_ExecName)
        l_version.Text = _
            "情報BOX V" + fvi.ProductMajorPart.ToString() + "R" + _
                      fvi.ProductMinorPart.ToString() + "." + _
                      fvi.ProductBuildPart.ToString() + "." + _
                      fvi.ProductPrivatePart.ToString()
    End Sub

    Public Shared Sub Main()
        Application.Run(New JboxStartup)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Init2 must run after InitializeComponent because it writes to l_version and sets the
        ' folder path that the Shown handler later prefixes onto the executable names.
        Init2()
    End Sub

    Private JboxV5Rx_Path_exe As String = ""

    Dim fn_rslt0 As String = ""
    Dim fn_fnsh0 As String = ""
    Dim fn_strt1 As String = ""
    Dim fn_step1 As String = ""
    Dim fn_cncl1 As String = ""
    Dim fn_rslt1 As String = ""
    Dim fn_fnsh1 As String = ""

    ''' <summary>
    ''' Handles Shown rather than Load, so the form already exists on screen while the synchronous
    ''' checks and sleeps below run; DoEvents calls repaint the guide label between steps.
    ''' </summary>
    Private Sub JboxStartup_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Shown
        l_main.Text = "情報BOX運行管理プログラム"
        Me.Show()

        ' After these two lines FileExists1 finds each name already starting with the startup
        ' folder and checks it unchanged.
        JboxV5R2_JboxPrc_ExecName = JboxV5Rx_Path_exe + "\" + JboxV5R2_JboxPrc_ExecName
        JboxV5R2_Luncher_ExecName = JboxV5Rx_Path_exe + "\" + JboxV5R2_Luncher_ExecName
        System.Windows.Forms.Application.DoEvents()

        JboxStartup_Load2()

        ' Exits once the whole sequence has finished, so the form only lives as long as one launch
        ' attempt.
        System.Windows.Forms.Application.Exit()

    End Sub
    Private Sub JboxStartup_Load2()
        Dim CabBase As String = ""
        Dim CabFile As String = ""
        Dim createdNew As Boolean
        ' The mutex is requested with initial ownership; createdNew comes back False when another
        ' instance already holds this name, and in that case nothing below runs except closing the
        ' handle.
        Static ThisAppMutex As New System.Threading.Mutex(True, "JboxStart_XXXX", createdNew)

        l_Guide.Text = "起動状態の確認中です。"
        System.Windows.Forms.Application.DoEvents()
        If createdNew Then
            ' Stale DbSync4 marker files are cleared only by the single running instance, before
            ' any process is started.
            ResetCheckDBSyncTest()
            ' When the launcher is already up, only the main process is started, and only if it is
            ' not yet running; no version check happens on this path.
            If Check_JboxV5R2_Running(JboxV5R2_Luncher_ProcName) Then
                If Not Check_JboxV5R2_Running(JboxV5R2_JboxPrc_ProcName) Then
                    If FileExists1(JboxV5R2_JboxPrc_ExecName) Then
                        l_Guide.Text = "情報ＢＯＸを起動しています。"
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(100)

                        Process.Start(JboxV5R2_JboxPrc_ExecName)

                    Else
                        MsgBox("情報ＢＯＸが見つからないため「情報ＢＯＸ」が起動できません。" + vbCrLf + _
                                "正しくインストールされているか確認をして下さい。", , "情報ＢＯＸ起動エラー（メイン）")
                    End If
                End If
            Else
                ' Sampled before the update decision: any process whose name contains "Jbox",
                ' apart from this startup program, makes the update be skipped, because the files
                ' it would replace may be in use.
                Dim chk_F As Boolean = Check_JboxV5R2_RunningWild("Jbox")

                l_Guide.Text = "バージョンアップの確認中です。"
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(100)
                ' Returns True only when the CAB folder holds a numbered CAB higher than the
                ' number in the version file, and fills CabBase and CabFile with that CAB's names.
                If Check_JboxV5Rx_Verup("JboxV5_Ver.txt", CabBase, CabFile, "JboxV", "JboxV51") Then
                    If chk_F Then
                        MsgBox("情報ＢＯＸ関連のプログラムが実行中です。更新するためにWindowsの再起動が必要です。" + vbCrLf + _
                        "今回はバージョンアップせずに情報ＢＯＸを利用します。", , "情報ＢＯＸ自動更新")
                    Else
                        l_Guide.Text = "バージョンアップを実行です。"
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(100)
                        ' CabFile names the CAB to expand from the JboxV51 folder, and JboxV52 is
                        ' used as the scratch folder it is extracted into.
                        Update_JboxV5Rx_Verup(CabBase, CabFile, "JboxV", "JboxV51", "JboxV52")
                    End If
                End If
                ' The launcher is started whether or not an update was found, skipped or
                ' installed.
                If FileExists1(JboxV5R2_Luncher_ExecName) Then
                    l_Guide.Text = "情報ＢＯＸランチャを起動しています。"
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(500)

                    Process.Start(JboxV5R2_Luncher_ExecName)

                Else
                    MsgBox("情報ＢＯＸ管理システムが見つからないため「情報ＢＯＸ」が起動できません。" + vbCrLf + _
                            "正しくインストールされているか確認をして下さい。", , "情報ＢＯＸ起動エラー（ランチャ）")
                End If
            End If
        End If

        ' Closing the handle lets a later run create the mutex fresh.
        ThisAppMutex.Close()

    End Sub
    ''' <summary>
    ''' Builds the seven marker paths under the startup folder into the shared fields and deletes
    ''' whichever of them exist; absent files are simply passed over.
    ''' </summary>
    Private Sub ResetCheckDBSyncTest()
        fn_rslt0 = Application.StartupPath & "\" & "DbSync4_test_rslt0.txt"
        fn_fnsh0 = Application.StartupPath & "\" & "DbSync4_test_fnsh0.txt"
        fn_strt1 = Application.StartupPath & "\" & "DbSync4_test_strt1.txt"
        fn_step1 = Application.StartupPath & "\" & "DbSync4_test_step1.txt"
        fn_cncl1 = Application.StartupPath & "\" & "DbSync4_test_cncl1.txt"
        fn_rslt1 = Application.StartupPath & "\" & "DbSync4_test_rslt1.txt"
        fn_fnsh1 = Application.StartupPath & "\" & "DbSync4_test_fnsh1.txt"
        If File.Exists(fn_rslt0) Then File.Delete(fn_rslt0)
        If File.Exists(fn_fnsh0) Then File.Delete(fn_fnsh0)
        If File.Exists(fn_strt1) Then File.Delete(fn_strt1)
        If File.Exists(fn_step1) Then File.Delete(fn_step1)
        If File.Exists(fn_cncl1) Then File.Delete(fn_cncl1)
        If File.Exists(fn_rslt1) Then File.Delete(fn_rslt1)
        If File.Exists(fn_fnsh1) Then File.Delete(fn_fnsh1)
    End Sub

    Private Function Check_JboxV5R2_Running(ByVal CheckexecProcName As String) As Boolean
        ' Waits one second before sampling, so every check through this wrapper costs at least
        ' that long.
        System.Threading.Thread.Sleep(1000)
        Check_JboxV5R2_Running = Check_JboxV5R2_RunningF(CheckexecProcName)
    End Function
    ''' <summary>
    ''' Exact, case-sensitive match against process names without extension; the loop keeps scanning
    ''' after a hit, and the result is True if any entry matched.
    ''' </summary>
    Private Function Check_JboxV5R2_RunningF(ByVal CheckexecProcName As String) As Boolean
        Check_JboxV5R2_RunningF = False

        Dim i As Integer
        Dim ProcessesList As String()
        ProcessesList = GetProcessesList()
        For i = 0 To ProcessesList.Length - 1
            If CheckexecProcName.Equals(ProcessesList(i)) Then
                Check_JboxV5R2_RunningF = True
            End If
        Next

    End Function
    Private Function Check_JboxV5R2_RunningWild(ByVal CheckexecProcNameWild As String) As Boolean
        System.Threading.Thread.Sleep(1000)
        Check_JboxV5R2_RunningWild = Check_JboxV5R2_RunningWildF(CheckexecProcNameWild)
    End Function
    ''' <summary>
    ''' Case-insensitive substring match that first excludes any name containing "JboxStartup"; for
    ''' example "JboxV5R2" and "jboxlunch" match "Jbox", while this startup process itself never
    ''' does.
    ''' </summary>
    Private Function Check_JboxV5R2_RunningWildF(ByVal CheckexecProcNameWild As String) As Boolean
        Check_JboxV5R2_RunningWildF = False

        Dim ProcessesList As String()
        Dim st As String = ""

        ProcessesList = GetProcessesList()
        Dim i As Integer
        For i = 0 To ProcessesList.Length - 1
            st = st + ProcessesList(i) + vbCrLf
            If InStr(ProcessesList(i).ToUpper, JboxV5R2_Startup_ProcName.ToUpper) < 1 Then
                If InStr(ProcessesList(i).ToUpper, CheckexecProcNameWild.ToUpper) > 0 Then
                    Check_JboxV5R2_RunningWildF = True
                End If
            End If
        Next

    End Function

    '起動したシステムのVerアップを確認する
    Private Function Check_JboxV5Rx_Verup(ByVal VerFile As String, ByRef CabBase As String, ByRef CabFile As String, _
                                           ByVal CabTop As String, ByVal PathCab As String) As Boolean

        '２：ＣＡＢが複数あった場合にＶｅｒの一番古いものを選択する。
        '３：ＣＡＢがないか下位ＶｅｒのＣＡＢしかない場合は終了する。
        Dim di As DirectoryInfo
        Dim Stf As String = ""
        Dim fiAll As FileInfo()
        Dim fi As FileInfo
        Dim VerFileF As String
        Dim PathCabF As String

        Dim Infile As StreamReader
        Dim ReadLineF As String

        Dim CabNumS As Integer = 0 ' 次期Cabのバージョン(数字なし)

        Dim CabNum As Integer = 0 ' 次期Cabのバージョン(数字なし
        Dim BaseNum As Integer = 1          ' Cabの長さ数字 001 or 23

        Dim CabVerS As String = ""
        Dim CabVerF As String = ""

        ' Both paths are relative to the startup folder, e.g. JboxV5_Ver.txt and the JboxV51 CAB
        ' folder.
        VerFileF = Application.StartupPath + "\" + VerFile
        PathCabF = Application.StartupPath + "\" + PathCab

        ' Cleared first so the caller sees empty names when no CAB qualifies.
        CabBase = ""
        CabFile = ""

        '3:ＣＡＢディレクトリの存在をチェックする
        If Not Directory.Exists(PathCabF) Then
            ' Creating the folder when missing makes the Exists check below always pass, so an
            ' empty folder simply yields False.
            Directory.CreateDirectory(PathCabF)
        End If
        '----   現在のVerを求める   ----
        If FileExists1(VerFileF) Then
            '１：Ｖｅｒファイルから更新するＣＡＢのバージョンを確認する
            Infile = File.OpenText(VerFileF)
            ' Only the first line is read and it must hold an integer, or CInt throws; with no
            ' version file CabNumS stays 0 and any numbered CAB counts as newer.
            ReadLineF = Infile.ReadLine
            CabNumS = CInt(ReadLineF)
            Infile.Close()
        End If
        '----   CAB名の一覧から  ----
        If Directory.Exists(PathCabF) Then
            '   ＣＡＢファイルの数だけ繰り返して, 処理する
            di = New System.IO.DirectoryInfo(PathCabF)
            'ディレクトリ以下のファイルを列挙する
            fiAll = di.GetFiles()

            ' A qualifying name is exactly 12 characters, starts with CabTop and ends in ".cab"
            ' from position 9, with characters 6 to 8 parsed as the number; e.g. "JboxV005.cab"
            ' gives 5. The highest number wins, and on a tie the first one listed is kept.
            For Each fi In fiAll
                If fi.Name.Length = 12 Then
                    If Mid(fi.Name, 1, CabTop.Length) = CabTop Then
                        If Mid(fi.Name, 9) = ".cab" Then
                            BaseNum = CInt(Mid(fi.Name, 6, 3))
                            If BaseNum > CabNum Then
                                CabNum = BaseNum
                                CabBase = Path.GetFileNameWithoutExtension(fi.Name)
                                CabFile = fi.Name
                            End If
                        End If
                    End If
                End If
            Next
            ' Example: version file "4" and best CAB 005 gives 4 < 5, so an update is reported; a
            ' version of 5 or more gives False.
            If CabNumS < CabNum Then
                Return True
            End If
        End If

        '上のフォルダは現在のバージョンより大きいフォルダが存在しない時の処理
        Return False
    End Function

    '起動したシステムのVerアップ
    Private Sub Update_JboxV5Rx_Verup(ByVal VerSdir As String, ByVal VerFile As String, _
                                           ByVal CabTop As String, ByVal PathCab As String, ByVal PathExt As String)
        '１：バックアップの名前を決める(確率的に考えているのでバックアップのダブリはない)
        '２：現在のルートディレクトリをバックアップする
        '３：ルートディレクトリを削除する
        '４：更新ＣＡＢファイルを開いてルートにコピーする
        '５：JboxV5_Ver.txtを読んで大きい場合バージョンアップする
        Dim di As DirectoryInfo
        Dim Stf As String = ""
        Dim fiAll As FileInfo()
        Dim PathExeParent As String = ""

        Dim PathCabF As String
        Dim PathExtF As String
        Dim PathExtFD As String

        PathExeParent = Path.GetDirectoryName(System.Windows.Forms.Application.StartupPath)
        PathCabF = JboxV5Rx_Path_exe + "\" + PathCab
        PathExtF = JboxV5Rx_Path_exe + "\" + PathExt

        ' Existing sheet, image and packed-sheet files in the executable folder are removed before
        ' the new package is moved in.
        Call del_files(JboxV5Rx_Path_exe, ".xl_")
        Call del_files(JboxV5Rx_Path_exe, ".gi_")
        Call del_files(JboxV5Rx_Path_exe, ".xls")

        ' The scratch folder is removed and recreated through cmd so each update starts empty;
        ' failures of either command are swallowed.
        Call del_dir(PathExtF)
        Call mak_dir(PathExtF)

        ' expand extracts every file from the chosen CAB into the scratch folder, and Shell waits
        ' for it to finish before the install step reads the folder.
        Shell("expand -r " + """" + PathCabF + "\" + VerFile + """" + " -F:*.* " + """" + PathExtF + """", AppWinStyle.Hide, True)
        '----   現在のVer   ----
        Call InstallCopys(PathExtF, Stf)
        '----  現在のフォルダからCABVerの一覧を求める   ----
        di = New System.IO.DirectoryInfo(PathExtF)
        'ディレクトリ以下のファイルを列挙する
        fiAll = di.GetFiles()
        ' A CAB may instead carry its files in a subfolder named after the CAB, which is installed
        ' the same way and then deleted; that non-recursive delete succeeds only if the moves left
        ' it empty.
        PathExtFD = PathExtF + "\" + Path.GetFileNameWithoutExtension(VerFile)

        If Directory.Exists(PathExtFD) Then
            '   更新するためのCABは下位ディレクトリに存在する
            Call InstallCopys(PathExtFD, Stf)
            Directory.Delete(PathExtFD)
        End If

        ' The executable delivered as ".ee_" is started once installation is done.
        If Stf.Length > 0 Then
            System.Diagnostics.Process.Start(Stf)
        End If
    End Sub
    ''' <summary>
    ''' Deletes the files in PathD whose extension equals ExtD, ignoring case; names of five
    ''' characters or fewer, such as "a.xls", are left alone. Returns True whenever it completes.
    ''' </summary>
    Public Function del_files(ByVal PathD As String, ByVal ExtD As String) As Boolean
        '--- for all files ---
        Dim FileName As String
        Dim di As DirectoryInfo
        Dim fiAll As FileInfo()
        Dim fi As FileInfo
        Dim PathExtFD As String
        Dim MainName As String
        Dim ExtendsName As String

        del_files = True
        di = New System.IO.DirectoryInfo(PathD)
        'ディレクトリ以下のファイルを列挙する
        fiAll = di.GetFiles()
        PathExtFD = PathD & "\"

        For Each fi In fiAll
            If fi.Name.Length > 5 Then
                MainName = Path.GetFileNameWithoutExtension(fi.Name)
                ExtendsName = Path.GetExtension(fi.Name)
                If ExtendsName.ToUpper = ExtD.ToUpper Then
                    File.Delete(PathExtFD & fi.Name)
                End If
            End If
        Next
    End Function
    Private Sub del_dir(ByVal DirName As String)
        Try
            ' Wait is True, so the folder is gone before mak_dir runs.
            Shell("cmd /c rmdir /S /Q " & """" & DirName & """", AppWinStyle.Hide, True)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub mak_dir(ByVal DirName As String)
        Try
            Shell("cmd /c mkdir       " & """" & DirName & """", AppWinStyle.Hide, True)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Moves every file in in_path, not just copies it, into the executable folder or a Data
    ''' subfolder chosen by its packed extension, and leaves the source folder empty of files. The
    ''' ex_file guard means callers must pass a non-Nothing string.
    ''' </summary>
    Public Sub InstallCopys(ByVal in_path As String, ByRef ex_file As String)
        '１：フォルダの一覧にしたがって頭につけているコードによって名前を変えてコピーする。
        '１＿１：拡張子毎にフォルダを作ってコピーする
        '１＿２：exeにコピーする
        '１＿３：dllにコピーする

        Dim di As DirectoryInfo
        Dim ExtendsName As String
        Dim fiAll As FileInfo()
        Dim fi As FileInfo
        Dim PathFrom As String
        Dim MainName As String
        If Not ex_file Is Nothing And _
                 in_path.Length > 0 Then


            di = New System.IO.DirectoryInfo(in_path)
            'ディレクトリ以下のファイルを列挙する
            fiAll = di.GetFiles()
            PathFrom = in_path & "\"

            For Each fi In fiAll
                If fi.Name.Length > 5 Then
                    MainName = Path.GetFileNameWithoutExtension(fi.Name)
                    ExtendsName = Path.GetExtension(fi.Name)
                    ' Matching is case-sensitive, so e.g. ".EE_" falls to the Case Else branch and
                    ' keeps its extension.
                    Select Case ExtendsName
                        Case ".ee_"
                            Call InstallCopy2(PathFrom & fi.Name, JboxV5Rx_Path_exe & "\", MainName, "exe")
                            ' Only ".ee_" files report their path back; if several exist, the last
                            ' one listed wins.
                            ex_file = JboxV5Rx_Path_exe & "\" & MainName & ".exe"
                        Case ".ex_"
                            Call InstallCopy2(PathFrom & fi.Name, JboxV5Rx_Path_exe & "\", MainName, "exe")
                        Case ".dl_"
                            Call InstallCopy2(PathFrom & fi.Name, JboxV5Rx_Path_exe & "\", MainName, "dll")
                        Case ".xl_"
                            Call InstallCopy3(PathFrom & fi.Name, JboxV5Rx_Path_exe & "\", MainName, "xls")
                        Case ".gi_"
                            Call InstallCopy4(PathFrom & fi.Name, JboxV5Rx_Path_exe & "\", MainName, "gif")
                        Case Else
                            Call InstallCopy5(PathFrom & fi.Name, JboxV5Rx_Path_exe & "\", MainName, ExtendsName)
                    End Select
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Restores the real extension, except that a new JboxStartup.exe is written as JboxStartup.eee
    ''' so the running startup executable is not overwritten.
    ''' </summary>
    Public Sub InstallCopy2(ByVal fn1 As String, ByVal ot_path As String, _
                  ByVal fn As String, ByVal ex As String)
        Dim fn2 As String = ot_path & fn & "." & ex
        If ((fn & "." & ex).ToUpper = "JboxStartup.exe".ToUpper) Then
            fn2 = ot_path & fn & ".eee"
        Else
            fn2 = ot_path & fn & "." & ex
        End If
        ' The existing target is deleted first because File.Move fails when the destination
        ' already exists.
        If File.Exists(fn2) Then
            File.Delete(fn2)
        End If
        File.Move(fn1, fn2)
    End Sub
    Public Sub InstallCopy3(ByVal fn1 As String, ByVal ot_path As String, _
                    ByVal fn As String, ByVal ex As String)
        Dim fn2 As String
        ' Sheets go to Data\Xls, one level above the executable folder.
        fn2 = ot_path & "..\Data\Xls\" & fn & "." & ex
        If File.Exists(fn2) Then
            File.Delete(fn2)
        End If
        File.Move(fn1, fn2)
    End Sub
    Public Sub InstallCopy4(ByVal fn1 As String, ByVal ot_path As String, _
                  ByVal fn As String, ByVal ex As String)
        Dim fn2 As String
        Dim FnCat As String
        fn2 = ot_path & "..\Data\" & fn & "." & ex
        ' Images are routed by the first three letters of the name, lowercased; e.g. "J33top"
        ' lands in Data\Image001, and an unlisted prefix stays in Data itself.
        FnCat = Mid(fn, 1, 3).ToLower

        Select Case FnCat
            Case "j33"
                fn2 = ot_path & "..\Data\Image001\" & fn & "." & ex
            Case "syo"
                fn2 = ot_path & "..\Data\Image002\" & fn & "." & ex
            Case "j38"
                fn2 = ot_path & "..\Data\Image003\" & fn & "." & ex
            Case "j16"
                fn2 = ot_path & "..\Data\Image005\" & fn & "." & ex
            Case "sel"
                fn2 = ot_path & "..\Data\Image006\" & fn & "." & ex
        End Select
        If File.Exists(fn2) Then
            File.Delete(fn2)
        End If
        File.Move(fn1, fn2)
    End Sub
    Public Sub InstallCopy5(ByVal fn1 As String, ByVal ot_path As String, _
                  ByVal fn As String, ByVal ex As String)
        ' Here ex already carries its dot from Path.GetExtension, so the target is fn & ex; the
        ' initial value is replaced on both branches.
        Dim fn2 As String = ot_path & fn & "." & ex
        If ((fn & ex).ToUpper = "JboxStartup.exe".ToUpper) Then
            fn2 = ot_path & fn & ".eee"
        Else
            fn2 = ot_path & fn & ex
        End If
        If File.Exists(fn2) Then
            File.Delete(fn2)
        End If
        File.Move(fn1, fn2)
    End Sub

    ''' <summary>
    ''' Prefixes the startup folder unless fn already begins with it; e.g. "JboxLunch.exe" is
    ''' checked as the startup folder plus "\JboxLunch.exe", while a path from the Shown handler is
    ''' used as is.
    ''' </summary>
    Private Function FileExists1(ByVal fn As String) As Boolean
        Dim BaseFname As String
        Dim BaseLng As Integer
        Dim FFname As String

        BaseFname = Application.StartupPath + "\"
        BaseLng = BaseFname.Length

        FFname = fn
        If fn.Length < BaseLng Then
            FFname = BaseFname + fn
        Else
            If Mid(fn, 1, BaseLng) <> BaseFname Then
                FFname = BaseFname + fn
            End If
        End If

        FileExists1 = File.Exists(FFname)

    End Function
    ''' <summary>
    ''' Resolves the name exactly as FileExists1 does before starting it.
    ''' </summary>
    Private Sub ProcessStart1(ByVal fn As String)
        Dim BaseFname As String
        Dim BaseLng As Integer
        Dim FFname As String

        BaseFname = Application.StartupPath + "\"
        BaseLng = BaseFname.Length

        FFname = fn
        If fn.Length < BaseLng Then
            FFname = BaseFname + fn
        Else
            If Mid(fn, 1, BaseLng) <> BaseFname Then
                FFname = BaseFname + fn
            End If
        End If

        Process.Start(FFname)
    End Sub


    ''' <summary>
    ''' Set once Process.GetProcesses throws; from then on every listing in this instance goes
    ''' straight to tasklist.
    ''' </summary>
    Private PerfomaceCountCannotuse As Boolean = False
    Public Function GetProcessesList() As String()

        Dim aRtn As String() = New String() {}

        If Not PerfomaceCountCannotuse Then
            aRtn = GetProcessesList1()
        End If
        ' An empty list, whether from the flag or from a failure before any name was added, falls
        ' back to tasklist.
        If aRtn.Length < 1 Then
            aRtn = GetProcessesList2()
        End If

        Return aRtn

    End Function
    Private Function GetProcessesList1() As String()

        Dim aList As New System.Collections.ArrayList
        Dim i As Integer
        Try

            Dim ps As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcesses

            For i = 0 To ps.Length - 1

                aList.Add(ps(i).ProcessName)

            Next

        Catch ex As Exception
            ' Names gathered before the exception are still returned, and a non-empty partial list
            ' is used as the result.
            PerfomaceCountCannotuse = True
        End Try

        Return CType(aList.ToArray(GetType(String)), String())

    End Function
    ''' <summary>
    ''' Runs tasklist with its output redirected, waits for it to exit, and turns each line into the
    ''' text before its first dot.
    ''' </summary>
    Private Function GetProcessesList2() As String()

        Dim tomSNDP As New System.Diagnostics.Process
        Dim tomStr As String
        Dim ln As String
        Dim strList As String()
        Dim lnList As String()

        Dim alist As New System.Collections.ArrayList

        tomSNDP.StartInfo.FileName = "tasklist.exe"
        tomSNDP.StartInfo.Arguments = ""
        tomSNDP.StartInfo.CreateNoWindow = True
        tomSNDP.StartInfo.UseShellExecute = False
        tomSNDP.StartInfo.RedirectStandardOutput = True
        tomSNDP.StartInfo.RedirectStandardInput = True
        tomSNDP.Start()

        Dim tomSW As System.IO.StreamWriter = tomSNDP.StandardInput
        tomSW.Write("")
        tomStr = tomSNDP.StandardOutput.ReadToEnd()
        tomSNDP.WaitForExit()
        tomSNDP.Dispose()

        ' Splitting on CR leaves each line's LF at the front, which TrimStart removes;
        ' "JboxLunch.exe   1234 Console" becomes "JboxLunch". Header and blank lines also become
        ' entries, which the exact and substring checks pass over unless they happen to contain
        ' the searched name.
        strList = tomStr.Split(Chr(&HD))
        For Each ln In strList

            ln = ln.TrimStart
            lnList = ln.Split("."c)
            alist.Add(lnList(0))

        Next

        Return CType(alist.ToArray(GetType(String)), String())

    End Function

End Class
