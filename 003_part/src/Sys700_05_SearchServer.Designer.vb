Partial Public Class Sys700_05_SearchServer
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New(ByVal in_NowServer As String, ByRef in_cb_ServerName As System.Windows.Forms.ComboBox)
        MyBase.New()

        'Windows フォーム デザイナ で必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        NowServer = in_NowServer
        cb_ServerName = in_cb_ServerName

    End Sub

    'Form は dispose をオーバーライドしてコンポーネントリストをクリーンアップします。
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

    Friend WithEvents pnl_message As System.Windows.Forms.Panel
    Friend WithEvents l_message As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタは使わないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_05_SearchServer))
        Me.pnl_message = New System.Windows.Forms.Panel
        Me.l_message = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnl_message.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl_message
        '
        Me.pnl_message.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.pnl_message.Controls.Add(Me.l_message)
        Me.pnl_message.Location = New System.Drawing.Point(16, 72)
        Me.pnl_message.Name = "pnl_message"
        Me.pnl_message.Size = New System.Drawing.Size(464, 104)
        Me.pnl_message.TabIndex = 30
        '
        'l_message
        '
        Me.l_message.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_message.Location = New System.Drawing.Point(24, 24)
        Me.l_message.Name = "l_message"
        Me.l_message.Size = New System.Drawing.Size(424, 56)
        Me.l_message.TabIndex = 0
        Me.l_message.Text = "サーバー検索中"
        Me.l_message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(456, 48)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "情報BOX V5R2 のサーバーをネットワーク上から検索しています。　　ネットワーク上にパソコンが複数台ある場合はかなり時間がかかります。"
        '
        'Sys700_05_SearchServer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.ClientSize = New System.Drawing.Size(514, 194)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnl_message)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys700_05_SearchServer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "サーバー検索"
        Me.pnl_message.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
