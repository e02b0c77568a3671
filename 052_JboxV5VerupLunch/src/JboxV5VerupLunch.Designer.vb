Partial Class JboxV5VerupLunch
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

    Friend WithEvents cb_TEST As System.Windows.Forms.CheckBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5VerupLunch))
        Me.cb_TEST = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cb_TEST
        '
        Me.cb_TEST.BackColor = System.Drawing.Color.Red
        Me.cb_TEST.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_TEST.ForeColor = System.Drawing.Color.White
        Me.cb_TEST.Location = New System.Drawing.Point(64, 16)
        Me.cb_TEST.Name = "cb_TEST"
        Me.cb_TEST.Size = New System.Drawing.Size(232, 32)
        Me.cb_TEST.TabIndex = 20
        Me.cb_TEST.Text = "テストモード"
        Me.cb_TEST.Visible = False
        '
        'JboxV5VerupLunch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(384, 85)
        Me.Controls.Add(Me.cb_TEST)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxV5VerupLunch"
        Me.ShowInTaskbar = False
        Me.Text = "自動バージョンアップ"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ResumeLayout(False)

    End Sub

End Class
