Partial Class UC_SelectDb
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    Friend WithEvents t_sqlmsg As System.Windows.Forms.Label
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents t_serverList As System.Windows.Forms.Label
    Friend WithEvents serverList As System.Windows.Forms.ComboBox
    Friend WithEvents SelOk As System.Windows.Forms.Button
    Friend WithEvents SelCan As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.t_sqlmsg = New System.Windows.Forms.Label()
        Me.t_serverList = New System.Windows.Forms.Label()
        Me.serverList = New System.Windows.Forms.ComboBox()
        Me.SelOk = New System.Windows.Forms.Button()
        Me.SelCan = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        't_sqlmsg
        '
        Me.t_sqlmsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.t_sqlmsg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.t_sqlmsg.Location = New System.Drawing.Point(56, 24)
        Me.t_sqlmsg.Name = "t_sqlmsg"
        Me.t_sqlmsg.Size = New System.Drawing.Size(288, 48)
        Me.t_sqlmsg.TabIndex = 114
        Me.t_sqlmsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_sqlmsg.Visible = False
        '
        't_serverList
        '
        Me.t_serverList.Location = New System.Drawing.Point(16, 88)
        Me.t_serverList.Name = "t_serverList"
        Me.t_serverList.Size = New System.Drawing.Size(80, 24)
        Me.t_serverList.TabIndex = 113
        Me.t_serverList.Text = "サーバー一覧"
        Me.t_serverList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.t_serverList.Visible = False
        '
        'serverList
        '
        Me.serverList.Location = New System.Drawing.Point(99, 88)
        Me.serverList.Name = "serverList"
        Me.serverList.Size = New System.Drawing.Size(262, 20)
        Me.serverList.TabIndex = 112
        Me.serverList.Visible = False
        '
        'SelOk
        '
        Me.SelOk.BackColor = System.Drawing.SystemColors.Control
        Me.SelOk.Location = New System.Drawing.Point(120, 200)
        Me.SelOk.Name = "SelOk"
        Me.SelOk.Size = New System.Drawing.Size(72, 32)
        Me.SelOk.TabIndex = 115
        Me.SelOk.Text = "選択"
        '
        'SelCan
        '
        Me.SelCan.BackColor = System.Drawing.SystemColors.Control
        Me.SelCan.Location = New System.Drawing.Point(232, 200)
        Me.SelCan.Name = "SelCan"
        Me.SelCan.Size = New System.Drawing.Size(72, 32)
        Me.SelCan.TabIndex = 116
        Me.SelCan.Text = "中止"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 24)
        Me.Label1.TabIndex = 117
        Me.Label1.Text = "サーバー一覧"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 24)
        Me.Label2.TabIndex = 118
        Me.Label2.Text = "サーバー一覧"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Visible = False
        '
        'UC_SelectDb
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SelCan)
        Me.Controls.Add(Me.SelOk)
        Me.Controls.Add(Me.t_sqlmsg)
        Me.Controls.Add(Me.t_serverList)
        Me.Controls.Add(Me.serverList)
        Me.Name = "UC_SelectDb"
        Me.Size = New System.Drawing.Size(394, 274)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
