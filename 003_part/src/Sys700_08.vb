''' <summary>
''' A Windows Forms screen that restores data from a chosen .jzp backup file. The user picks the
''' file with SelDir, then Sys708Menu07 checks it, asks for confirmation, backs up the current data
''' to BackupRestorePath, restores, and reinitialises. RestoreStop only sets the BackupBreak flag
''' that Init clears. Sys708Menu08 or F12 disposes the form.
''' </summary>
Public Class Sys700_08

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化処理を追加します
        Init()

    End Sub

    Public Sub Init()

        JboxV5R2_Lib2.Stop_j23_book6_remaker()

        ' Centres the status panel with integer division; for a form 800 wide and a panel 300
        ' wide, X is (800 - 300) \ 2 = 250.
        RestoreStatus.Location = New Point((Me.Width - RestoreStatus.Width) \ 2, (Me.Height - RestoreStatus.Height) \ 2)

        BackupFile.Text = ""

        BackupBreak = False

    End Sub

    ''' <summary>
    ''' Shows the confirmation dialog modally and returns its res field, read before the dialog is
    ''' disposed.
    ''' </summary>
    Private Function CheckClearDB() As Boolean
        Dim f As New Sys700_08_Check
        f.ShowDialog()
        CheckClearDB = f.res
        f.Dispose()
    End Function

    ''' <summary>
    ''' Evaluated once when the form instance is constructed, before the constructor body runs.
    ''' </summary>
    Dim BackupRestorePath As String = GetBackupPath()

    Private Sub Sys708Menu07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys708Menu07.Click
        ' The buttons stay disabled while a restore runs so a second click cannot start another
        ' one; every path reaches the re-enable lines at the end.
        Sys708Menu07.Enabled = False
        Sys708Menu08.Enabled = False
        SelDir.Enabled = False
        If BackupFile.Text.Length < 1 Then
            MsgBox("バックアップファイル名が入力されていません", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.MsgBoxSetForeground, MsgBoxStyle), "データリストア")
        Else
            If DbRestoreDataCheck(BackupFile.Text, RestoreStatusTtl, RestoreStatusMsg) Then
                If CheckClearDB() Then
                    RestoreStatus.Visible = True
                    ' The current data is saved before the restore overwrites it; its result is
                    ' not checked, so the restore goes ahead either way.
                    DbRestoreBackup(BackupRestorePath, RestoreStatusTtl, RestoreStatusMsg)
                    If DbRestoreData(BackupFile.Text, RestoreStatusTtl, RestoreStatusMsg) Then
                        JboxV5R2_Init.JboxV5R2_InitSub(pnl_ConvData, status_msg)
                        MsgBox("リストアが完了しました", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.MsgBoxSetForeground, MsgBoxStyle), "データリストア")
                    End If
                    ' Whether DbRestoreData succeeded or not, once confirmed the form hides the
                    ' menu top form and disposes itself.
                    RestoreStatus.Visible = False
                    SystemVarStruct.MenuTopForm.Visible = False
                    Me.Dispose()
                Else
                    MsgBox("リストアを中止しました。", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.MsgBoxSetForeground, MsgBoxStyle), "データリストア")
                End If
            Else
                MsgBox("リストアを中止しました。", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.MsgBoxSetForeground, MsgBoxStyle), "データリストア")
            End If
        End If
        Sys708Menu07.Enabled = True
        Sys708Menu08.Enabled = True
        SelDir.Enabled = True
    End Sub

    Private Sub SelDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelDir.Click
        Dim f As New OpenFileDialog
        l_ErrTry.Visible = False

        f.CheckFileExists = True
        f.CheckPathExists = True
        f.InitialDirectory = ConfigVar.DbBackupPath

        f.Filter = "バックアップファイル (*.jzp)|*.jzp"
        f.Title = "読み込むバックアップデータを選んで下さい。"

        If f.ShowDialog = DialogResult.OK Then BackupFile.Text = f.FileName
        f.Dispose()

        If TryModeFlag = False Then
            ' The ten-space padding ensures Right always has eight characters, even for short
            ' names, and uppercasing both sides makes the match case-insensitive, so
            ' "data_TRY.JZP" matches; the warning only shows when TryModeFlag is False.
            If Strings.Right("          " & BackupFile.Text, 8).ToUpper = "_Try.jzp".ToUpper Then
                l_ErrTry.Visible = True
            End If
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Sys700.Infomation_Click()
    End Sub

    Private Sub form_Sys708Menu07_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sys708Menu07.MouseMove
        ' The hand cursor appears only over enabled controls; moving over the form itself resets
        ' it below.
        If Sys708Menu07.Enabled Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub form_SelDir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SelDir.MouseMove
        If SelDir.Enabled Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub form_Button1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseMove
        If Button1.Enabled Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub form_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Cursor = Cursors.Default
    End Sub

    Private Sub RestoreStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreStop.Click
        BackupBreak = True
    End Sub

    Private Sub Sys708Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys708Menu08.Click
        Me.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F12 closes the form; returning True marks the key as handled, and other keys go to the
        ' base handling.
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function


End Class
