' User control whose constructor adds a CalendarEdit at (10, 70) after the designer setup. On load
' it also adds the control returned by DebugVerDisp. The control disposes of itself when either
' the Sys612Menu08 menu item or the F12 key is used.
Imports System.Windows.Forms

Public Class Sys600_12
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Call Init2()
    End Sub

    Private Sub Init2()
        Dim objCalendarEdit As CalendarEdit
        objCalendarEdit = New CalendarEdit
        objCalendarEdit.Location = New System.Drawing.Point(10, 70)
        Me.Controls.Add(objCalendarEdit)
    End Sub


#End Region

    Private Sub Sys612Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys612Menu08.Click
        Dispose()
    End Sub

    ''' <summary>
    ''' Catches F12 before normal key routing and disposes of the control. Returning True stops
    ''' further handling of the key.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        Else
            ' Other keys go to the base dialog-key handling.
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    Private Sub Sys600_12_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
    End Sub
End Class
