Partial Public Class Sys400_11
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    'UserControl() は コンポーネント コンストラクタをオーバーライドします。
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

    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Sys411Menu08 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents i_1_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents bt_tuika_1 As System.Windows.Forms.Button
    Friend WithEvents SelectBook As JboxV5R2_SelectBook
    Friend WithEvents i_sql As System.Windows.Forms.TextBox
    Friend WithEvents i_m30_code_disp As System.Windows.Forms.TextBox
    Friend WithEvents BookList2_1 As JboxV5R2_BookList2
    Friend WithEvents i_m30_removeday As System.Windows.Forms.TextBox
    Friend WithEvents i_cmd As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cb_m30_remove As System.Windows.Forms.ComboBox
    Friend WithEvents lb_m30_remove As System.Windows.Forms.Label
    Friend WithEvents lb_m30_removeday As System.Windows.Forms.Label
    Friend WithEvents cb_disp_bt_jyoseki As System.Windows.Forms.CheckBox
    Friend WithEvents bt_jyoseki_all As System.Windows.Forms.Button
    Friend WithEvents l_remove_count As System.Windows.Forms.Label

    'メニュー: フォームは Windows フォーム デザイナで変更してください。
    '   コード エディタを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_11))
        Me.Label9 = New System.Windows.Forms.Label
        Me.Sys411Menu08 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.i_1_m30_code = New System.Windows.Forms.TextBox
        Me.bt_tuika_1 = New System.Windows.Forms.Button
        Me.SelectBook = New JboxV5R2_SelectBook
        Me.i_cmd = New System.Windows.Forms.TextBox
        Me.i_sql = New System.Windows.Forms.TextBox
        Me.i_m30_code_disp = New System.Windows.Forms.TextBox
        Me.BookList2_1 = New JboxV5R2_BookList2
        Me.cb_disp_bt_jyoseki = New System.Windows.Forms.CheckBox
        Me.cb_m30_remove = New System.Windows.Forms.ComboBox
        Me.lb_m30_remove = New System.Windows.Forms.Label
        Me.i_m30_removeday = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bt_jyoseki_all = New System.Windows.Forms.Button
        Me.lb_m30_removeday = New System.Windows.Forms.Label
        Me.l_remove_count = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(368, 40)
        Me.Label9.TabIndex = 114
        Me.Label9.Text = "蔵書貸出履歴／除籍処理"
        '
        'Sys411Menu08
        '
        Me.Sys411Menu08.Image = CType(resources.GetObject("Sys411Menu08.Image"), System.Drawing.Image)
        Me.Sys411Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys411Menu08.Name = "Sys411Menu08"
        Me.Sys411Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys411Menu08.TabIndex = 113
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.i_1_m30_code)
        Me.GroupBox1.Controls.Add(Me.bt_tuika_1)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(496, 48)
        Me.GroupBox1.TabIndex = 347
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "蔵書番号入力"
        '
        'i_1_m30_code
        '
        Me.i_1_m30_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_1_m30_code.Location = New System.Drawing.Point(144, 16)
        Me.i_1_m30_code.Name = "i_1_m30_code"
        Me.i_1_m30_code.Size = New System.Drawing.Size(152, 22)
        Me.i_1_m30_code.TabIndex = 222
        Me.i_1_m30_code.Text = ""
        '
        'bt_tuika_1
        '
        Me.bt_tuika_1.BackColor = System.Drawing.SystemColors.Control
        Me.bt_tuika_1.Location = New System.Drawing.Point(344, 16)
        Me.bt_tuika_1.Name = "bt_tuika_1"
        Me.bt_tuika_1.Size = New System.Drawing.Size(136, 24)
        Me.bt_tuika_1.TabIndex = 221
        Me.bt_tuika_1.Text = "変更リストに追加"
        '
        'SelectBook
        '
        Me.SelectBook.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.SelectBook.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SelectBook.Location = New System.Drawing.Point(24, 104)
        Me.SelectBook.Name = "SelectBook"
        Me.SelectBook.Size = New System.Drawing.Size(968, 368)
        Me.SelectBook.TabIndex = 348
        '
        'i_cmd
        '
        Me.i_cmd.Location = New System.Drawing.Point(632, 8)
        Me.i_cmd.Name = "i_cmd"
        Me.i_cmd.Size = New System.Drawing.Size(96, 22)
        Me.i_cmd.TabIndex = 350
        Me.i_cmd.Text = ""
        Me.i_cmd.Visible = False
        '
        'i_sql
        '
        Me.i_sql.Location = New System.Drawing.Point(528, 8)
        Me.i_sql.Name = "i_sql"
        Me.i_sql.Size = New System.Drawing.Size(104, 22)
        Me.i_sql.TabIndex = 351
        Me.i_sql.Text = ""
        Me.i_sql.Visible = False
        '
        'i_m30_code_disp
        '
        Me.i_m30_code_disp.Location = New System.Drawing.Point(528, 32)
        Me.i_m30_code_disp.Name = "i_m30_code_disp"
        Me.i_m30_code_disp.Size = New System.Drawing.Size(104, 22)
        Me.i_m30_code_disp.TabIndex = 352
        Me.i_m30_code_disp.Text = ""
        Me.i_m30_code_disp.Visible = False
        '
        'BookList2_1
        '
        Me.BookList2_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BookList2_1.Location = New System.Drawing.Point(24, 480)
        Me.BookList2_1.Name = "BookList2_1"
        Me.BookList2_1.Size = New System.Drawing.Size(968, 240)
        Me.BookList2_1.TabIndex = 353
        '
        'cb_disp_bt_jyoseki
        '
        Me.cb_disp_bt_jyoseki.Location = New System.Drawing.Point(8, 0)
        Me.cb_disp_bt_jyoseki.Name = "cb_disp_bt_jyoseki"
        Me.cb_disp_bt_jyoseki.Size = New System.Drawing.Size(176, 24)
        Me.cb_disp_bt_jyoseki.TabIndex = 354
        Me.cb_disp_bt_jyoseki.Text = "除籍ボタンを表示する"
        '
        'cb_m30_remove
        '
        Me.cb_m30_remove.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m30_remove.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_m30_remove.Items.AddRange(New Object() {"通常", "除籍"})
        Me.cb_m30_remove.Location = New System.Drawing.Point(328, 24)
        Me.cb_m30_remove.Name = "cb_m30_remove"
        Me.cb_m30_remove.Size = New System.Drawing.Size(96, 21)
        Me.cb_m30_remove.TabIndex = 358
        Me.cb_m30_remove.Visible = False
        '
        'lb_m30_remove
        '
        Me.lb_m30_remove.Location = New System.Drawing.Point(248, 24)
        Me.lb_m30_remove.Name = "lb_m30_remove"
        Me.lb_m30_remove.Size = New System.Drawing.Size(80, 20)
        Me.lb_m30_remove.TabIndex = 357
        Me.lb_m30_remove.Text = "除籍事由"
        Me.lb_m30_remove.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lb_m30_remove.Visible = False
        '
        'i_m30_removeday
        '
        Me.i_m30_removeday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_removeday.Location = New System.Drawing.Point(328, 48)
        Me.i_m30_removeday.Name = "i_m30_removeday"
        Me.i_m30_removeday.Size = New System.Drawing.Size(96, 22)
        Me.i_m30_removeday.TabIndex = 359
        Me.i_m30_removeday.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.l_remove_count)
        Me.Panel1.Controls.Add(Me.bt_jyoseki_all)
        Me.Panel1.Controls.Add(Me.lb_m30_removeday)
        Me.Panel1.Controls.Add(Me.cb_m30_remove)
        Me.Panel1.Controls.Add(Me.lb_m30_remove)
        Me.Panel1.Controls.Add(Me.i_m30_removeday)
        Me.Panel1.Controls.Add(Me.cb_disp_bt_jyoseki)
        Me.Panel1.Location = New System.Drawing.Point(544, 384)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 80)
        Me.Panel1.TabIndex = 360
        '
        'bt_jyoseki_all
        '
        Me.bt_jyoseki_all.BackColor = System.Drawing.SystemColors.Control
        Me.bt_jyoseki_all.Location = New System.Drawing.Point(24, 24)
        Me.bt_jyoseki_all.Name = "bt_jyoseki_all"
        Me.bt_jyoseki_all.Size = New System.Drawing.Size(208, 24)
        Me.bt_jyoseki_all.TabIndex = 364
        Me.bt_jyoseki_all.Text = "選択中の蔵書を全て除籍する"
        Me.bt_jyoseki_all.Visible = False
        '
        'lb_m30_removeday
        '
        Me.lb_m30_removeday.Location = New System.Drawing.Point(248, 48)
        Me.lb_m30_removeday.Name = "lb_m30_removeday"
        Me.lb_m30_removeday.Size = New System.Drawing.Size(80, 20)
        Me.lb_m30_removeday.TabIndex = 362
        Me.lb_m30_removeday.Text = "除籍日"
        Me.lb_m30_removeday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lb_m30_removeday.Visible = False
        '
        'l_remove_count
        '
        Me.l_remove_count.Location = New System.Drawing.Point(64, 48)
        Me.l_remove_count.Name = "l_remove_count"
        Me.l_remove_count.Size = New System.Drawing.Size(136, 24)
        Me.l_remove_count.TabIndex = 365
        Me.l_remove_count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_remove_count.Visible = False
        '
        'Sys400_11
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BookList2_1)
        Me.Controls.Add(Me.i_m30_code_disp)
        Me.Controls.Add(Me.i_sql)
        Me.Controls.Add(Me.i_cmd)
        Me.Controls.Add(Me.SelectBook)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Sys411Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys400_11"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
