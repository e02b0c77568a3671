<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys300_08
    Inherits System.Windows.Forms.UserControl

    'UserControl ='s Dispose ='をオーバーライドして、コンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '' 必要なデザイナ変数です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys308Menu08 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは WindowsForm ﾃﾞｻﾞｲﾅで必要です。
    'WindowsForm ﾃﾞｻﾞｲﾅを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lb_guide As System.Windows.Forms.Label
    Friend WithEvents pnl_guide As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lb_NewApply As System.Windows.Forms.Label
    Friend WithEvents lb_FinApply As System.Windows.Forms.Label
    Friend WithEvents lb_WaitApply As System.Windows.Forms.Label
    Friend WithEvents lb_NotApply As System.Windows.Forms.Label
    Friend WithEvents lb_notNN As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents bt_KeywordDownload As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lb_try As System.Windows.Forms.Label
    Friend WithEvents lb_ksno As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cb_forceDownload As System.Windows.Forms.CheckBox
    Friend WithEvents pnl_left0 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pnl_execKSNO As System.Windows.Forms.Panel
    'メモ: 以下のプロシージャは WindowsForm ﾃﾞｻﾞｲﾅで必要です。
    'WindowsForm ﾃﾞｻﾞｲﾅを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_08))
        Me.Sys308Menu08 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lb_guide = New System.Windows.Forms.Label
        Me.pnl_guide = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pnl_left0 = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cb_forceDownload = New System.Windows.Forms.CheckBox
        Me.bt_KeywordDownload = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lb_notNN = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lb_NewApply = New System.Windows.Forms.Label
        Me.lb_FinApply = New System.Windows.Forms.Label
        Me.lb_WaitApply = New System.Windows.Forms.Label
        Me.lb_NotApply = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnl_execKSNO = New System.Windows.Forms.Panel
        Me.lb_ksno = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lb_try = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.pnl_guide.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnl_left0.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnl_execKSNO.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys308Menu08
        '
        Me.Sys308Menu08.Image = CType(resources.GetObject("Sys308Menu08.Image"), System.Drawing.Image)
        Me.Sys308Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys308Menu08.Name = "Sys308Menu08"
        Me.Sys308Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys308Menu08.TabIndex = 28
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(368, 40)
        Me.Label2.TabIndex = 113
        Me.Label2.Text = "ＫＳＮＯキーワード再引当"
        '
        'lb_guide
        '
        Me.lb_guide.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lb_guide.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_guide.Location = New System.Drawing.Point(16, 0)
        Me.lb_guide.Name = "lb_guide"
        Me.lb_guide.Size = New System.Drawing.Size(944, 80)
        Me.lb_guide.TabIndex = 114
        Me.lb_guide.Text = "ガイド"
        Me.lb_guide.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl_guide
        '
        Me.pnl_guide.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_guide.Controls.Add(Me.lb_guide)
        Me.pnl_guide.Location = New System.Drawing.Point(24, 72)
        Me.pnl_guide.Name = "pnl_guide"
        Me.pnl_guide.Size = New System.Drawing.Size(968, 80)
        Me.pnl_guide.TabIndex = 115
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pnl_left0)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.pnl_execKSNO)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(32, 176)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(864, 296)
        Me.GroupBox1.TabIndex = 116
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "現在の状況"
        '
        'pnl_left0
        '
        Me.pnl_left0.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.pnl_left0.Controls.Add(Me.Label8)
        Me.pnl_left0.Location = New System.Drawing.Point(96, 176)
        Me.pnl_left0.Name = "pnl_left0"
        Me.pnl_left0.Size = New System.Drawing.Size(712, 64)
        Me.pnl_left0.TabIndex = 118
        Me.pnl_left0.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(40, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(552, 32)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "タウンロード対象はありません。"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cb_forceDownload)
        Me.Panel2.Controls.Add(Me.bt_KeywordDownload)
        Me.Panel2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel2.Location = New System.Drawing.Point(416, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(392, 56)
        Me.Panel2.TabIndex = 1
        '
        'cb_forceDownload
        '
        Me.cb_forceDownload.Location = New System.Drawing.Point(216, 8)
        Me.cb_forceDownload.Name = "cb_forceDownload"
        Me.cb_forceDownload.Size = New System.Drawing.Size(168, 32)
        Me.cb_forceDownload.TabIndex = 1
        Me.cb_forceDownload.Text = "全書誌のキーワードを再ダウンロードする"
        '
        'bt_KeywordDownload
        '
        Me.bt_KeywordDownload.BackColor = System.Drawing.SystemColors.Control
        Me.bt_KeywordDownload.Location = New System.Drawing.Point(8, 8)
        Me.bt_KeywordDownload.Name = "bt_KeywordDownload"
        Me.bt_KeywordDownload.Size = New System.Drawing.Size(192, 32)
        Me.bt_KeywordDownload.TabIndex = 0
        Me.bt_KeywordDownload.Text = "キーワードをダウンロードする"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel1.Controls.Add(Me.lb_notNN)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.lb_NewApply)
        Me.Panel1.Controls.Add(Me.lb_FinApply)
        Me.Panel1.Controls.Add(Me.lb_WaitApply)
        Me.Panel1.Controls.Add(Me.lb_NotApply)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(96, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(306, 122)
        Me.Panel1.TabIndex = 0
        '
        'lb_notNN
        '
        Me.lb_notNN.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.lb_notNN.Location = New System.Drawing.Point(184, 98)
        Me.lb_notNN.Name = "lb_notNN"
        Me.lb_notNN.Size = New System.Drawing.Size(120, 22)
        Me.lb_notNN.TabIndex = 10
        Me.lb_notNN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(2, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(180, 22)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "ＫＳＮＯがＮＮでない書誌数"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_NewApply
        '
        Me.lb_NewApply.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.lb_NewApply.Location = New System.Drawing.Point(184, 74)
        Me.lb_NewApply.Name = "lb_NewApply"
        Me.lb_NewApply.Size = New System.Drawing.Size(120, 22)
        Me.lb_NewApply.TabIndex = 8
        Me.lb_NewApply.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_FinApply
        '
        Me.lb_FinApply.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.lb_FinApply.Location = New System.Drawing.Point(184, 50)
        Me.lb_FinApply.Name = "lb_FinApply"
        Me.lb_FinApply.Size = New System.Drawing.Size(120, 22)
        Me.lb_FinApply.TabIndex = 7
        Me.lb_FinApply.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_WaitApply
        '
        Me.lb_WaitApply.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.lb_WaitApply.Location = New System.Drawing.Point(184, 26)
        Me.lb_WaitApply.Name = "lb_WaitApply"
        Me.lb_WaitApply.Size = New System.Drawing.Size(120, 22)
        Me.lb_WaitApply.TabIndex = 6
        Me.lb_WaitApply.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_NotApply
        '
        Me.lb_NotApply.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.lb_NotApply.Location = New System.Drawing.Point(184, 2)
        Me.lb_NotApply.Name = "lb_NotApply"
        Me.lb_NotApply.Size = New System.Drawing.Size(120, 22)
        Me.lb_NotApply.TabIndex = 5
        Me.lb_NotApply.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(2, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(180, 22)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "２週間以内の再引当数"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(2, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(180, 22)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "再引当の完了書誌数"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(2, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 22)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "再引当の待機中書誌数"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 22)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "再引当の未実行書誌数"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl_execKSNO
        '
        Me.pnl_execKSNO.Controls.Add(Me.lb_ksno)
        Me.pnl_execKSNO.Controls.Add(Me.Label9)
        Me.pnl_execKSNO.Controls.Add(Me.lb_try)
        Me.pnl_execKSNO.Controls.Add(Me.Label6)
        Me.pnl_execKSNO.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_execKSNO.Location = New System.Drawing.Point(416, 88)
        Me.pnl_execKSNO.Name = "pnl_execKSNO"
        Me.pnl_execKSNO.Size = New System.Drawing.Size(392, 64)
        Me.pnl_execKSNO.TabIndex = 117
        Me.pnl_execKSNO.Visible = False
        '
        'lb_ksno
        '
        Me.lb_ksno.Location = New System.Drawing.Point(120, 8)
        Me.lb_ksno.Name = "lb_ksno"
        Me.lb_ksno.Size = New System.Drawing.Size(208, 24)
        Me.lb_ksno.TabIndex = 3
        Me.lb_ksno.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 24)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "実行中KSNO"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_try
        '
        Me.lb_try.Location = New System.Drawing.Point(120, 32)
        Me.lb_try.Name = "lb_try"
        Me.lb_try.Size = New System.Drawing.Size(120, 24)
        Me.lb_try.TabIndex = 1
        Me.lb_try.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lb_try.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 24)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "トライカウンタ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Visible = False
        '
        'Sys300_08
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnl_guide)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Sys308Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!)
        Me.Name = "Sys300_08"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.pnl_guide.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnl_left0.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnl_execKSNO.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
