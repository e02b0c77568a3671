' Waits for any running JboxV5R2 process to go away, then starts JboxV5R2.exe from this program's
' folder and closes the form.
Imports Microsoft.Win32
Imports System
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Diagnostics

Partial Public Class JboxV5Restart
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()

		'InitializeComponent() 呼び出しの後で、初期化を追加します。

	End Sub

	Dim CheckexecProcName As String = "JboxV5R2"

	Private Function Check_JboxV5R2_Running2() As Boolean
		Dim aliveflag As Boolean = False
		Dim processes As Process() = Process.GetProcesses()
		Dim i As Integer

		For i = 0 To processes.Length - 1
			' The comparison is exact and case-sensitive against the process name, which carries
			' no ".exe" extension.
			If CheckexecProcName.Equals(processes(i).ProcessName()) Then
				aliveflag = True
			End If
		Next
		Return aliveflag
	End Function

	''' <summary>
	''' Returns False only when two scans one second apart both miss the process.
	''' </summary>
	Private Function Check_JboxV5R2_Running() As Boolean
		Dim cnt As Integer = 0

		If Check_JboxV5R2_Running2() = True Then
			Return True
		End If
		Thread.Sleep(1000)

		If Check_JboxV5R2_Running2() = True Then
			Return True
		End If
		Return False

	End Function

	Private Sub JboxV5Restart_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
		Dim Cmd() As String = System.Environment.GetCommandLineArgs()
		Dim i As Integer

		' Polls up to 1001 times, about 250 seconds while the process stays up; if it never
		' disappears, nothing is started.
		For i = 0 To 1000
			Application.DoEvents()
			If Check_JboxV5R2_Running() = False Then
				Diagnostics.Process.Start(Application.StartupPath() & "\JboxV5R2.exe", "")
				Exit For
			Else
				Thread.Sleep(250)
			End If
		Next
		ExitMe()
	End Sub

	Private Sub ExitMe()
		Application.ExitThread()
		Application.Exit()
	End Sub

End Class
