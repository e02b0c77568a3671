''' <summary>
''' Shows a small window with a cancel button that other code polls: clicking the button hides it,
''' shows a label and sets CanFlag. On load it starts a background thread that pumps messages every
''' 100 ms. That thread loops only while trd still refers to it, so setting trd to Nothing on
''' Disposed lets the loop end.
''' </summary>
Public Class JboxChkSVCan

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。

    End Sub

    Private Sub bt_CanChkSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_CanChkSV.Click
        bt_CanChkSV.Visible = False
        lb_CanChkSV.Visible = True

        ' CanFlag is never reset here, so once set it stays True for the life of this window.
        CanFlag = True
        Application.DoEvents()

    End Sub

    Private trd As System.Threading.Thread
    Friend CanFlag As Boolean = False

    Private Sub ThreadTask()
        While trd Is System.Threading.Thread.CurrentThread

            Application.DoEvents()
            System.Threading.Thread.Sleep(100)

        End While
    End Sub

    Private Sub JboxChkSVCan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'スレッドオブジェクトの作成
        trd = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Me.ThreadTask))
        'バックグラウンドスレッドにする
        trd.IsBackground = True
        'スレッドの動作を開始する
        trd.Start()
    End Sub

    Private Sub JboxChkSVCan_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        'スレッドを終了させる
        trd = Nothing
    End Sub
End Class
