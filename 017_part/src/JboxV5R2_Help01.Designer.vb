Partial Class JboxV5R2_Help01
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents bt_close As System.Windows.Forms.Button
    Public WithEvents MsgBx As System.Windows.Forms.TextBox
    Public WithEvents Title As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5R2_Help01))
        Me.MsgBx = New System.Windows.Forms.TextBox()
        Me.Title = New System.Windows.Forms.Label()
        Me.bt_close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'MsgBx
        '
        Me.MsgBx.Location = New System.Drawing.Point(32, 40)
        Me.MsgBx.Multiline = True
        Me.MsgBx.Name = "MsgBx"
        Me.MsgBx.ReadOnly = True
        Me.MsgBx.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MsgBx.Size = New System.Drawing.Size(792, 352)
        Me.MsgBx.TabIndex = 5
        Me.MsgBx.Text = ""
        Me.MsgBx.WordWrap = False
        '
        'Title
        '
        Me.Title.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Title.Location = New System.Drawing.Point(8, 8)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(440, 24)
        Me.Title.TabIndex = 4
        '
        'bt_close
        '
        Me.bt_close.BackColor = System.Drawing.SystemColors.Control
        Me.bt_close.Location = New System.Drawing.Point(752, 8)
        Me.bt_close.Name = "bt_close"
        Me.bt_close.Size = New System.Drawing.Size(72, 24)
        Me.bt_close.TabIndex = 3
        Me.bt_close.Text = "閉じる"
        '
        'JboxV5R2_Help01
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(842, 407)
        Me.Controls.Add(Me.MsgBx)
        Me.Controls.Add(Me.Title)
        Me.Controls.Add(Me.bt_close)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxV5R2_Help01"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "JboxV5R2 ヘルプ"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
