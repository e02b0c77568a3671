' A settings dialog for three options: two list choices kept as indexes and one check box kept as
' 1 or 0. The caller sets the public fields, calls Setup to load them into the controls, shows the
' form, then reads the fields back. Mrc_mod turns True only when the setup button closes the form.
' Each control change compares the controls with the loaded values and shows the setup button only
' when something differs.
Option Strict Off
Option Explicit On 

Imports System.data.SqlClient
Imports system.IO
Imports System.Drawing.Printing
Imports JBoxR_LIB.clsSQLCommon
Imports JBoxR_LIB.clsCom

Imports JBOXV5
Imports JBOXV5.modMain
Imports JBOXV5.modPrint

Public Class Sys300_01_SetupConvWritermarc
    Inherits System.Windows.Forms.Form
    Public MrcSize As Integer = 1
    Public MrcMoji As Integer = 0
    Public MrcDaku As Integer = 0
    Dim MrcDaku_w As Boolean = False
    Public Mrc_mod As Boolean = False
    Public Sub Setup()
        ' Values below 1 become 0; an index past the end of the list is not applied to the combo
        ' box.
        If MrcSize < 1 Then MrcSize = 0
        If cb_MrcSize.Items.Count > MrcSize Then cb_MrcSize.SelectedIndex = MrcSize

        If MrcMoji < 1 Then MrcMoji = 0
        If cb_MrcMoji.Items.Count > MrcMoji Then cb_MrcMoji.SelectedIndex = MrcMoji

        ' Any nonzero value counts as checked. The baseline is set before Checked so that the
        ' CheckedChanged handler compares against the new value.
        If MrcDaku = 0 Then MrcDaku_w = False : cb_MrcDaku.Checked = False Else MrcDaku_w = True : cb_MrcDaku.Checked = True

    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_setup.Click
        Mrc_mod = True
        ' SelectedIndex is stored as it is, so -1 comes back when nothing is selected.
        MrcSize = cb_MrcSize.SelectedIndex
        MrcMoji = cb_MrcMoji.SelectedIndex
        If cb_MrcDaku.Checked Then MrcDaku = 1 Else MrcDaku = 0
        Me.Close()
    End Sub
    Private Sub Check_mod()
        ' If the user changes the size and then picks the loaded value again, all three match and
        ' the button hides again.
        If cb_MrcSize.SelectedIndex = MrcSize And cb_MrcMoji.SelectedIndex = MrcMoji And cb_MrcDaku.Checked = MrcDaku_w Then
            bt_setup.Visible = False
        Else
            bt_setup.Visible = True
        End If
    End Sub

    Private Sub cb_MrcSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_MrcSize.SelectedIndexChanged
        Check_mod()
    End Sub

    Private Sub cb_MrcMoji_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_MrcMoji.SelectedIndexChanged
        Check_mod()
    End Sub

    Private Sub cb_MrcDaku_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_MrcDaku.CheckedChanged
        Check_mod()
    End Sub
End Class
