' Dialog that stores which button closed it in the Friend field result, 1 or 2 for the two choices
' and 0 for cancel, for the caller to read after it closes.
Option Strict On
Option Explicit On 
Imports JboxV5R2_Config.Main
Imports JboxV5R2_Config.MainCalendar
Public Class CalendarEditCheck

    Public Sub New()
        MyBase.New()

        ' この呼び出しはWindows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    '**********************
    Friend result As Int32 = 0
    '**********************

    Private Sub Bt_before_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_before.Click
        result = 1
        Me.Close()
    End Sub

    Private Sub Bt_after_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_after.Click
        result = 2
        Me.Close()
    End Sub

    Private Sub Bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_cancel.Click
        ' 0 is also the field's initial value, so closing the form by any other means reads as
        ' cancel.
        result = 0
        Me.Close()
    End Sub

End Class
