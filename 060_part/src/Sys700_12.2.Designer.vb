Partial Class Sys700_12
    Inherits System.Windows.Forms.UserControl

    'UserControl は Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。

    'メモ: 以下のプロシージャは、Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_12))
        Me.Label13 = New System.Windows.Forms.Label
        Me.Sys712Menu08 = New System.Windows.Forms.Label
        Me.l_rireki = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rb_2009_7 = New System.Windows.Forms.RadioButton
        Me.rb_2008 = New System.Windows.Forms.RadioButton
        Me.rb_2009_1 = New System.Windows.Forms.RadioButton
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 117
        Me.Label13.Text = "更新履歴"
        '
        'Sys712Menu08
        '
        Me.Sys712Menu08.Image = CType(resources.GetObject("Sys712Menu08.Image"), System.Drawing.Image)
        Me.Sys712Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys712Menu08.Name = "Sys712Menu08"
        Me.Sys712Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys712Menu08.TabIndex = 116
        '
        'l_rireki
        '
        Me.l_rireki.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.l_rireki.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_rireki.Location = New System.Drawing.Point(64, 96)
        Me.l_rireki.Multiline = True
        Me.l_rireki.Name = "l_rireki"
        Me.l_rireki.ReadOnly = True
        Me.l_rireki.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.l_rireki.Size = New System.Drawing.Size(880, 576)
        Me.l_rireki.TabIndex = 2
        Me.l_rireki.Text = "更新履歴"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(64, 48)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(0, 23)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "TextBox1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(64, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 24)
        Me.Label1.TabIndex = 118
        Me.Label1.Text = "更新履歴（V5R2.1.17以降）"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rb_2009_7)
        Me.Panel1.Controls.Add(Me.rb_2008)
        Me.Panel1.Controls.Add(Me.rb_2009_1)
        Me.Panel1.Location = New System.Drawing.Point(280, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(576, 24)
        Me.Panel1.TabIndex = 119
        '
        'rb_2009_7
        '
        Me.rb_2009_7.Location = New System.Drawing.Point(8, 0)
        Me.rb_2009_7.Name = "rb_2009_7"
        Me.rb_2009_7.Size = New System.Drawing.Size(120, 24)
        Me.rb_2009_7.TabIndex = 4
        Me.rb_2009_7.Text = "２００９年下期"
        '
        'rb_2008
        '
        Me.rb_2008.Location = New System.Drawing.Point(264, 0)
        Me.rb_2008.Name = "rb_2008"
        Me.rb_2008.Size = New System.Drawing.Size(120, 24)
        Me.rb_2008.TabIndex = 3
        Me.rb_2008.Text = "２００８年下期"
        '
        'rb_2009_1
        '
        Me.rb_2009_1.Location = New System.Drawing.Point(136, 0)
        Me.rb_2009_1.Name = "rb_2009_1"
        Me.rb_2009_1.Size = New System.Drawing.Size(120, 24)
        Me.rb_2009_1.TabIndex = 2
        Me.rb_2009_1.Text = "２００９年上期"
        '
        'Sys700_12
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.l_rireki)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Sys712Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.Name = "Sys700_12"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
