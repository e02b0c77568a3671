Partial Class JboxV5VerupJboxV5
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cb_TEST As System.Windows.Forms.CheckBox

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5VerupJboxV5))
        Me.cb_TEST = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cb_TEST
        '
        Me.cb_TEST.BackColor = System.Drawing.Color.Red
        Me.cb_TEST.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_TEST.ForeColor = System.Drawing.Color.White
        Me.cb_TEST.Location = New System.Drawing.Point(80, 16)
        Me.cb_TEST.Name = "cb_TEST"
        Me.cb_TEST.Size = New System.Drawing.Size(232, 32)
        Me.cb_TEST.TabIndex = 21
        Me.cb_TEST.Text = "テストモード"
        Me.cb_TEST.Visible = False
        '
        'JboxV5VerupJboxV5
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(410, 71)
        Me.Controls.Add(Me.cb_TEST)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxV5VerupJboxV5"
        Me.ShowInTaskbar = False
        Me.Text = "自動バージョンアップ"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ResumeLayout(False)

    End Sub

End Class
