<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys700_13
    Inherits System.Windows.Forms.UserControl

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents JboxV5R1_Filename As System.Windows.Forms.Label
    Public WithEvents SelDir As System.Windows.Forms.Label
    Friend WithEvents pnl_NotLocalDB As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnl_Select_JboxV1File As System.Windows.Forms.Panel
    Friend WithEvents bt_ConvStart2 As System.Windows.Forms.Button
    Friend WithEvents bt_ConvStart1 As System.Windows.Forms.Button
    Friend WithEvents cb_JboxV1_Remove As System.Windows.Forms.CheckBox
    Friend WithEvents pnl_LocalDB As System.Windows.Forms.Panel
    Friend WithEvents Sys713Menu08 As System.Windows.Forms.Label
    Friend WithEvents lb_ConvStart2 As System.Windows.Forms.Label
    Friend WithEvents ConvOption As System.Windows.Forms.GroupBox
    Friend WithEvents cb_WriterOnly As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_13))
        Me.Label5 = New System.Windows.Forms.Label
        Me.Sys713Menu08 = New System.Windows.Forms.Label
        Me.pnl_Select_JboxV1File = New System.Windows.Forms.Panel
        Me.lb_ConvStart2 = New System.Windows.Forms.Label
        Me.JboxV5R1_Filename = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.SelDir = New System.Windows.Forms.Label
        Me.bt_ConvStart2 = New System.Windows.Forms.Button
        Me.pnl_LocalDB = New System.Windows.Forms.Panel
        Me.cb_JboxV1_Remove = New System.Windows.Forms.CheckBox
        Me.bt_ConvStart1 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnl_NotLocalDB = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.ConvOption = New System.Windows.Forms.GroupBox
        Me.cb_WriterOnly = New System.Windows.Forms.CheckBox
        Me.pnl_Select_JboxV1File.SuspendLayout()
        Me.pnl_LocalDB.SuspendLayout()
        Me.pnl_NotLocalDB.SuspendLayout()
        Me.ConvOption.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(440, 40)
        Me.Label5.TabIndex = 116
        Me.Label5.Text = "情報ＢＯＸＶ５Ｒ１データ変換"
        '
        'Sys713Menu08
        '
        Me.Sys713Menu08.Image = CType(resources.GetObject("Sys713Menu08.Image"), System.Drawing.Image)
        Me.Sys713Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys713Menu08.Name = "Sys713Menu08"
        Me.Sys713Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys713Menu08.TabIndex = 115
        '
        'pnl_Select_JboxV1File
        '
        Me.pnl_Select_JboxV1File.Controls.Add(Me.lb_ConvStart2)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.JboxV5R1_Filename)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.Label6)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.SelDir)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.bt_ConvStart2)
        Me.pnl_Select_JboxV1File.Location = New System.Drawing.Point(56, 216)
        Me.pnl_Select_JboxV1File.Name = "pnl_Select_JboxV1File"
        Me.pnl_Select_JboxV1File.Size = New System.Drawing.Size(824, 144)
        Me.pnl_Select_JboxV1File.TabIndex = 17
        Me.pnl_Select_JboxV1File.Visible = False
        '
        'lb_ConvStart2
        '
        Me.lb_ConvStart2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_ConvStart2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lb_ConvStart2.Location = New System.Drawing.Point(480, 88)
        Me.lb_ConvStart2.Name = "lb_ConvStart2"
        Me.lb_ConvStart2.Size = New System.Drawing.Size(256, 24)
        Me.lb_ConvStart2.TabIndex = 16
        Me.lb_ConvStart2.Text = "変換後は自動的にログアウトします。"
        Me.lb_ConvStart2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lb_ConvStart2.Visible = False
        '
        'JboxV5R1_Filename
        '
        Me.JboxV5R1_Filename.BackColor = System.Drawing.Color.White
        Me.JboxV5R1_Filename.Location = New System.Drawing.Point(216, 24)
        Me.JboxV5R1_Filename.Name = "JboxV5R1_Filename"
        Me.JboxV5R1_Filename.Size = New System.Drawing.Size(504, 24)
        Me.JboxV5R1_Filename.TabIndex = 14
        Me.JboxV5R1_Filename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(232, 24)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "情報ＢＯＸＶ５Ｒ１データファイル"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SelDir
        '
        Me.SelDir.Image = CType(resources.GetObject("SelDir.Image"), System.Drawing.Image)
        Me.SelDir.Location = New System.Drawing.Point(744, 24)
        Me.SelDir.Name = "SelDir"
        Me.SelDir.Size = New System.Drawing.Size(71, 28)
        Me.SelDir.TabIndex = 13
        Me.SelDir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_ConvStart2
        '
        Me.bt_ConvStart2.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ConvStart2.ForeColor = System.Drawing.Color.Black
        Me.bt_ConvStart2.Location = New System.Drawing.Point(744, 80)
        Me.bt_ConvStart2.Name = "bt_ConvStart2"
        Me.bt_ConvStart2.Size = New System.Drawing.Size(72, 32)
        Me.bt_ConvStart2.TabIndex = 15
        Me.bt_ConvStart2.Text = "変換"
        Me.bt_ConvStart2.Visible = False
        '
        'pnl_LocalDB
        '
        Me.pnl_LocalDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnl_LocalDB.Controls.Add(Me.cb_JboxV1_Remove)
        Me.pnl_LocalDB.Controls.Add(Me.bt_ConvStart1)
        Me.pnl_LocalDB.Controls.Add(Me.Label3)
        Me.pnl_LocalDB.Controls.Add(Me.Label2)
        Me.pnl_LocalDB.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_LocalDB.ForeColor = System.Drawing.Color.Maroon
        Me.pnl_LocalDB.Location = New System.Drawing.Point(56, 72)
        Me.pnl_LocalDB.Name = "pnl_LocalDB"
        Me.pnl_LocalDB.Size = New System.Drawing.Size(824, 144)
        Me.pnl_LocalDB.TabIndex = 16
        Me.pnl_LocalDB.Visible = False
        '
        'cb_JboxV1_Remove
        '
        Me.cb_JboxV1_Remove.Location = New System.Drawing.Point(168, 104)
        Me.cb_JboxV1_Remove.Name = "cb_JboxV1_Remove"
        Me.cb_JboxV1_Remove.Size = New System.Drawing.Size(376, 32)
        Me.cb_JboxV1_Remove.TabIndex = 17
        Me.cb_JboxV1_Remove.Text = "情報BOXV5R1のデータを削除してデータ変換を行う"
        '
        'bt_ConvStart1
        '
        Me.bt_ConvStart1.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ConvStart1.ForeColor = System.Drawing.Color.Black
        Me.bt_ConvStart1.Location = New System.Drawing.Point(552, 104)
        Me.bt_ConvStart1.Name = "bt_ConvStart1"
        Me.bt_ConvStart1.Size = New System.Drawing.Size(72, 32)
        Me.bt_ConvStart1.TabIndex = 16
        Me.bt_ConvStart1.Text = "変換"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(32, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(752, 40)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "変換を行うと「情報ＢＯＸＶ１」は利用できなくなります。"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(32, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(752, 40)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "このサーバーには「情報ＢＯＸ Ｖ５R１のデータベース」が既に存在します。処理を選択" & _
            "して下さい。"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_NotLocalDB
        '
        Me.pnl_NotLocalDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_NotLocalDB.Controls.Add(Me.Label1)
        Me.pnl_NotLocalDB.Location = New System.Drawing.Point(64, 624)
        Me.pnl_NotLocalDB.Name = "pnl_NotLocalDB"
        Me.pnl_NotLocalDB.Size = New System.Drawing.Size(824, 96)
        Me.pnl_NotLocalDB.TabIndex = 118
        Me.pnl_NotLocalDB.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(672, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "情報ＢＯＸＶ５Ｒ１データ変換はデータベースがインストールされたＰＣ（サーバー機）のみで実" & _
            "行可能です。サーバー機で情報ＢＯＸＶ５Ｒ２を起動して変換を行って下さい。"
        '
        'ConvOption
        '
        Me.ConvOption.Controls.Add(Me.cb_WriterOnly)
        Me.ConvOption.Location = New System.Drawing.Point(56, 376)
        Me.ConvOption.Name = "ConvOption"
        Me.ConvOption.Size = New System.Drawing.Size(826, 64)
        Me.ConvOption.TabIndex = 119
        Me.ConvOption.TabStop = False
        Me.ConvOption.Text = "変換時のオプション"
        Me.ConvOption.Visible = False
        '
        'cb_WriterOnly
        '
        Me.cb_WriterOnly.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_WriterOnly.Location = New System.Drawing.Point(24, 24)
        Me.cb_WriterOnly.Name = "cb_WriterOnly"
        Me.cb_WriterOnly.Size = New System.Drawing.Size(192, 24)
        Me.cb_WriterOnly.TabIndex = 1
        Me.cb_WriterOnly.Text = "著者名のみ取り込む"
        '
        'Sys700_13
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.ConvOption)
        Me.Controls.Add(Me.pnl_NotLocalDB)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Sys713Menu08)
        Me.Controls.Add(Me.pnl_Select_JboxV1File)
        Me.Controls.Add(Me.pnl_LocalDB)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.Name = "Sys700_13"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.pnl_Select_JboxV1File.ResumeLayout(False)
        Me.pnl_LocalDB.ResumeLayout(False)
        Me.pnl_NotLocalDB.ResumeLayout(False)
        Me.ConvOption.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
