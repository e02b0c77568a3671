''' <summary>
''' Form for editing three list choices and one on/off flag. The caller sets the public fields,
''' calls Setup to load them into the controls, shows the form, then reads the fields back. Mrc_mod
''' becomes True only when the setup button writes the control values into the fields. Every control
''' change runs Check_mod, which shows the setup button only while the controls differ from the
''' loaded values.
''' </summary>
Public Class Sys300_01_SetupConvLibmarc
    Public MrcOrig As Integer = 0
    Public MrcSize As Integer = 1
    Public MrcMoji As Integer = 0
    Public MrcDaku As Integer = 0
    ''' <summary>
    ''' Boolean copy of MrcDaku taken in Setup, so Check_mod can compare it directly with the
    ''' checkbox.
    ''' </summary>
    Dim MrcDaku_w As Boolean = False
    Public Mrc_mod As Boolean = False

    Public Sub Setup()
        ' Negative values are clamped to 0.
        If Me.MrcOrig < 1 Then Me.MrcOrig = 0
        ' An index at or beyond the item count is skipped, so the combo box keeps its current
        ' selection.
        If cb_MrcOrig.Items.Count > Me.MrcOrig Then
            cb_MrcOrig.SelectedIndex = Me.MrcOrig
        End If
        If Me.MrcSize < 1 Then Me.MrcSize = 0
        If cb_MrcSize.Items.Count > Me.MrcSize Then
            cb_MrcSize.SelectedIndex = Me.MrcSize
        End If
        If Me.MrcMoji < 1 Then Me.MrcMoji = 0
        If cb_MrcMoji.Items.Count > Me.MrcMoji Then
            cb_MrcMoji.SelectedIndex = Me.MrcMoji
        End If
        ' Any nonzero MrcDaku counts as checked, so 2 loads as checked and is later saved back as
        ' 1.
        If Me.MrcDaku = 0 Then
            MrcDaku_w = False
            cb_MrcDaku.Checked = False
        Else
            MrcDaku_w = True
            cb_MrcDaku.Checked = True
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub bt_cancel_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_setup_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles bt_setup.Click
        Mrc_mod = True
        MrcOrig = cb_MrcOrig.SelectedIndex
        MrcSize = cb_MrcSize.SelectedIndex
        MrcMoji = cb_MrcMoji.SelectedIndex
        If cb_MrcDaku.Checked Then
            MrcDaku = 1
        Else
            MrcDaku = 0
        End If
        Me.Close()
    End Sub

    Private Sub Check_mod()
        ' If every control matches its stored value, the setup button is hidden, so a close with
        ' no edits leaves Mrc_mod False.
        If cb_MrcOrig.SelectedIndex = MrcOrig And _
        cb_MrcSize.SelectedIndex = MrcSize And _
        cb_MrcMoji.SelectedIndex = MrcMoji And _
        cb_MrcDaku.Checked = MrcDaku_w Then
            bt_setup.Visible = False
        Else
            bt_setup.Visible = True
        End If
    End Sub

    Private Sub cb_MrcOrig_SelectedIndexChanged( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cb_MrcOrig.SelectedIndexChanged
        Call Check_mod()
    End Sub

    Private Sub cb_MrcSize_SelectedIndexChanged( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cb_MrcSize.SelectedIndexChanged
        Call Check_mod()
    End Sub
    Private Sub cb_MrcMoji_SelectedIndexChanged( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cb_MrcMoji.SelectedIndexChanged
        Call Check_mod()
    End Sub
    Private Sub cb_MrcDaku_CheckedChanged( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cb_MrcDaku.CheckedChanged
        Call Check_mod()
    End Sub
End Class
