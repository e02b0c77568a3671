Partial Class Sys100_Res
    Inherits System.Windows.Forms.UserControl

    'コントロールは Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys100_Res))
        Me.l_finds = New System.Windows.Forms.Label
        Me.pnl_list = New System.Windows.Forms.Panel
        Me.yy_Font = New System.Windows.Forms.Label
        Me.VScrl_1 = New System.Windows.Forms.VScrollBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.OpacRes1Menu08 = New System.Windows.Forms.Label
        Me.OpacRes1Menu04 = New System.Windows.Forms.Label
        Me.OpacRes1Menu03 = New System.Windows.Forms.Label
        Me.OpacRes1Menu02 = New System.Windows.Forms.Label
        Me.OpacRes1Menu01 = New System.Windows.Forms.Label
        Me.Bt_ResOut = New System.Windows.Forms.Button
        Me.XlsReportCtrl1 = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.cb_newbook_first = New System.Windows.Forms.CheckBox
        Me.pnl_list.SuspendLayout()
        Me.SuspendLayout()
        '
        'l_finds
        '
        Me.l_finds.Location = New System.Drawing.Point(799, 64)
        Me.l_finds.Name = "l_finds"
        Me.l_finds.Size = New System.Drawing.Size(176, 24)
        Me.l_finds.TabIndex = 207
        Me.l_finds.Text = "件見つかりました"
        Me.l_finds.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnl_list
        '
        Me.pnl_list.BackColor = System.Drawing.Color.Moccasin
        Me.pnl_list.Controls.Add(Me.yy_Font)
        Me.pnl_list.Controls.Add(Me.VScrl_1)
        Me.pnl_list.Controls.Add(Me.Label3)
        Me.pnl_list.Location = New System.Drawing.Point(15, 96)
        Me.pnl_list.Name = "pnl_list"
        Me.pnl_list.Size = New System.Drawing.Size(986, 536)
        Me.pnl_list.TabIndex = 206
        '
        'yy_Font
        '
        Me.yy_Font.Location = New System.Drawing.Point(304, 376)
        Me.yy_Font.Name = "yy_Font"
        Me.yy_Font.Size = New System.Drawing.Size(104, 24)
        Me.yy_Font.TabIndex = 12
        Me.yy_Font.Text = "２００８／０１／０１"
        Me.yy_Font.Visible = False
        '
        'VScrl_1
        '
        Me.VScrl_1.Location = New System.Drawing.Point(970, 56)
        Me.VScrl_1.Name = "VScrl_1"
        Me.VScrl_1.Size = New System.Drawing.Size(16, 224)
        Me.VScrl_1.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(969, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 56)
        Me.Label3.TabIndex = 11
        '
        'OpacRes1Menu08
        '
        Me.OpacRes1Menu08.Image = CType(resources.GetObject("OpacRes1Menu08.Image"), System.Drawing.Image)
        Me.OpacRes1Menu08.Location = New System.Drawing.Point(863, 6)
        Me.OpacRes1Menu08.Name = "OpacRes1Menu08"
        Me.OpacRes1Menu08.Size = New System.Drawing.Size(120, 50)
        Me.OpacRes1Menu08.TabIndex = 205
        '
        'OpacRes1Menu04
        '
        Me.OpacRes1Menu04.Image = CType(resources.GetObject("OpacRes1Menu04.Image"), System.Drawing.Image)
        Me.OpacRes1Menu04.Location = New System.Drawing.Point(391, 6)
        Me.OpacRes1Menu04.Name = "OpacRes1Menu04"
        Me.OpacRes1Menu04.Size = New System.Drawing.Size(120, 50)
        Me.OpacRes1Menu04.TabIndex = 204
        '
        'OpacRes1Menu03
        '
        Me.OpacRes1Menu03.Image = CType(resources.GetObject("OpacRes1Menu03.Image"), System.Drawing.Image)
        Me.OpacRes1Menu03.Location = New System.Drawing.Point(269, 6)
        Me.OpacRes1Menu03.Name = "OpacRes1Menu03"
        Me.OpacRes1Menu03.Size = New System.Drawing.Size(120, 50)
        Me.OpacRes1Menu03.TabIndex = 203
        '
        'OpacRes1Menu02
        '
        Me.OpacRes1Menu02.Image = CType(resources.GetObject("OpacRes1Menu02.Image"), System.Drawing.Image)
        Me.OpacRes1Menu02.Location = New System.Drawing.Point(147, 6)
        Me.OpacRes1Menu02.Name = "OpacRes1Menu02"
        Me.OpacRes1Menu02.Size = New System.Drawing.Size(120, 50)
        Me.OpacRes1Menu02.TabIndex = 202
        '
        'OpacRes1Menu01
        '
        Me.OpacRes1Menu01.Image = CType(resources.GetObject("OpacRes1Menu01.Image"), System.Drawing.Image)
        Me.OpacRes1Menu01.Location = New System.Drawing.Point(25, 6)
        Me.OpacRes1Menu01.Name = "OpacRes1Menu01"
        Me.OpacRes1Menu01.Size = New System.Drawing.Size(120, 50)
        Me.OpacRes1Menu01.TabIndex = 201
        '
        'Bt_ResOut
        '
        Me.Bt_ResOut.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_ResOut.Location = New System.Drawing.Point(696, 56)
        Me.Bt_ResOut.Name = "Bt_ResOut"
        Me.Bt_ResOut.Size = New System.Drawing.Size(88, 32)
        Me.Bt_ResOut.TabIndex = 208
        Me.Bt_ResOut.Text = "検索結果出力"
        '
        'XlsReportCtrl1
        '
        Me.XlsReportCtrl1.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrl1.CtrlMode = VBReport.XlsReportCtrl.xlCtrlMode.ctButton
        Me.XlsReportCtrl1.Location = New System.Drawing.Point(552, 24)
        Me.XlsReportCtrl1.Name = "XlsReportCtrl1"
        Me.XlsReportCtrl1.Size = New System.Drawing.Size(80, 48)
        Me.XlsReportCtrl1.TabIndex = 209
        Me.XlsReportCtrl1.Visible = False
        '
        'cb_newbook_first
        '
        Me.cb_newbook_first.Location = New System.Drawing.Point(848, 648)
        Me.cb_newbook_first.Name = "cb_newbook_first"
        Me.cb_newbook_first.Size = New System.Drawing.Size(152, 24)
        Me.cb_newbook_first.TabIndex = 210
        Me.cb_newbook_first.Text = "新着本を先に表示する"
        '
        'Sys100_Res
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.cb_newbook_first)
        Me.Controls.Add(Me.XlsReportCtrl1)
        Me.Controls.Add(Me.Bt_ResOut)
        Me.Controls.Add(Me.l_finds)
        Me.Controls.Add(Me.pnl_list)
        Me.Controls.Add(Me.OpacRes1Menu08)
        Me.Controls.Add(Me.OpacRes1Menu04)
        Me.Controls.Add(Me.OpacRes1Menu03)
        Me.Controls.Add(Me.OpacRes1Menu02)
        Me.Controls.Add(Me.OpacRes1Menu01)
        Me.Name = "Sys100_Res"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.pnl_list.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
