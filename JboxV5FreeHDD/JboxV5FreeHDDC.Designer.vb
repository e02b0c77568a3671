Partial Public Class JboxV5FreeHDD
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents bt_Close As System.Windows.Forms.Button
    Friend WithEvents lb1 As System.Windows.Forms.Label
    Friend WithEvents pnl_Disk As System.Windows.Forms.Panel
    Friend WithEvents lb_Head As System.Windows.Forms.Label
    Friend WithEvents lb_HeadT As System.Windows.Forms.Label
    Friend WithEvents lb_HeadF As System.Windows.Forms.Label
    Friend WithEvents lb_HeadS As System.Windows.Forms.Label
    '   表示内容を切り替えるときにBackColor/Textを取得（Visible = False）
    Friend WithEvents lb_StOk As System.Windows.Forms.Label
    Friend WithEvents lb_StWr As System.Windows.Forms.Label
    Friend WithEvents lb_StNg As System.Windows.Forms.Label
    Friend WithEvents pnl_Guide1 As System.Windows.Forms.Panel
    Friend WithEvents lb_Guide1 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5FreeHDD))
        Dim f As New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Close = New System.Windows.Forms.Button
        Me.lb1 = New System.Windows.Forms.Label
        Me.pnl_Disk = New System.Windows.Forms.Panel
        Me.lb_Head = New System.Windows.Forms.Label
        Me.lb_HeadT = New System.Windows.Forms.Label
        Me.lb_HeadF = New System.Windows.Forms.Label
        Me.lb_HeadS = New System.Windows.Forms.Label
        Me.lb_StOk = New System.Windows.Forms.Label
        Me.lb_StWr = New System.Windows.Forms.Label
        Me.lb_StNg = New System.Windows.Forms.Label
        Me.pnl_Guide1 = New System.Windows.Forms.Panel
        Me.lb_Guide1 = New System.Windows.Forms.Label
        Me.pnl_Disk.SuspendLayout()
        Me.pnl_Guide1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bt_Close
        '
        Me.bt_Close.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Close.Location = New System.Drawing.Point(560, 416)
        Me.bt_Close.Name = "bt_Close"
        Me.bt_Close.Size = New System.Drawing.Size(80, 32)
        Me.bt_Close.TabIndex = 0
        Me.bt_Close.Text = "閉じる"
        '
        'lb1
        '
        Me.lb1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb1.Location = New System.Drawing.Point(8, 8)
        Me.lb1.Name = "lb1"
        Me.lb1.Size = New System.Drawing.Size(440, 32)
        Me.lb1.TabIndex = 1
        Me.lb1.Text = "このコンピュータのハードディスク状態"
        '
        'lb_Head, lb_HeadT, lb_HeadF, lb_HeadS (列見出し)
        '
        Me.lb_Head.Font = f : Me.lb_Head.Location = New System.Drawing.Point(32, 8) : Me.lb_Head.Size = New System.Drawing.Size(192, 24)
        Me.lb_Head.Text = "ドライブ" : Me.lb_Head.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lb_HeadT.Font = f : Me.lb_HeadT.Location = New System.Drawing.Point(232, 8) : Me.lb_HeadT.Size = New System.Drawing.Size(128, 24)
        Me.lb_HeadT.Text = "全容量" : Me.lb_HeadT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lb_HeadF.Font = f : Me.lb_HeadF.Location = New System.Drawing.Point(368, 8) : Me.lb_HeadF.Size = New System.Drawing.Size(128, 24)
        Me.lb_HeadF.Text = "空容量" : Me.lb_HeadF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lb_HeadS.Font = f : Me.lb_HeadS.Location = New System.Drawing.Point(504, 8) : Me.lb_HeadS.Size = New System.Drawing.Size(88, 24)
        Me.lb_HeadS.Text = "状態" : Me.lb_HeadS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_Disk
        '
        Me.pnl_Disk.AutoScroll = True
        Me.pnl_Disk.Controls.Add(Me.lb_Head)
        Me.pnl_Disk.Controls.Add(Me.lb_HeadT)
        Me.pnl_Disk.Controls.Add(Me.lb_HeadF)
        Me.pnl_Disk.Controls.Add(Me.lb_HeadS)
        Me.pnl_Disk.Location = New System.Drawing.Point(0, 40)
        Me.pnl_Disk.Name = "pnl_Disk"
        Me.pnl_Disk.Size = New System.Drawing.Size(640, 224)
        Me.pnl_Disk.TabIndex = 2
        '
        'lb_StOk, lb_StWr, lb_StNg
        '
        Me.lb_StOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lb_StOk.Text = "良好" : Me.lb_StOk.Visible = False
        Me.lb_StWr.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lb_StWr.Text = "やや不足" : Me.lb_StWr.Visible = False
        Me.lb_StNg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lb_StNg.Text = "不足" : Me.lb_StNg.Visible = False
        '
        'lb_Guide1
        '
        Me.lb_Guide1.Location = New System.Drawing.Point(16, 16)
        Me.lb_Guide1.Name = "lb_Guide1"
        Me.lb_Guide1.Size = New System.Drawing.Size(600, 88)
        Me.lb_Guide1.TabIndex = 18
        Me.lb_Guide1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl_Guide1
        '
        Me.pnl_Guide1.Controls.Add(Me.lb_Guide1)
        Me.pnl_Guide1.Location = New System.Drawing.Point(16, 280)
        Me.pnl_Guide1.Name = "pnl_Guide1"
        Me.pnl_Guide1.Size = New System.Drawing.Size(624, 120)
        Me.pnl_Guide1.TabIndex = 19
        '
        'JboxV5FreeHDD
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 19)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(658, 463)
        Me.Controls.Add(Me.pnl_Guide1)
        Me.Controls.Add(Me.lb_StNg)
        Me.Controls.Add(Me.lb_StWr)
        Me.Controls.Add(Me.lb_StOk)
        Me.Controls.Add(Me.pnl_Disk)
        Me.Controls.Add(Me.lb1)
        Me.Controls.Add(Me.bt_Close)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxV5FreeHDD"
        Me.Text = "情報BOX　空ディスク確認"
        Me.TopMost = True
        Me.pnl_Disk.ResumeLayout(False)
        Me.pnl_Guide1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
