Partial Class Sys500_10
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Sys510Menu08 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_10))
        Me.Sys510Menu08 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Sys510Menu08
        '
        Me.Sys510Menu08.Image = CType(resources.GetObject("Sys510Menu08.Image"), System.Drawing.Image)
        Me.Sys510Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys510Menu08.Name = "Sys510Menu08"
        Me.Sys510Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys510Menu08.TabIndex = 28
        '
        'Sys500_10
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Sys510Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys500_10"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.ResumeLayout(False)

    End Sub

End Class
