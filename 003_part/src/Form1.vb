Option Strict Off
Option Explicit On

Public Class Form1
    Inherits System.Windows.Forms.Form

	Public Sub New()
		' Base form must exist before InitializeComponent sets its title.
		MyBase.New()

		'此為 Windows Form 設計工具所需的呼叫。
		InitializeComponent()

		'在 InitializeComponent() 呼叫後加入任何初始設定
	End Sub

End Class
