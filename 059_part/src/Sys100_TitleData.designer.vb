Partial Class Sys100_TitleData
    Inherits System.Windows.Forms.UserControl

    'UserControl は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Public WithEvents TitleBar_Sys100_01_B As System.Windows.Forms.Label
    Friend WithEvents ReturnButton As System.Windows.Forms.Label
    Friend WithEvents BackColorTbl1 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys100_TitleData))
        Me.TitleBar_Sys100_01_B = New System.Windows.Forms.Label
        Me.ReturnButton = New System.Windows.Forms.Label
        Me.BackColorTbl1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'TitleBar_Sys100_01_B
        '
        Me.TitleBar_Sys100_01_B.Image = CType(resources.GetObject("TitleBar_Sys100_01_B.Image"), System.Drawing.Image)
        Me.TitleBar_Sys100_01_B.Location = New System.Drawing.Point(24, 48)
        Me.TitleBar_Sys100_01_B.Name = "TitleBar_Sys100_01_B"
        Me.TitleBar_Sys100_01_B.Size = New System.Drawing.Size(1000, 107)
        Me.TitleBar_Sys100_01_B.TabIndex = 40
        '
        'ReturnButton
        '
        Me.ReturnButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReturnButton.Image = CType(resources.GetObject("ReturnButton.Image"), System.Drawing.Image)
        Me.ReturnButton.Location = New System.Drawing.Point(32, 168)
        Me.ReturnButton.Name = "ReturnButton"
        Me.ReturnButton.Size = New System.Drawing.Size(72, 24)
        Me.ReturnButton.TabIndex = 41
        Me.ReturnButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BackColorTbl1
        '
        Me.BackColorTbl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.BackColorTbl1.Location = New System.Drawing.Point(144, 168)
        Me.BackColorTbl1.Name = "BackColorTbl1"
        Me.BackColorTbl1.Size = New System.Drawing.Size(64, 24)
        Me.BackColorTbl1.TabIndex = 42
        Me.BackColorTbl1.Text = "BackColor"
        '
        'Sys100_TitleData
        '
        Me.Controls.Add(Me.BackColorTbl1)
        Me.Controls.Add(Me.ReturnButton)
        Me.Controls.Add(Me.TitleBar_Sys100_01_B)
        Me.Name = "Sys100_TitleData"
        Me.Size = New System.Drawing.Size(1136, 728)
        Me.ResumeLayout(False)

    End Sub

End Class
