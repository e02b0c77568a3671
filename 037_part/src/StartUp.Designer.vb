Partial Class StartUp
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

    Friend WithEvents StartMsg As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(StartUp))
        Me.StartMsg = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'StartMsg
        '
        Me.StartMsg.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StartMsg.Location = New System.Drawing.Point(32, 88)
        Me.StartMsg.Name = "StartMsg"
        Me.StartMsg.Size = New System.Drawing.Size(320, 72)
        Me.StartMsg.TabIndex = 0
        Me.StartMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StartUp
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(392, 273)
        Me.Controls.Add(Me.StartMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "StartUp"
        Me.Text = "情報BOX 起動中"
        Me.ResumeLayout(False)

    End Sub

End Class
