' Windows form that keeps the connection string passed to its constructor and, from two buttons,
' runs separate executables for the free-memory and free-disk checks, waiting for each one to
' exit.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Partial Public Class JboxV5R2_BootErr_DB
	Inherits System.Windows.Forms.Form

	' ***********************************************************************************
	'　機能：コンストラクタで呼ばれる。初期値のセットを行う
	'　引数：Sql_Cons_in(db connect string)
	'　戻値：なし
	' ***********************************************************************************
	Private Sub Init2(ByVal Sql_Cons_in As String)
		' 引数受け入れ
		Sql_Cons = Sql_Cons_in
	End Sub

    ''' <summary>
    ''' Set once by Init2 from the constructor argument.
    ''' </summary>
    Dim Sql_Cons As String

    Public Sub New(ByVal Sql_Cons_in As String)
        MyBase.New()

        InitializeComponent()

        ' Init2 only copies the argument into Sql_Cons.
        Init2(Sql_Cons_in)

    End Sub

	' ***********************************************************************************
	'　機能：メモリ空容量チェックボタン
	'　引数：なし
	'　戻値：なし
	' ***********************************************************************************
	Private Sub bt_FreeMem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_FreeMem.Click

		Dim myProcess As Process = Process.Start("JboxV5FreeMem.exe")
		' WaitForExit blocks the UI thread, so the form stops responding until the memory checker
		' closes.
		myProcess.WaitForExit()

	End Sub

	' ***********************************************************************************
	'　機能：ハードディスク空容量チェックボタン
	'　引数：なし
	'　戻値：なし
	' ***********************************************************************************
	Private Sub bt_FreeHDD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_FreeHDD.Click

		Dim myProcess As Process = Process.Start("JboxV5FreeHDD.exe")
		' Same blocking wait as the memory check.
		myProcess.WaitForExit()

	End Sub
End Class
