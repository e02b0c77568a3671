' A WinForms user control that shows how many lending (d01_lend) and collection (m30_collection)
' records are waiting to sync, and lets the operator turn local sync on or off through marker
' files beside the executable. The constructor reads the m57_uri setting and the marker files to
' set up the sync checkbox. Load then fills the figures and starts Timer1, which reruns
' StatusRefresh every TimeNN ticks. Ticking the checkbox only reveals a set button, and clicking
' that button swaps the SyncMeOn and SyncMeOff files. InitFin keeps the handlers idle while the
' constructor is still setting values.
Imports JboxV5R2_Lib.JctlFileIO.ConfFileIO
Imports JboxV5R2_Lib.JctlFileIO
Imports JboxV5R2_DB.ConfigIO
Imports JboxV5R2_DB.DbIO
Imports System.IO
Imports System.Data.SqlClient

Public Class Sys700_06
    Inherits UserControl

#Region "変数設定"
    ''' <summary>
    ''' TimeN counts ticks since the last refresh and TimeNN is the limit, so with 25 the counter in
    ''' Label5 runs from 1 to 25 and the status reloads on every 25th tick.
    ''' </summary>
    Dim TimeN As Int64 = 0
    Dim TimeNN As Int64 = 25
#End Region

#Region "コンストラクタ："
    Dim SyncStatusPath As String = "SyncStatus"
    Dim ConfPath As String = "conf"
    Dim SyncMeOn_File As String = ""
    Dim SyncMeOff_File As String = ""
    Dim SyncTime_File As String = ""
    Dim m57_sync3_uri As String = ""
    ''' <summary>
    ''' Keeps the default of 1 when m57_uri has no row, which leaves the local sync checkbox
    ''' disabled in init2.
    ''' </summary>
    Dim m57_sync3_flag As Integer = 1 'uriなし
    ''' <summary>
    ''' Set to True only at the end of init2, so assigning cb_Sync_local.Checked during setup does
    ''' nothing in the checkbox handlers.
    ''' </summary>
    Dim InitFin As Boolean = False
    Dim SyncMe As Boolean = False
    Dim SyncMeOn As Boolean = False
    Dim SyncMeOff As Boolean = False

    ''' <summary>
    ''' Only the first row of m57_uri is used. An empty table leaves both fields at their defaults,
    ''' and an exception here propagates out of the constructor.
    ''' </summary>
    Private Sub Read_m57_sync3_config()
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim m57_sync3_cmd As SqlCommand = Nothing
        Dim m57_sync3_dr As SqlDataReader = Nothing
        Try
            SQL_Con.Open()
            Dim SQL_txt As String ' SELECT文の内容保存領域
            SQL_txt = "SELECT m57_sync3_uri,m57_sync3_flag FROM m57_uri"
            m57_sync3_cmd = New SqlCommand(SQL_txt, SQL_Con)
            m57_sync3_dr = m57_sync3_cmd.ExecuteReader()
            If m57_sync3_dr.Read() Then
                m57_sync3_uri = m57_sync3_dr.GetSqlString(0).Value
                m57_sync3_flag = m57_sync3_dr.GetSqlInt16(1).Value
            End If
        Finally
            If m57_sync3_dr IsNot Nothing Then m57_sync3_dr.Close()
            If m57_sync3_cmd IsNot Nothing Then m57_sync3_cmd.Dispose()
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub

    Private Sub init2()
        ' These paths must be set before StatusRefresh runs, because it reads SyncMeOff_File and
        ' SyncTime_File.
        SyncMeOn_File = Application.StartupPath & "\" & "SyncMeOn.conf"
        SyncMeOff_File = Application.StartupPath & "\" & "SyncMeOff.conf"
        SyncTime_File = Application.StartupPath & "\" & "SyncTime.conf"

        Read_m57_sync3_config()

        ' In try mode the marker files are not read, and sync is forced off with the checkbox
        ' disabled.
        If JboxV5R2_ConfigIO.TryModeFlag = False Then
            SyncMeOn = SyncFileCheck(SyncMeOn_File)
            SyncMeOff = SyncFileCheck(SyncMeOff_File)

            pnl_TryMode.Visible = False

            'm57_sync3_flag:1のときuriなし
            If m57_sync3_flag = 0 Then
                ' The checkbox starts checked unless a SyncMeOff file exists. The SyncMeOn result
                ' does not affect it.
                If SyncMeOff = False Then
                    SyncMe = True
                End If
                cb_Sync_local.Checked = SyncMe
                cb_Sync_local.Enabled = True
            Else
                cb_Sync_local.Checked = False
                cb_Sync_local.Enabled = False
                l_NotSyncMode.Visible = True
            End If

        Else
            ' Integer division centres the panel; for a width of 800 and a panel width of 300, X
            ' is 250.
            pnl_TryMode.Location = New Point((Me.Width - pnl_TryMode.Width) \ 2, (Me.Height - pnl_TryMode.Height) \ 2)
            pnl_TryMode.Visible = True

            cb_Sync_local.Checked = False
            cb_Sync_local.Enabled = False
        End If

        InitFin = True
    End Sub

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化処理を追加します。
        init2()

    End Sub

#End Region

#Region "画面制御"

#Region "画面ロード"
    Private Sub Sys700_06_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Refreshing before the timer starts shows the figures at once instead of after the first
        ' 25 ticks.
        StatusRefresh()
        Timer1.Enabled = True
    End Sub
#End Region

#Region "同期データ収集"
    ''' <summary>
    ''' Reuses the caller's open connection and reads the first column of the first row as Int32,
    ''' which matches COUNT's int result. If no row comes back, VarCount stays unchanged.
    ''' </summary>
    Private Sub StatusRefreshCount(ByRef SQL_Con As SqlConnection, ByVal sql As String, ByRef VarCount As Int32)

        Dim SQL_Cmd_Count As New SqlCommand(sql, SQL_Con)
        Dim SQL_Dr_Count As SqlDataReader

        SQL_Dr_Count = SQL_Cmd_Count.ExecuteReader()
        If SQL_Dr_Count.Read() Then
            VarCount = SQL_Dr_Count.GetSqlInt32(0).Value
        End If

        SQL_Dr_Count.Close()
        SQL_Cmd_Count.Dispose()
    End Sub

    ''' <summary>
    ''' Expects a bigint result. The caller's ISNULL(...,0) makes an empty table give 0 instead of a
    ''' null, whose Value would throw.
    ''' </summary>
    Private Sub StatusRefreshMax(ByRef SQL_Con As SqlConnection, ByVal sql As String, ByRef VarMax As Int64)

        Dim SQL_Cmd_Max As New SqlCommand(sql, SQL_Con)
        Dim SQL_Dr_Max As SqlDataReader

        SQL_Dr_Max = SQL_Cmd_Max.ExecuteReader()
        If SQL_Dr_Max.Read() Then
            VarMax = SQL_Dr_Max.GetSqlInt64(0).Value
        End If

        SQL_Dr_Max.Close()
        SQL_Cmd_Max.Dispose()
    End Sub

    ''' <summary>
    ''' Runs all five queries on a single connection, then derives the waiting counts and updates
    ''' every label.
    ''' </summary>
    Private Sub StatusRefresh()

        Dim SQL_Con As SqlConnection = Nothing
        Dim SQL_Cmd As SqlCommand = Nothing
        Dim SQL_Dr As SqlDataReader = Nothing
        Dim s1 As String = ""
        Dim d01_code_max As Int64 = 0

        '=========================
        '貸出（ｄ01）用
        '=========================
        Dim d01_all As Int32 = 0
        Dim d01_syncflg_0 As Int32 = 0
        Dim d01_SyncWait As Int32 = 0

        '=========================
        '蔵書（ｍ30）用
        '=========================
        Dim m30_all As Int32 = 0
        Dim m30_syncflg_0 As Int32 = 0
        Dim m30_SyncWait As Int32 = 0

        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
            SQL_Con.Open()

            StatusRefreshMax(SQL_Con, "SELECT ISNULL(MAX( d01_code ),0) FROM d01_lend", d01_code_max)
            StatusRefreshCount(SQL_Con, "SELECT COUNT( d01_code ) FROM d01_lend WHERE d01_valid=0", d01_all)
            StatusRefreshCount(SQL_Con, "SELECT COUNT( d01_code ) FROM d01_lend WHERE d01_valid=0 AND d01_syncflg=0", d01_syncflg_0)

            StatusRefreshCount(SQL_Con, "SELECT COUNT( m30_code ) FROM m30_collection WHERE m30_valid=0", m30_all)
            StatusRefreshCount(SQL_Con, "SELECT COUNT( m30_code ) FROM m30_collection WHERE m30_valid=0 AND m30_syncflg=0", m30_syncflg_0)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

        '=========================
        '貸出（ｄ01）用演算
        '=========================
        d01_SyncWait = d01_all - d01_syncflg_0
        '=========================
        '蔵書（ｍ30）用演算
        '=========================
        m30_SyncWait = m30_all - m30_syncflg_0


        'ライブラリーサーチ同期時間の取得
        SyncMeOff = SyncFileCheck(SyncMeOff_File)
        ' Marker files are re-read on every refresh, so a change made with the set button appears
        ' at the next refresh. Off outranks any pending counts.
        If SyncMeOff = True Then
            l_status.Text = "自機同期なし"
        Else
            If d01_SyncWait + m30_SyncWait > 0 Then
                l_status.Text = "同期待（自機）"
            Else
                l_status.Text = "同期完了"
            End If
        End If

        If File.Exists(SyncTime_File) Then
            ' The last sync time shown is the creation time of SyncTime.conf, not its content.
            l_LastSync.Text = File.GetCreationTime(SyncTime_File).ToString("yyyy/MM/dd HH:mm:ss")
        Else
            l_LastSync.Text = "----------"
        End If

        l_d01_code_max.Text = d01_code_max.ToString

        '貸出同期状況（表示のみ）
        l_d01_all.Text = d01_all.ToString
        l_d01_SyncWait.Text = d01_SyncWait.ToString
        l_d01_SyncFin.Text = d01_syncflg_0.ToString

        '蔵書同期状況（表示のみ）
        l_m30_all.Text = m30_all.ToString
        l_m30_SyncWait.Text = m30_SyncWait.ToString
        l_m30_SyncFin.Text = m30_syncflg_0.ToString
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Runs once per Timer1 interval, and its value is shown live in Label5.
        TimeN = TimeN + 1
        Me.Label5.Text = TimeN.ToString
        If TimeN >= TimeNN Then
            StatusRefresh()
            TimeN = 0
        End If

    End Sub

#End Region

#Region "自機同期"

    Private Sub cb_Sync_d01_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Sync_local.CheckedChanged

        '初期化中なら処理しない
        If InitFin = False Then Exit Sub

        ' Nothing is written to disk until the set button is clicked.
        Me.cb_Sync_local_set.Visible = True

    End Sub

    Private Sub cb_Sync_local_set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Sync_local_set.Click

        '初期化中なら処理しない
        If InitFin = False Then Exit Sub

        Me.cb_Sync_local_set.Visible = False

        ' Removes the opposite marker first, so only the file that matches the checkbox remains.
        If cb_Sync_local.Checked = True Then
            SyncFileRemove(SyncMeOff_File)
            SyncFileMake(SyncMeOn_File)
        Else
            SyncFileRemove(SyncMeOn_File)
            SyncFileMake(SyncMeOff_File)
        End If

    End Sub

    Private Function SyncFileCheck(ByVal SyncMeFile As String) As Boolean
        If File.Exists(SyncMeFile) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub SyncFileMake(ByVal SyncMeFile As String)
        Dim sw As StreamWriter

        ' File.CreateText replaces an existing file, so repeated clicks leave a single one-line
        ' marker.
        sw = File.CreateText(SyncMeFile)
        sw.WriteLine("Sync")
        sw.Close()
    End Sub

    Private Sub SyncFileRemove(ByVal SyncMeFile As String)
        ' Any deletion error is swallowed. File.Delete does not throw when the file is already
        ' missing.
        Try
            File.Delete(SyncMeFile)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "終了（戻る）"
    Private Sub Sys705Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys705Menu08.Click
        ' Disposing the control removes it from its parent container.
        Me.Dispose()
    End Sub
#End Region

#End Region

End Class
