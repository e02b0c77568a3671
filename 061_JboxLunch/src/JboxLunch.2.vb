' Runs a launcher form that keeps itself to one instance through a named mutex and starts the main
' program when that program is not already running. It also lets the user change start-up, backup,
' sync and update settings, each saved as soon as its box changes. A timer drives the tick counter
' TimeN through a cycle, and TimerTickUP compares it with fixed tick values to copy a new start-up
' program, prune old backups and start the backup, copy, update and sync programs. Whether the
' main program runs is tested by trying to create its named mutex. Setup_Form must run before
' Init_fin becomes True, so that loading settings into the boxes does not save them again.
Imports System.IO
Imports System.Threading
Imports JboxV5R2_ConfigIO
Imports System.Text.RegularExpressions

Public Class JboxLunch

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Init2()

        '初期化が InitializeComponent() 呼び出しの後で必要です。

    End Sub

#End Region

    ''' <summary>
    ''' Stays False until Form1_Load, which runs after the constructor. The CheckedChanged handlers
    ''' save settings only while it is True, so the boxes set by Setup_Form inside Init2 are not
    ''' written back or announced.
    ''' </summary>
    Private Init_fin As Boolean = False
    ''' <summary>
    ''' While this is False, both Closing handlers cancel every close. Only ExitLuncher and a
    ''' WM_QUERYENDSESSION message set it, so those are the only ways the form really closes.
    ''' </summary>
    Private bColseFlag As Boolean

    ''' <summary>
    ''' 17 is the Windows message WM_QUERYENDSESSION (0x11), which is sent when the session is
    ''' ending.
    ''' </summary>
    Private Shared WM_QUERYENDSESSION As Integer = 17


    ''' <summary>
    ''' Tries to create the mutex named "Jbox_XXXX". If createdNew comes back True, no other process
    ''' holds that name, which is read as the main program not running. The handle is closed at
    ''' once, so the launcher never keeps the name alive itself.
    ''' </summary>
    Private Function Check_JboxV5R2_NotExec() As Boolean
        Static mtx As Mutex
        Dim createdNew As Boolean
        mtx = New Mutex(True, "Jbox_XXXX", createdNew)
        Check_JboxV5R2_NotExec = createdNew
        mtx.Close()
    End Function

    ''' <summary>
    ''' Copies the loaded mode values into the boxes, where 1 means checked. Only the two version-up
    ''' boxes are set False explicitly; the others keep their designer state when the mode is not 1.
    ''' Because Init_fin is still False here, none of the handlers saves anything.
    ''' </summary>
    Private Sub Setup_Form()
        If LunchVar.Mode_JboxV5R2_AutoRun = 1 Then
            cb_JboxV5R2_AutoRun.Checked = True
        End If
        If LunchVar.Mode_JboxV5R2_AutoBackup = 1 Then
            cb_JboxV5R2AutoBackup.Checked = True
        End If
        If LunchVar.Mode_JboxV5R2_AutoBackupCopy = 1 Then
            cb_JboxV5R2AutoBackupCopy.Checked = True
            i_BackUpPath.Enabled = True
        End If

        If LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 1 Then
            cb_JboxV5R2AutoBackupCopyDel.Checked = True
        End If


        i_BackUpPath.Text = LunchVar.Path_JboxV5R2_AutoBackup
        If LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 1 Then
            cb_JboxV5R2AutoVersionUp_Lunch.Checked = True
        Else
            cb_JboxV5R2AutoVersionUp_Lunch.Checked = False
        End If

        If LunchVar.Mode_JboxV5R2_Sync_m30 = 1 Then
            cb_JboxV5R2_Sync_m30.Checked = True
        End If

        If LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then
            cb_JboxV5R2AutoVersionUp_JboxV5.Checked = True
        Else
            cb_JboxV5R2AutoVersionUp_JboxV5.Checked = False
        End If
    End Sub

    Private Sub Init2()
        ' Hides the test group by shrinking the form by that group's height. Form1_Load sets the
        ' final size afterwards.
        Me.Size = New System.Drawing.Size(Me.Width, Me.Height - grp_test.Height)
        WorkPath = Application.StartupPath & "\" & WorkPath_w
        Dim ve As FileVersionInfo
        ve = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.StartupPath & "\JboxLunch.exe")
        Me.Text = Me.Text & "  V" & ve.ProductMajorPart.ToString & "." & ve.ProductMinorPart.ToString & "." & ve.ProductBuildPart.ToString & "." & ve.ProductPrivatePart.ToString()
        Dim createdNew As Boolean
        ' Static keeps this mutex referenced and owned for the life of the form. A second launcher
        ' started while this one runs therefore gets createdNew False.
        Static mtx As Mutex = New Mutex(True, "JboxLunch_XXXX", createdNew)


        LoadConfigLunch(True)
        ' A second instance only sets exec_err here. Form1_Load then starts the main program if
        ' needed and disposes that instance's form.
        If createdNew = False Then
            exec_err = True
        Else
            ' The work folder is created and the settings are shown only when exec_err is still
            ' False after LoadConfigLunch.
            If exec_err = False Then
                If Not IO.Directory.Exists(WorkPath) Then
                    IO.Directory.CreateDirectory(WorkPath)
                End If
                Setup_Form()
            End If
        End If

        Label7.Text = "スタートアップ更新 TimeTck0  =  20" & vbCrLf & _
                        "バックアップ確認 " & "  TimeBack  = 180" & vbCrLf & _
                        "バックアップ転送 " & "  TimeCopy  = 540" & vbCrLf & _
                        "管理プログラム   " & "  TimeUpd1  = 240" & vbCrLf & _
                        "情報ＢＯＸ       " & "  TimeUpd2  = 360"
    End Sub


#Region " フォームの色々なイベント処理 "
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.bColseFlag = False
        ' Setting this only now, after Setup_Form has run in the constructor, is what makes later
        ' box changes save the configuration.
        Init_fin = True
        ' In test mode the form opens normally with the test panel, the timer is paused through
        ' Cb_TimerStop, and the form is made tall enough to show grp_test.
        If LunchVar.TestMode Then
            Me.WindowState = FormWindowState.Normal
            Pnl_TestMode.Visible = True
            Pnl_TestMode.BringToFront()
            Cb_TimerStop.Checked = True
            Me.Size = New System.Drawing.Size(Me.Width, grp_test.Location.Y + grp_test.Height + 32)
        Else
            Me.WindowState = FormWindowState.Minimized
            Me.Size = New System.Drawing.Size(bt_close.Location.X + bt_close.Width + 32, bt_QuitExit.Location.Y + bt_QuitExit.Height + 40)
        End If
        ver_JboxV5R2.Text = NowFileVersion(Application.StartupPath, "JboxV5R2.exe")
        ver_JboxV5R2w.Text = NowFileVersion(Application.StartupPath, "JboxV5R2.exe")
        ver_ZenviVex.Text = NowFileVersion(Application.StartupPath, "ZenviVex.exe")
        ver_Autobackup.Text = NowFileVersion(Application.StartupPath, "JboxV5backup.exe")
        ver_Luncher.Text = NowFileVersion(Application.StartupPath, "JboxLunch.exe")
        ' This is the duplicate-instance path. It starts the main program if that is not running,
        ' then disposes this form instead of staying resident.
        If exec_err Then
            If Check_JboxV5R2_NotExec() Then
                If FileExists1(Application.StartupPath & "\" & LunchVar.JboxV5R2_ExecName) Then
                    ProcessStart1(Application.StartupPath & "\" & LunchVar.JboxV5R2_ExecName)
                Else
                    MsgBox("情報ＢＯＸが見つからないため「情報ＢＯＸ」が起動できません。" & vbCrLf & _
                                            "正しくインストールされているか確認をして下さい。", MsgBoxStyle.OKOnly, "情報ＢＯＸ起動エラー４")
                End If
            End If
            Me.Dispose()

        Else
            If LunchVar.Mode_JboxV5R2_AutoRun = 1 Then
                If Check_JboxV5R2_NotExec() Then
                    If FileExists1(Application.StartupPath & "\" & LunchVar.JboxV5R2_ExecName) Then
                        ProcessStart1(Application.StartupPath & "\" & LunchVar.JboxV5R2_ExecName)
                    Else
                        MsgBox("情報ＢＯＸが見つからないため「情報ＢＯＸ」が起動できません。" & vbCrLf & _
                                                "正しくインストールされているか確認をして下さい。", MsgBoxStyle.OKOnly, "情報ＢＯＸ起動エラー３")
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' A user close only minimises the form and removes it from the taskbar, so the timer keeps
        ' running.
        If Not bColseFlag Then
            Me.WindowState = FormWindowState.Minimized
            Me.ShowInTaskbar = False
            e.Cancel = True
        End If
    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Setting the flag before the base handler runs lets the Closing handlers allow the close,
        ' so session end is not blocked by e.Cancel.
        If m.Msg = WM_QUERYENDSESSION Then
            bColseFlag = True
        End If
        MyBase.WndProc(m)
    End Sub
#End Region

#Region " JboxLuncher.ContextMenu イベント処理 "
    ''' <summary>
    ''' Brings the form back from its hidden, minimised state and puts it on top.
    ''' </summary>
    Private Sub MenuItem01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem01.Click
        Me.WindowState = FormWindowState.Normal
        Me.TopMost = True
        Me.ShowInTaskbar = True
        Me.Activate()
    End Sub
    Private Sub MenuItem02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem02.Click
        ' Starts the main program only when its mutex can still be created, which avoids a second
        ' copy.
        If Check_JboxV5R2_NotExec() Then
            If FileExists1(Application.StartupPath & "\" & LunchVar.JboxV5R2_ExecName) Then
                ProcessStart1(Application.StartupPath & "\" & LunchVar.JboxV5R2_ExecName)
            Else
                MsgBox("情報ＢＯＸ管理システムが見つからないため「情報ＢＯＸ」が起動できません。" & vbCrLf & _
                                            "正しくインストールされているか確認をして下さい。", MsgBoxStyle.OKOnly, "情報ＢＯＸ起動エラー２")
            End If
        End If
    End Sub
    Private Sub ExitLuncher()
        ' The launcher refuses to exit while the main program holds its mutex. Otherwise it sets
        ' bColseFlag so that Close is not cancelled.
        If Check_JboxV5R2_NotExec() Then
            Me.bColseFlag = True
            Me.WindowState = FormWindowState.Minimized
            Me.ShowInTaskbar = False
            Me.Close()
        Else
            MsgBox("情報ＢＯＸが動作中は「情報ＢＯＸ運行管理プログラム」は終了できません。", MsgBoxStyle.OKOnly, "情報ＢＯＸ運行管理プログラム")
        End If
    End Sub
    Private Sub MenuItem05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem05.Click
        ExitLuncher()
    End Sub
    Private Sub bt_QuitExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_QuitExit.Click
        ExitLuncher()
    End Sub
#End Region

#Region " 起動設定処理 "
    Private Sub ModConfigMsg1()
        MsgBox("設定が変更されました。次回の起動から有効になります。", MsgBoxStyle.OKOnly, "設定変更")
    End Sub
    Private Sub ModConfigMsg2()
        MsgBox("設定が変更されました。直ぐに有効になります。処理中の場合は次回の処理から有効になります。", MsgBoxStyle.OKOnly, "設定変更")
    End Sub
    ''' <summary>
    ''' Each settings box follows this pattern: map Checked to 1 or 0, save, then show a message.
    ''' AutoRun uses ModConfigMsg1 because it only matters at the next start.
    ''' </summary>
    Private Sub cb_JboxV5R2_AutoRun_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2_AutoRun.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2_AutoRun.Checked Then
                LunchVar.Mode_JboxV5R2_AutoRun = 1
            Else
                LunchVar.Mode_JboxV5R2_AutoRun = 0
            End If
            SaveConfigLunch()
            ModConfigMsg1()
        End If
    End Sub
    Private Sub cb_JboxV5R2AutoBackup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2AutoBackup.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2AutoBackup.Checked Then
                LunchVar.Mode_JboxV5R2_AutoBackup = 1
            Else
                LunchVar.Mode_JboxV5R2_AutoBackup = 0
            End If
            SaveConfigLunch()
            ModConfigMsg2()
        End If
    End Sub

    ''' <summary>
    ''' The backup path is saved only when a folder other than the current one is chosen. Cancelling
    ''' the dialog, or picking the same folder, changes nothing.
    ''' </summary>
    Private Sub bt_BackUpPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_BackUpPath.Click
        Dim Fl1 As New FolderBrowserDialog

        If Init_fin Then
            Fl1.Description = "バックアップ先ディレクトリを選んで下さい。"
            Fl1.SelectedPath = i_BackUpPath.Text
            If Fl1.ShowDialog() = DialogResult.OK Then
                If Not i_BackUpPath.Text = Fl1.SelectedPath Then
                    i_BackUpPath.Text = Fl1.SelectedPath
                    LunchVar.Path_JboxV5R2_AutoBackup = i_BackUpPath.Text
                    SaveConfigLunch()
                    ModConfigMsg2()
                End If
            End If
        End If
    End Sub

    Private Sub cb_JboxV5R2AutoBackupCopy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2AutoBackupCopy.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2AutoBackupCopy.Checked Then
                LunchVar.Mode_JboxV5R2_AutoBackupCopy = 1
            Else
                LunchVar.Mode_JboxV5R2_AutoBackupCopy = 0
            End If
            SaveConfigLunch()
            ModConfigMsg2()
        End If
        ' This part sits outside the Init_fin test so that the copy panel and the path box also
        ' follow the box while Setup_Form loads settings.
        If cb_JboxV5R2AutoBackupCopy.Checked Then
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
                LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 1
            Else
                LunchVar.Mode_JboxV5R2_AutoBackupCopyDel = 0
            End If
            SaveConfigLunch()
            ModConfigMsg2()
        End If
    End Sub

    Private Sub cb_JboxV5R2AutoVersionUp_Lunch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2AutoVersionUp_Lunch.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2AutoVersionUp_Lunch.Checked Then
                LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 1
            Else
                LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 0
            End If
            SaveConfigLunch()
        End If
    End Sub

    ''' <summary>
    ''' Stages a launcher update from a folder the user picks. The newest "JboxL" cab there is
    ''' copied into Lunch1 only when its number is above the one in Ver.txt.
    ''' </summary>
    Private Sub Bt_CDROM_VersionUp_Lunch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_CDROM_VersionUp_Lunch.Click
        Dim Fl1 As New FolderBrowserDialog
        Dim path1 As String
        Dim now1 As Integer = 1
        Dim max1 As Integer = 0
        Dim cab As String = ""
        Dim ver1 As Integer = 1
        Dim di As DirectoryInfo
        Dim fi As FileInfo
        Dim sw1 As StreamReader
        Dim Strbuf As String

        If Init_fin Then
            If FileExists1(Application.StartupPath & "\Ver.txt") Then
                sw1 = File.OpenText(Application.StartupPath & "\Ver.txt")
                Strbuf = sw1.ReadLine()
                ' Only the first line of Ver.txt is read, and CType throws if it is not a number.
                ' When the file is missing, now1 stays 1.
                now1 = CType(Strbuf, Integer)
                sw1.Close()
            End If

            Fl1.Description = "バージョンアップメディアを選んでください。"
            Fl1.SelectedPath = ""
            If Fl1.ShowDialog() = DialogResult.OK Then
                path1 = Fl1.SelectedPath
                If Directory.Exists(path1) Then
                    di = New DirectoryInfo(path1)
                    For Each fi In di.GetFiles
                        ' Names must be exactly 12 characters: "JboxL", three version digits, then
                        ' ".cab". For example, "JboxL007.cab" gives ver1 = 7. CType throws if
                        ' those three characters are not numeric.
                        If fi.Name.Length = 12 Then
                            If Mid(fi.Name, 1, 5) = "JboxL" Then
                                If Mid(fi.Name, 9, 4) = ".cab" Then
                                    ver1 = CType(Mid(fi.Name, 6, 3), Integer)
                                    If ver1 > max1 Then
                                        max1 = ver1
                                        cab = fi.Name
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' With no matching cab, max1 stays 0, which is below the default now1 of 1, so
                    ' the "no newer version" message is shown. Any older copy of the same cab in
                    ' Lunch1 is deleted first so that File.Copy does not fail.
                    If now1 < max1 Then
                        If Not Directory.Exists(Application.StartupPath & "\Lunch1") Then
                            Directory.CreateDirectory(Application.StartupPath & "\Lunch1")
                        End If
                        If Not Directory.Exists(Application.StartupPath & "\Lunch2") Then
                            Directory.CreateDirectory(Application.StartupPath & "\Lunch2")
                        End If
                        If FileExists1(Application.StartupPath & "\Lunch1\" & cab) Then
                            File.Delete(Application.StartupPath & "\Lunch1\" & cab)
                        End If
                        File.Copy(path1 & "\" & cab, Application.StartupPath & "\Lunch1\" & cab)
                        MsgBox("バージョンアップの準備が完了しました。次回の起動時にバージョンアップを実行します。", MsgBoxStyle.OKOnly, "ＣＤ－ＲＯＭバージョンアップ")
                    Else
                        MsgBox("このメディアに現在より新しいバージョンはありません。", MsgBoxStyle.OKOnly, "ＣＤ－ＲＯＭバージョンアップ")
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub cb_JboxV5R2AutoVersionUp_JboxV5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2AutoVersionUp_JboxV5.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2AutoVersionUp_JboxV5.Checked Then
                LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1
            Else
                LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 0
            End If
            SaveConfigLunch()
        End If
    End Sub

    ''' <summary>
    ''' Same procedure for the main program. It reads bin\Ver.txt, looks for "JboxV" cabs, stages
    ''' the chosen one into JboxV51, and makes sure bin1 and bin2 exist.
    ''' </summary>
    Private Sub Bt_CDROM_VersionUp_JboxV5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_CDROM_VersionUp_JboxV5.Click
        Dim Fl1 As New FolderBrowserDialog
        Dim path1 As String
        Dim now1 As Integer = 1
        Dim max1 As Integer = 0
        Dim cab As String = ""
        Dim ver1 As Integer = 1
        Dim di As DirectoryInfo
        Dim fi As FileInfo
        Dim sw1 As StreamReader
        Dim Strbuf As String

        If Init_fin Then
            If FileExists1(Application.StartupPath & "\bin\Ver.txt") Then
                sw1 = File.OpenText(Application.StartupPath & "\bin\Ver.txt")
                Strbuf = sw1.ReadLine()
                now1 = CType(Strbuf, Integer)
                sw1.Close()
            End If

            Fl1.Description = "バージョンアップメディアを選んでください。"
            Fl1.SelectedPath = ""
            If Fl1.ShowDialog() = DialogResult.OK Then
                path1 = Fl1.SelectedPath
                If Directory.Exists(path1) Then
                    di = New DirectoryInfo(path1)
                    For Each fi In di.GetFiles
                        If fi.Name.Length = 12 Then
                            If Mid(fi.Name, 1, 5) = "JboxV" Then
                                If Mid(fi.Name, 9, 4) = ".cab" Then
                                    ver1 = CType(Mid(fi.Name, 6, 3), Integer)
                                    If ver1 > max1 Then
                                        max1 = ver1
                                        cab = fi.Name
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If now1 < max1 Then
                        If Not Directory.Exists(Application.StartupPath & "\bin1") Then
                            Directory.CreateDirectory(Application.StartupPath & "\bin1")
                        End If
                        If Not Directory.Exists(Application.StartupPath & "\bin2") Then
                            Directory.CreateDirectory(Application.StartupPath & "\bin2")
                        End If
                        If Not Directory.Exists(Application.StartupPath & "\JboxV51") Then
                            Directory.CreateDirectory(Application.StartupPath & "\JboxV51")
                        End If
                        If FileExists1(Application.StartupPath & "\JboxV51\" & cab) Then
                            File.Delete(Application.StartupPath & "\JboxV51\" & cab)
                        End If
                        File.Copy(path1 & "\" & cab, Application.StartupPath & "\JboxV51\" & cab)
                        MsgBox("バージョンアップの準備が完了しました。次回の起動時にバージョンアップを実行します。", MsgBoxStyle.OKOnly, "ＣＤ－ＲＯＭバージョンアップ")
                    Else
                        MsgBox("このメディアに現在より新しいバージョンはありません。", MsgBoxStyle.OKOnly, "ＣＤ－ＲＯＭバージョンアップ")
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region " タイマー処理 "
    Private BackupTodayFlag As Boolean = True
    'バックアップ実行の必要確認
    Private Sub Check_Backup()
        ' Check_Backup always recomputes the flag, so any earlier reset by Cb_Backup_Fin does not
        ' carry into the decision made at TimeBack.
        BackupTodayFlag = True
        Dim workpath As String = Application.StartupPath & "\..\UserData"
        Dim path1 As String = workpath & "\AutoBackup"
        Dim di As DirectoryInfo
        Dim fi As FileInfo
        Dim str1, str2, strT As String
        Dim ym1, ymd_w1, ymd7, month_del1, ck2_date As String
        Dim day7 As Date

        Dim match As System.Text.RegularExpressions.Match

        ' ym1 is the month seven months back, ymd_w1 is the date seven days back, and ymd7 is
        ' today. All three are strings that compare in date order.
        day7 = Today.AddMonths(-7)
        ym1 = day7.ToString("yyyyMM")
        day7 = Today
        ymd_w1 = day7.AddDays(-7).ToString("yyyyMMdd")
        day7 = Today
        ymd7 = day7.ToString("yyyyMMdd")

        If Not Directory.Exists(workpath) Then
            Directory.CreateDirectory(workpath)
        End If
        If Not Directory.Exists(path1) Then
            Directory.CreateDirectory(path1)
        End If

        ' These sentinels sort below any real month or date, so the first matching file always
        ' counts as the first file of a new month.
        str1 = "000000"
        str2 = "000000"
        If Directory.Exists(path1) Then
            di = New DirectoryInfo(path1)
            For Each fi In di.GetFiles
                ' Group 1 is yyyyMM, group 2 is the day and group 3 is six more digits, so
                ' ck2_date becomes yyyyMMdd.
                match = System.Text.RegularExpressions.Regex.Match(fi.Name, "JboxV5R2_([0-9]{6})([0-9]{2})([0-9]{6}).jzp$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If match.Success Then

                    month_del1 = match.Groups(1).Value
                    ck2_date = month_del1 & match.Groups(2).Value
                    strT = match.Groups(4).Value

                    ' Backups from months older than ym1 are always deleted.
                    If month_del1 < ym1 Then
                        File.Delete(path1 & "\" & fi.Name)
                    Else
                        ' str1 and str2 carry the month and date of the previous matching file, so
                        ' each decision depends on the order GetFiles returns names in. For
                        ' example, take four files in one month: day 01, day 01 again, a day
                        ' inside the last week, and that day again. The first is kept as the
                        ' month's first, the second is deleted as older than a week, the third is
                        ' kept, and the fourth is deleted as a same-day duplicate.
                        If str1 = month_del1 Then
                            If ck2_date < ymd_w1 Then
                                File.Delete(path1 & "\" & fi.Name)
                            Else
                                If str2 = ck2_date Then
                                    File.Delete(path1 & "\" & fi.Name)
                                End If
                                str2 = ck2_date
                            End If
                        Else
                            ' The first file seen for a month is kept, whatever its day.
                            str2 = ck2_date
                        End If
                        str1 = month_del1
                    End If

                End If
            Next
            ' str2 holds the date of the last file kept. No backup is launched when that date is
            ' today.
            If str2 >= ymd7 Then
                ' When no file matches, str2 stays "000000", which is below ymd7, so
                ' BackupTodayFlag stays True and a backup is started.
                BackupTodayFlag = False
            End If
        End If
    End Sub

    '新しいスタートアッププログラムをコピー
    Private Sub CopyNewStartup()
        ' A staged JboxStartup.es_ replaces JboxStartup.exe only when their FileVersion strings
        ' differ. If they are equal, the staged file is simply deleted.
        Dim v1, v2 As String
        If FileExists1(Application.StartupPath & "\JboxStartup.es_") Then
            v1 = FileVersionInfo.GetVersionInfo(Application.StartupPath & "\JboxStartup.exe").FileVersion
            v2 = FileVersionInfo.GetVersionInfo(Application.StartupPath & "\JboxStartup.es_").FileVersion
            If v1 = v2 Then
                File.Delete(Application.StartupPath & "\JboxStartup.es_")
            Else
                Try
                    ' A failed copy, for example while the exe is in use, is ignored and the .es_
                    ' stays in place. The copy is tried again the next time TimeN reaches
                    ' TimeStrt.
                    File.Copy(Application.StartupPath & "\JboxStartup.es_", Application.StartupPath & "\JboxStartup.exe", True)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reports whether PathCab holds a cab numbered above the version in VerFile, and returns the
    ''' newest name in CabFile. It also creates the PathCab and PathExt folders as a side effect.
    ''' </summary>
    Private Function Check_JboxV5Rx_Verup( _
    ByVal VerFile As String, _
    ByRef CabFile As String, _
    ByVal CabTop As String, _
    ByVal PathCab As String, _
    ByVal PathExt As String) As Boolean
        Dim path1, path2, path3 As String
        Dim di As DirectoryInfo
        Dim fi As FileInfo
        Dim sw1 As StreamReader
        Dim Strbuf As String
        Dim ver1 As Integer = 0
        Dim max1 As Integer = 0
        Dim ver As Integer = 1

        path1 = Application.StartupPath & "\" & VerFile
        path2 = Application.StartupPath & "\" & PathCab
        path3 = Application.StartupPath & "\" & PathExt
        ' CabFile is cleared first, so a False result never leaves an old name in it.
        CabFile = ""

        If Not Directory.Exists(path2) Then
            Directory.CreateDirectory(path2)
        End If
        If Not Directory.Exists(path3) Then
            Directory.CreateDirectory(path3)
        End If

        If FileExists1(path1) Then
            sw1 = File.OpenText(path1)
            Strbuf = sw1.ReadLine()
            ' A missing version file leaves ver1 at 0, so any cab numbered 1 or higher counts as
            ' newer.
            ver1 = CType(Strbuf, Integer)
            sw1.Close()
        End If

        If Directory.Exists(path2) Then
            di = New DirectoryInfo(path2)
            For Each fi In di.GetFiles
                If fi.Name.Length = 12 Then
                    ' The digits are always read from characters 6 to 8, so this only lines up for
                    ' a five-character CabTop such as "JboxV".
                    If Mid(fi.Name, 1, CabTop.Length) = CabTop Then
                        ' With the length fixed at 12, Mid from character 9 yields exactly the
                        ' last four characters.
                        If Mid(fi.Name, 9) = ".cab" Then
                            ver = CType(Mid(fi.Name, 6, 3), Integer)
                            If ver > max1 Then
                                max1 = ver
                                CabFile = fi.Name
                            End If
                        End If
                    End If
                End If
            Next
            If ver1 < max1 Then
                Check_JboxV5Rx_Verup = True
                Exit Function
            End If
        End If
        Check_JboxV5Rx_Verup = False
        Exit Function
    End Function

    ''' <summary>
    ''' When a newer main-program cab is staged, the normal version label is swapped for
    ''' ver_JboxV5R2wn at the same spot, showing the cab name.
    ''' </summary>
    Private Sub CheckJboxNewFile()
        Dim CabFile As String = ""

        If Check_JboxV5Rx_Verup("JboxV5_Ver.txt", CabFile, "JboxV", "JboxV51", "JboxV52") Then
            ver_JboxV5R2wn.Location = ver_JboxV5R2w.Location
            ver_JboxV5R2wn.Text = "最新のバージョン：" & CabFile
            ver_JboxV5R2w.Visible = False
            ver_JboxV5R2wn.Visible = True
        Else
            ver_JboxV5R2w.Visible = True
            ver_JboxV5R2wn.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' TimeN counts timer ticks. Each scheduled task fires on the single tick whose value matches
    ''' its own Time field.
    ''' </summary>
    Private TimeN As Long = 0
    ''' <summary>
    ''' TimeN runs from 0 to TimeTck2, so one cycle is TimeTck2 + 1 ticks, and each fixed-tick task
    ''' runs once per cycle.
    ''' </summary>
    Private TimeTck2 As Long = 30 * 60 ' 30分
    Private TimeStrt As Long = 1 * 60  ' 1分
    Private TimeBack As Long = 3 * 60  ' 3分
    Private TimeCopy As Long = 9 * 60  ' 9分
    Private TimeUpd1 As Long = 5 * 60  ' 5分
    Private TimeUpd2 As Long = 1 * 60  ' 1分
    ''' <summary>
    ''' The sync program starts whenever TimeN mod TimeSync_Tck equals TimeSync_m30. With 300 and
    ''' 120 that happens at ticks 120, 420, 720, 1020, 1320 and 1620.
    ''' </summary>
    Private TimeSync_N As Long = 0
    Private TimeSync_Tck As Long = 5 * 60 '5分
    Private TimeSync_m30 As Long = 2 * 60 '2分

    ''' <summary>
    ''' A guard against re-entry: message pumping, such as the DoEvents loop in NewVerCheckGo, can
    ''' deliver another Tick while TimerTickUP is still running.
    ''' </summary>
    Private TimerActive As Boolean = False
    Private WinCapOpen As Boolean = True
    Private Sub TimerTickUP()
        If Not TimerActive Then
            TimerActive = True
            Try
            TimeN = TimeN + 1
            ' The counter resets to 0 only after passing TimeTck2. For example, 1800 goes to 1801,
            ' which exceeds the limit and becomes 0.
            If TimeN > TimeTck2 Then
                TimeN = 0
            End If
            TimeSync_N = TimeN Mod TimeSync_Tck
            TestTime.Text = TimeN.ToString

            ' The staged-cab check runs every fifth tick, including tick 0.
            If TimeN Mod 5 = 0 Then
                CheckJboxNewFile()
            End If

            ' TimeStrt and TimeUpd2 are both 60, so on that tick CopyNewStartup runs first and
            ' then the main-program updater is started.
            If TimeN = TimeStrt Then
                CopyNewStartup()
            End If
            If TimeN = TimeBack Then
                Check_Backup()
                ' The backup program starts only when Check_Backup found no backup dated today.
                If BackupTodayFlag Then
                    If FileExists1(LunchVar.JboxV5R2_ExecBackup) Then
                        ProcessStart1(LunchVar.JboxV5R2_ExecBackup)
                    End If
                End If
            End If
            If TimeN = TimeCopy Then
                If LunchVar.Mode_JboxV5R2_AutoBackupCopy = 1 Then
                    If FileExists1(LunchVar.JboxV5R2_ExecBackupCopy) Then
                        ProcessStart1(LunchVar.JboxV5R2_ExecBackupCopy)
                    End If
                End If
            End If
            If TimeN = TimeUpd1 Then
                If LunchVar.Mode_JboxV5R2_AutoVersionUp_Lunch = 1 Then
                    If FileExists1(LunchVar.JboxV5R2_ExecVersionupLunch) Then
                        ProcessStart1(LunchVar.JboxV5R2_ExecVersionupLunch)
                    End If
                End If
            End If
            If TimeN = TimeUpd2 Then
                If LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then
                    If FileExists1(LunchVar.JboxV5R2_ExecVersionupJboxV5) Then
                        ProcessStart1(LunchVar.JboxV5R2_ExecVersionupJboxV5)
                    End If
                End If
            End If
            If TimeSync_N = TimeSync_m30 Then
                If LunchVar.Mode_JboxV5R2_Sync_m30 = 1 Then
                    If FileExists1(LunchVar.JboxV5R2_ExecSync_m30) Then
                        ProcessStart1(LunchVar.JboxV5R2_ExecSync_m30)
                    End If
                End If
            End If

            ' Setting Checked to True fires Cb_Backup_Fin_CheckedChanged, which clears the box
            ' again and sets BackupTodayFlag back to True.
            If Not BackupTodayFlag Then
                Cb_Backup_Fin.Checked = True
            Else
                Cb_Backup_Fin.Checked = False
            End If
            Finally
                ' Clearing the guard in Finally means an exception in any task cannot stop all
                ' later ticks.
                TimerActive = False
            End Try
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Checking the stop box pauses the whole schedule without stopping Timer1.
        If Not Cb_TimerStop.Checked Then
            TimerTickUP()
        End If
    End Sub

    ''' <summary>
    ''' This is a second handler for the same Closing event. It hides the form on every close
    ''' attempt and cancels the close unless bColseFlag is set.
    ''' </summary>
    Private Sub JboxLunch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
        If Not Me.bColseFlag Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Only hides the form; the launcher and its timer keep running.
    ''' </summary>
    Private Sub bt_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_close.Click
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
    End Sub

    Private Sub bt_VersionList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_VersionList.Click
        Dim VL As VersionList
        VL = New VersionList
        VL.TopMost = True
        VL.ShowDialog()
    End Sub

#End Region

#Region " テスト・補助処理 "
    Private Sub JboxLuncher_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles JboxLuncher.DoubleClick
    End Sub

    ''' <summary>
    ''' Test aid. The entered value is loaded into TimeN and one tick runs, which adds 1 first. For
    ''' example, entering 179 runs the tick-180 backup check. An empty box is treated as 0, and
    ''' non-numeric text makes CType throw.
    ''' </summary>
    Private Sub Bt_TimerUP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_TimerUP1.Click
        If TestTime.Text.Length < 1 Then
            TestTime.Text = "0"
        End If
        TimeN = CType(TestTime.Text, Integer)
        TimerTickUP()
    End Sub

    ''' <summary>
    ''' Checking the box by hand forces BackupTodayFlag back to True. The handler also unchecks the
    ''' box itself, so it never stays checked.
    ''' </summary>
    Private Sub Cb_Backup_Fin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb_Backup_Fin.CheckedChanged
        If Cb_Backup_Fin.Checked Then
            Cb_Backup_Fin.Checked = False
            BackupTodayFlag = True
        End If

    End Sub

    Private Sub cb_JboxV5R2_Sync_m30_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_JboxV5R2_Sync_m30.CheckedChanged
        If Init_fin Then
            If cb_JboxV5R2_Sync_m30.Checked Then
                LunchVar.Mode_JboxV5R2_Sync_m30 = 1
            Else
                LunchVar.Mode_JboxV5R2_Sync_m30 = 0
            End If
            SaveConfigLunch()
            ModConfigMsg2()
        End If
    End Sub

    Private Sub bt_test_m30_sync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_test_m30_sync.Click
        If FileExists1(LunchVar.JboxV5R2_ExecSync_m30) Then
            ProcessStart1(LunchVar.JboxV5R2_ExecSync_m30)
        End If
    End Sub

    Private Sub bt_test_MakeBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_test_MakeBackup.Click
        If FileExists1(LunchVar.JboxV5R2_ExecBackup) Then
            ProcessStart1(LunchVar.JboxV5R2_ExecBackup)
        End If
    End Sub

    Private Sub bt_test_TrasBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_test_TrasBackup.Click
        If FileExists1(LunchVar.JboxV5R2_ExecBackupCopy) Then
            ProcessStart1(LunchVar.JboxV5R2_ExecBackupCopy)
        End If
    End Sub

    Private Sub bt_test_JboxVerup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_test_JboxVerup.Click
        If FileExists1(LunchVar.JboxV5R2_ExecVersionupJboxV5) Then
            ProcessStart1(LunchVar.JboxV5R2_ExecVersionupJboxV5)
        End If
    End Sub

    Private Sub bt_test_CopyStartup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_test_CopyStartup.Click
        CopyNewStartup()
    End Sub

    ''' <summary>
    ''' Starts the main-program updater, then waits about 30 seconds (300 × 100 ms) with the button
    ''' disabled and greyed. The wait pumps messages, so the UI and the timer keep working
    ''' meanwhile.
    ''' </summary>
    Private Sub NewVerCheckGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewVerCheckGo.Click
        Dim cnt As Integer
        NewVerCheckGo.Enabled = False
        NewVerCheckGo.BackColor = Bt_CDROM_VersionUp_JboxV5.BackColor
        If FileExists1(Application.StartupPath & "\" & LunchVar.JboxV5R2_ExecVersionupJboxV5) Then
            ProcessStart1(Application.StartupPath & "\" & LunchVar.JboxV5R2_ExecVersionupJboxV5)
        End If
        For cnt = 1 To 300
            Thread.Sleep(100)
            Application.DoEvents()
        Next
        NewVerCheckGo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        NewVerCheckGo.Enabled = True
    End Sub

    ''' <summary>
    ''' Resolves fn against the start-up folder unless it already begins with that folder and a
    ''' backslash. For example, "Ver.txt" becomes StartupPath &amp; "\Ver.txt", and any other path,
    ''' absolute or not, gets the folder prepended too.
    ''' </summary>
    Private Function FileExists1(ByVal fn As String) As Boolean
        Dim bp1 As String
        Dim pt3 As String
        Dim pt4 As Integer '文字数
        pt3 = Application.StartupPath & "\"
        pt4 = pt3.Length '文字数
        bp1 = fn
        If fn.Length < pt4 Then
            bp1 = pt3 & fn
        Else
            If Not Mid(fn, 1, pt4) = pt3 Then
                bp1 = pt3 & fn
            End If
        End If
        FileExists1 = File.Exists(bp1)
    End Function

    ''' <summary>
    ''' Uses the same path resolution as FileExists1, so the two agree on which file is checked and
    ''' which is started. Process.Start throws if the file cannot be launched.
    ''' </summary>
    Private Sub ProcessStart1(ByVal fn As String)
        Dim bp1 As String
        Dim pt3 As String
        Dim pt4 As Integer '文字数
        pt3 = Application.StartupPath & "\"
        pt4 = pt3.Length '文字数
        bp1 = fn
        If fn.Length < pt4 Then
            bp1 = pt3 & fn
        Else
            If Not Mid(fn, 1, pt4) = pt3 Then
                bp1 = pt3 & fn
            End If
        End If
        Process.Start(bp1)
    End Sub
#End Region

End Class
