Partial Class JboxV5R3_LuncherStart
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents l_main As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.l_main = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'l_main
        '
        Me.l_main.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_main.Location = New System.Drawing.Point(16, 24)
        Me.l_main.Name = "l_main"
        Me.l_main.Size = New System.Drawing.Size(408, 40)
        Me.l_main.TabIndex = 0
        Me.l_main.Text = "情報BOX運行管理プログラム起動中"
        Me.l_main.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'JboxV5R3_LuncherStart
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(442, 88)
        Me.Controls.Add(Me.l_main)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "JboxV5R3_LuncherStart"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "情報BOX運行管理プログラム起動中"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
