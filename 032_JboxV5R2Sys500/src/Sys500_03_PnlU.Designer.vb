Partial Public Class Sys500_03_PnlU
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    'ユーザー コントロールがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents d_m14_code As System.Windows.Forms.Label
    Friend WithEvents c_m14_sumflg0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_m14_sumflg1 As System.Windows.Forms.RadioButton
    Friend WithEvents i_m14_name As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.d_m14_code = New System.Windows.Forms.Label
        Me.c_m14_sumflg0 = New System.Windows.Forms.RadioButton
        Me.c_m14_sumflg1 = New System.Windows.Forms.RadioButton
        Me.i_m14_name = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "利用者グループコード"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 22)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "利用者グループ名称"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(344, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 22)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "貸出集計区分"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'd_m14_code
        '
        Me.d_m14_code.Location = New System.Drawing.Point(160, 8)
        Me.d_m14_code.Name = "d_m14_code"
        Me.d_m14_code.Size = New System.Drawing.Size(136, 22)
        Me.d_m14_code.TabIndex = 6
        Me.d_m14_code.Text = "利用者コード"
        Me.d_m14_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_m14_sumflg0
        '
        Me.c_m14_sumflg0.Location = New System.Drawing.Point(472, 32)
        Me.c_m14_sumflg0.Name = "c_m14_sumflg0"
        Me.c_m14_sumflg0.Size = New System.Drawing.Size(96, 22)
        Me.c_m14_sumflg0.TabIndex = 7
        Me.c_m14_sumflg0.Text = "集計する"
        '
        'c_m14_sumflg1
        '
        Me.c_m14_sumflg1.Location = New System.Drawing.Point(568, 32)
        Me.c_m14_sumflg1.Name = "c_m14_sumflg1"
        Me.c_m14_sumflg1.Size = New System.Drawing.Size(96, 22)
        Me.c_m14_sumflg1.TabIndex = 8
        Me.c_m14_sumflg1.Text = "集計しない"
        '
        'i_m14_name
        '
        Me.i_m14_name.Location = New System.Drawing.Point(168, 32)
        Me.i_m14_name.Name = "i_m14_name"
        Me.i_m14_name.Size = New System.Drawing.Size(160, 22)
        Me.i_m14_name.TabIndex = 9
        Me.i_m14_name.Text = ""
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(712, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 32)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "修正"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Location = New System.Drawing.Point(712, 32)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 32)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "削除"
        Me.Button2.Visible = False
        '
        'Sys500_03_PnlU
        '
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.i_m14_name)
        Me.Controls.Add(Me.c_m14_sumflg1)
        Me.Controls.Add(Me.c_m14_sumflg0)
        Me.Controls.Add(Me.d_m14_code)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys500_03_PnlU"
        Me.Size = New System.Drawing.Size(848, 72)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
