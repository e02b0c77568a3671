Partial Class Sys400_12

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents l_AddKeepRes As System.Windows.Forms.Label
    Friend WithEvents l_ColorTop As System.Windows.Forms.Label
    Friend WithEvents l_ColorNor As System.Windows.Forms.Label
    Friend WithEvents l_bt_can As System.Windows.Forms.Label
    Friend WithEvents l_reserveday As System.Windows.Forms.Label
    Friend WithEvents l_m22_class As System.Windows.Forms.Label
    Friend WithEvents l_m22_name As System.Windows.Forms.Label
    Friend WithEvents l_m22_code As System.Windows.Forms.Label
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents l_m23_ksno As System.Windows.Forms.Label
    Friend WithEvents l_rname As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents i_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents l_BtCan As System.Windows.Forms.Label
    Friend WithEvents l_BtDtl As System.Windows.Forms.Label
    Friend WithEvents pnl_DataList As System.Windows.Forms.Panel
    Friend WithEvents VScrlBar_DataList As System.Windows.Forms.VScrollBar
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Sys412Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_12))
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Sys412Menu08 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.l_m30_code = New System.Windows.Forms.Label()
        Me.l_reserveday = New System.Windows.Forms.Label()
        Me.l_m22_class = New System.Windows.Forms.Label()
        Me.l_m22_name = New System.Windows.Forms.Label()
        Me.l_m22_code = New System.Windows.Forms.Label()
        Me.l_rname = New System.Windows.Forms.Label()
        Me.l_m23_ksno = New System.Windows.Forms.Label()
        Me.l_bt_can = New System.Windows.Forms.Label()
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar()
        Me.pnl_DataList = New System.Windows.Forms.Panel()
        Me.l_ColorTop = New System.Windows.Forms.Label()
        Me.l_ColorNor = New System.Windows.Forms.Label()
        Me.l_BtDtl = New System.Windows.Forms.Label()
        Me.l_BtCan = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.l_AddKeepRes = New System.Windows.Forms.Label()
        Me.i_m30_code = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnl_DataList.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(368, 40)
        Me.Label9.TabIndex = 116
        Me.Label9.Text = "取置管理"
        '
        'Sys412Menu08
        '
        Me.Sys412Menu08.Image = CType(resources.GetObject("Sys412Menu08.Image"), System.Drawing.Image)
        Me.Sys412Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys412Menu08.Name = "Sys412Menu08"
        Me.Sys412Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys412Menu08.TabIndex = 115
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.VScrlBar_DataList)
        Me.Panel2.Controls.Add(Me.pnl_DataList)
        Me.Panel2.Location = New System.Drawing.Point(16, 200)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(984, 528)
        Me.Panel2.TabIndex = 117
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel3.Controls.Add(Me.l_m30_code)
        Me.Panel3.Controls.Add(Me.l_reserveday)
        Me.Panel3.Controls.Add(Me.l_m22_class)
        Me.Panel3.Controls.Add(Me.l_m22_name)
        Me.Panel3.Controls.Add(Me.l_m22_code)
        Me.Panel3.Controls.Add(Me.l_rname)
        Me.Panel3.Controls.Add(Me.l_m23_ksno)
        Me.Panel3.Controls.Add(Me.l_bt_can)
        Me.Panel3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel3.Location = New System.Drawing.Point(8, 8)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(952, 17)
        Me.Panel3.TabIndex = 2
        '
        'l_m30_code
        '
        Me.l_m30_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m30_code.Location = New System.Drawing.Point(328, 1)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(119, 15)
        Me.l_m30_code.TabIndex = 9
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_reserveday
        '
        Me.l_reserveday.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_reserveday.Location = New System.Drawing.Point(864, 1)
        Me.l_reserveday.Name = "l_reserveday"
        Me.l_reserveday.Size = New System.Drawing.Size(87, 15)
        Me.l_reserveday.TabIndex = 6
        Me.l_reserveday.Text = "予約日"
        Me.l_reserveday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m22_class
        '
        Me.l_m22_class.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m22_class.Location = New System.Drawing.Point(752, 1)
        Me.l_m22_class.Name = "l_m22_class"
        Me.l_m22_class.Size = New System.Drawing.Size(111, 15)
        Me.l_m22_class.TabIndex = 4
        Me.l_m22_class.Text = "年組番"
        Me.l_m22_class.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m22_name
        '
        Me.l_m22_name.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m22_name.Location = New System.Drawing.Point(624, 1)
        Me.l_m22_name.Name = "l_m22_name"
        Me.l_m22_name.Size = New System.Drawing.Size(127, 15)
        Me.l_m22_name.TabIndex = 3
        Me.l_m22_name.Text = "利用者名"
        Me.l_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m22_code
        '
        Me.l_m22_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m22_code.Location = New System.Drawing.Point(520, 1)
        Me.l_m22_code.Name = "l_m22_code"
        Me.l_m22_code.Size = New System.Drawing.Size(103, 15)
        Me.l_m22_code.TabIndex = 2
        Me.l_m22_code.Text = "利用者番号"
        Me.l_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_rname
        '
        Me.l_rname.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_rname.Location = New System.Drawing.Point(144, 1)
        Me.l_rname.Name = "l_rname"
        Me.l_rname.Size = New System.Drawing.Size(183, 15)
        Me.l_rname.TabIndex = 1
        Me.l_rname.Text = "書名"
        Me.l_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m23_ksno
        '
        Me.l_m23_ksno.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m23_ksno.Location = New System.Drawing.Point(1, 1)
        Me.l_m23_ksno.Name = "l_m23_ksno"
        Me.l_m23_ksno.Size = New System.Drawing.Size(142, 15)
        Me.l_m23_ksno.TabIndex = 0
        Me.l_m23_ksno.Text = "ＫＳＮＯ"
        Me.l_m23_ksno.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_bt_can
        '
        Me.l_bt_can.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_bt_can.Location = New System.Drawing.Point(448, 1)
        Me.l_bt_can.Name = "l_bt_can"
        Me.l_bt_can.Size = New System.Drawing.Size(71, 15)
        Me.l_bt_can.TabIndex = 7
        Me.l_bt_can.Text = "取置解除"
        Me.l_bt_can.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrlBar_DataList
        '
        Me.VScrlBar_DataList.Location = New System.Drawing.Point(960, 24)
        Me.VScrlBar_DataList.Name = "VScrlBar_DataList"
        Me.VScrlBar_DataList.Size = New System.Drawing.Size(16, 392)
        Me.VScrlBar_DataList.TabIndex = 1
        '
        'pnl_DataList
        '
        Me.pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnl_DataList.Controls.Add(Me.l_ColorTop)
        Me.pnl_DataList.Controls.Add(Me.l_ColorNor)
        Me.pnl_DataList.Controls.Add(Me.l_BtDtl)
        Me.pnl_DataList.Controls.Add(Me.l_BtCan)
        Me.pnl_DataList.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_DataList.Location = New System.Drawing.Point(8, 24)
        Me.pnl_DataList.Name = "pnl_DataList"
        Me.pnl_DataList.Size = New System.Drawing.Size(952, 480)
        Me.pnl_DataList.TabIndex = 0
        '
        'l_ColorTop
        '
        Me.l_ColorTop.BackColor = System.Drawing.Color.Gainsboro
        Me.l_ColorTop.Location = New System.Drawing.Point(32, 64)
        Me.l_ColorTop.Name = "l_ColorTop"
        Me.l_ColorTop.Size = New System.Drawing.Size(142, 15)
        Me.l_ColorTop.TabIndex = 25
        Me.l_ColorTop.Text = "ＫＳＮＯ"
        Me.l_ColorTop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_ColorTop.Visible = False
        '
        'l_ColorNor
        '
        Me.l_ColorNor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_ColorNor.Location = New System.Drawing.Point(32, 40)
        Me.l_ColorNor.Name = "l_ColorNor"
        Me.l_ColorNor.Size = New System.Drawing.Size(142, 15)
        Me.l_ColorNor.TabIndex = 24
        Me.l_ColorNor.Text = "ＫＳＮＯ"
        Me.l_ColorNor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_ColorNor.Visible = False
        '
        'l_BtDtl
        '
        Me.l_BtDtl.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_BtDtl.Location = New System.Drawing.Point(656, 112)
        Me.l_BtDtl.Name = "l_BtDtl"
        Me.l_BtDtl.Size = New System.Drawing.Size(39, 24)
        Me.l_BtDtl.TabIndex = 13
        Me.l_BtDtl.Text = "詳細"
        Me.l_BtDtl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_BtDtl.Visible = False
        '
        'l_BtCan
        '
        Me.l_BtCan.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_BtCan.Location = New System.Drawing.Point(616, 112)
        Me.l_BtCan.Name = "l_BtCan"
        Me.l_BtCan.Size = New System.Drawing.Size(32, 24)
        Me.l_BtCan.TabIndex = 12
        Me.l_BtCan.Text = "取消"
        Me.l_BtCan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_BtCan.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.l_AddKeepRes)
        Me.Panel1.Controls.Add(Me.i_m30_code)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(16, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(984, 120)
        Me.Panel1.TabIndex = 118
        '
        'l_AddKeepRes
        '
        Me.l_AddKeepRes.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_AddKeepRes.Location = New System.Drawing.Point(672, 104)
        Me.l_AddKeepRes.Name = "l_AddKeepRes"
        Me.l_AddKeepRes.Size = New System.Drawing.Size(312, 16)
        Me.l_AddKeepRes.TabIndex = 21
        '
        'i_m30_code
        '
        Me.i_m30_code.Location = New System.Drawing.Point(752, 80)
        Me.i_m30_code.Name = "i_m30_code"
        Me.i_m30_code.Size = New System.Drawing.Size(184, 22)
        Me.i_m30_code.TabIndex = 19
        Me.i_m30_code.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(672, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 22)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "取置本追加"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(648, 23)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "取置した本の管理を行います。取置した本との対応が正しくなるように管理して下さい。"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(784, 48)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "特殊な使い方として「授業で使う本」を予約無しで取置棚に持っていってここで「取置本追加」をすればその本が在架でないことを明示的に検索画面" & _
            "で表示させることができます。この場合は利用が終わったら「取置削除」ボタンで在架に戻すことを忘れないようにして下さい。"
        '
        'Sys400_12
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Sys412Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys400_12"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnl_DataList.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
