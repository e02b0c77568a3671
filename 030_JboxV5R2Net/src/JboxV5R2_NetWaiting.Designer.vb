Partial Class JboxV5R2_NetWaiting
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

    Friend WithEvents l_Step As System.Windows.Forms.Label
    Public WithEvents l_Time As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.l_Step = New System.Windows.Forms.Label
        Me.l_Time = New System.Windows.Forms.Label
        Me.SuspendLayout()
        'l_Step
        Me.l_Step.Location = New System.Drawing.Point(40, 0)
        Me.l_Step.Name = "l_Step"
        Me.l_Step.Size = New System.Drawing.Size(296, 32)
        Me.l_Step.TabIndex = 0
        Me.l_Step.Text = "同期テスト実行中"
        Me.l_Step.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'l_Time
        Me.l_Time.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Time.Location = New System.Drawing.Point(128, 32)
        Me.l_Time.Name = "l_Time"
        Me.l_Time.Size = New System.Drawing.Size(160, 24)
        Me.l_Time.TabIndex = 1
        Me.l_Time.Text = "経過時間"
        Me.l_Time.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'JboxV5R2_NetWaiting
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 16)
        Me.ClientSize = New System.Drawing.Size(426, 66)
        Me.ControlBox = False
        Me.Controls.Add(Me.l_Time)
        Me.Controls.Add(Me.l_Step)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "JboxV5R2_NetWaiting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "同期テスト実行中"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
