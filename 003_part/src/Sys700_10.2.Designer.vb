Partial Class Sys700_10
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。

    '構成の順序（Windows フォーム デザイナで必要）
    '注 : 以下のプロシージャは Window フォーム デザイナで必要です。
    'Windows フォーム デザイナを使って変更してください。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_10))
        Me.Sys710Menu08 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.i_DBSync_URI = New System.Windows.Forms.TextBox
        Me.cb_UseLibsearch = New System.Windows.Forms.CheckBox
        Me.l_URI_Error2 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rb_HTTP11 = New System.Windows.Forms.RadioButton
        Me.rb_HTTP10 = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.l_URI_Error = New System.Windows.Forms.Label
        Me.Proxy_Group = New System.Windows.Forms.GroupBox
        Me.l_Port_Error = New System.Windows.Forms.Label
        Me.l_PRXY_Error = New System.Windows.Forms.Label
        Me.i_ProxyPort = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.i_ProxyAddress = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rb_ProxyUseOff = New System.Windows.Forms.RadioButton
        Me.rb_ProxyUseOn = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.i_MARC_URI = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_TEST = New System.Windows.Forms.Button
        Me.bt_Setup = New System.Windows.Forms.Button
        Me.TestResult_Group = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.l_TestResult = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.l_TestResultOk = New System.Windows.Forms.Label
        Me.l_TestResultNg = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.l_cyuui1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cb_test5 = New System.Windows.Forms.CheckBox
        Me.cb_test4 = New System.Windows.Forms.CheckBox
        Me.cb_test3 = New System.Windows.Forms.CheckBox
        Me.cb_test2 = New System.Windows.Forms.CheckBox
        Me.cb_test1 = New System.Windows.Forms.CheckBox
        Me.l_cyuui2 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Proxy_Group.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TestResult_Group.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys710Menu08
        '
        Me.Sys710Menu08.Image = CType(resources.GetObject("Sys710Menu08.Image"), System.Drawing.Image)
        Me.Sys710Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys710Menu08.Name = "Sys710Menu08"
        Me.Sys710Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys710Menu08.TabIndex = 38
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.i_DBSync_URI)
        Me.GroupBox1.Controls.Add(Me.cb_UseLibsearch)
        Me.GroupBox1.Controls.Add(Me.l_URI_Error2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.l_URI_Error)
        Me.GroupBox1.Controls.Add(Me.Proxy_Group)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.i_MARC_URI)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(80, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(736, 256)
        Me.GroupBox1.TabIndex = 39
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "インターネット接続設定"
        '
        'i_DBSync_URI
        '
        Me.i_DBSync_URI.Location = New System.Drawing.Point(144, 48)
        Me.i_DBSync_URI.Name = "i_DBSync_URI"
        Me.i_DBSync_URI.Size = New System.Drawing.Size(312, 22)
        Me.i_DBSync_URI.TabIndex = 8
        Me.i_DBSync_URI.Text = "http://sync.service.example/dbsync3/dbsync3.php"
        '
        'cb_UseLibsearch
        '
        Me.cb_UseLibsearch.Location = New System.Drawing.Point(160, 72)
        Me.cb_UseLibsearch.Name = "cb_UseLibsearch"
        Me.cb_UseLibsearch.Size = New System.Drawing.Size(304, 24)
        Me.cb_UseLibsearch.TabIndex = 10
        Me.cb_UseLibsearch.Text = "ライブラリサーチを使う（お申し込みの方のみ）"
        Me.cb_UseLibsearch.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'l_URI_Error2
        '
        Me.l_URI_Error2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_URI_Error2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_URI_Error2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_URI_Error2.Location = New System.Drawing.Point(496, 40)
        Me.l_URI_Error2.Name = "l_URI_Error2"
        Me.l_URI_Error2.Size = New System.Drawing.Size(208, 32)
        Me.l_URI_Error2.TabIndex = 9
        Me.l_URI_Error2.Text = "URIは「http://」が必要です"
        Me.l_URI_Error2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_URI_Error2.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 22)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "同期 URI"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.rb_HTTP11)
        Me.Panel3.Controls.Add(Me.rb_HTTP10)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Location = New System.Drawing.Point(32, 96)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(432, 22)
        Me.Panel3.TabIndex = 6
        '
        'rb_HTTP11
        '
        Me.rb_HTTP11.Checked = True
        Me.rb_HTTP11.Location = New System.Drawing.Point(272, 0)
        Me.rb_HTTP11.Name = "rb_HTTP11"
        Me.rb_HTTP11.Size = New System.Drawing.Size(96, 22)
        Me.rb_HTTP11.TabIndex = 4
        Me.rb_HTTP11.TabStop = True
        Me.rb_HTTP11.Text = "HTTP/1.1"
        '
        'rb_HTTP10
        '
        Me.rb_HTTP10.Location = New System.Drawing.Point(136, 0)
        Me.rb_HTTP10.Name = "rb_HTTP10"
        Me.rb_HTTP10.Size = New System.Drawing.Size(104, 22)
        Me.rb_HTTP10.TabIndex = 3
        Me.rb_HTTP10.Text = "HTTP/1.0"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 22)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "通信プロトコル"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_URI_Error
        '
        Me.l_URI_Error.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_URI_Error.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_URI_Error.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_URI_Error.Location = New System.Drawing.Point(496, 18)
        Me.l_URI_Error.Name = "l_URI_Error"
        Me.l_URI_Error.Size = New System.Drawing.Size(208, 32)
        Me.l_URI_Error.TabIndex = 5
        Me.l_URI_Error.Text = "URIは「http://」が必要です"
        Me.l_URI_Error.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_URI_Error.Visible = False
        '
        'Proxy_Group
        '
        Me.Proxy_Group.Controls.Add(Me.l_Port_Error)
        Me.Proxy_Group.Controls.Add(Me.l_PRXY_Error)
        Me.Proxy_Group.Controls.Add(Me.i_ProxyPort)
        Me.Proxy_Group.Controls.Add(Me.Label4)
        Me.Proxy_Group.Controls.Add(Me.i_ProxyAddress)
        Me.Proxy_Group.Controls.Add(Me.Label3)
        Me.Proxy_Group.Location = New System.Drawing.Point(72, 144)
        Me.Proxy_Group.Name = "Proxy_Group"
        Me.Proxy_Group.Size = New System.Drawing.Size(648, 104)
        Me.Proxy_Group.TabIndex = 4
        Me.Proxy_Group.TabStop = False
        Me.Proxy_Group.Text = "Proxy設定"
        '
        'l_Port_Error
        '
        Me.l_Port_Error.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_Port_Error.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Port_Error.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_Port_Error.Location = New System.Drawing.Point(424, 58)
        Me.l_Port_Error.Name = "l_Port_Error"
        Me.l_Port_Error.Size = New System.Drawing.Size(208, 36)
        Me.l_Port_Error.TabIndex = 7
        Me.l_Port_Error.Text = "ポートは１～65000の数字です"
        Me.l_Port_Error.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_Port_Error.Visible = False
        '
        'l_PRXY_Error
        '
        Me.l_PRXY_Error.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_PRXY_Error.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_PRXY_Error.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_PRXY_Error.Location = New System.Drawing.Point(424, 34)
        Me.l_PRXY_Error.Name = "l_PRXY_Error"
        Me.l_PRXY_Error.Size = New System.Drawing.Size(208, 36)
        Me.l_PRXY_Error.TabIndex = 6
        Me.l_PRXY_Error.Text = "Proxyは「http://」が不要です"
        Me.l_PRXY_Error.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_PRXY_Error.Visible = False
        '
        'i_ProxyPort
        '
        Me.i_ProxyPort.Location = New System.Drawing.Point(144, 72)
        Me.i_ProxyPort.Name = "i_ProxyPort"
        Me.i_ProxyPort.Size = New System.Drawing.Size(72, 22)
        Me.i_ProxyPort.TabIndex = 5
        Me.i_ProxyPort.Text = ""
        Me.i_ProxyPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 22)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Proxyポート"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_ProxyAddress
        '
        Me.i_ProxyAddress.Location = New System.Drawing.Point(144, 40)
        Me.i_ProxyAddress.Name = "i_ProxyAddress"
        Me.i_ProxyAddress.Size = New System.Drawing.Size(264, 22)
        Me.i_ProxyAddress.TabIndex = 3
        Me.i_ProxyAddress.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 22)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Proxyアドレス"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rb_ProxyUseOff)
        Me.Panel1.Controls.Add(Me.rb_ProxyUseOn)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(32, 120)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(432, 22)
        Me.Panel1.TabIndex = 3
        '
        'rb_ProxyUseOff
        '
        Me.rb_ProxyUseOff.Checked = True
        Me.rb_ProxyUseOff.Location = New System.Drawing.Point(272, 0)
        Me.rb_ProxyUseOff.Name = "rb_ProxyUseOff"
        Me.rb_ProxyUseOff.Size = New System.Drawing.Size(88, 22)
        Me.rb_ProxyUseOff.TabIndex = 4
        Me.rb_ProxyUseOff.TabStop = True
        Me.rb_ProxyUseOff.Text = "しない"
        '
        'rb_ProxyUseOn
        '
        Me.rb_ProxyUseOn.Location = New System.Drawing.Point(136, 0)
        Me.rb_ProxyUseOn.Name = "rb_ProxyUseOn"
        Me.rb_ProxyUseOn.Size = New System.Drawing.Size(80, 22)
        Me.rb_ProxyUseOn.TabIndex = 3
        Me.rb_ProxyUseOn.Text = "する"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Proxy利用"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_MARC_URI
        '
        Me.i_MARC_URI.Location = New System.Drawing.Point(144, 24)
        Me.i_MARC_URI.Name = "i_MARC_URI"
        Me.i_MARC_URI.Size = New System.Drawing.Size(312, 22)
        Me.i_MARC_URI.TabIndex = 1
        Me.i_MARC_URI.Text = "http://marc.service.example/marc2/MarcSearch2.php"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "MARC引当 URI"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_TEST
        '
        Me.bt_TEST.BackColor = System.Drawing.SystemColors.Control
        Me.bt_TEST.Location = New System.Drawing.Point(824, 328)
        Me.bt_TEST.Name = "bt_TEST"
        Me.bt_TEST.Size = New System.Drawing.Size(112, 40)
        Me.bt_TEST.TabIndex = 6
        Me.bt_TEST.Text = "通信テスト"
        '
        'bt_Setup
        '
        Me.bt_Setup.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Setup.Location = New System.Drawing.Point(824, 280)
        Me.bt_Setup.Name = "bt_Setup"
        Me.bt_Setup.Size = New System.Drawing.Size(112, 40)
        Me.bt_Setup.TabIndex = 40
        Me.bt_Setup.Text = "設定"
        '
        'TestResult_Group
        '
        Me.TestResult_Group.Controls.Add(Me.Panel2)
        Me.TestResult_Group.Location = New System.Drawing.Point(80, 488)
        Me.TestResult_Group.Name = "TestResult_Group"
        Me.TestResult_Group.Size = New System.Drawing.Size(736, 232)
        Me.TestResult_Group.TabIndex = 41
        Me.TestResult_Group.TabStop = False
        Me.TestResult_Group.Text = "テスト結果"
        Me.TestResult_Group.Visible = False
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.Panel2.Controls.Add(Me.l_TestResult)
        Me.Panel2.Location = New System.Drawing.Point(48, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(672, 200)
        Me.Panel2.TabIndex = 0
        '
        'l_TestResult
        '
        Me.l_TestResult.Location = New System.Drawing.Point(0, 0)
        Me.l_TestResult.Name = "l_TestResult"
        Me.l_TestResult.Size = New System.Drawing.Size(640, 14)
        Me.l_TestResult.TabIndex = 0
        Me.l_TestResult.Text = "テスト開始"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 114
        Me.Label13.Text = "インターネット設定"
        '
        'l_TestResultOk
        '
        Me.l_TestResultOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_TestResultOk.Location = New System.Drawing.Point(160, 480)
        Me.l_TestResultOk.Name = "l_TestResultOk"
        Me.l_TestResultOk.Size = New System.Drawing.Size(72, 24)
        Me.l_TestResultOk.TabIndex = 115
        Me.l_TestResultOk.Text = "正常終了"
        Me.l_TestResultOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_TestResultOk.Visible = False
        '
        'l_TestResultNg
        '
        Me.l_TestResultNg.BackColor = System.Drawing.Color.Red
        Me.l_TestResultNg.Location = New System.Drawing.Point(240, 480)
        Me.l_TestResultNg.Name = "l_TestResultNg"
        Me.l_TestResultNg.Size = New System.Drawing.Size(72, 24)
        Me.l_TestResultNg.TabIndex = 116
        Me.l_TestResultNg.Text = "エラー"
        Me.l_TestResultNg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_TestResultNg.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel4)
        Me.GroupBox2.Controls.Add(Me.cb_test5)
        Me.GroupBox2.Controls.Add(Me.cb_test4)
        Me.GroupBox2.Controls.Add(Me.cb_test3)
        Me.GroupBox2.Controls.Add(Me.cb_test2)
        Me.GroupBox2.Controls.Add(Me.cb_test1)
        Me.GroupBox2.Location = New System.Drawing.Point(80, 328)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(736, 152)
        Me.GroupBox2.TabIndex = 117
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "テスト項目"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel4.Controls.Add(Me.l_cyuui2)
        Me.Panel4.Controls.Add(Me.l_cyuui1)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Location = New System.Drawing.Point(312, 24)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(408, 112)
        Me.Panel4.TabIndex = 5
        '
        'l_cyuui1
        '
        Me.l_cyuui1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_cyuui1.ForeColor = System.Drawing.Color.Black
        Me.l_cyuui1.Location = New System.Drawing.Point(56, 40)
        Me.l_cyuui1.Name = "l_cyuui1"
        Me.l_cyuui1.Size = New System.Drawing.Size(320, 56)
        Me.l_cyuui1.TabIndex = 1
        Me.l_cyuui1.Text = "このテストはインターネットの接続をテストするもので、ライブラリサーチの通信テストがＯｋでも契約がないとご利用いただけませんのでご注意ください。"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Maroon
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 40)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "ご注意"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb_test5
        '
        Me.cb_test5.Location = New System.Drawing.Point(56, 120)
        Me.cb_test5.Name = "cb_test5"
        Me.cb_test5.Size = New System.Drawing.Size(248, 24)
        Me.cb_test5.TabIndex = 4
        Me.cb_test5.Text = "蔵書同期データ送信テスト"
        '
        'cb_test4
        '
        Me.cb_test4.Location = New System.Drawing.Point(56, 96)
        Me.cb_test4.Name = "cb_test4"
        Me.cb_test4.Size = New System.Drawing.Size(248, 24)
        Me.cb_test4.TabIndex = 3
        Me.cb_test4.Text = "バージョンアップサーバー接続"
        '
        'cb_test3
        '
        Me.cb_test3.Checked = True
        Me.cb_test3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_test3.Location = New System.Drawing.Point(56, 72)
        Me.cb_test3.Name = "cb_test3"
        Me.cb_test3.Size = New System.Drawing.Size(248, 24)
        Me.cb_test3.TabIndex = 2
        Me.cb_test3.Text = "ライブラリサーチホームページ接続"
        '
        'cb_test2
        '
        Me.cb_test2.Checked = True
        Me.cb_test2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_test2.Location = New System.Drawing.Point(56, 48)
        Me.cb_test2.Name = "cb_test2"
        Me.cb_test2.Size = New System.Drawing.Size(248, 24)
        Me.cb_test2.TabIndex = 1
        Me.cb_test2.Text = "ＭＡＲＣ検索サーバー接続"
        '
        'cb_test1
        '
        Me.cb_test1.Checked = True
        Me.cb_test1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_test1.Location = New System.Drawing.Point(56, 24)
        Me.cb_test1.Name = "cb_test1"
        Me.cb_test1.Size = New System.Drawing.Size(248, 24)
        Me.cb_test1.TabIndex = 0
        Me.cb_test1.Text = "サンプル商会ホームページ接続"
        '
        'l_cyuui2
        '
        Me.l_cyuui2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_cyuui2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_cyuui2.Location = New System.Drawing.Point(88, 16)
        Me.l_cyuui2.Name = "l_cyuui2"
        Me.l_cyuui2.Size = New System.Drawing.Size(256, 56)
        Me.l_cyuui2.TabIndex = 2
        Me.l_cyuui2.Text = "ライブラリサーチをご契約の場合は必ず、全項目のテストをお願いします。"
        Me.l_cyuui2.Visible = False
        '
        'Sys700_10
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.l_TestResultNg)
        Me.Controls.Add(Me.l_TestResultOk)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TestResult_Group)
        Me.Controls.Add(Me.bt_Setup)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Sys710Menu08)
        Me.Controls.Add(Me.bt_TEST)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys700_10"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Proxy_Group.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TestResult_Group.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
