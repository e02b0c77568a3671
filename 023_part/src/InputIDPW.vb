Imports System.Text.RegularExpressions

''' <summary>
''' Asks again for the library code and password when the ones given do not match the database
''' (MSDE_DBIO.DbIdPw). The same check as SelectDB: "決定" is enabled only when the password is
''' LibPassword.MakePassword of the code.
''' </summary>
Public Class InputIDPW

    Friend SelectFlag As Integer

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Private Sub SelOk_Click(sender As Object, e As EventArgs) Handles SelOk.Click
        SelectFlag = 1
        i_lib_code.Text = Regex.Replace(i_lib_code.Text.ToUpper, "[^0-9A-Z]", "")
        i_lib_pswd.Text = Regex.Replace(i_lib_pswd.Text.ToUpper, "[^0-9A-Z]", "")
        Me.Close()
    End Sub

    Private Sub SelCan_Click(sender As Object, e As EventArgs) Handles SelCan.Click
        SelectFlag = 2
        Me.Close()
    End Sub

    Private Sub Check_Gakkouid_Password()
        If ((i_lib_code.Text.Length >= 10) And (i_lib_pswd.Text.Length = 16)) Then
            If (MakePassword(i_lib_code.Text) = Regex.Replace(i_lib_pswd.Text.ToUpper, "[^0-9A-Z]", "")) Then
                l_PwdErr.Visible = False
                SelOk.Enabled = True
            Else
                l_PwdErr.Visible = True
                SelOk.Enabled = False
            End If
        Else
            l_PwdErr.Visible = False
            SelOk.Enabled = False
        End If
    End Sub

    Private Sub i_lib_code_KeyPress(sender As Object, e As KeyPressEventArgs) Handles i_lib_code.KeyPress
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = Chr(8))
    End Sub

    Private Sub i_lib_pswd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles i_lib_pswd.KeyPress
        e.Handled = Not (Uri.IsHexDigit(e.KeyChar) Or e.KeyChar = Chr(8))
    End Sub

    Private Sub i_lib_TextChanged(sender As Object, e As EventArgs) Handles i_lib_code.TextChanged, i_lib_pswd.TextChanged
        Check_Gakkouid_Password()
    End Sub

End Class
