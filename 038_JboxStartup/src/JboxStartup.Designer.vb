Partial Public Class JboxStartup
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents l_version As System.Windows.Forms.Label
    Friend WithEvents l_Guide As System.Windows.Forms.Label
    Friend WithEvents l_main As System.Windows.Forms.Label

#Region " Windows Form Designer generated code "

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxStartup))
        Me.l_main = New System.Windows.Forms.Label()
        Me.l_version = New System.Windows.Forms.Label()
        Me.l_Guide = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'l_main
        '
        Me.l_main.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_main.Location = New System.Drawing.Point(40, 24)
        Me.l_main.Name = "l_main"
        Me.l_main.Size = New System.Drawing.Size(344, 40)
        Me.l_main.TabIndex = 0
        Me.l_main.Text = "情報BOX管理プログラム準備中"
        Me.l_main.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_version
        '
        Me.l_version.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_version.Location = New System.Drawing.Point(8, 136)
        Me.l_version.Name = "l_version"
        Me.l_version.Size = New System.Drawing.Size(192, 24)
        Me.l_version.TabIndex = 1
        Me.l_version.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'l_Guide
        '
        Me.l_Guide.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Guide.Location = New System.Drawing.Point(24, 80)
        Me.l_Guide.Name = "l_Guide"
        Me.l_Guide.Size = New System.Drawing.Size(360, 48)
        Me.l_Guide.TabIndex = 2
        Me.l_Guide.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'JboxStartup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(442, 163)
        Me.Controls.Add(Me.l_Guide)
        Me.Controls.Add(Me.l_version)
        Me.Controls.Add(Me.l_main)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxStartup"
        Me.Text = "情報BOX運行管理プログラム準備中"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
