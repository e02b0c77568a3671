Partial Class JboxChkSVCan
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'Form がコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows フォーム デザイナで必要です。

    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxChkSVCan))
        Me.lb_CanChkSV = New System.Windows.Forms.Label
        Me.bt_CanChkSV = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lb_CanChkSV
        '
        Me.lb_CanChkSV.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lb_CanChkSV.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_CanChkSV.Location = New System.Drawing.Point(48, 8)
        Me.lb_CanChkSV.Name = "lb_CanChkSV"
        Me.lb_CanChkSV.Size = New System.Drawing.Size(160, 48)
        Me.lb_CanChkSV.TabIndex = 5
        Me.lb_CanChkSV.Text = "中断を受け付けました"
        Me.lb_CanChkSV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_CanChkSV.Visible = False
        '
        'bt_CanChkSV
        '
        Me.bt_CanChkSV.Location = New System.Drawing.Point(88, 16)
        Me.bt_CanChkSV.Name = "bt_CanChkSV"
        Me.bt_CanChkSV.Size = New System.Drawing.Size(72, 32)
        Me.bt_CanChkSV.TabIndex = 4
        Me.bt_CanChkSV.Text = "中断"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(224, 48)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "ネットワーク反応待ちのため操作の反応が悪いのでご注意ください。"
        '
        'JboxChkSVCan
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.ClientSize = New System.Drawing.Size(266, 130)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bt_CanChkSV)
        Me.Controls.Add(Me.lb_CanChkSV)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxChkSVCan"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "サーバー確認"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
