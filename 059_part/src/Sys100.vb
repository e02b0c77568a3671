' Calls Read_SystemValue over an open SQL connection, then builds two child controls that
' reference each other and a shared Sys100_Res, and brings the one matching the mode to the front.
' Only the mode-taking constructor does this loading.
Imports JboxV5R2_object
Imports System.Data.SqlClient

Public Class Sys100
    Private Sys100_01_frm As Sys100_01
    Private Sys100_02_frm As Sys100_02
    Private Sys100Res As Sys100_Res
    Private CurMd As Integer = 1
    Private Sub Sys100_0X_Disp(ByVal md As Integer)
        CurMd = md
        Sys100Res = New Sys100_Res(menu_m18_code)
        Sys100_01_frm = New Sys100_01(Me)
        Sys100_02_frm = New Sys100_02(Me)
        Sys100_01_frm.SetFrms(Sys100_02_frm, Sys100Res)
        Sys100_02_frm.SetFrms(Sys100_01_frm, Sys100Res)
        Me.Controls.Add(Sys100_01_frm)
        Me.Controls.Add(Sys100_02_frm)
        Sys100_02_frm.ClearInput()
        Me.Controls.Add(Sys100Res)

        ' Only modes 1 and 2 raise a child; any other mode leaves the order in which they were
        ' added.
        If md = 1 Then
            Sys100_01_frm.BringToFront()
        End If
        If md = 2 Then
            Sys100_02_frm.BringToFront()
        End If

    End Sub
    Private Sub Sys100_0X_controlsAdd()
        Me.Controls.Add(Sys100_01_frm)
        Me.Controls.Add(Sys100_02_frm)
    End Sub
    Private Sub Init2()
        Dim Conn As New SqlConnection(DB_Sql_Cons)
        Try
            Conn.Open()
            Read_SystemValue(Conn)
        Finally
            Conn.Close()
            Conn.Dispose()
        End Try
        Sys100_0X_Disp(CurMd)
    End Sub
    Public Sub New(ByVal md As Integer)
        InitializeComponent()
        ' CurMd must be set before Init2, which passes it on to Sys100_0X_Disp.
        CurMd = md
        Init2()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
