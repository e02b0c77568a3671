Partial Public Class Sys500_03
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys503Menu08 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl_UserGroup As System.Windows.Forms.TabControl
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_03))
        Me.TabControl_UserGroup = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Sys503Menu08 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabControl_UserGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl_UserGroup
        '
        Me.TabControl_UserGroup.Controls.Add(Me.TabPage1)
        Me.TabControl_UserGroup.Location = New System.Drawing.Point(24, 104)
        Me.TabControl_UserGroup.Multiline = True
        Me.TabControl_UserGroup.Name = "TabControl_UserGroup"
        Me.TabControl_UserGroup.SelectedIndex = 0
        Me.TabControl_UserGroup.Size = New System.Drawing.Size(960, 448)
        Me.TabControl_UserGroup.TabIndex = 29
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(952, 423)
        Me.TabPage1.TabIndex = 0
        '
        'Sys503Menu08
        '
        Me.Sys503Menu08.Image = CType(resources.GetObject("Sys503Menu08.Image"), System.Drawing.Image)
        Me.Sys503Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys503Menu08.Name = "Sys503Menu08"
        Me.Sys503Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys503Menu08.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(368, 40)
        Me.Label1.TabIndex = 112
        Me.Label1.Text = "利用者グループ貸出設定"
        '
        'Sys500_03
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TabControl_UserGroup)
        Me.Controls.Add(Me.Sys503Menu08)
        Me.Name = "Sys500_03"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.TabControl_UserGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
