Partial Class Sys700_01_Calendar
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys601Menu08 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_01_Calendar))
        Me.Sys601Menu08 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Sys601Menu08
        '
        Me.Sys601Menu08.Image = CType(resources.GetObject("Sys601Menu08.Image"), System.Drawing.Image)
        Me.Sys601Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys601Menu08.Name = "Sys601Menu08"
        Me.Sys601Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys601Menu08.TabIndex = 28
        '
        'Sys700_01_Calendar
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Sys601Menu08)
        Me.Name = "Sys700_01_Calendar"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.ResumeLayout(False)

    End Sub

End Class
