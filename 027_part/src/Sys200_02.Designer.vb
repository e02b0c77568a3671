Partial Class Sys200_02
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

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LblBk1 As System.Windows.Forms.Label
    Friend WithEvents LblBk2 As System.Windows.Forms.Label
    Friend WithEvents LbT03 As System.Windows.Forms.Label
    Friend WithEvents LbT02 As System.Windows.Forms.Label
    Friend WithEvents LbT06 As System.Windows.Forms.Label
    Friend WithEvents LbT04 As System.Windows.Forms.Label
    Friend WithEvents LbT05 As System.Windows.Forms.Label
    Friend WithEvents LbT07 As System.Windows.Forms.Label
    Friend WithEvents PnlList As System.Windows.Forms.Panel
    Friend WithEvents PnlData As System.Windows.Forms.Panel
    Friend WithEvents VScrollBarData As System.Windows.Forms.VScrollBar
    Friend WithEvents Bt01 As System.Windows.Forms.Button
    Friend WithEvents i_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents l_m22_code As System.Windows.Forms.Label
    Friend WithEvents l_m22_name As System.Windows.Forms.Label
    Friend WithEvents ReturnButton As System.Windows.Forms.Label
    Friend WithEvents btT01 As System.Windows.Forms.Label
    Friend WithEvents l_special_lend_message As System.Windows.Forms.Label
    Friend WithEvents d_MediaLend As System.Windows.Forms.Label
    Friend WithEvents d_MediaLendBase As System.Windows.Forms.Label
    Friend WithEvents bt02 As System.Windows.Forms.Label
    Friend WithEvents bt03 As System.Windows.Forms.Label
    Friend WithEvents bt04 As System.Windows.Forms.Label
    Friend WithEvents Btn_torikeshi As System.Windows.Forms.Label
    Friend WithEvents l_lendable_message As System.Windows.Forms.Label
    Friend WithEvents Btn_torikeshiN As System.Windows.Forms.Label
    Friend WithEvents TitleBar_Sys200_02 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys200_02))
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.d_MediaLend = New System.Windows.Forms.Label
        Me.d_MediaLendBase = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.l_m22_name = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.l_m22_code = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.i_m30_code = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.PnlList = New System.Windows.Forms.Panel
        Me.btT01 = New System.Windows.Forms.Label
        Me.LbT07 = New System.Windows.Forms.Label
        Me.LbT05 = New System.Windows.Forms.Label
        Me.LbT04 = New System.Windows.Forms.Label
        Me.PnlData = New System.Windows.Forms.Panel
        Me.Btn_torikeshiN = New System.Windows.Forms.Label
        Me.Btn_torikeshi = New System.Windows.Forms.Label
        Me.Bt01 = New System.Windows.Forms.Button
        Me.LblBk1 = New System.Windows.Forms.Label
        Me.LblBk2 = New System.Windows.Forms.Label
        Me.LbT03 = New System.Windows.Forms.Label
        Me.LbT02 = New System.Windows.Forms.Label
        Me.LbT06 = New System.Windows.Forms.Label
        Me.VScrollBarData = New System.Windows.Forms.VScrollBar
        Me.TitleBar_Sys200_02 = New System.Windows.Forms.Label
        Me.ReturnButton = New System.Windows.Forms.Label
        Me.l_special_lend_message = New System.Windows.Forms.Label
        Me.bt02 = New System.Windows.Forms.Label
        Me.bt03 = New System.Windows.Forms.Label
        Me.bt04 = New System.Windows.Forms.Label
        Me.l_lendable_message = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PnlList.SuspendLayout()
        Me.PnlData.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Location = New System.Drawing.Point(16, 128)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(980, 76)
        Me.Panel2.TabIndex = 23
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.d_MediaLend)
        Me.Panel4.Controls.Add(Me.d_MediaLendBase)
        Me.Panel4.Location = New System.Drawing.Point(665, 1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(314, 70)
        Me.Panel4.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(32, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(184, 23)
        Me.Label9.TabIndex = 4
        '
        'd_MediaLend
        '
        Me.d_MediaLend.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.d_MediaLend.Location = New System.Drawing.Point(64, 40)
        Me.d_MediaLend.Name = "d_MediaLend"
        Me.d_MediaLend.Size = New System.Drawing.Size(72, 26)
        Me.d_MediaLend.TabIndex = 3
        Me.d_MediaLend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'd_MediaLendBase
        '
        Me.d_MediaLendBase.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.d_MediaLendBase.ForeColor = System.Drawing.Color.DimGray
        Me.d_MediaLendBase.Location = New System.Drawing.Point(16, 32)
        Me.d_MediaLendBase.Name = "d_MediaLendBase"
        Me.d_MediaLendBase.Size = New System.Drawing.Size(280, 32)
        Me.d_MediaLendBase.TabIndex = 2
        Me.d_MediaLendBase.Text = "あと　 　　点借りています"
        Me.d_MediaLendBase.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.d_MediaLendBase.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.l_m22_name)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.l_m22_code)
        Me.Panel3.Location = New System.Drawing.Point(1, 1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(663, 70)
        Me.Panel3.TabIndex = 0
        '
        'l_m22_name
        '
        Me.l_m22_name.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.l_m22_name.ForeColor = System.Drawing.Color.Black
        Me.l_m22_name.Location = New System.Drawing.Point(232, 16)
        Me.l_m22_name.Name = "l_m22_name"
        Me.l_m22_name.Size = New System.Drawing.Size(352, 48)
        Me.l_m22_name.TabIndex = 2
        Me.l_m22_name.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(600, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 32)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "さん"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'l_m22_code
        '
        Me.l_m22_code.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.l_m22_code.Location = New System.Drawing.Point(8, 8)
        Me.l_m22_code.Name = "l_m22_code"
        Me.l_m22_code.Size = New System.Drawing.Size(224, 24)
        Me.l_m22_code.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel5.Controls.Add(Me.i_m30_code)
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Location = New System.Drawing.Point(16, 216)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(980, 40)
        Me.Panel5.TabIndex = 24
        '
        'i_m30_code
        '
        Me.i_m30_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.i_m30_code.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.i_m30_code.Location = New System.Drawing.Point(664, 8)
        Me.i_m30_code.Name = "i_m30_code"
        Me.i_m30_code.Size = New System.Drawing.Size(304, 22)
        Me.i_m30_code.TabIndex = 0
        Me.i_m30_code.Text = ""
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(504, 40)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "本のバーコードを読みとらせてください"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PnlList
        '
        Me.PnlList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PnlList.Controls.Add(Me.btT01)
        Me.PnlList.Controls.Add(Me.LbT07)
        Me.PnlList.Controls.Add(Me.LbT05)
        Me.PnlList.Controls.Add(Me.LbT04)
        Me.PnlList.Controls.Add(Me.PnlData)
        Me.PnlList.Controls.Add(Me.LbT03)
        Me.PnlList.Controls.Add(Me.LbT02)
        Me.PnlList.Controls.Add(Me.LbT06)
        Me.PnlList.Controls.Add(Me.VScrollBarData)
        Me.PnlList.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.PnlList.Location = New System.Drawing.Point(16, 312)
        Me.PnlList.Name = "PnlList"
        Me.PnlList.Size = New System.Drawing.Size(976, 352)
        Me.PnlList.TabIndex = 36
        '
        'btT01
        '
        Me.btT01.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btT01.Location = New System.Drawing.Point(1, 1)
        Me.btT01.Name = "btT01"
        Me.btT01.Size = New System.Drawing.Size(39, 22)
        Me.btT01.TabIndex = 42
        Me.btT01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT07
        '
        Me.LbT07.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT07.Location = New System.Drawing.Point(848, 8)
        Me.LbT07.Name = "LbT07"
        Me.LbT07.Size = New System.Drawing.Size(104, 22)
        Me.LbT07.TabIndex = 41
        Me.LbT07.Text = "返却日"
        Me.LbT07.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT05
        '
        Me.LbT05.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT05.Location = New System.Drawing.Point(520, 8)
        Me.LbT05.Name = "LbT05"
        Me.LbT05.Size = New System.Drawing.Size(168, 22)
        Me.LbT05.TabIndex = 40
        Me.LbT05.Text = "利用者番号"
        Me.LbT05.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT04
        '
        Me.LbT04.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT04.Location = New System.Drawing.Point(176, 0)
        Me.LbT04.Name = "LbT04"
        Me.LbT04.Size = New System.Drawing.Size(344, 22)
        Me.LbT04.TabIndex = 39
        Me.LbT04.Text = "蔵書名"
        Me.LbT04.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlData
        '
        Me.PnlData.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.PnlData.Controls.Add(Me.Btn_torikeshiN)
        Me.PnlData.Controls.Add(Me.Btn_torikeshi)
        Me.PnlData.Controls.Add(Me.Bt01)
        Me.PnlData.Controls.Add(Me.LblBk1)
        Me.PnlData.Controls.Add(Me.LblBk2)
        Me.PnlData.Location = New System.Drawing.Point(8, 40)
        Me.PnlData.Name = "PnlData"
        Me.PnlData.Size = New System.Drawing.Size(768, 208)
        Me.PnlData.TabIndex = 38
        '
        'Btn_torikeshiN
        '
        Me.Btn_torikeshiN.Image = CType(resources.GetObject("Btn_torikeshiN.Image"), System.Drawing.Image)
        Me.Btn_torikeshiN.Location = New System.Drawing.Point(64, 152)
        Me.Btn_torikeshiN.Name = "Btn_torikeshiN"
        Me.Btn_torikeshiN.Size = New System.Drawing.Size(39, 43)
        Me.Btn_torikeshiN.TabIndex = 40
        Me.Btn_torikeshiN.Visible = False
        '
        'Btn_torikeshi
        '
        Me.Btn_torikeshi.Image = CType(resources.GetObject("Btn_torikeshi.Image"), System.Drawing.Image)
        Me.Btn_torikeshi.Location = New System.Drawing.Point(8, 152)
        Me.Btn_torikeshi.Name = "Btn_torikeshi"
        Me.Btn_torikeshi.Size = New System.Drawing.Size(39, 43)
        Me.Btn_torikeshi.TabIndex = 39
        Me.Btn_torikeshi.Visible = False
        '
        'Bt01
        '
        Me.Bt01.BackColor = System.Drawing.SystemColors.Control
        Me.Bt01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.Bt01.Location = New System.Drawing.Point(0, 8)
        Me.Bt01.Name = "Bt01"
        Me.Bt01.Size = New System.Drawing.Size(40, 22)
        Me.Bt01.TabIndex = 35
        Me.Bt01.Text = "取消"
        Me.Bt01.Visible = False
        '
        'LblBk1
        '
        Me.LblBk1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.LblBk1.Location = New System.Drawing.Point(168, 56)
        Me.LblBk1.Name = "LblBk1"
        Me.LblBk1.Size = New System.Drawing.Size(112, 42)
        Me.LblBk1.TabIndex = 36
        Me.LblBk1.Text = "利用者コード"
        Me.LblBk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk1.Visible = False
        '
        'LblBk2
        '
        Me.LblBk2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk2.Location = New System.Drawing.Point(280, 56)
        Me.LblBk2.Name = "LblBk2"
        Me.LblBk2.Size = New System.Drawing.Size(88, 16)
        Me.LblBk2.TabIndex = 37
        Me.LblBk2.Text = "利用者コード"
        Me.LblBk2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk2.Visible = False
        '
        'LbT03
        '
        Me.LbT03.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT03.Location = New System.Drawing.Point(136, 8)
        Me.LbT03.Name = "LbT03"
        Me.LbT03.Size = New System.Drawing.Size(42, 22)
        Me.LbT03.TabIndex = 31
        Me.LbT03.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT02
        '
        Me.LbT02.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT02.Location = New System.Drawing.Point(40, 16)
        Me.LbT02.Name = "LbT02"
        Me.LbT02.Size = New System.Drawing.Size(96, 22)
        Me.LbT02.TabIndex = 32
        Me.LbT02.Text = "蔵書コード"
        Me.LbT02.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT06
        '
        Me.LbT06.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT06.Location = New System.Drawing.Point(688, 0)
        Me.LbT06.Name = "LbT06"
        Me.LbT06.Size = New System.Drawing.Size(160, 22)
        Me.LbT06.TabIndex = 33
        Me.LbT06.Text = "利用者名"
        Me.LbT06.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrollBarData
        '
        Me.VScrollBarData.Location = New System.Drawing.Point(856, 120)
        Me.VScrollBarData.Name = "VScrollBarData"
        Me.VScrollBarData.Size = New System.Drawing.Size(16, 192)
        Me.VScrollBarData.TabIndex = 38
        '
        'TitleBar_Sys200_02
        '
        Me.TitleBar_Sys200_02.Image = CType(resources.GetObject("TitleBar_Sys200_02.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_02.Location = New System.Drawing.Point(0, 0)
        Me.TitleBar_Sys200_02.Name = "TitleBar_Sys200_02"
        Me.TitleBar_Sys200_02.Size = New System.Drawing.Size(1016, 107)
        Me.TitleBar_Sys200_02.TabIndex = 37
        '
        'ReturnButton
        '
        Me.ReturnButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.ReturnButton.Image = CType(resources.GetObject("ReturnButton.Image"), System.Drawing.Image)
        Me.ReturnButton.Location = New System.Drawing.Point(904, 48)
        Me.ReturnButton.Name = "ReturnButton"
        Me.ReturnButton.Size = New System.Drawing.Size(72, 24)
        Me.ReturnButton.TabIndex = 38
        Me.ReturnButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_special_lend_message
        '
        Me.l_special_lend_message.BackColor = System.Drawing.Color.Transparent
        Me.l_special_lend_message.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.l_special_lend_message.Location = New System.Drawing.Point(224, 8)
        Me.l_special_lend_message.Name = "l_special_lend_message"
        Me.l_special_lend_message.Size = New System.Drawing.Size(600, 24)
        Me.l_special_lend_message.TabIndex = 39
        Me.l_special_lend_message.Text = "【通常期間】"
        Me.l_special_lend_message.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'bt02
        '
        Me.bt02.Image = CType(resources.GetObject("bt02.Image"), System.Drawing.Image)
        Me.bt02.Location = New System.Drawing.Point(24, 688)
        Me.bt02.Name = "bt02"
        Me.bt02.Size = New System.Drawing.Size(88, 32)
        Me.bt02.TabIndex = 40
        '
        'bt03
        '
        Me.bt03.Image = CType(resources.GetObject("bt03.Image"), System.Drawing.Image)
        Me.bt03.Location = New System.Drawing.Point(136, 688)
        Me.bt03.Name = "bt03"
        Me.bt03.Size = New System.Drawing.Size(88, 32)
        Me.bt03.TabIndex = 41
        '
        'bt04
        '
        Me.bt04.Image = CType(resources.GetObject("bt04.Image"), System.Drawing.Image)
        Me.bt04.Location = New System.Drawing.Point(248, 688)
        Me.bt04.Name = "bt04"
        Me.bt04.Size = New System.Drawing.Size(88, 32)
        Me.bt04.TabIndex = 42
        '
        'l_lendable_message
        '
        Me.l_lendable_message.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.l_lendable_message.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_lendable_message.Location = New System.Drawing.Point(368, 688)
        Me.l_lendable_message.Name = "l_lendable_message"
        Me.l_lendable_message.Size = New System.Drawing.Size(344, 32)
        Me.l_lendable_message.TabIndex = 43
        Me.l_lendable_message.Text = "【------】"
        Me.l_lendable_message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys200_02
        '
        Me.BackColor = System.Drawing.Color.OldLace
        Me.Controls.Add(Me.l_lendable_message)
        Me.Controls.Add(Me.bt04)
        Me.Controls.Add(Me.bt03)
        Me.Controls.Add(Me.bt02)
        Me.Controls.Add(Me.l_special_lend_message)
        Me.Controls.Add(Me.ReturnButton)
        Me.Controls.Add(Me.TitleBar_Sys200_02)
        Me.Controls.Add(Me.PnlList)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "Sys200_02"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.PnlList.ResumeLayout(False)
        Me.PnlData.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
