' Shows a help window that is kept on top of other windows once loaded and closes itself when its
' close button is pressed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Windows.Forms

Public Class Sys300_01_Guide

	Public Sub New()
		MyBase.New()

		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()

		'InitializeComponent() 呼び出しの後で初期化を追加してください

	End Sub

	Private Sub Bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Close.Click
		Me.Close()

	End Sub

	Private Sub Sys300_01_Guide_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.TopMost = True

	End Sub
End Class
