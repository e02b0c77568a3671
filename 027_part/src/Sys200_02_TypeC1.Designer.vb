<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys200_02_TypeC1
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

    Friend WithEvents Sys200_02_TypeC_01 As System.Windows.Forms.Label

    'メモ: プロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys200_02_TypeC1))
        Me.Sys200_02_TypeC_01 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Sys200_02_TypeC_01
        '
        Me.Sys200_02_TypeC_01.Image = CType(resources.GetObject("Sys200_02_TypeC_01.Image"), System.Drawing.Image)
        Me.Sys200_02_TypeC_01.Location = New System.Drawing.Point(0, 0)
        Me.Sys200_02_TypeC_01.Name = "Sys200_02_TypeC_01"
        Me.Sys200_02_TypeC_01.Size = New System.Drawing.Size(1016, 741)
        Me.Sys200_02_TypeC_01.TabIndex = 1
        '
        'Sys200_02_TypeC1
        '
        Me.Controls.Add(Me.Sys200_02_TypeC_01)
        Me.Name = "Sys200_02_TypeC1"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.ResumeLayout(False)

    End Sub

End Class
