Partial Class Sys300_02_OptOther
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rb_RdUTF8 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_RdSJIS As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PnlDel As System.Windows.Forms.Panel
    Friend WithEvents cb_DelCmd As System.Windows.Forms.CheckBox
    Friend WithEvents cb_DelCmd2 As System.Windows.Forms.CheckBox
    Friend WithEvents cb_DelCmd1 As System.Windows.Forms.CheckBox
    Friend WithEvents bt_DelCmd2 As System.Windows.Forms.Button
    Friend WithEvents bt_DelCmd1 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rb_FileOut_none As System.Windows.Forms.RadioButton
    Friend WithEvents rb_FileOut_error As System.Windows.Forms.RadioButton
    Friend WithEvents rb_FileOut_both As System.Windows.Forms.RadioButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents rb_lend_2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_lend_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rb_reserve1_info As System.Windows.Forms.RadioButton
    Friend WithEvents rb_reserve1_res1 As System.Windows.Forms.RadioButton

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    '修正するには、Windows フォーム デザイナを使用してください。
    'コード エディタを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_02_OptOther))
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rb_RdUTF8 = New System.Windows.Forms.RadioButton
        Me.rb_RdSJIS = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.cb_DelCmd = New System.Windows.Forms.CheckBox
        Me.PnlDel = New System.Windows.Forms.Panel
        Me.bt_DelCmd2 = New System.Windows.Forms.Button
        Me.bt_DelCmd1 = New System.Windows.Forms.Button
        Me.cb_DelCmd2 = New System.Windows.Forms.CheckBox
        Me.cb_DelCmd1 = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.rb_lend_2 = New System.Windows.Forms.RadioButton
        Me.rb_lend_1 = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rb_FileOut_both = New System.Windows.Forms.RadioButton
        Me.rb_FileOut_error = New System.Windows.Forms.RadioButton
        Me.rb_FileOut_none = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.rb_reserve1_info = New System.Windows.Forms.RadioButton
        Me.rb_reserve1_res1 = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel3.SuspendLayout()
        Me.PnlDel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.rb_RdUTF8)
        Me.Panel3.Controls.Add(Me.rb_RdSJIS)
        Me.Panel3.Location = New System.Drawing.Point(136, 32)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(320, 24)
        Me.Panel3.TabIndex = 19
        '
        'rb_RdUTF8
        '
        Me.rb_RdUTF8.Location = New System.Drawing.Point(152, 0)
        Me.rb_RdUTF8.Name = "rb_RdUTF8"
        Me.rb_RdUTF8.Size = New System.Drawing.Size(176, 24)
        Me.rb_RdUTF8.TabIndex = 1
        Me.rb_RdUTF8.Text = "UTF8(UNIコード)で読込"
        '
        'rb_RdSJIS
        '
        Me.rb_RdSJIS.Checked = True
        Me.rb_RdSJIS.Location = New System.Drawing.Point(0, 0)
        Me.rb_RdSJIS.Name = "rb_RdSJIS"
        Me.rb_RdSJIS.Size = New System.Drawing.Size(152, 24)
        Me.rb_RdSJIS.TabIndex = 0
        Me.rb_RdSJIS.TabStop = True
        Me.rb_RdSJIS.Text = "SJISで読込（標準）"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 24)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "文字コード"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 24)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "その他のオプション"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(392, 256)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 32)
        Me.Button1.TabIndex = 22
        Me.Button1.Text = "閉じる"
        '
        'cb_DelCmd
        '
        Me.cb_DelCmd.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_DelCmd.Location = New System.Drawing.Point(0, 0)
        Me.cb_DelCmd.Name = "cb_DelCmd"
        Me.cb_DelCmd.Size = New System.Drawing.Size(232, 24)
        Me.cb_DelCmd.TabIndex = 23
        Me.cb_DelCmd.Text = "データ消去機能を使う"
        '
        'PnlDel
        '
        Me.PnlDel.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.PnlDel.Controls.Add(Me.bt_DelCmd2)
        Me.PnlDel.Controls.Add(Me.bt_DelCmd1)
        Me.PnlDel.Controls.Add(Me.cb_DelCmd2)
        Me.PnlDel.Controls.Add(Me.cb_DelCmd1)
        Me.PnlDel.Location = New System.Drawing.Point(0, 24)
        Me.PnlDel.Name = "PnlDel"
        Me.PnlDel.Size = New System.Drawing.Size(440, 64)
        Me.PnlDel.TabIndex = 24
        Me.PnlDel.Visible = False
        '
        'bt_DelCmd2
        '
        Me.bt_DelCmd2.BackColor = System.Drawing.Color.Red
        Me.bt_DelCmd2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_DelCmd2.ForeColor = System.Drawing.Color.White
        Me.bt_DelCmd2.Location = New System.Drawing.Point(272, 32)
        Me.bt_DelCmd2.Name = "bt_DelCmd2"
        Me.bt_DelCmd2.Size = New System.Drawing.Size(48, 24)
        Me.bt_DelCmd2.TabIndex = 25
        Me.bt_DelCmd2.Text = "実行"
        Me.bt_DelCmd2.Visible = False
        '
        'bt_DelCmd1
        '
        Me.bt_DelCmd1.BackColor = System.Drawing.Color.Red
        Me.bt_DelCmd1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_DelCmd1.ForeColor = System.Drawing.Color.White
        Me.bt_DelCmd1.Location = New System.Drawing.Point(272, 8)
        Me.bt_DelCmd1.Name = "bt_DelCmd1"
        Me.bt_DelCmd1.Size = New System.Drawing.Size(48, 24)
        Me.bt_DelCmd1.TabIndex = 24
        Me.bt_DelCmd1.Text = "実行"
        Me.bt_DelCmd1.Visible = False
        '
        'cb_DelCmd2
        '
        Me.cb_DelCmd2.Location = New System.Drawing.Point(16, 32)
        Me.cb_DelCmd2.Name = "cb_DelCmd2"
        Me.cb_DelCmd2.Size = New System.Drawing.Size(264, 24)
        Me.cb_DelCmd2.TabIndex = 23
        Me.cb_DelCmd2.Text = "貸出履歴の全削除"
        '
        'cb_DelCmd1
        '
        Me.cb_DelCmd1.Location = New System.Drawing.Point(16, 8)
        Me.cb_DelCmd1.Name = "cb_DelCmd1"
        Me.cb_DelCmd1.Size = New System.Drawing.Size(264, 24)
        Me.cb_DelCmd1.TabIndex = 22
        Me.cb_DelCmd1.Text = "蔵書の全削除（貸出履歴も消えます）"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cb_DelCmd)
        Me.Panel1.Controls.Add(Me.PnlDel)
        Me.Panel1.Location = New System.Drawing.Point(8, 160)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 88)
        Me.Panel1.TabIndex = 25
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(8, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(464, 152)
        Me.Panel2.TabIndex = 26
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.rb_lend_2)
        Me.Panel5.Controls.Add(Me.rb_lend_1)
        Me.Panel5.Location = New System.Drawing.Point(136, 80)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(320, 24)
        Me.Panel5.TabIndex = 24
        '
        'rb_lend_2
        '
        Me.rb_lend_2.Location = New System.Drawing.Point(152, 0)
        Me.rb_lend_2.Name = "rb_lend_2"
        Me.rb_lend_2.Size = New System.Drawing.Size(176, 24)
        Me.rb_lend_2.TabIndex = 1
        Me.rb_lend_2.Text = "年度に関係なく登録"
        '
        'rb_lend_1
        '
        Me.rb_lend_1.Checked = True
        Me.rb_lend_1.Location = New System.Drawing.Point(0, 0)
        Me.rb_lend_1.Name = "rb_lend_1"
        Me.rb_lend_1.Size = New System.Drawing.Size(152, 24)
        Me.rb_lend_1.TabIndex = 0
        Me.rb_lend_1.TabStop = True
        Me.rb_lend_1.Text = "在籍年度に限定"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 24)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "履歴範囲"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.rb_FileOut_both)
        Me.Panel4.Controls.Add(Me.rb_FileOut_error)
        Me.Panel4.Controls.Add(Me.rb_FileOut_none)
        Me.Panel4.Location = New System.Drawing.Point(128, 56)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(328, 24)
        Me.Panel4.TabIndex = 23
        '
        'rb_FileOut_both
        '
        Me.rb_FileOut_both.Location = New System.Drawing.Point(256, 0)
        Me.rb_FileOut_both.Name = "rb_FileOut_both"
        Me.rb_FileOut_both.Size = New System.Drawing.Size(80, 24)
        Me.rb_FileOut_both.TabIndex = 3
        Me.rb_FileOut_both.Text = "両方"
        '
        'rb_FileOut_error
        '
        Me.rb_FileOut_error.Location = New System.Drawing.Point(160, 0)
        Me.rb_FileOut_error.Name = "rb_FileOut_error"
        Me.rb_FileOut_error.Size = New System.Drawing.Size(96, 24)
        Me.rb_FileOut_error.TabIndex = 2
        Me.rb_FileOut_error.Text = "エラーのみ"
        '
        'rb_FileOut_none
        '
        Me.rb_FileOut_none.Checked = True
        Me.rb_FileOut_none.Location = New System.Drawing.Point(8, 0)
        Me.rb_FileOut_none.Name = "rb_FileOut_none"
        Me.rb_FileOut_none.Size = New System.Drawing.Size(80, 24)
        Me.rb_FileOut_none.TabIndex = 1
        Me.rb_FileOut_none.TabStop = True
        Me.rb_FileOut_none.Text = "出力なし"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 24)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "ファイル出力"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.rb_reserve1_info)
        Me.Panel6.Controls.Add(Me.rb_reserve1_res1)
        Me.Panel6.Location = New System.Drawing.Point(136, 104)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(320, 24)
        Me.Panel6.TabIndex = 26
        '
        'rb_reserve1_info
        '
        Me.rb_reserve1_info.Location = New System.Drawing.Point(152, 0)
        Me.rb_reserve1_info.Name = "rb_reserve1_info"
        Me.rb_reserve1_info.Size = New System.Drawing.Size(176, 24)
        Me.rb_reserve1_info.TabIndex = 1
        Me.rb_reserve1_info.Text = "備考に割付"
        '
        'rb_reserve1_res1
        '
        Me.rb_reserve1_res1.Checked = True
        Me.rb_reserve1_res1.Location = New System.Drawing.Point(0, 0)
        Me.rb_reserve1_res1.Name = "rb_reserve1_res1"
        Me.rb_reserve1_res1.Size = New System.Drawing.Size(152, 24)
        Me.rb_reserve1_res1.TabIndex = 0
        Me.rb_reserve1_res1.TabStop = True
        Me.rb_reserve1_res1.Text = "割付なし"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 24)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "予備（１）"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys300_02_OptOther
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.ClientSize = New System.Drawing.Size(482, 290)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys300_02_OptOther"
        Me.Text = "蔵書テキスト取込 オプション設定"
        Me.Panel3.ResumeLayout(False)
        Me.PnlDel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
