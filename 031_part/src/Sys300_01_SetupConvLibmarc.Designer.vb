Partial Class Sys300_01_SetupConvLibmarc
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_01_SetupConvLibmarc))
        Me.cb_MrcDaku = New System.Windows.Forms.CheckBox()
        Me.bt_setup = New System.Windows.Forms.Button()
        Me.bt_cancel = New System.Windows.Forms.Button()
        Me.cb_MrcSize = New System.Windows.Forms.ComboBox()
        Me.cb_MrcMoji = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cb_MrcOrig = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cb_MrcDaku
        '
        Me.cb_MrcDaku.Location = New System.Drawing.Point(176, 112)
        Me.cb_MrcDaku.Name = "cb_MrcDaku"
        Me.cb_MrcDaku.Size = New System.Drawing.Size(192, 21)
        Me.cb_MrcDaku.TabIndex = 27
        Me.cb_MrcDaku.Text = "図書記号に濁音を利用する"
        '
        'bt_setup
        '
        Me.bt_setup.BackColor = System.Drawing.SystemColors.Control
        Me.bt_setup.Location = New System.Drawing.Point(480, 72)
        Me.bt_setup.Name = "bt_setup"
        Me.bt_setup.Size = New System.Drawing.Size(96, 32)
        Me.bt_setup.TabIndex = 26
        Me.bt_setup.Text = "設定"
        Me.bt_setup.Visible = False
        '
        'bt_cancel
        '
        Me.bt_cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_cancel.Location = New System.Drawing.Point(480, 16)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(96, 32)
        Me.bt_cancel.TabIndex = 25
        Me.bt_cancel.Text = "中止"
        '
        'cb_MrcSize
        '
        Me.cb_MrcSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_MrcSize.Items.AddRange(New Object() {"１桁", "２桁", "３桁"})
        Me.cb_MrcSize.Location = New System.Drawing.Point(176, 48)
        Me.cb_MrcSize.Name = "cb_MrcSize"
        Me.cb_MrcSize.Size = New System.Drawing.Size(264, 20)
        Me.cb_MrcSize.TabIndex = 24
        '
        'cb_MrcMoji
        '
        Me.cb_MrcMoji.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_MrcMoji.Items.AddRange(New Object() {"ひらがな", "カタカナ", "ローマ字"})
        Me.cb_MrcMoji.Location = New System.Drawing.Point(176, 80)
        Me.cb_MrcMoji.Name = "cb_MrcMoji"
        Me.cb_MrcMoji.Size = New System.Drawing.Size(264, 20)
        Me.cb_MrcMoji.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 21)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "図書記号文字数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 21)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "図書記号文字種"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_MrcOrig
        '
        Me.cb_MrcOrig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_MrcOrig.Items.AddRange(New Object() {"著者名から作成", "書名から作成"})
        Me.cb_MrcOrig.Location = New System.Drawing.Point(176, 16)
        Me.cb_MrcOrig.Name = "cb_MrcOrig"
        Me.cb_MrcOrig.Size = New System.Drawing.Size(264, 20)
        Me.cb_MrcOrig.TabIndex = 29
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 21)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "図書記号作成元"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys300_01_SetupConvLibmarc
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(602, 146)
        Me.Controls.Add(Me.cb_MrcOrig)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cb_MrcDaku)
        Me.Controls.Add(Me.bt_setup)
        Me.Controls.Add(Me.bt_cancel)
        Me.Controls.Add(Me.cb_MrcSize)
        Me.Controls.Add(Me.cb_MrcMoji)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys300_01_SetupConvLibmarc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "図書記号作成"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cb_MrcDaku As System.Windows.Forms.CheckBox
    Friend WithEvents bt_setup As System.Windows.Forms.Button
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents cb_MrcSize As System.Windows.Forms.ComboBox
    Friend WithEvents cb_MrcMoji As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cb_MrcOrig As System.Windows.Forms.ComboBox
End Class
