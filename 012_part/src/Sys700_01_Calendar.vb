' Hosts a CalendarEdit control placed in code after designer setup, and closes itself via a menu
' item or F12.
Imports JboxCalenar

Public Class Sys700_01_Calendar

    '_____________________________________
    '｜Main Var
    '-------------------------------------
    Private Sub Init2()
        Dim CalendarEditA As New CalendarEdit
        CalendarEditA.Location = New Point(10, 70)
        Controls.Add(CalendarEditA)
    End Sub

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent so the calendar joins the controls the designer already
        ' built.
        Init2()
    End Sub

#Region " Menu Button"
    Private Sub Sys601Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys601Menu08.Click
        Me.Dispose()
    End Sub
#End Region

#Region " KeyPress Event"
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            ' F12 closes the form, and returning True marks the key handled, while other keys fall
            ' through to default dialog processing.
            Case Keys.F12
                Me.Dispose()
                Return True
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select
    End Function
#End Region

#Region " Catch UnEqu"
#End Region
End Class
