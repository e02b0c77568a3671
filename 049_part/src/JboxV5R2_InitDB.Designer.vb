Partial Public Class JboxV5R2_InitDB
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents msg1 As System.Windows.Forms.Label
    ' 以下の宣言は、Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナで変更できます。
    ' コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5R2_InitDB))
        Me.msg1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        'msg1
        Me.msg1.Location = New System.Drawing.Point(32, 16)
        Me.msg1.Name = "msg1"
        Me.msg1.Size = New System.Drawing.Size(376, 64)
        Me.msg1.TabIndex = 0
        Me.msg1.Text = "マスタ削除は無効データの完全削除を行います。"
        'JboxV5R2_InitDB
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(440, 229)
        Me.Controls.Add(Me.msg1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "JboxV5R2_InitDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データベース初期化"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
