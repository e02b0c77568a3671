' A dialog that picks a code from the status value given through the constructor or SetData. For
' statuses 0 and 1 it shows a panel with an OK button. Statuses 2 to 7 run the search at once,
' using the incoming name, and then close. The search opens Sys500_09_SearchM22Code on this form's
' own controls. If a code comes back, its code and name are copied into Rm22c_w and uname_ot. The
' caller reads them through GetData once the form has closed.
Option Strict Off
Option Explicit On

Partial Public Class Sys500_09_SelM22Code
    Inherits System.Windows.Forms.Form
    Friend Rm22c_w As String
    Friend RmStt_w As Integer
    Friend uname_in As String = ""
    Friend uname_ot As String = ""
    Dim yyyy As Integer = 0
    '---------------------------------------------------
    Private Sub ResizeTo_Mode_pnl(ByRef pnl As Panel)
        ' The client area is the panel plus a 4-pixel margin on each side, matching the (4,4)
        ' location. For example, a 300x200 panel gives a 308x208 client area.
        ClientSize = New System.Drawing.Size(pnl.Width + 8, pnl.Height + 8)
        pnl.Location = New Point(4, 4)
        pnl.Visible = True
        pnl.BringToFront()

    End Sub
    Private Sub ResizeTo_Mode_0(ByRef pnl As Panel)
        ' The size always comes from pnl_Type0, even when pnl_Type1 is passed, so mode 1 shares
        ' mode 0's window size and OK button position.
        ClientSize = New System.Drawing.Size(pnl_Type0.Width + 8, pnl_Type0.Height + 8)
        pnl.Location = New Point(4, 4)
        pnl.Visible = True
        pnl.BringToFront()
        ' This puts bt_ok at pnl_Type0's bottom-right corner. For example, a 300x200 panel and a
        ' 75x23 button place it at (225,177).
        bt_ok.Location = New Point(pnl_Type0.Width - bt_ok.Width, pnl_Type0.Height - bt_ok.Height)
        bt_ok.Visible = True
        bt_ok.BringToFront()
    End Sub
    '---------------------------------------------------
    Private Sub Mode_0()
        ResizeTo_Mode_0(pnl_Type0)
    End Sub
    Private Sub Mode_1()
        ResizeTo_Mode_0(pnl_Type1)
    End Sub
    Private Sub Mode_2()
        ResizeTo_Mode_pnl(pnl_Type2)
        ' The incoming name is put into the search key, so the search starts from it without the
        ' user typing.
        i_srch_key.Text = uname_in
        type_2_search()
        ' The form closes whether or not a code was chosen. If none was chosen, Rm22c_w keeps its
        ' SetData value and uname_ot stays empty.
        Me.Close()
    End Sub
    Private Sub Mode_3()
        ResizeTo_Mode_pnl(pnl_Type3)
        i_srch_key.Text = uname_in
        type_2_search()
        Me.Close()
    End Sub
    Private Sub Mode_4()
        ' Modes 4 to 6 do exactly what mode 3 does.
        Mode_3()
    End Sub
    Private Sub Mode_5()
        Mode_3()
    End Sub
    Private Sub Mode_6()
        Mode_3()
    End Sub
    Private Sub Mode_7()
        ResizeTo_Mode_pnl(pnl_Type4)
        i_srch_key.Text = uname_in
        type_2_search()
        Me.Close()
    End Sub
    '-------------------------------------------------------
    Friend Sub SetData(ByVal Rm22c As String, ByVal RmStt As Integer, _
                        ByVal uname As String, ByVal yyyy2 As Integer)

        ' The Load handler picks the mode from RmStt_w, so these values must be stored before the
        ' form loads.
        Rm22c_w = Rm22c
        RmStt_w = RmStt
        uname_in = uname
        yyyy = yyyy2
    End Sub
    Public Sub GetData(ByRef Rm22c As String, ByRef RmStt As Integer, ByRef uname As String)
        ' Call this after the form closes. The name returned is uname_ot, not the incoming name.
        Rm22c = Rm22c_w
        RmStt = RmStt_w
        uname = uname_ot
    End Sub
    Private Sub Init2(ByVal Rm22c As String, ByVal RmStt As Integer, ByVal uname As String, _
                            ByVal yyyy2 As Integer)
        Call SetData(Rm22c, RmStt, uname, yyyy2)
    End Sub
    Public Sub New(ByVal Rm22c As String, ByVal RmStt As Integer, ByVal uname As String, _
                            ByVal yyyy2 As Integer)
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Call Init2(Rm22c, RmStt, uname, yyyy2)
    End Sub
    ''' <summary>
    ''' Without SetData, RmStt_w stays 0, so Load shows mode 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    '------------------------------------------------------------------------
    Private Sub i_srch_key_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles i_srch_key.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking the key handled stops the text box from processing Enter any further.
            e.Handled = True
            type_2_search()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub type_2_search()
        Dim sr As Sys500_09_SearchM22Code
        ' The search dialog gets this form's controls and the year value. Its results are read
        ' back from i_m22_code and l_m22_name.
        sr = New Sys500_09_SearchM22Code(i_srch_key, i_m22_code, l_m22_name, _
                                    l_2_m14, l_2_m01, l_2_m02, yyyy)
        sr.ShowDialog()
        sr.Dispose()
        ' A non-empty code counts as a selection. An empty one keeps the stored values and leaves
        ' this form open.
        If i_m22_code.Text.Length > 0 Then
            Rm22c_w = i_m22_code.Text
            uname_ot = l_m22_name.Text
            Me.Close()
        End If
    End Sub

    Private Sub bt_2_srch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_2_srch.Click
        Call type_2_search()
    End Sub
    Private Sub bt_2_set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_2_set.Click

        ' Whatever the fields hold is taken as is, even when they are empty.
        Rm22c_w = i_m22_code.Text
        uname_ot = l_m22_name.Text
        Me.Close()
    End Sub
    Private Sub bt_2_can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_2_can.Click
        ' Cancel clears both outputs, so GetData returns an empty code and name.
        Rm22c_w = ""
        uname_ot = ""
        Me.Close()
    End Sub
    Private Sub bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ok.Click
        Me.Close()
    End Sub
    Private Sub Sys500_09_SelM22Code_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A value outside 0 to 7 matches no case, so the form keeps its designer layout.
        Select Case RmStt_w
            Case 0
                Call Mode_0()
            Case 1
                Call Mode_1()
            Case 2
                Call Mode_2()
            Case 3
                Call Mode_3()
            Case 4
                Call Mode_4()
            Case 5
                Call Mode_5()
            Case 6
                Call Mode_6()
            Case 7
                Call Mode_7()
        End Select
        Dim ua As Integer
    End Sub
End Class
