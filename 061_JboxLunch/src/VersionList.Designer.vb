Partial Class VersionList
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VerList As System.Windows.Forms.TextBox
    Friend WithEvents bt_close As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(VersionList))
        Me.Label1 = New System.Windows.Forms.Label
        Me.VerList = New System.Windows.Forms.TextBox
        Me.bt_close = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(368, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "インストールされている「情報BOXV5R2」バージョン詳細"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VerList
        '
        Me.VerList.Location = New System.Drawing.Point(32, 40)
        Me.VerList.Multiline = True
        Me.VerList.Name = "VerList"
        Me.VerList.ReadOnly = True
        Me.VerList.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.VerList.Size = New System.Drawing.Size(496, 584)
        Me.VerList.TabIndex = 1
        Me.VerList.Text = ""
        '
        'bt_close
        '
        Me.bt_close.Location = New System.Drawing.Point(472, 8)
        Me.bt_close.Name = "bt_close"
        Me.bt_close.Size = New System.Drawing.Size(56, 24)
        Me.bt_close.TabIndex = 2
        Me.bt_close.Text = "閉じる"
        '
        'VersionList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(560, 639)
        Me.Controls.Add(Me.bt_close)
        Me.Controls.Add(Me.VerList)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VersionList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "システムバージョン一覧"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
