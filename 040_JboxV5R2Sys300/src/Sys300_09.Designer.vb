Imports System
Partial Class Sys300_09
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Sys309Menu08 As System.Windows.Forms.Label
    Friend WithEvents pnl_DbRead As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents bt_read_accessDB As System.Windows.Forms.Button
    Friend WithEvents rb_access_use As System.Windows.Forms.RadioButton
    Friend WithEvents rb_access_notuse As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents l_help2 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents l_help1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_09))
        Me.Label2 = New System.Windows.Forms.Label
        Me.Sys309Menu08 = New System.Windows.Forms.Label
        Me.pnl_DbRead = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.bt_read_accessDB = New System.Windows.Forms.Button
        Me.rb_access_use = New System.Windows.Forms.RadioButton
        Me.rb_access_notuse = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.l_help1 = New System.Windows.Forms.Label
        Me.l_help2 = New System.Windows.Forms.Label
        Me.pnl_DbRead.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(464, 40)
        Me.Label2.TabIndex = 115
        Me.Label2.Text = "蔵書引当・更新  接続先"
        '
        'Sys309Menu08
        '
        Me.Sys309Menu08.Image = CType(resources.GetObject("Sys309Menu08.Image"), System.Drawing.Image)
        Me.Sys309Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys309Menu08.Name = "Sys309Menu08"
        Me.Sys309Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys309Menu08.TabIndex = 114
        '
        'pnl_DbRead
        '
        Me.pnl_DbRead.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnl_DbRead.Controls.Add(Me.Panel6)
        Me.pnl_DbRead.Location = New System.Drawing.Point(312, 288)
        Me.pnl_DbRead.Name = "pnl_DbRead"
        Me.pnl_DbRead.Size = New System.Drawing.Size(320, 64)
        Me.pnl_DbRead.TabIndex = 117
        Me.pnl_DbRead.Visible = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Panel6.Controls.Add(Me.Label10)
        Me.Panel6.Location = New System.Drawing.Point(8, 8)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(304, 48)
        Me.Panel6.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(0, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(304, 40)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "ファイルサイズが大きいのでデータ取り込みには５～１０分要することがあります。"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.bt_read_accessDB)
        Me.Panel4.Controls.Add(Me.rb_access_use)
        Me.Panel4.Controls.Add(Me.rb_access_notuse)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Location = New System.Drawing.Point(120, 192)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(776, 56)
        Me.Panel4.TabIndex = 116
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(216, 16)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "（操作直後に有効になります）"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_read_accessDB
        '
        Me.bt_read_accessDB.BackColor = System.Drawing.SystemColors.Control
        Me.bt_read_accessDB.Location = New System.Drawing.Point(560, 0)
        Me.bt_read_accessDB.Name = "bt_read_accessDB"
        Me.bt_read_accessDB.Size = New System.Drawing.Size(128, 25)
        Me.bt_read_accessDB.TabIndex = 7
        Me.bt_read_accessDB.Text = "データ取込"
        '
        'rb_access_use
        '
        Me.rb_access_use.Location = New System.Drawing.Point(464, 0)
        Me.rb_access_use.Name = "rb_access_use"
        Me.rb_access_use.Size = New System.Drawing.Size(152, 24)
        Me.rb_access_use.TabIndex = 6
        Me.rb_access_use.Text = "使う"
        '
        'rb_access_notuse
        '
        Me.rb_access_notuse.Checked = True
        Me.rb_access_notuse.Location = New System.Drawing.Point(280, 0)
        Me.rb_access_notuse.Name = "rb_access_notuse"
        Me.rb_access_notuse.Size = New System.Drawing.Size(160, 24)
        Me.rb_access_notuse.TabIndex = 5
        Me.rb_access_notuse.TabStop = True
        Me.rb_access_notuse.Text = "使わない"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(240, 24)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "ＭＡＲＣ引当時オフラインモードで行う"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.l_help1)
        Me.Panel1.Controls.Add(Me.l_help2)
        Me.Panel1.Location = New System.Drawing.Point(28, 80)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(960, 96)
        Me.Panel1.TabIndex = 118
        '
        'l_help1
        '
        Me.l_help1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_help1.Location = New System.Drawing.Point(24, 16)
        Me.l_help1.Name = "l_help1"
        Me.l_help1.Size = New System.Drawing.Size(896, 24)
        Me.l_help1.TabIndex = 1
        Me.l_help1.Text = "この設定は司書ツールをインストールされた方のみご利用いただけます。また、司書ツールのデータを取り込む必要があります。"
        '
        'l_help2
        '
        Me.l_help2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_help2.Location = New System.Drawing.Point(24, 48)
        Me.l_help2.Name = "l_help2"
        Me.l_help2.Size = New System.Drawing.Size(896, 40)
        Me.l_help2.TabIndex = 0
        Me.l_help2.Text = "この設定は「このパソコンのみ」での設定になり、利用者に共通の設定になります。また、「使う」に設定した場合はネットからＭＡＲＣの検索は行わなくなります。"
        '
        'Sys300_09
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnl_DbRead)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Sys309Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys300_09"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.pnl_DbRead.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
