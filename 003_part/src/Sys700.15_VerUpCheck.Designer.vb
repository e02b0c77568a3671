Partial Class Sys700_15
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys715Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnl_Select_JboxV1File As System.Windows.Forms.Panel
    Public WithEvents VerUpMedia As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents SelDir As System.Windows.Forms.Label
    Friend WithEvents bt_ConvStart2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnl_start As System.Windows.Forms.Panel
    Friend WithEvents pnl_verup1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnl_verup2 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lbl_verup1 As System.Windows.Forms.Label
    Friend WithEvents pnl_verup3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbl_verup3 As System.Windows.Forms.Label
    Friend WithEvents pnl_error1 As System.Windows.Forms.Panel
    Friend WithEvents lbl_error1 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_15))
        Me.Label13 = New System.Windows.Forms.Label
        Me.Sys715Menu08 = New System.Windows.Forms.Label
        Me.pnl_start = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnl_Select_JboxV1File = New System.Windows.Forms.Panel
        Me.VerUpMedia = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.SelDir = New System.Windows.Forms.Label
        Me.bt_ConvStart2 = New System.Windows.Forms.Button
        Me.pnl_verup1 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.lbl_verup1 = New System.Windows.Forms.Label
        Me.pnl_verup2 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.pnl_verup3 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.lbl_verup3 = New System.Windows.Forms.Label
        Me.pnl_error1 = New System.Windows.Forms.Panel
        Me.lbl_error1 = New System.Windows.Forms.Label
        Me.pnl_start.SuspendLayout()
        Me.pnl_Select_JboxV1File.SuspendLayout()
        Me.pnl_verup1.SuspendLayout()
        Me.pnl_verup2.SuspendLayout()
        Me.pnl_verup3.SuspendLayout()
        Me.pnl_error1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 117
        Me.Label13.Text = "ＣＤ等からのアップデート"
        '
        'Sys715Menu08
        '
        Me.Sys715Menu08.Image = CType(resources.GetObject("Sys715Menu08.Image"), System.Drawing.Image)
        Me.Sys715Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys715Menu08.Name = "Sys715Menu08"
        Me.Sys715Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys715Menu08.TabIndex = 116
        '
        'pnl_start
        '
        Me.pnl_start.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnl_start.Controls.Add(Me.Label2)
        Me.pnl_start.Controls.Add(Me.Label1)
        Me.pnl_start.Location = New System.Drawing.Point(80, 80)
        Me.pnl_start.Name = "pnl_start"
        Me.pnl_start.Size = New System.Drawing.Size(824, 112)
        Me.pnl_start.TabIndex = 119
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Firebrick
        Me.Label2.Location = New System.Drawing.Point(16, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(800, 32)
        Me.Label2.TabIndex = 117
        Me.Label2.Text = "バージョンアップはパソコンの再起動が必要です。再起動を忘れずにお願いします。"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(800, 48)
        Me.Label1.TabIndex = 116
        Me.Label1.Text = "バージョンアップを行う前に「データのバックアップ」をして下さい。"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_Select_JboxV1File
        '
        Me.pnl_Select_JboxV1File.Controls.Add(Me.VerUpMedia)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.Label6)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.SelDir)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.bt_ConvStart2)
        Me.pnl_Select_JboxV1File.Location = New System.Drawing.Point(80, 216)
        Me.pnl_Select_JboxV1File.Name = "pnl_Select_JboxV1File"
        Me.pnl_Select_JboxV1File.Size = New System.Drawing.Size(824, 104)
        Me.pnl_Select_JboxV1File.TabIndex = 120
        '
        'VerUpMedia
        '
        Me.VerUpMedia.BackColor = System.Drawing.Color.White
        Me.VerUpMedia.Location = New System.Drawing.Point(152, 16)
        Me.VerUpMedia.Name = "VerUpMedia"
        Me.VerUpMedia.Size = New System.Drawing.Size(568, 24)
        Me.VerUpMedia.TabIndex = 14
        Me.VerUpMedia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(232, 24)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "バージョンアップメディア"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SelDir
        '
        Me.SelDir.Image = CType(resources.GetObject("SelDir.Image"), System.Drawing.Image)
        Me.SelDir.Location = New System.Drawing.Point(744, 16)
        Me.SelDir.Name = "SelDir"
        Me.SelDir.Size = New System.Drawing.Size(71, 28)
        Me.SelDir.TabIndex = 13
        Me.SelDir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_ConvStart2
        '
        Me.bt_ConvStart2.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ConvStart2.ForeColor = System.Drawing.Color.Black
        Me.bt_ConvStart2.Location = New System.Drawing.Point(744, 56)
        Me.bt_ConvStart2.Name = "bt_ConvStart2"
        Me.bt_ConvStart2.Size = New System.Drawing.Size(72, 32)
        Me.bt_ConvStart2.TabIndex = 15
        Me.bt_ConvStart2.Text = "読込"
        Me.bt_ConvStart2.Visible = False
        '
        'pnl_verup1
        '
        Me.pnl_verup1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnl_verup1.Controls.Add(Me.Label3)
        Me.pnl_verup1.Controls.Add(Me.lbl_verup1)
        Me.pnl_verup1.Location = New System.Drawing.Point(80, 328)
        Me.pnl_verup1.Name = "pnl_verup1"
        Me.pnl_verup1.Size = New System.Drawing.Size(824, 112)
        Me.pnl_verup1.TabIndex = 121
        Me.pnl_verup1.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Firebrick
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(800, 32)
        Me.Label3.TabIndex = 117
        Me.Label3.Text = "バージョンアップはパソコンの再起動が必要です。再起動を忘れずにお願いします。"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_verup1
        '
        Me.lbl_verup1.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_verup1.ForeColor = System.Drawing.Color.Maroon
        Me.lbl_verup1.Location = New System.Drawing.Point(8, 16)
        Me.lbl_verup1.Name = "lbl_verup1"
        Me.lbl_verup1.Size = New System.Drawing.Size(808, 56)
        Me.lbl_verup1.TabIndex = 116
        Me.lbl_verup1.Text = "バージョンアップファイルが見つかりました。\n次回の「起動ランチャ」立ち上がり時に更新します。"
        Me.lbl_verup1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_verup2
        '
        Me.pnl_verup2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_verup2.Controls.Add(Me.Label7)
        Me.pnl_verup2.Location = New System.Drawing.Point(80, 392)
        Me.pnl_verup2.Name = "pnl_verup2"
        Me.pnl_verup2.Size = New System.Drawing.Size(824, 112)
        Me.pnl_verup2.TabIndex = 122
        Me.pnl_verup2.Visible = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Maroon
        Me.Label7.Location = New System.Drawing.Point(16, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(800, 80)
        Me.Label7.TabIndex = 116
        Me.Label7.Text = "バージョンアップはありません。"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_verup3
        '
        Me.pnl_verup3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnl_verup3.Controls.Add(Me.Label4)
        Me.pnl_verup3.Controls.Add(Me.lbl_verup3)
        Me.pnl_verup3.Location = New System.Drawing.Point(80, 464)
        Me.pnl_verup3.Name = "pnl_verup3"
        Me.pnl_verup3.Size = New System.Drawing.Size(824, 112)
        Me.pnl_verup3.TabIndex = 123
        Me.pnl_verup3.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Firebrick
        Me.Label4.Location = New System.Drawing.Point(16, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(800, 32)
        Me.Label4.TabIndex = 117
        Me.Label4.Text = "バージョンアップはパソコンの再起動が必要です。再起動を忘れずにお願いします。"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_verup3
        '
        Me.lbl_verup3.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_verup3.ForeColor = System.Drawing.Color.Maroon
        Me.lbl_verup3.Location = New System.Drawing.Point(8, 16)
        Me.lbl_verup3.Name = "lbl_verup3"
        Me.lbl_verup3.Size = New System.Drawing.Size(808, 56)
        Me.lbl_verup3.TabIndex = 116
        Me.lbl_verup3.Text = "新しいバージョンアップファイルが登録さています。\n次回の「起動ランチャ」立ち上がり時に更新します。"
        Me.lbl_verup3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_error1
        '
        Me.pnl_error1.BackColor = System.Drawing.Color.OrangeRed
        Me.pnl_error1.Controls.Add(Me.lbl_error1)
        Me.pnl_error1.Location = New System.Drawing.Point(80, 544)
        Me.pnl_error1.Name = "pnl_error1"
        Me.pnl_error1.Size = New System.Drawing.Size(824, 112)
        Me.pnl_error1.TabIndex = 124
        Me.pnl_error1.Visible = False
        '
        'lbl_error1
        '
        Me.lbl_error1.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_error1.ForeColor = System.Drawing.Color.White
        Me.lbl_error1.Location = New System.Drawing.Point(16, 16)
        Me.lbl_error1.Name = "lbl_error1"
        Me.lbl_error1.Size = New System.Drawing.Size(800, 88)
        Me.lbl_error1.TabIndex = 116
        Me.lbl_error1.Text = "バージョンアップ用作業ディレクトリが作成出来ません。\n情報ＢＯＸＶ５Ｒ２の動作環境を確認して下さい。"
        Me.lbl_error1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Sys700_15
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.pnl_error1)
        Me.Controls.Add(Me.pnl_verup3)
        Me.Controls.Add(Me.pnl_verup2)
        Me.Controls.Add(Me.pnl_verup1)
        Me.Controls.Add(Me.pnl_Select_JboxV1File)
        Me.Controls.Add(Me.pnl_start)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Sys715Menu08)
        Me.Name = "Sys700_15"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.pnl_start.ResumeLayout(False)
        Me.pnl_Select_JboxV1File.ResumeLayout(False)
        Me.pnl_verup1.ResumeLayout(False)
        Me.pnl_verup2.ResumeLayout(False)
        Me.pnl_verup3.ResumeLayout(False)
        Me.pnl_error1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
