' Builds a form that shows a BookDetail control, made from the given codes and a status flag,
' placed below the close button.
Imports SoltatroV5R2_Lib.CSVLib
Imports SoltatroV5R2_Lib.BaseLib
Imports SoltatroV5R2_Book
Imports SoltatroV5R2_BookDetail

Public Class Sys400_03_Detail
    Inherits System.Windows.Forms.Form

    Private m23_code As String = ""
    Private j23_code As Integer = 0
    Private status_v As Integer = 0
    Private DtlUC As BookDetail
    Private InitFin As Boolean = False
    Sub Init2()

        DtlUC = New BookDetail(m23_code, j23_code, status_v)
        ' Places the control 10 pixels below the close button's bottom edge.
        DtlUC.Location = New Point(3, bt_close.Location.Y + bt_close.Height + 10)
        Me.Controls.Add(DtlUC)
        InitFin = True

    End Sub
    Public Sub New(ByVal in_m23_code As String, ByVal in_j23_code As Integer, ByVal in_status_str As String)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加してください。
        m23_code = in_m23_code
        j23_code = in_j23_code
        ' Only the first three characters are compared, so any text starting with "取置中" gives 1
        ' and all other text gives 0.
        If Mid(in_status_str, 1, 3) = "取置中" Then
            status_v = 1
        Else
            status_v = 0

        End If
        Init2()
    End Sub

    ''' <summary>
    ''' Skips Init2, so no detail control is created.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub bt_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_close.Click
        Me.Close()
    End Sub
End Class
