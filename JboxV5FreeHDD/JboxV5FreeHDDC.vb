Option Explicit On

' JboxV5FreeHDD.exe: the hard-disk free-space check that the startup error dialog
' (037 JboxV5R2_BootErr_DB, bt_FreeHDD) starts; the disk counterpart of JboxV5FreeMem (026).
Partial Public Class JboxV5FreeHDD
    Inherits System.Windows.Forms.Form

#Region "宣言"
    '''''''''''''''''''''''''''''''''''''''''''''
    '空容量の判断基準（MB）: 1 未満は不足、2 未満はやや不足
    Private Free_DiskSize1 As Long = 1024
    ''' <summary>
    ''' With these values, a drive with 2000 MB free is rated somewhat short, being below 4096 but
    ''' not below 1024.
    ''' </summary>
    Private Free_DiskSize2 As Long = 4096
    '判断基準変数（不足、やや不足のドライブ数）
    Private Count1 As Integer = 0
    ''' <summary>
    ''' SetStatNg and SetStatWr raise these counts while DispDiskSize runs, and DispGuide1 reads
    ''' them afterwards.
    ''' </summary>
    Private Count2 As Integer = 0
#End Region

    Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    <STAThread()> _
    Public Shared Sub Main()
        ' Main runs the form on the STA thread that Windows Forms needs; Application.Exit in
        ' bt_Close_Click ends this loop.
        System.Windows.Forms.Application.Run(New JboxV5FreeHDD)
    End Sub

    Private Sub bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Close.Click
        Application.Exit()
    End Sub

#Region "ディスク情報を取得"
    Private Sub JboxV5FreeHDD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DispGuide1 reads the counts DispDiskSize leaves behind, so the order must stay as it is.
        DispDiskSize()
        DispGuide1()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '固定ドライブごとに全容量・空容量・状態を１行表示する
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub DispDiskSize()
        Dim y As Integer = lb_Head.Bottom + 8
        For Each d As IO.DriveInfo In IO.DriveInfo.GetDrives()
            ' Only fixed, ready drives are listed; the size properties of a drive that is not
            ' ready throw.
            If d.DriveType <> IO.DriveType.Fixed OrElse Not d.IsReady Then Continue For
            ' Integer division gives whole MB, so 1,610,612,736 bytes becomes 1536;
            ' AvailableFreeSpace is the space open to the current user.
            Dim free_mb As Long = d.AvailableFreeSpace \ (1024 * 1024)
            AddLabel(lb_Head, d.Name, y)
            AddLabel(lb_HeadT, (d.TotalSize \ (1024 * 1024)).ToString & "MB", y)
            AddLabel(lb_HeadF, free_mb.ToString & "MB", y)
            ' Each row starts as OK and changes only below a threshold; Ng is tested first, so a
            ' drive under 1024 MB counts only in Count1.
            Dim lbs As Label = AddLabel(lb_HeadS, lb_StOk.Text, y)
            lbs.BackColor = lb_StOk.BackColor
            If free_mb < Free_DiskSize1 Then
                SetStatNg(lbs)
            ElseIf free_mb < Free_DiskSize2 Then
                SetStatWr(lbs)
            End If
            ' Each row sits below the last by the header's height plus 8 pixels, starting 8 pixels
            ' under the header.
            y += lb_Head.Height + 8
        Next
    End Sub

    '
    '列見出しと同じ位置・大きさのラベルを行 y に置く
    '
    Private Function AddLabel(ByVal head As Label, ByVal t As String, ByVal y As Integer) As Label
        Dim lb As New Label
        lb.Font = head.Font
        ' The new label copies the header's x position and size, so every value lines up with its
        ' column.
        lb.Location = New Point(head.Left, y) : lb.Size = head.Size
        lb.Text = t : lb.TextAlign = head.TextAlign
        pnl_Disk.Controls.Add(lb)
        Return lb
    End Function
#End Region

#Region "状態をセットする（lb_StOk/lb_StWr/lb_StNgから取得）"
    Private Sub SetStatWr(ByRef Lb As System.Windows.Forms.Label)
        Lb.Text = lb_StWr.Text
        Lb.BackColor = lb_StWr.BackColor
        Count2 += 1
    End Sub
    Private Sub SetStatNg(ByRef Lb As System.Windows.Forms.Label)
        Lb.Text = lb_StNg.Text
        Lb.BackColor = lb_StNg.BackColor
        Count1 += 1
    End Sub
#End Region

#Region "ガイドを表示する"
    Private Sub DispGuide1()
        ' The worst status wins: one short drive shows the Ng guide even when every other drive is
        ' fine.
        If Count1 > 0 Then
            DispGuide1_X(lb_StNg, "このシステムは情報ＢＯＸＶ５Ｒ２の運用に必要なハードディスクの空容量が不足しています。" & vbCrLf & _
                         "データベースやバックアップが作成できず、ご利用に支障をきたす可能性があります。" & vbCrLf & _
                         "不要なファイルを削除するなどして空容量を確保することを強くお奨めします。")
        ElseIf Count2 > 0 Then
            DispGuide1_X(lb_StWr, "このシステムは情報ＢＯＸＶ５Ｒ２の運用に必要なハードディスクの空容量がやや不足しています。" & vbCrLf & _
                         "不要なファイルを削除するなどして空容量を確保することをお奨めします。")
        Else
            DispGuide1_X(lb_StOk, "このシステムは情報ＢＯＸＶ５Ｒ２の運用に適したハードディスクの空容量があります。")
        End If
    End Sub
    Private Sub DispGuide1_X(ByRef LbBg As System.Windows.Forms.Label, ByVal msg As String)
        ' The guide takes its color from the status label, so it matches the colors used in the
        ' rows.
        pnl_Guide1.BackColor = LbBg.BackColor
        lb_Guide1.BackColor = LbBg.BackColor
        lb_Guide1.Text = msg
    End Sub
#End Region

End Class
