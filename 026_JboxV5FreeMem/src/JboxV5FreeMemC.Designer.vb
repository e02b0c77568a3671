Partial Public Class JboxV5FreeMem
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

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents bt_Close As System.Windows.Forms.Button
    Friend WithEvents lb1 As System.Windows.Forms.Label
    Friend WithEvents lb_MemPhsF As System.Windows.Forms.Label
    Friend WithEvents lb_MemPhsT As System.Windows.Forms.Label
    Friend WithEvents lb_MemVirT As System.Windows.Forms.Label
    Friend WithEvents lb_MemVirF As System.Windows.Forms.Label
    Friend WithEvents lbv_MemVirF As System.Windows.Forms.Label
    Friend WithEvents lbv_MemVirT As System.Windows.Forms.Label
    Friend WithEvents lbv_MemPhsF As System.Windows.Forms.Label
    Friend WithEvents lbv_MemPhsT As System.Windows.Forms.Label
    Friend WithEvents lbs_MemVirF As System.Windows.Forms.Label
    Friend WithEvents lbs_MemVirT As System.Windows.Forms.Label
    Friend WithEvents lbs_MemPhsF As System.Windows.Forms.Label
    Friend WithEvents lbs_MemPhsT As System.Windows.Forms.Label
    '------------------------------------------------------------------
    '   表示内容を変更するラベル
    '------------------------------------------------------------------

    Friend WithEvents lb_StOk As System.Windows.Forms.Label
    Friend WithEvents lb_StWr As System.Windows.Forms.Label
    Friend WithEvents lb_StNg As System.Windows.Forms.Label
    '------------------------------------------------------------------
    '   表示内容を切り替えるときにBackColor/Textを取得
    '   これらのラベル自体は Visible = False
    '------------------------------------------------------------------

    Friend WithEvents pnl_Guide1 As System.Windows.Forms.Panel
    Friend WithEvents pnl_Guide2 As System.Windows.Forms.Panel
    Friend WithEvents lb_Guide1 As System.Windows.Forms.Label
    Friend WithEvents lb_Guide2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

#Region "コンポーネント デザイナで生成されたコード"
    'メモ：
    '   'フォームエディタ'を使用して変更できます。
    '   コード エディタを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5FreeMem))
        Me.bt_Close = New System.Windows.Forms.Button
        Me.lb1 = New System.Windows.Forms.Label
        Me.lb_MemPhsT = New System.Windows.Forms.Label
        Me.lb_MemPhsF = New System.Windows.Forms.Label
        Me.lb_MemVirT = New System.Windows.Forms.Label
        Me.lb_MemVirF = New System.Windows.Forms.Label
        Me.lbv_MemVirF = New System.Windows.Forms.Label
        Me.lbv_MemVirT = New System.Windows.Forms.Label
        Me.lbv_MemPhsF = New System.Windows.Forms.Label
        Me.lbv_MemPhsT = New System.Windows.Forms.Label
        Me.lbs_MemVirF = New System.Windows.Forms.Label
        Me.lbs_MemVirT = New System.Windows.Forms.Label
        Me.lbs_MemPhsF = New System.Windows.Forms.Label
        Me.lbs_MemPhsT = New System.Windows.Forms.Label
        Me.lb_StOk = New System.Windows.Forms.Label
        Me.lb_StWr = New System.Windows.Forms.Label
        Me.lb_StNg = New System.Windows.Forms.Label
        Me.lb_Guide1 = New System.Windows.Forms.Label
        Me.pnl_Guide1 = New System.Windows.Forms.Panel
        Me.pnl_Guide2 = New System.Windows.Forms.Panel
        Me.lb_Guide2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnl_Guide1.SuspendLayout()
        Me.pnl_Guide2.SuspendLayout()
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
        Me.lb1.Size = New System.Drawing.Size(376, 32)
        Me.lb1.TabIndex = 1
        Me.lb1.Text = "このコンピュータのメモリ状態"
        '
        'lb_MemPhsT
        '
        Me.lb_MemPhsT.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_MemPhsT.Location = New System.Drawing.Point(32, 48)
        Me.lb_MemPhsT.Name = "lb_MemPhsT"
        Me.lb_MemPhsT.Size = New System.Drawing.Size(192, 24)
        Me.lb_MemPhsT.TabIndex = 3
        Me.lb_MemPhsT.Text = "搭載物理メモリ"
        Me.lb_MemPhsT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_MemPhsF
        '
        Me.lb_MemPhsF.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_MemPhsF.Location = New System.Drawing.Point(32, 80)
        Me.lb_MemPhsF.Name = "lb_MemPhsF"
        Me.lb_MemPhsF.Size = New System.Drawing.Size(192, 24)
        Me.lb_MemPhsF.TabIndex = 4
        Me.lb_MemPhsF.Text = "利用可能物理メモリ"
        Me.lb_MemPhsF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_MemVirT
        '
        Me.lb_MemVirT.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_MemVirT.Location = New System.Drawing.Point(32, 112)
        Me.lb_MemVirT.Name = "lb_MemVirT"
        Me.lb_MemVirT.Size = New System.Drawing.Size(192, 24)
        Me.lb_MemVirT.TabIndex = 5
        Me.lb_MemVirT.Text = "全仮想メモリ"
        Me.lb_MemVirT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_MemVirF
        '
        Me.lb_MemVirF.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_MemVirF.Location = New System.Drawing.Point(32, 144)
        Me.lb_MemVirF.Name = "lb_MemVirF"
        Me.lb_MemVirF.Size = New System.Drawing.Size(192, 24)
        Me.lb_MemVirF.TabIndex = 6
        Me.lb_MemVirF.Text = "利用仮想メモリ"
        Me.lb_MemVirF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbv_MemVirF
        '
        Me.lbv_MemVirF.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbv_MemVirF.Location = New System.Drawing.Point(232, 144)
        Me.lbv_MemVirF.Name = "lbv_MemVirF"
        Me.lbv_MemVirF.Size = New System.Drawing.Size(128, 24)
        Me.lbv_MemVirF.TabIndex = 10
        Me.lbv_MemVirF.Text = "利用仮想メモリ"
        Me.lbv_MemVirF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbv_MemVirT
        '
        Me.lbv_MemVirT.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbv_MemVirT.Location = New System.Drawing.Point(232, 112)
        Me.lbv_MemVirT.Name = "lbv_MemVirT"
        Me.lbv_MemVirT.Size = New System.Drawing.Size(128, 24)
        Me.lbv_MemVirT.TabIndex = 9
        Me.lbv_MemVirT.Text = "全仮想メモリ"
        Me.lbv_MemVirT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbv_MemPhsF
        '
        Me.lbv_MemPhsF.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbv_MemPhsF.Location = New System.Drawing.Point(232, 80)
        Me.lbv_MemPhsF.Name = "lbv_MemPhsF"
        Me.lbv_MemPhsF.Size = New System.Drawing.Size(128, 24)
        Me.lbv_MemPhsF.TabIndex = 8
        Me.lbv_MemPhsF.Text = "利用可能物理メモリ"
        Me.lbv_MemPhsF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbv_MemPhsT
        '
        Me.lbv_MemPhsT.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbv_MemPhsT.Location = New System.Drawing.Point(232, 48)
        Me.lbv_MemPhsT.Name = "lbv_MemPhsT"
        Me.lbv_MemPhsT.Size = New System.Drawing.Size(128, 24)
        Me.lbv_MemPhsT.TabIndex = 7
        Me.lbv_MemPhsT.Text = "搭載物理メモリ"
        Me.lbv_MemPhsT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbs_MemVirF
        '
        Me.lbs_MemVirF.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbs_MemVirF.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbs_MemVirF.Location = New System.Drawing.Point(368, 144)
        Me.lbs_MemVirF.Name = "lbs_MemVirF"
        Me.lbs_MemVirF.Size = New System.Drawing.Size(88, 24)
        Me.lbs_MemVirF.TabIndex = 14
        Me.lbs_MemVirF.Text = "良好"
        Me.lbs_MemVirF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbs_MemVirT
        '
        Me.lbs_MemVirT.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbs_MemVirT.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbs_MemVirT.Location = New System.Drawing.Point(368, 112)
        Me.lbs_MemVirT.Name = "lbs_MemVirT"
        Me.lbs_MemVirT.Size = New System.Drawing.Size(88, 24)
        Me.lbs_MemVirT.TabIndex = 13
        Me.lbs_MemVirT.Text = "良好"
        Me.lbs_MemVirT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbs_MemPhsF
        '
        Me.lbs_MemPhsF.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbs_MemPhsF.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbs_MemPhsF.Location = New System.Drawing.Point(368, 80)
        Me.lbs_MemPhsF.Name = "lbs_MemPhsF"
        Me.lbs_MemPhsF.Size = New System.Drawing.Size(88, 24)
        Me.lbs_MemPhsF.TabIndex = 12
        Me.lbs_MemPhsF.Text = "良好"
        Me.lbs_MemPhsF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbs_MemPhsT
        '
        Me.lbs_MemPhsT.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbs_MemPhsT.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbs_MemPhsT.Location = New System.Drawing.Point(368, 48)
        Me.lbs_MemPhsT.Name = "lbs_MemPhsT"
        Me.lbs_MemPhsT.Size = New System.Drawing.Size(88, 24)
        Me.lbs_MemPhsT.TabIndex = 11
        Me.lbs_MemPhsT.Text = "良好"
        Me.lbs_MemPhsT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_StOk
        '
        Me.lb_StOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lb_StOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_StOk.Location = New System.Drawing.Point(496, 48)
        Me.lb_StOk.Name = "lb_StOk"
        Me.lb_StOk.Size = New System.Drawing.Size(88, 24)
        Me.lb_StOk.TabIndex = 15
        Me.lb_StOk.Text = "良好"
        Me.lb_StOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_StOk.Visible = False
        '
        'lb_StWr
        '
        Me.lb_StWr.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lb_StWr.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_StWr.Location = New System.Drawing.Point(496, 80)
        Me.lb_StWr.Name = "lb_StWr"
        Me.lb_StWr.Size = New System.Drawing.Size(88, 24)
        Me.lb_StWr.TabIndex = 16
        Me.lb_StWr.Text = "やや不足"
        Me.lb_StWr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_StWr.Visible = False
        '
        'lb_StNg
        '
        Me.lb_StNg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lb_StNg.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_StNg.Location = New System.Drawing.Point(496, 112)
        Me.lb_StNg.Name = "lb_StNg"
        Me.lb_StNg.Size = New System.Drawing.Size(88, 24)
        Me.lb_StNg.TabIndex = 17
        Me.lb_StNg.Text = "不足"
        Me.lb_StNg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_StNg.Visible = False
        '
        'lb_Guide1
        '
        Me.lb_Guide1.Location = New System.Drawing.Point(16, 16)
        Me.lb_Guide1.Name = "lb_Guide1"
        Me.lb_Guide1.Size = New System.Drawing.Size(600, 72)
        Me.lb_Guide1.TabIndex = 18
        Me.lb_Guide1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl_Guide1
        '
        Me.pnl_Guide1.Controls.Add(Me.lb_Guide1)
        Me.pnl_Guide1.Location = New System.Drawing.Point(16, 176)
        Me.pnl_Guide1.Name = "pnl_Guide1"
        Me.pnl_Guide1.Size = New System.Drawing.Size(624, 96)
        Me.pnl_Guide1.TabIndex = 19
        '
        'pnl_Guide2
        '
        Me.pnl_Guide2.Controls.Add(Me.lb_Guide2)
        Me.pnl_Guide2.Location = New System.Drawing.Point(16, 328)
        Me.pnl_Guide2.Name = "pnl_Guide2"
        Me.pnl_Guide2.Size = New System.Drawing.Size(624, 80)
        Me.pnl_Guide2.TabIndex = 20
        '
        'lb_Guide2
        '
        Me.lb_Guide2.Location = New System.Drawing.Point(16, 16)
        Me.lb_Guide2.Name = "lb_Guide2"
        Me.lb_Guide2.Size = New System.Drawing.Size(600, 48)
        Me.lb_Guide2.TabIndex = 18
        Me.lb_Guide2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 288)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(376, 32)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "このコンピュータのＣＰＵ状態"
        '
        'JboxV5FreeMem
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(9, 19)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(658, 463)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnl_Guide2)
        Me.Controls.Add(Me.pnl_Guide1)
        Me.Controls.Add(Me.lb_StNg)
        Me.Controls.Add(Me.lb_StWr)
        Me.Controls.Add(Me.lb_StOk)
        Me.Controls.Add(Me.lbs_MemVirF)
        Me.Controls.Add(Me.lbs_MemVirT)
        Me.Controls.Add(Me.lbs_MemPhsF)
        Me.Controls.Add(Me.lbs_MemPhsT)
        Me.Controls.Add(Me.lbv_MemVirF)
        Me.Controls.Add(Me.lbv_MemVirT)
        Me.Controls.Add(Me.lbv_MemPhsF)
        Me.Controls.Add(Me.lbv_MemPhsT)
        Me.Controls.Add(Me.lb_MemVirF)
        Me.Controls.Add(Me.lb_MemVirT)
        Me.Controls.Add(Me.lb_MemPhsF)
        Me.Controls.Add(Me.lb_MemPhsT)
        Me.Controls.Add(Me.lb1)
        Me.Controls.Add(Me.bt_Close)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxV5FreeMem"
        Me.Text = "情報BOX　空メモリ確認"
        Me.TopMost = True
        Me.pnl_Guide1.ResumeLayout(False)
        Me.pnl_Guide2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
