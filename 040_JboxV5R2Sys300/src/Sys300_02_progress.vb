'-------------------------------------------------------------------------------
'	Class	: Sys300_02_progress
'
'	Create	: 2004/03/25(Thu)
'-------------------------------------------------------------------------------
Public Partial Class Sys300_02_progress

    '===========================================
    '定数・変数宣言
    '===========================================
    Public CanFlag As Boolean = False

    ''' <summary>
    ''' Builds the form and runs InitializeComponent, so the Bt_CAN button exists before its Click
    ''' handler can fire.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    '-------------------------------------------------------------------------------
    '	処理内容 : 終了処理
    '-------------------------------------------------------------------------------

    Private Sub Bt_CAN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_CAN.Click
        ' Only sets the public flag; nothing here closes the form or clears CanFlag, so the caller
        ' has to read it to see the cancel request.
        CanFlag = True
    End Sub
End Class
