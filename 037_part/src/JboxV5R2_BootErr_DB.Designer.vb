Option Strict Off
Option Explicit On
Partial Public Class JboxV5R2_BootErr_DB

＃Region " Windows フォーム デザイナで生成されたコード "

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Private RestoreStatusTtl_w As System.Windows.Forms.Label = New System.Windows.Forms.Label
	Private RestoreStatusMsg_w As System.Windows.Forms.Label = New System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents bt_Yes As System.Windows.Forms.Button
	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents bt_FreeMem As System.Windows.Forms.Button
	Friend WithEvents bt_FreeHDD As System.Windows.Forms.Button

＃End Region

End Class
