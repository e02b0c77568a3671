<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys700_12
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
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Sys712Menu08 As System.Windows.Forms.Label
    Friend WithEvents l_rireki As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rb_2008 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_2009_1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_2009_7 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_2010_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents bt_IE1 As System.Windows.Forms.Button
    Friend WithEvents bt_IE2 As System.Windows.Forms.Button
    Friend WithEvents rb_2010_7 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_2011_1 As System.Windows.Forms.RadioButton

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_12))
        Me.Label13 = New System.Windows.Forms.Label
        Me.Sys712Menu08 = New System.Windows.Forms.Label
        Me.l_rireki = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rb_2011_1 = New System.Windows.Forms.RadioButton
        Me.rb_2010_7 = New System.Windows.Forms.RadioButton
        Me.rb_2010_1 = New System.Windows.Forms.RadioButton
        Me.rb_2009_7 = New System.Windows.Forms.RadioButton
        Me.rb_2008 = New System.Windows.Forms.RadioButton
        Me.rb_2009_1 = New System.Windows.Forms.RadioButton
        Me.bt_IE1 = New System.Windows.Forms.Button
        Me.bt_IE2 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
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
        Me.l_rireki.Size = New System.Drawing.Size(880, 560)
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
        Me.Panel1.Controls.Add(Me.rb_2010_7)
        Me.Panel1.Controls.Add(Me.rb_2010_1)
        Me.Panel1.Controls.Add(Me.rb_2009_7)
        Me.Panel1.Controls.Add(Me.rb_2008)
        Me.Panel1.Controls.Add(Me.rb_2009_1)
        Me.Panel1.Controls.Add(Me.rb_2011_1)
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(264, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(728, 24)
        Me.Panel1.TabIndex = 119
        '
        'rb_2011_1
        '
        Me.rb_2011_1.Location = New System.Drawing.Point(0, 0)
        Me.rb_2011_1.Name = "rb_2011_1"
        Me.rb_2011_1.Size = New System.Drawing.Size(120, 24)
        Me.rb_2011_1.TabIndex = 7
        Me.rb_2011_1.Text = "２０１１年上期"
        '
        'rb_2010_7
        '
        Me.rb_2010_7.Location = New System.Drawing.Point(112, 0)
        Me.rb_2010_7.Name = "rb_2010_7"
        Me.rb_2010_7.Size = New System.Drawing.Size(120, 24)
        Me.rb_2010_7.TabIndex = 6
        Me.rb_2010_7.Text = "２０１０年下期"
        '
        'rb_2010_1
        '
        Me.rb_2010_1.Location = New System.Drawing.Point(232, 0)
        Me.rb_2010_1.Name = "rb_2010_1"
        Me.rb_2010_1.Size = New System.Drawing.Size(120, 24)
        Me.rb_2010_1.TabIndex = 5
        Me.rb_2010_1.Text = "２０１０年上期"
        '
        'rb_2009_7
        '
        Me.rb_2009_7.Location = New System.Drawing.Point(352, 0)
        Me.rb_2009_7.Name = "rb_2009_7"
        Me.rb_2009_7.Size = New System.Drawing.Size(120, 24)
        Me.rb_2009_7.TabIndex = 4
        Me.rb_2009_7.Text = "２００９年下期"
        '
        'rb_2008
        '
        Me.rb_2008.Location = New System.Drawing.Point(592, 0)
        Me.rb_2008.Name = "rb_2008"
        Me.rb_2008.Size = New System.Drawing.Size(120, 24)
        Me.rb_2008.TabIndex = 3
        Me.rb_2008.Text = "２００８年下期"
        '
        'rb_2009_1
        '
        Me.rb_2009_1.Location = New System.Drawing.Point(472, 0)
        Me.rb_2009_1.Name = "rb_2009_1"
        Me.rb_2009_1.Size = New System.Drawing.Size(120, 24)
        Me.rb_2009_1.TabIndex = 2
        Me.rb_2009_1.Text = "２００９年上期"
        '
        'bt_IE1
        '
        Me.bt_IE1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_IE1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_IE1.ForeColor = System.Drawing.Color.Green
        Me.bt_IE1.Location = New System.Drawing.Point(64, 664)
        Me.bt_IE1.Name = "bt_IE1"
        Me.bt_IE1.Size = New System.Drawing.Size(200, 24)
        Me.bt_IE1.TabIndex = 120
        Me.bt_IE1.Text = "インターネット上の更新履歴"
        '
        'bt_IE2
        '
        Me.bt_IE2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_IE2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_IE2.ForeColor = System.Drawing.Color.Green
        Me.bt_IE2.Location = New System.Drawing.Point(64, 688)
        Me.bt_IE2.Name = "bt_IE2"
        Me.bt_IE2.Size = New System.Drawing.Size(200, 24)
        Me.bt_IE2.TabIndex = 121
        Me.bt_IE2.Text = "更新プログラムのダウンロード"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(272, 664)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(688, 24)
        Me.Label2.TabIndex = 122
        Me.Label2.Text = "Internet Explorer が開かない場合は「http://support.example/jboxsupport/JboxV5/Dow" & _
            "nloadR2/」を直接開いてください。"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(272, 688)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(688, 24)
        Me.Label3.TabIndex = 123
        Me.Label3.Text = "Internet Explorer が開かない場合は「http://support.example/jboxsupport/JboxV5/Dow" & _
            "nloadR2/JboxV5R2Upd.html」を直接開いてください。"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(64, 712)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(336, 16)
        Me.Label4.TabIndex = 124
        Me.Label4.Text = "※開く時に認証が必要です。ご注意下さい。"
        '
        'Sys700_12
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.bt_IE2)
        Me.Controls.Add(Me.bt_IE1)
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
