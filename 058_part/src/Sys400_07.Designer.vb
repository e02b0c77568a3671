Partial Class Sys400_07
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_07))
        Me.Sys407Menu08 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Sys407Menu08
        '
        Me.Sys407Menu08.Image = CType(resources.GetObject("Sys407Menu08.Image"), System.Drawing.Image)
        Me.Sys407Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys407Menu08.Name = "Sys407Menu08"
        Me.Sys407Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys407Menu08.TabIndex = 21
        '
        'Sys400_07
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Sys407Menu08)
        Me.Name = "Sys400_07"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Sys407Menu08 As System.Windows.Forms.Label
#End Region

End Class
