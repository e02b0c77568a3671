' Provides a Windows Forms control that backs up the database to a folder the user chooses. The
' constructor runs Init, which centers the BackupStatus panel and loads the saved folder.
' SelDir_Click changes that folder and persists it through ConfigVar and SaveConfig2.
' Sys707Menu01_Click locks the buttons and calls DbBackup, which builds the file name, shows the
' status panel around DbDump and reports completion or abort from BackupBreak. The control closes
' itself by disposing on Sys707Menu08 or F12.
Imports System
Imports System.Web
Imports System.Data.SqlClient

Imports System.ComponentModel

Imports JboxV5R2_DBIO
Imports JboxV5R2_Lib2

Public Class Sys700_07

    Inherits System.Windows.Forms.UserControl

    Sub Init()
        Stop_j23_book6_remaker()

        ' Integer division centers the status panel; for example, a 400-wide control and a
        ' 200-wide panel give x = (400 - 200) \ 2 = 100. This relies on sizes already set by
        ' InitializeComponent, which the constructor calls before Init.
        BackupStatus.Location = _
            New Point( _
                ((Me.Width - BackupStatus.Width) \ 2), _
                ((Me.Height - BackupStatus.Height) \ 2))

        BackupPath.Text = ConfigVar.DbBackupPath

    End Sub

    Private Sub DbBackup( _
                             ByVal fmd As Boolean _
                         )
        Dim dts As String = ""
        Dim ws As String = ""
        Dim trymode As String = ""
        ' Cleared before each run so the abort message below reflects only this backup.
        BackupBreak = False
        If TryModeFlag Then trymode = "_Try"
        ' An empty path stops here with a message, and nothing is written.
        If BackupPath.Text.Length < 1 Then
            MsgBox("E004000:バックアップ保存先が入力されていません")
        Else
            ' With the date option the name is unique per second: jboxV5R2_ plus a 14-digit stamp,
            ' plus _Try in try mode, plus .jzp. Otherwise the fixed name jbox_v5r2_bk.jzp is
            ' reused by every run.
            If fmd Then
                dts = BackupPath.Text & "\" & _
                        "jboxV5R2_" & _
                         Format(Now, "yyyyMMddHHmmss") & _
                        trymode & _
                         "." & _
                        "jzp"
            Else
                dts = BackupPath.Text & "\" & _
                        "jbox_v5r2_bk" & _
                        trymode & _
                         "." & _
                        "jzp"
            End If
            ' The panel is hidden again as soon as DbDump returns.
            BackupStatus.Visible = True
            DbDump( _
                     dts, _
                     BackupStatusMsg _
                 )
            BackupStatus.Visible = False
            If BackupBreak Then
                MsgBox("バックアップが中止されました。", , "バックアップ")
            Else
                MsgBox("バックアップが完了しました。", , "バックアップ")
            End If
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化情報を追加します。
        Init()
    End Sub

    Public Sub SelDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelDir.Click
        Dim dlg As New FolderBrowserDialog

        dlg.Description = "バックアップ先ディレクトリを選んで下さい。"
        dlg.SelectedPath = ConfigVar.DbBackupPath
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            BackupPath.Text = dlg.SelectedPath
            ' Config is saved only when the folder actually changed; a cancelled dialog leaves
            ' both the text and the config untouched.
            If ConfigVar.DbBackupPath <> BackupPath.Text Then
                ConfigVar.DbBackupPath = BackupPath.Text
                SaveConfig2()
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Sys700.Infomation_Click()
    End Sub


    Private Sub form_Sys707Menu01_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sys707Menu01.MouseMove
        If Sys707Menu01.Enabled Then Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    Private Sub form_SelDir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SelDir.MouseMove
        If SelDir.Enabled Then Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    Private Sub form_Button1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseMove
        If Button1.Enabled Then Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    ''' <summary>
    ''' Any move over the control's own background resets the hand cursor set by the button handlers
    ''' above.
    ''' </summary>
    Private Sub form_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles MyBase.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub Sys707Menu01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys707Menu01.Click
        ' Disabling these controls blocks starting another backup, closing or changing the folder
        ' while DbBackup runs; they are re-enabled once it returns.
        Sys707Menu01.Enabled = False
        Sys707Menu08.Enabled = False
        SelDir.Enabled = False

        DbBackup(BackupFilenameDate.Checked)

        Sys707Menu01.Enabled = True
        Sys707Menu08.Enabled = True
        SelDir.Enabled = True

    End Sub

    Private Sub Sys707Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys707Menu08.Click
        Me.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' F12 is consumed here and closes the control like Sys707Menu08; other keys go through
        ' normal dialog key handling.
        If keyData = Windows.Forms.Keys.F12 Then
            Me.Dispose()
            Return True
        End If

        Return MyBase.ProcessDialogKey(keyData)

    End Function

End Class
