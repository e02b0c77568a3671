' Builds the form, then sets a label warning that master deletion completely removes invalid data.
Option Explicit On 
Option Strict On

Imports System.Windows.Forms

'================================================================================
Partial Public Class JboxV5R2_InitDB

    '初期化
    Private Sub Init2()
        ' コントロール初期化
        msg1.Text = "マスタ削除は無効データの完全削除を行います。" & vbCrLf
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent so that msg1 already exists when its text is set.
        Init2()
    End Sub

End Class
