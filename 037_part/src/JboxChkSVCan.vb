#Region " メッセージ・起動チェック中断ダイアログ "
''' <summary>JboxChkSVCan class
''' </summary>
''' <remarks></remarks>
Public Class JboxChkSVCan
    Private trd As Threading.Thread
    ''' <summary>
    ''' Set by the cancel button and polled by CheckDB_SV between connection retries; nothing here
    ''' resets it.
    ''' </summary>
    Friend CanFlag As Boolean = False

    ''' <summary>JboxChkSVCan class </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() を呼び出した後で初期化を追加します。

    End Sub

    Private Sub bt_CanChkSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_CanChkSV.Click
        bt_CanChkSV.Visible = False
        lb_CanChkSV.Visible = True
        ' The button is hidden and the label shown so that cancel takes effect only once.
        CanFlag = True
        Application.DoEvents()

    End Sub

    '単純にスレッド通過を調べる
    Private Sub ThreadTask()
        ' Repeats until trd no longer refers to this thread, which happens when FormClosed or
        ' Disposed sets trd to Nothing.
        Do
            'System.Windows.Forms.Application.DoEvents()は必ず必要
            Application.DoEvents()
            Threading.Thread.Sleep(100) 'SLEEP
        Loop While trd Is Threading.Thread.CurrentThread

    End Sub


    Private Sub JboxChkSVCan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'スレッドを使用する
        trd = New Threading.Thread(AddressOf ThreadTask)
        trd.IsBackground = True
        'スレッドを開始する
        trd.Start()

    End Sub

    Private Sub JboxChkSVCan_FormClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.FormClosed, MyBase.Disposed
        'スレッドを終了させる
        trd = Nothing

    End Sub
End Class

#End Region
