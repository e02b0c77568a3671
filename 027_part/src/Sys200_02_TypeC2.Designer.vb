<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys200_02_TypeC2
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys200_02_TypeC_02 As System.Windows.Forms.Label
    Friend WithEvents DateD As System.Windows.Forms.TextBox
    Friend WithEvents DateM As System.Windows.Forms.TextBox

    'メモ: プロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys200_02_TypeC2))
        Me.Sys200_02_TypeC_02 = New System.Windows.Forms.Label
        Me.DateD = New System.Windows.Forms.TextBox
        Me.DateM = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Sys200_02_TypeC_02
        '
        Me.Sys200_02_TypeC_02.Image = CType(resources.GetObject("Sys200_02_TypeC_02.Image"), System.Drawing.Image)
        Me.Sys200_02_TypeC_02.Location = New System.Drawing.Point(0, 0)
        Me.Sys200_02_TypeC_02.Name = "Sys200_02_TypeC_02"
        Me.Sys200_02_TypeC_02.Size = New System.Drawing.Size(1016, 741)
        Me.Sys200_02_TypeC_02.TabIndex = 1
        '
        'DateD
        '
        Me.DateD.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DateD.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DateD.Location = New System.Drawing.Point(880, 180)
        Me.DateD.Name = "DateD"
        Me.DateD.Size = New System.Drawing.Size(40, 27)
        Me.DateD.TabIndex = 5
        Me.DateD.Text = "DD"
        Me.DateD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DateM
        '
        Me.DateM.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DateM.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DateM.Location = New System.Drawing.Point(816, 180)
        Me.DateM.Name = "DateM"
        Me.DateM.Size = New System.Drawing.Size(40, 27)
        Me.DateM.TabIndex = 4
        Me.DateM.Text = "MM"
        Me.DateM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Sys200_02_TypeC2
        '
        Me.Controls.Add(Me.DateD)
        Me.Controls.Add(Me.DateM)
        Me.Controls.Add(Me.Sys200_02_TypeC_02)
        Me.Name = "Sys200_02_TypeC2"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.ResumeLayout(False)

    End Sub

End Class
