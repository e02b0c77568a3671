' Runs as a mostly hidden Windows Forms companion that launches the main program, edits launcher
' settings, and drives timed maintenance jobs. The constructor calls Init2, which loads the
' configuration, takes a named mutex to detect a second launcher instance, and fills the check
' boxes before Init_fin is set, so setting them does not save or prompt. Form1_Load then either
' launches the main program and disposes itself, or stays resident. Timer1 drives TimerTickUP,
' whose counter TimeN cycles and fires backup, copy, update and sync jobs at fixed counts. Every
' program path goes through FileExists1 and ProcessStart1, which resolve names against the startup
' folder.
Option Explicit On

Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Diagnostics

''' <summary>
''' Closing is cancelled unless bColseFlag is set, so the window only hides; the real exit paths are
''' ExitLuncher and the session-end message caught in WndProc.
''' </summary>
Public Class JboxLunch

    <STAThread()> Public Shared Sub Main()
        Application.Run(New JboxLunch())
    End Sub

    ''' <summary>
    ''' Stays False while Init2 runs Setup_Form, so the CheckedChanged handlers skip saving and
    ''' messages while the form is filled from the loaded settings.
    ''' </summary>
    Private Init_fin As Boolean = False
    ''' <summary>
    ''' Compared against each incoming window message in WndProc to detect that the session is
    ''' ending.
    ''' </summary>
    Private Shared WM_QUERYENDSESSION As Integer = &H11
    ''' <summary>
    ''' A bare file name, resolved under the startup folder by FileExists1 and ProcessStart1; it is
    ''' used by the periodic sync, the test button and CheckDBSyncTest.
    ''' </summary>
    Public JboxV5R2_ExecSync_m30 As String = "ZenviVex.exe"
    ''' <summary>
    ''' Gate checked by both Closing handlers: while False a close request only minimizes and hides
    ''' the window. ExitLuncher and WndProc set it to let the close finish.
    ''' </summary>
    Private bColseFlag As Boolean
    ''' <summary>
    ''' Cleared by Check_Backup when a backup of today or later is found; while True, the backup
    ''' step in TimerTickUP may launch the backup program.
    ''' </summary>
    Private BackupTodayFlag As Boolean = True
    ''' <summary>
    ''' Tick counter for TimerTickUP, runs 0 to TimeTck2 and then wraps to 0, so one cycle is 1801
    ''' ticks.
    ''' </summary>
    Private TimeN As Long = 0           ' 現在の回数
    Private TimeTck2 As Long = (30 * 60) ' 秒数 / 2(分)
    ''' <summary>
    ''' The targets below are compared with TimeN for equality, so each job fires once per cycle;
    ''' TimeStrt and TimeUpd2 are both 60, so the startup copy and the main-program update launch on
    ''' the same tick.
    ''' </summary>
    Private TimeStrt As Long = 60       ' 秒数
    Private TimeBack As Long = (3 * 60) ' 秒数
    Private TimeCopy As Long = 540      ' 秒数
    Private TimeUpd1 As Long = (5 * 60) ' 秒数
    Private TimeUpd2 As Long = 60       ' 秒数
    ''' <summary>
    ''' TimeN Mod TimeSync_Tck; it equals TimeSync_m30 (120) at TimeN 120, 420, 720, 1020, 1320 and
    ''' 1620, six sync launches per cycle.
    ''' </summary>
    Private TimeSync_N As Long = 0
    Private TimeSync_Tck As Long = (5 * 60)
    Private TimeSync_m30 As Long = (2 * 60)

    ''' <summary>
    ''' Guards TimerTickUP against re-entry, since it can be reached from both Timer1 and the test
    ''' button; the Finally clears it even if a step throws.
    ''' </summary>
    Private TimerActive As Boolean = False

    ''' <summary>
    ''' File names of the CheckDBSyncTest handshake, set on each call from the startup folder.
    ''' </summary>
    Private fn_strt1 As String = ""
    Private fn_step1 As String = ""
    Private fn_step2 As String = ""
    Private fn_fnsh1 As String = ""

    ''' <summary>
    ''' Initialised to True and not read in the code shown here.
    ''' </summary>
    Private WinCapOpen As Boolean = True

    ''' <summary>
    ''' True means no other handle to the named mutex exists; launch paths use this to avoid
    ''' starting the main program twice, and ExitLuncher uses it to refuse to quit.
    ''' </summary>
    Private Function Check_JboxV5R2_NotExec() As Boolean
        Dim createdNew As Boolean
        Static muCheck As System.Threading.Mutex
        ' createdNew is True only if no handle to this name is open anywhere. The lock is released
        ' and the handle closed at once, so this check never keeps the name alive itself.
        muCheck = New System.Threading.Mutex(True, "Jbox_XXXX", createdNew)
        Check_JboxV5R2_NotExec = createdNew

        'ミューテックスのロックを解放
        If createdNew Then muCheck.ReleaseMutex()
        muCheck.Close()
    End Function 'Check_JboxV5R2_NotExec

    ''' <summary>
    ''' Copies the loaded settings into the check boxes. Most flags only set Checked when the value
    ''' is 1 and leave the designer default otherwise; the two version-up boxes are set both ways.
    ''' It runs before Init_fin is True, so the handlers save nothing here.
    ''' </summary>
    Private Sub Setup_Form()

        If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoRun = 1 Then
            cb_JboxV5R2_AutoRun.Checked = True
        End If
        If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackup = 1 Then
            cb_JboxV5R2AutoBackup.Checked = True
        End If
        If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackupCopy = 1 Then
            cb_JboxV5R2AutoBackupCopy.Checked = True
            ' Enables the path box only when backup copy is on; the other state comes from the
            ' copy check box handler.
            i_BackUpPath.Enabled = True
        End If
        If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 1 Then
            cb_JboxV5R2AutoBackupCopyDel.Checked = True
        End If
        i_BackUpPath.Text = JboxV5R2_ConfigIO.LunchVar.Path_JboxV5R2_AutoBackup

        If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 1 Then
            cb_JboxV5R2AutoVersionUp_Lunch.Checked = True
        Else
            cb_JboxV5R2AutoVersionUp_Lunch.Checked = False
        End If
        If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_Sync_m30 = 1 Then
            cb_JboxV5R2_Sync_m30.Checked = True
        End If
        If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then
            cb_JboxV5R2AutoVersionUp_JboxV5.Checked = True
        Else
            cb_JboxV5R2AutoVersionUp_JboxV5.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Runs from the constructor before the form loads; the version title, instance detection and
    ''' configuration load all happen here, before Form1_Load reads the flags.
    ''' </summary>
    Private Sub Init2()

        ' フォームサイズの設定
        Me.Size = New Size(Me.Width, Me.Height - Me.grp_test.Height)
        Lunch_Lib.WorkPath = Application.StartupPath & "\" & Lunch_Lib.WorkPath_w

        Dim CntString As String
        Dim AppSubResult As Boolean

        Dim vi As System.Diagnostics.FileVersionInfo
        vi = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.StartupPath & "\JboxLunch.exe")
        Me.Text = Me.Text & "  V" & vi.ProductMajorPart.ToString() & "." & vi.ProductMinorPart.ToString() & "." & vi.ProductBuildPart.ToString() & "." & vi.ProductPrivatePart.ToString()

        ' Static keeps this mutex referenced for the life of the process, so a second launcher
        ' instance gets AppSubResult False for the same name.
        Static muCheck As New System.Threading.Mutex(True, "JboxLunch_XXXX", AppSubResult)

        ' ロード
        JboxV5R2_ConfigIO.LoadConfigLunch(True)
        ' exec_err starts from the configuration and is forced True when another launcher is
        ' already running; when it is True, Form1_Load only launches the main program and disposes
        ' the form.
        Lunch_Lib.exec_err = JboxV5R2_ConfigIO.LunchVar.exec_err

        If Not AppSubResult Then
            Lunch_Lib.exec_err = True
        Else
            If Lunch_Lib.exec_err <> True Then
                ' The work folder is created and the check boxes filled only on the normal path;
                ' in the exec_err case the form is disposed in Form1_Load anyway.
                If System.IO.Directory.Exists(Lunch_Lib.WorkPath) = False Then
                    System.IO.Directory.CreateDirectory(Lunch_Lib.WorkPath)
                End If
                Setup_Form()

            End If
        End If
        ' Fixed display text for the test panel; it is not built from the Time fields above.
        CntString = "スタートアップ更新 TimeTck0  =  20" & vbCrLf
        CntString = CntString & "バックアップ確認   TimeBack  = 180" & vbCrLf
        CntString = CntString & "バックアップ転送   TimeCopy  = 540" & vbCrLf
        CntString = CntString & "管理プログラム     TimeUpd1  = 240" & vbCrLf
        CntString = CntString & "情報ＢＯＸ         TimeUpd2  = 360"

        Me.Label7.Text = CntString

    End Sub

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Init2()

    End Sub

    ''' <summary>
    ''' Shows the splash form while sizes and version labels are set up, pumping messages so it
    ''' paints, then either hands off to the main program or stays resident.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim LuncherCover As New JboxV5R3_LuncherStart
        'フラグの初期化
        bColseFlag = False

        ' 表示設定の反映
        Init_fin = True

        LuncherCover.Visible = True

        Application.DoEvents()


        ' Test mode opens the window at full height with the timer stopped through Cb_TimerStop,
        ' so ticks only advance from Bt_TimerUP1.
        If JboxV5R2_ConfigIO.LunchVar.TestMode = True Then
            Me.WindowState = FormWindowState.Normal
            Me.Pnl_TestMode.Visible = True
            Me.Pnl_TestMode.BringToFront()
            Me.Cb_TimerStop.Checked = True
            Me.Size = New Size(Me.Width, Me.grp_test.Location.Y + Me.grp_test.Height + 32)


        Else
            Me.WindowState = FormWindowState.Minimized
            Me.Size = New Size(Me.bt_close.Location.X + Me.bt_close.Width + 32, Me.bt_QuitExit.Location.Y + Me.bt_QuitExit.Height + 40)
        End If

        Me.ver_JboxV5R2.Text = Lunch_Lib.NowFileVersion(Application.StartupPath, "JboxV5R2.exe")
        Me.ver_JboxV5R2w.Text = Lunch_Lib.NowFileVersion(Application.StartupPath, "JboxV5R2.exe")

        Me.ver_ZenviVex.Text = Lunch_Lib.NowFileVersion(Application.StartupPath, "ZenviVex.exe")
        Me.ver_Autobackup.Text = Lunch_Lib.NowFileVersion(Application.StartupPath, "JboxV5backup.exe")
        Me.ver_Luncher.Text = Lunch_Lib.NowFileVersion(Application.StartupPath, "JboxLunch.exe")

        Application.DoEvents()

        ' Second-instance or error path: start the main program if it is not running, show an
        ' error if its executable is missing, then dispose this form.
        If Lunch_Lib.exec_err Then
            If Check_JboxV5R2_NotExec() Then
                LuncherCover.Visible = False
                Application.DoEvents()

                ' 情報BOX本体の状態をチェック
                If FileExists1(Application.StartupPath & "\" + JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecName) Then
                    ProcessStart1(Application.StartupPath & "\" & JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecName, "")

                Else
                    MsgBox("情報ＢＯＸが見つからないため「情報ＢＯＸ」が起動できません。" & Chr(13) & Chr(10) & "正しくインストールされているか確認をして下さい。", MsgBoxStyle.OkOnly, "情報ＢＯＸ起動エラー４")
                End If

            End If

            ' Dispose is called while Load is still running; the splash is still hidden just
            ' after.
            Me.Dispose()

        Else

            ' Normal path: the main program is started only when auto-run is on and the mutex
            ' check reports it is not running; the launcher then stays resident either way.
            If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoRun = 1 Then

                If Check_JboxV5R2_NotExec() Then

                    LuncherCover.Visible = False
                    Application.DoEvents()

                    ' 情報BOX本体の状態をチェック
                    If FileExists1(Application.StartupPath & "\" + JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecName) Then
                        ' プログラムを起動する
                        ProcessStart1(Application.StartupPath & "\" & JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecName, "")

                    Else
                        MsgBox("情報ＢＯＸが見つからないため「情報ＢＯＸ」が起動できません。" & Chr(13) & Chr(10) & "正しくインストールされているか確認をして下さい。", MsgBoxStyle.OkOnly, "情報ＢＯＸ起動エラー３")
                    End If


                End If

            End If

        End If
        LuncherCover.Visible = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' While bColseFlag is False the close is turned into minimize-and-hide; JboxLunch_Closing also
    ''' handles this event and does the same.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If bColseFlag = False Then

            Me.WindowState = FormWindowState.Minimized
            Me.ShowInTaskbar = False

            'キャンセルする
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Setting bColseFlag before the base handler runs lets the Closing handlers allow the close
    ''' when the session ends, instead of cancelling it.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_QUERYENDSESSION Then
            bColseFlag = True
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Restores the hidden window, TopMost so it appears over other windows.
    ''' </summary>
    Private Sub MenuItem01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem01.Click
        Me.WindowState = FormWindowState.Normal
        Me.TopMost = True
        Me.ShowInTaskbar = True
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Manual launch: does nothing at all when the mutex check reports the main program already
    ''' running.
    ''' </summary>
    Private Sub MenuItem02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem02.Click
        If Check_JboxV5R2_NotExec() Then
            If FileExists1(Application.StartupPath & "\" + JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecName) Then
                ' プログラムを起動する
                ProcessStart1(Application.StartupPath & "\" + JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecName, "")
            Else
                MsgBox("情報ＢＯＸ管理システムが見つからないため「情報ＢＯＸ」が起動できません。" & Chr(13) & Chr(10) & "正しくインストールされているか確認をして下さい。", MsgBoxStyle.OkOnly, "情報ＢＯＸ起動エラー２")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Quits only when the main program is not running; the flag is set before Close so the Closing
    ''' handlers let it through.
    ''' </summary>
    Private Sub ExitLuncher()
        If Check_JboxV5R2_NotExec() Then
            bColseFlag = True
            Me.WindowState = FormWindowState.Minimized
            Me.ShowInTaskbar = False
            Me.Close()
        Else
            MsgBox("情報ＢＯＸが動作中は「情報ＢＯＸ運行管理プログラム」は終了できません。", MsgBoxStyle.OkOnly, "情報ＢＯＸ運行管理プログラム")
        End If
    End Sub

    Private Sub MenuItem05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem05.Click
        ExitLuncher()
    End Sub

    Private Sub bt_QuitExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_QuitExit.Click
        ExitLuncher()
    End Sub


    ''' <summary>
    ''' Message for settings read only at startup (auto-run).
    ''' </summary>
    Private Sub ModConfigMsg1()

        MsgBox("設定が変更されました。次回の起動から有効になります。", MsgBoxStyle.OkOnly, "設定変更")

    End Sub

    ''' <summary>
    ''' Message for settings that the timer reads on each tick.
    ''' </summary>
    Private Sub ModConfigMsg2()

        MsgBox("設定が変更されました。直ぐに有効になります。処理中の場合は次回の処理から有効になります。", MsgBoxStyle.OkOnly, "設定変更")

    End Sub

    ''' <summary>
    ''' This and the handlers below share one pattern: only after Init_fin, map Checked to 1 or 0,
    ''' save the whole configuration, then show the matching message.
    ''' </summary>
    Private Sub cb_JboxV5R2_AutoRun_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2_AutoRun.CheckedChanged
        If Init_fin Then

            If cb_JboxV5R2_AutoRun.Checked Then
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoRun = 1
            Else
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoRun = 0
            End If
            JboxV5R2_ConfigIO.SaveConfigLunch()
            ModConfigMsg1()
        End If
    End Sub

    Private Sub cb_JboxV5R2AutoBackup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2AutoBackup.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2AutoBackup.Checked Then
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackup = 1
            Else
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackup = 0
            End If
            JboxV5R2_ConfigIO.SaveConfigLunch()
            ModConfigMsg2()
        End If
    End Sub

    ''' <summary>
    ''' The chosen folder is stored and saved only when it differs from the current text; cancelling
    ''' or picking the same folder changes nothing.
    ''' </summary>
    Private Sub bt_BackUpPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_BackUpPath.Click

        ' フォルダブラウザオブジェクトを作成する
        Dim fbd As New FolderBrowserDialog()
        ' 説明を設定する（初期値：空の文字列）
        If Init_fin Then

            fbd.Description = "バックアップ先ディレクトリを選んで下さい。"

            ' 初期選択するパスを設定する
            fbd.SelectedPath = Me.i_BackUpPath.Text
            'ユーザーがフォルダを選択するためのダイアログを表示する
            If fbd.ShowDialog() = DialogResult.OK Then
                If i_BackUpPath.Text <> fbd.SelectedPath Then
                    i_BackUpPath.Text = fbd.SelectedPath
                    JboxV5R2_ConfigIO.LunchVar.Path_JboxV5R2_AutoBackup = i_BackUpPath.Text

                    JboxV5R2_ConfigIO.SaveConfigLunch()
                    ModConfigMsg2()
                End If
            End If
        End If

    End Sub

    Private Sub cb_JboxV5R2AutoBackupCopy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2AutoBackupCopy.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2AutoBackupCopy.Checked Then
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackupCopy = 1
            Else
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackupCopy = 0
            End If
            JboxV5R2_ConfigIO.SaveConfigLunch()
            ModConfigMsg2()
        End If

        ' Runs even before Init_fin, so Setup_Form checking the box also shows the panel and
        ' enables the path box.
        If Me.cb_JboxV5R2AutoBackupCopy.Checked Then
            pnl_JboxV5R2AutoBackupCopy.Visible = True
            i_BackUpPath.Enabled = True
        Else
            pnl_JboxV5R2AutoBackupCopy.Visible = False
            i_BackUpPath.Enabled = False
        End If

    End Sub

    Private Sub cb_JboxV5R2AutoBackupCopyDel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2AutoBackupCopyDel.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2AutoBackupCopyDel.Checked Then
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 1
            Else
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 0
            End If
            JboxV5R2_ConfigIO.SaveConfigLunch()
            ModConfigMsg2()
        End If
    End Sub

    ''' <summary>
    ''' Saves without a confirmation message, unlike most settings handlers.
    ''' </summary>
    Private Sub cb_JboxV5R2AutoVersionUp_Lunch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2AutoVersionUp_Lunch.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2AutoVersionUp_Lunch.Checked Then
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 1
            Else
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 0
            End If
            JboxV5R2_ConfigIO.SaveConfigLunch()
        End If
    End Sub

    ''' <summary>
    ''' Stages a launcher update from media. The current version is the integer on the first line of
    ''' Ver.txt (1 if absent). Files named like JboxL012.cab, 12 characters with a three-digit
    ''' version at positions 6 to 8, are scanned and the highest is copied into Lunch1 when newer.
    ''' With no matching file DiskVers stays 0, so the default version 1 reports nothing newer.
    ''' </summary>
    Private Sub Bt_CDROM_VersionUp_Lunch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_CDROM_VersionUp_Lunch.Click
        Dim CDPath As String
        Dim di As DirectoryInfo
        Dim fiArr() As FileInfo
        Dim fi As FileInfo

        Dim fs As StreamReader
        Dim line As String
        ' フォルダブラウザオブジェクトを作成する
        Dim fbd As New FolderBrowserDialog()
        Dim cb_VERS As Integer = 1
        Dim DiskVers As Integer = 0
        Dim DiskFile As String
        Dim FileVers As Integer = 1
        DiskFile = ""
        If Init_fin Then


            'カレントにあるとか？
            If FileExists1(Application.StartupPath & "\Ver.txt") Then
                fs = File.OpenText((Application.StartupPath & "\Ver.txt"))
                line = fs.ReadLine()
                cb_VERS = CInt(line)
                fs.Close()
            End If
            ' 説明を設定する（初期値：空の文字列）
            fbd.Description = "バージョンアップメディアを選んでください。"

            ' 初期選択するパスを設定する
            fbd.SelectedPath = ""
            ' ダイアログを表示する
            If fbd.ShowDialog() = DialogResult.OK Then
                CDPath = fbd.SelectedPath
                If System.IO.Directory.Exists(CDPath) Then
                    di = New DirectoryInfo(CDPath)
                    '指定ディレクトリの直下のディレクトリとファイルに関する情報を取得する
                    fiArr = di.GetFiles()

                    For Each fi In fiArr

                        ' Mid is 1-based: characters 1-5 must be the prefix and 9-12 the
                        ' extension, leaving positions 6-8 for the version digits.
                        If (fi.Name.Length = 12) AndAlso (Mid(fi.Name, 1, 5) = "JboxL") AndAlso (Mid(fi.Name, 9, 4) = ".cab") Then
                            FileVers = CInt(Mid(fi.Name, 6, 3))
                            If FileVers > DiskVers Then
                                DiskVers = FileVers
                                DiskFile = fi.Name
                            End If
                        End If
                    Next

                    ' Example: Ver.txt holds 5 and the media has JboxL003.cab and JboxL007.cab;
                    ' DiskVers becomes 7, 5 < 7, so JboxL007.cab is copied.
                    If cb_VERS < DiskVers Then

                        If IO.Directory.Exists(Application.StartupPath & "\Lunch1") = False Then
                            System.IO.Directory.CreateDirectory(Application.StartupPath & "\Lunch1")
                        End If
                        If IO.Directory.Exists(Application.StartupPath & "\Lunch2") = False Then
                            System.IO.Directory.CreateDirectory(Application.StartupPath & "\Lunch2")
                        End If

                        ' An earlier copy of the same name is deleted first, since File.Copy
                        ' without overwrite fails on an existing target.
                        If FileExists1(Application.StartupPath & "\Lunch1\" & DiskFile) Then
                            File.Delete(Application.StartupPath & "\Lunch1\" & DiskFile)
                        End If
                        File.Copy(CDPath & "\" & DiskFile, Application.StartupPath & "\Lunch1\" & DiskFile)
                        MsgBox("バージョンアップの準備が完了しました。次回の起動時にバージョンアップを実行します。", MsgBoxStyle.OkOnly, "ＣＤ－ＲＯＭバージョンアップ")
                    Else
                        MsgBox("このメディアに現在より新しいバージョンはありません。", MsgBoxStyle.OkOnly, "ＣＤ－ＲＯＭバージョンアップ")
                    End If

                End If

            End If
        End If


    End Sub

    Private Sub cb_JboxV5R2AutoVersionUp_JboxV5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2AutoVersionUp_JboxV5.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2AutoVersionUp_JboxV5.Checked Then
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1
            Else
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 0
            End If
            JboxV5R2_ConfigIO.SaveConfigLunch()
        End If
    End Sub

    ''' <summary>
    ''' Same staging as the launcher button, but reads bin\Ver.txt, matches the JboxV prefix and
    ''' copies into JboxV51, the folder that CheckJboxNewFile scans through Check_JboxV5Rx_Verup.
    ''' </summary>
    Private Sub Bt_CDROM_VersionUp_JboxV5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_CDROM_VersionUp_JboxV5.Click
        Dim CDPath As String
        Dim di As DirectoryInfo
        Dim fiArr() As FileInfo
        Dim fi As FileInfo

        Dim fs As StreamReader
        Dim line As String
        ' フォルダブラウザオブジェクトを作成する
        Dim fbd As New FolderBrowserDialog()
        Dim cb_VERS As Integer = 1
        Dim DiskVers As Integer = 0
        Dim DiskFile As String
        Dim FileVers As Integer = 1
        DiskFile = ""
        If Init_fin Then


            'カレントにあるとか？
            If FileExists1(Application.StartupPath & "\bin\Ver.txt") Then
                fs = File.OpenText((Application.StartupPath & "\bin\Ver.txt"))
                line = fs.ReadLine()
                cb_VERS = CInt(line)
                fs.Close()
            End If
            ' 説明を設定する（初期値：空の文字列）
            fbd.Description = "バージョンアップメディアを選んでください。"

            ' 初期選択するパスを設定する
            fbd.SelectedPath = ""
            ' ダイアログを表示する
            If fbd.ShowDialog() = DialogResult.OK Then
                CDPath = fbd.SelectedPath
                If System.IO.Directory.Exists(CDPath) Then
                    di = New DirectoryInfo(CDPath)
                    '指定ディレクトリの直下のディレクトリとファイルに関する情報を取得する
                    fiArr = di.GetFiles()

                    For Each fi In fiArr

                        If (fi.Name.Length = 12) AndAlso (Mid(fi.Name, 1, 5) = "JboxV") AndAlso (Mid(fi.Name, 9, 4) = ".cab") Then
                            FileVers = CInt(Mid(fi.Name, 6, 3))
                            If FileVers > DiskVers Then
                                DiskVers = FileVers
                                DiskFile = fi.Name
                            End If
                        End If
                    Next

                    If cb_VERS < DiskVers Then

                        If IO.Directory.Exists(Application.StartupPath & "\JboxV51") = False Then
                            System.IO.Directory.CreateDirectory(Application.StartupPath & "\JboxV51")
                        End If
                        If IO.Directory.Exists(Application.StartupPath & "\bin2") = False Then
                            System.IO.Directory.CreateDirectory(Application.StartupPath & "\bin2")
                        End If

                        If FileExists1(Application.StartupPath & "\JboxV51\" & DiskFile) Then
                            File.Delete(Application.StartupPath & "\JboxV51\" & DiskFile)
                        End If
                        File.Copy(CDPath & "\" & DiskFile, Application.StartupPath & "\JboxV51\" & DiskFile)
                        MsgBox("バージョンアップの準備が完了しました。次回の起動時にバージョンアップを実行します。", MsgBoxStyle.OkOnly, "ＣＤ－ＲＯＭバージョンアップ")
                    Else
                        MsgBox("このメディアに現在より新しいバージョンはありません。", MsgBoxStyle.OkOnly, "ＣＤ－ＲＯＭバージョンアップ")
                    End If

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Prunes the AutoBackup folder and records whether today's backup exists. Names must match
    ''' JboxV5R2_ plus 14 digits plus .jzp; the first 6 digits are read as yyyyMM and the first 8 as
    ''' yyyyMMdd. All comparisons are on equal-length digit strings, so string order matches date
    ''' order.
    ''' </summary>
    Private Sub Check_Backup()
        ' 本日付のバックアップがあるかを確認
        BackupTodayFlag = True

        '<存在確認>

        Dim CurrentDir As String

        Dim di As DirectoryInfo
        Dim fiArr() As FileInfo
        Dim fi As FileInfo

        Dim ma As Match
        Dim RegImDay As String
        Dim RegImDayVer As String

        CurrentDir = Application.StartupPath & "\..\UserData"
        Dim BackupDir As String = CurrentDir & "\AutoBackup"

        ' DateDayEve is the month seven months back, DateDayEve1 the day seven days back; both
        ' serve as cut-offs below.
        Dim DateDayEve As String = Today.AddMonths(-7).ToString("yyyyMM")
        Dim DateDayEve1 As String = Today.AddDays(-7).ToString("yyyyMMdd")

        Dim DateDay As String = Today.ToString("yyyyMMdd")

        If System.IO.Directory.Exists(CurrentDir) = False Then
            System.IO.Directory.CreateDirectory(CurrentDir)
        End If
        If System.IO.Directory.Exists(BackupDir) = False Then
            System.IO.Directory.CreateDirectory(BackupDir)
        End If

        ' Month and day of the previous matching file; the same-month and same-day checks assume
        ' such files appear next to each other in the GetFiles listing.
        Dim ChackPre1 As String = "000000"
        Dim ChackPre2 As String = "000000"

        If System.IO.Directory.Exists(BackupDir) Then

            di = New DirectoryInfo(BackupDir)

            '指定ディレクトリの直下のディレクトリとファイルに関する情報を取得する
            fiArr = di.GetFiles()

            For Each fi In fiArr
                ma = Regex.Match(fi.Name, "JboxV5R2_([0-9]{6})([0-9]{2})([0-9]{6}).jzp$", RegexOptions.IgnoreCase)
                If ma.Success Then
                    Dim RegImHMS As String

                    RegImDay = ma.Groups(1).Value
                    RegImDayVer = RegImDay & ma.Groups(2).Value
                    RegImHMS = ma.Groups(4).Value

                    ' Files whose month is older than the seven-month cut-off are deleted
                    ' outright.
                    If RegImDay < DateDayEve Then
                        'フォルダに７ヶ月以上前のファイル
                        System.IO.File.Delete(BackupDir & "\" & fi.Name)
                    Else
                        ' ７ヶ月以内のファイル
                        If ChackPre1 = RegImDay Then
                            If RegImDayVer < DateDayEve1 Then
                                System.IO.File.Delete(BackupDir & "\" & fi.Name)
                            Else
                                ' 一日に２回以上あった場合
                                If ChackPre2 = RegImDayVer Then
                                    System.IO.File.Delete(BackupDir & "\" & fi.Name)
                                End If
                                ChackPre2 = RegImDayVer
                            End If
                        Else
                            ChackPre2 = RegImDayVer
                        End If
                        ChackPre1 = RegImDay
                    End If

                End If
            Next

            ' ChackPre2 ends as the last day recorded; when it is today or later a backup already
            ' exists, so the timer skips launching another one.
            If ChackPre2 >= DateDay Then
                BackupTodayFlag = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Empty; bt_CheckSystem calls it.
    ''' </summary>
    Private Sub CheckSystem()

    End Sub

    ''' <summary>
    ''' Installs a staged JboxStartup.es_ over JboxStartup.exe. FileVersion strings are compared:
    ''' equal means it is already installed, so the staged file is removed; different means it is
    ''' copied over. The staged file is not deleted after a copy, so on the next call the versions
    ''' match and it is removed then.
    ''' </summary>
    Private Sub CopyNewStartup()
        If FileExists1(Application.StartupPath & "\JboxStartup.es_") Then
            '新スタートアップ

            '旧スタートアップ
            Dim fviOLD As System.Diagnostics.FileVersionInfo
            Dim fviNEW As System.Diagnostics.FileVersionInfo
            Dim verOLD As String
            Dim verNEW As String
            fviOLD = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.StartupPath & "\JboxStartup.exe")
            verOLD = fviOLD.FileVersion

            fviNEW = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.StartupPath & "\JboxStartup.es_")
            verNEW = fviNEW.FileVersion

            If verOLD = verNEW Then
                '同じ場合
                System.IO.File.SetAttributes(Application.StartupPath & "\JboxStartup.es_", System.IO.FileAttributes.Normal)
                System.IO.File.Delete(Application.StartupPath & "\JboxStartup.es_")
            Else
                'コピーする
                Try

                    System.IO.File.SetAttributes(Application.StartupPath & "\JboxStartup.es_", System.IO.FileAttributes.Normal)
                    System.IO.File.SetAttributes(Application.StartupPath & "\JboxStartup.exe", System.IO.FileAttributes.Normal)
                    System.IO.File.Copy(Application.StartupPath & "\JboxStartup.es_", Application.StartupPath & "\JboxStartup.exe", True)
                Catch ex As Exception
                    ' 失敗した場合は無処理
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the cab folder PathCab holds a cab newer than the integer in VerFile (0 if
    ''' the file is absent), putting the name of the highest cab in CabFile, or "" when none
    ''' matches. Both folders are created if missing. Although the prefix check uses CabTop's
    ''' length, the version is always read from positions 6-8, so prefixes must be five characters.
    ''' </summary>
    Private Function Check_JboxV5Rx_Verup(ByVal VerFile As String, ByRef CabFile As String, ByVal CabTop As String, ByVal PathCab As String, ByVal PathExt As String) As Boolean

        Dim dw As DirectoryInfo
        Dim CurrentDirw As String
        Dim CurrentDir As String = ""
        Dim fiArr() As FileInfo
        Dim fi As FileInfo

        Dim fs As StreamReader
        Dim line As String
        Dim FileNowVers As String
        Dim CabNewVers As String
        Dim FileDirVers As String

        Dim cb_VERS As Integer = 0
        Dim DiskVers As Integer = 0
        Dim DiskFile As String
        Dim FileVers As Integer = 1
        DiskFile = ""
        Dim cb_PUB As String = ""

        FileNowVers = Application.StartupPath & "\" & VerFile
        CurrentDirw = Application.StartupPath & "\" & PathCab
        CurrentDir = Application.StartupPath & "\" & PathExt

        CabFile = ""


        If System.IO.Directory.Exists(CurrentDirw) = False Then
            System.IO.Directory.CreateDirectory(CurrentDirw)
        End If
        If System.IO.Directory.Exists(CurrentDir) = False Then
            System.IO.Directory.CreateDirectory(CurrentDir)
        End If

        'カレントにあるとか？
        If FileExists1(FileNowVers) Then
            fs = File.OpenText((FileNowVers))
            line = fs.ReadLine()
            cb_VERS = CInt(line)
            fs.Close()
        End If

        If System.IO.Directory.Exists(CurrentDirw) Then
            dw = New DirectoryInfo(CurrentDirw)
            '指定ディレクトリの直下のディレクトリとファイルに関する情報を取得する
            fiArr = dw.GetFiles()
            For Each fi In fiArr

                ' Example: version file holds 5, folder has JboxV003.cab and JboxV007.cab; CabFile
                ' becomes JboxV007.cab and the function returns True.
                If (fi.Name.Length = 12) AndAlso (Mid(fi.Name, 1, CabTop.Length) = CabTop) AndAlso (Mid(fi.Name, 9) = ".cab") Then
                    FileVers = CInt(Mid(fi.Name, 6, 3))
                    If FileVers > DiskVers Then
                        DiskVers = FileVers
                        CabFile = fi.Name
                    End If
                End If
            Next

            If cb_VERS < DiskVers Then
                Return True
            End If


        End If
        Return False
    End Function

    ''' <summary>
    ''' Called every fifth tick; swaps the version label for a label showing the newest staged cab
    ''' name, placed at the same spot, while an update is pending.
    ''' </summary>
    Private Sub CheckJboxNewFile()
        ' 自動更新のチェック
        Dim CabFileJboxV5String As String = ""

        If Check_JboxV5Rx_Verup("JboxV5_Ver.txt", CabFileJboxV5String, "JboxV", "JboxV51", "JboxV52") Then
            Me.ver_JboxV5R2wn.Location = Me.ver_JboxV5R2w.Location
            Me.ver_JboxV5R2wn.Text = "最新のバージョン：" & CabFileJboxV5String
            Me.ver_JboxV5R2w.Visible = False
            Me.ver_JboxV5R2wn.Visible = True

        Else
            Me.ver_JboxV5R2w.Visible = True
            Me.ver_JboxV5R2wn.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' One tick of the maintenance schedule. TimeN is advanced, wrapped after TimeTck2 and then
    ''' matched against the job targets, so each job runs once per 1801-tick cycle. Launches only
    ''' happen when the setting is 1 and the program file resolves under the startup folder.
    ''' </summary>
    Private Sub TimerTickUP()

        If TimerActive = False Then
            TimerActive = True
            Try

            TimeN = TimeN + 1
            ' Wrap example: at TimeN 1800 the next tick gives 1801, which exceeds 1800 and resets
            ' to 0.
            If TimeN > TimeTck2 Then
                TimeN = 0
            End If
            TimeSync_N = TimeN Mod TimeSync_Tck

            TestTime.Text = TimeN.ToString()

            ' Every fifth count, 0, 5, 10 and so on, the staged-update label and the sync test
            ' handshake are checked.
            If TimeN Mod 5 = 0 Then
                CheckJboxNewFile()

            End If

            If TimeN Mod 5 = 0 Then
                CheckDBSyncTest()

            End If
            If TimeN = TimeStrt Then

                CopyNewStartup()

            End If

            ' Check_Backup runs first so that BackupTodayFlag reflects today's files before
            ' deciding whether to launch the backup program.
            If TimeN = TimeBack Then
                ' バックアップファイルの処理
                Check_Backup()
                If BackupTodayFlag AndAlso JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackup = 1 Then
                    If FileExists1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecBackup) Then
                        ProcessStart1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecBackup, "")
                    End If
                End If
            End If

            If TimeN = TimeCopy Then

                If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoBackupCopy = 1 Then
                    If FileExists1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecBackupCopy) Then
                        ProcessStart1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecBackupCopy, "")
                    End If
                End If

            End If

            If TimeN = TimeUpd1 Then

                If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 1 Then
                    If FileExists1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecVersionupLunch) Then
                        ProcessStart1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecVersionupLunch, "")
                    End If
                End If

            End If
            If TimeN = TimeUpd2 Then

                If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then
                    If FileExists1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecVersionupJboxV5) Then
                        ProcessStart1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecVersionupJboxV5, "")
                    End If
                End If

            End If

            If TimeSync_N = TimeSync_m30 Then

                If JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_Sync_m30 = 1 Then
                    If FileExists1(JboxV5R2_ExecSync_m30) Then
                        ProcessStart1(JboxV5R2_ExecSync_m30, "")
                    End If
                End If

            End If
            ' Mirrors the flag in the test check box; setting Checked to True here also enters
            ' Cb_Backup_Fin_CheckedChanged, which sets the flag back to True and clears the box.
            If BackupTodayFlag = False Then
                Cb_Backup_Fin.Checked = True
            Else
                Cb_Backup_Fin.Checked = False
            End If
            Finally
                TimerActive = False
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The stop box pauses scheduling without disabling the timer; test mode checks it at load.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Cb_TimerStop.Checked = False Then
            TimerTickUP()
        End If

    End Sub

    ''' <summary>
    ''' File handshake for a test run of the sync program. When the start file exists and no step
    ''' file does, the finish file is cleared, the step file is created and the sync program is
    ''' started with "test". On a later call, once the finish file exists beside the step file, both
    ''' step and start files are removed and the cycle ends.
    ''' </summary>
    Private Sub CheckDBSyncTest()
        fn_strt1 = Application.StartupPath & "\" & "DbSync4_test_strt1.txt"
        fn_step1 = Application.StartupPath & "\" & "DbSync4_test_step1.txt"
        fn_step2 = Application.StartupPath & "\" & "DbSync4_test_step2.txt"
        fn_fnsh1 = Application.StartupPath & "\" & "DbSync4_test_fnsh1.txt"

        If File.Exists(fn_strt1) Then
            If Not File.Exists(fn_step1) Then
                DeleteFile(fn_fnsh1)
                MakeFile2(fn_step1, "Start")
                ' Launch errors are swallowed here, unlike other ProcessStart1 callers, so a
                ' failed start leaves the step file in place and the next call just waits for the
                ' finish file.
                Try
                    ProcessStart1(JboxV5R2_ExecSync_m30, "test")
                Catch ex As Exception
                End Try

            End If
            If File.Exists(fn_step1) Then
                If File.Exists(fn_fnsh1) Then
                    DeleteFile(fn_step1)
                    DeleteFile(fn_strt1)
                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' Overwrites fn with msg plus CRLF and stamps the creation time with now; any I/O error is
    ''' ignored and the file may be left unwritten.
    ''' </summary>
    Private Sub MakeFile(ByVal fn As String, ByVal msg As String)
        Try
            Dim sw As New StreamWriter(fn, False)
            sw.Write(msg & vbCrLf)
            sw.Close()
            File.SetCreationTime(fn, Now())
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Never overwrites an existing file, so an existing step file keeps its content and time.
    ''' </summary>
    Private Sub MakeFile2(ByVal fn As String, ByVal msg As String)
        If File.Exists(fn) = False Then
            MakeFile(fn, msg)
        End If
    End Sub

    ''' <summary>
    ''' Missing files and delete errors are both ignored.
    ''' </summary>
    Private Sub DeleteFile(ByVal fn As String)
        Try
            If File.Exists(fn) Then
                File.Delete(fn)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Also handles Closing: always hides first, then cancels unless bColseFlag is set; so even an
    ''' allowed close minimizes before the form goes away.
    ''' </summary>
    Private Sub JboxLunch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False

        If bColseFlag = False Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Hides to the tray without closing; reopened through MenuItem01.
    ''' </summary>
    Private Sub bt_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_close.Click
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
    End Sub

    ''' <summary>
    ''' Modal version list, kept on top and disposed after it closes.
    ''' </summary>
    Private Sub bt_VersionList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_VersionList.Click
        Dim ViewVersions_w As New VersionList
        ViewVersions_w.TopMost = True
        ViewVersions_w.ShowDialog()
        ViewVersions_w.Dispose()
    End Sub

    Private Sub JboxLuncher_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JboxLuncher.DoubleClick
    End Sub

    ''' <summary>
    ''' Test stepping: TimeN is set from the text and TimerTickUP adds one first, so entering 179
    ''' runs the TimeBack step at 180. Empty text counts as 0, and non-numeric text makes CInt
    ''' throw.
    ''' </summary>
    Private Sub Bt_TimerUP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_TimerUP1.Click
        If Me.TestTime.Text.Length < 1 Then
            Me.TestTime.Text = "0"
        End If
        TimeN = CInt(Me.TestTime.Text)
        TimerTickUP()
    End Sub

    ''' <summary>
    ''' Checking the box clears it again and sets BackupTodayFlag back to True, so the next backup
    ''' step may launch a backup once more.
    ''' </summary>
    Private Sub Cb_Backup_Fin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb_Backup_Fin.CheckedChanged
        If Me.Cb_Backup_Fin.Checked Then
            Me.Cb_Backup_Fin.Checked = False
            BackupTodayFlag = True

        End If
    End Sub

    Private Sub cb_JboxV5R2_Sync_m30_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2_Sync_m30.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2_Sync_m30.Checked Then
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_Sync_m30 = 1
            Else
                JboxV5R2_ConfigIO.LunchVar.Mode_JboxV5R2_Sync_m30 = 0
            End If
            JboxV5R2_ConfigIO.SaveConfigLunch()
            ModConfigMsg2()
        End If
    End Sub

    ''' <summary>
    ''' Test buttons launch their program directly, with no setting or timer check.
    ''' </summary>
    Private Sub bt_test_m30_sync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_test_m30_sync.Click
        If FileExists1(JboxV5R2_ExecSync_m30) Then
            ProcessStart1(JboxV5R2_ExecSync_m30, "")
        End If

    End Sub

    Private Sub bt_test_MakeBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_test_MakeBackup.Click
        If FileExists1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecBackup) Then
            ProcessStart1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecBackup, "")
        End If

    End Sub

    Private Sub bt_test_TrasBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_test_TrasBackup.Click
        If FileExists1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecBackupCopy) Then
            ProcessStart1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecBackupCopy, "")
        End If

    End Sub

    Private Sub bt_test_JboxVerup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_test_JboxVerup.Click
        If FileExists1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecVersionupJboxV5) Then
            ProcessStart1(JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecVersionupJboxV5, "")
        End If

    End Sub

    Private Sub bt_test_CopyStartup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_test_CopyStartup.Click
        CopyNewStartup()
    End Sub

    ''' <summary>
    ''' Launches the main-program updater, then keeps the button disabled for about 60 seconds (600
    ''' sleeps of 100 ms) while DoEvents keeps the form responsive. The path is already prefixed, so
    ''' ProcessStart1 passes it through unchanged.
    ''' </summary>
    Private Sub NewVerCheckGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewVerCheckGo.Click
        Dim i As Integer
        NewVerCheckGo.Enabled = False
        NewVerCheckGo.BackColor = Bt_CDROM_VersionUp_JboxV5.BackColor

        If FileExists1(Application.StartupPath & "\" & JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecVersionupJboxV5) Then
            ProcessStart1(Application.StartupPath & "\" & JboxV5R2_ConfigIO.LunchVar.JboxV5R2_ExecVersionupJboxV5, "")

        End If

        For i = 1 To 600
            System.Threading.Thread.Sleep(100)
            Application.DoEvents()
        Next

        NewVerCheckGo.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(128, Byte))
        NewVerCheckGo.Enabled = True

    End Sub

    ''' <summary>
    ''' A name not starting with the startup folder plus "\" gets that prefix, so
    ''' "ZenviVex.exe" becomes StartupPath\ZenviVex.exe. Mid compares case-sensitively
    ''' here, so a path with the same folder in other casing is prefixed again. Keep this in step
    ''' with ProcessStart1.
    ''' </summary>
    Private Function FileExists1(ByVal fn As String) As Boolean
        Dim fn1 As String
        Dim FnSaveLen As Integer
        Dim FnStrtup As String
        FnStrtup = Application.StartupPath & "\"
        FnSaveLen = FnStrtup.Length
        fn1 = fn
        ' A name shorter than the prefix cannot start with it, so it is prefixed without the Mid
        ' comparison.
        If fn.Length < FnSaveLen Then
            fn1 = FnStrtup & fn
        Else
            If Mid(fn, 1, FnSaveLen) <> FnStrtup Then
                fn1 = FnStrtup & fn
            End If
        End If

        Return System.IO.File.Exists(fn1)
    End Function

    ''' <summary>
    ''' Resolves fn the same way as FileExists1, so a name checked there starts the same file.
    ''' Process.Start exceptions reach the caller; only CheckDBSyncTest catches them.
    ''' </summary>
    Private Sub ProcessStart1(ByVal fn As String, ByVal arg As String)
        Dim fn1 As String
        Dim FnSaveLen As Integer
        Dim FnStrtup As String
        FnStrtup = Application.StartupPath & "\"
        FnSaveLen = FnStrtup.Length
        fn1 = fn
        If fn.Length < FnSaveLen Then
            fn1 = FnStrtup & fn
        Else
            If Mid(fn, 1, FnSaveLen) <> FnStrtup Then
                fn1 = FnStrtup & fn
            End If
        End If
        ' プログラムを起動する
        System.Diagnostics.Process.Start(fn1, arg)
    End Sub

    ''' <summary>
    ''' Calls the empty CheckSystem, so clicking does nothing.
    ''' </summary>
    Private Sub bt_CheckSystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_CheckSystem.Click
        CheckSystem()
    End Sub
End Class
