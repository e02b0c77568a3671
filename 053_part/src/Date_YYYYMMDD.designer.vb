Partial Class Date_YYYYMMDD
#Region " Windows フォーム デザイナで生成されたコード "
    '''<summary>
    ''' デザイナ サポートに必要なメソッドです。
    ''' このメソッドの内容をコード エディタで変更しないでください。
    ''' </summary>
    ''' <remarks>
    ''' デフォルトのフォームの Dispose メソッドをオーバーライドして、
    ''' コンポーネントの一覧をクリーンアップします。
    ''' </remarks>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    '''<summary>
    ''' Windows フォーム デザイナで必要です。
    '''</summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' 初期化処理を行います。
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Date_YYYYMMDD))
        Me.i_DtYYYYMMDD = New AxMSMask.AxMaskEdBox
        CType(Me.i_DtYYYYMMDD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'i_DtYYYYMMDD
        '
        Me.i_DtYYYYMMDD.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.i_DtYYYYMMDD.Location = New System.Drawing.Point(8, 8)
        Me.i_DtYYYYMMDD.Name = "i_DtYYYYMMDD"
        Me.i_DtYYYYMMDD.OcxState = CType(resources.GetObject("i_DtYYYYMMDD.OcxState"), System.Windows.Forms.AxHost.State)
        Me.i_DtYYYYMMDD.Size = New System.Drawing.Size(168, 24)
        Me.i_DtYYYYMMDD.TabIndex = 9
        '
        'Date_YYYYMMDD
        '
        Me.Controls.Add(Me.i_DtYYYYMMDD)
        Me.Name = "Date_YYYYMMDD"
        Me.Size = New System.Drawing.Size(192, 40)
        CType(Me.i_DtYYYYMMDD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents i_DtYYYYMMDD As AxMSMask.AxMaskEdBox

#End Region

End Class
