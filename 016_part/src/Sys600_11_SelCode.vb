' Lets the user pick an unused code from 1 to 100. The constructor first reads every m19_code in
' m19_commend into the CodeUse flags. It then draws one label per code in a 10 by 10 grid on
' Panel1: codes in use are coloured like LbNg, and free ones like LbOk. Only free labels react to
' the mouse. Clicking one stores its number in CodeNew and closes the form.
Imports System.Data.SqlClient

Public Class Sys600_11_SelCode

    ''' <summary>
    ''' Stays -1 unless a free label is clicked, so Bt_CAN or any other close leaves it at -1 for
    ''' the caller to check.
    ''' </summary>
    Friend CodeNew As Integer = -1
    Const CodeMax As Integer = 100
    ''' <summary>
    ''' Has slots 0 to CodeMax (101 flags); slot 0 is never drawn.
    ''' </summary>
    Dim CodeUse(CodeMax) As Boolean

    Private Sub GetOldCode()
        Dim cmds As SqlCommand
        Dim code As Integer
        ' Clears all flags first, so a code is marked in use only if the query returns it.
        For code = 0 To CodeMax
            CodeUse(code) = False
        Next
        Dim c As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim dr As SqlDataReader = Nothing
        Dim str As String

        Try
            c.Open()
            str = "SELECT m19_code FROM m19_commend"
            cmds = New SqlCommand(str, c)
            dr = cmds.ExecuteReader
            While dr.Read
                code = dr.GetSqlInt16(0).Value
                ' Values outside 1 to CodeMax have no grid cell, so they are skipped.
                If 0 < code And code <= CodeMax Then
                    CodeUse(code) = True
                End If
            End While
        Finally
            If dr IsNot Nothing Then dr.Close()
            c.Close()
            c.Dispose()
        End Try
    End Sub

    Private Sub SetOldCode()
        Dim LblWidth As Integer  'Width of OK/NG label 
        Dim LblHeit As Integer   'Heit of OK/NG label
        Dim MgnWidth As Integer
        Dim SetWidth As Integer
        Dim MgnHeit As Integer
        Dim SetHeit As Integer
        Dim Cn As Integer
        Dim Lbl As Label

        ' The 90 is nine 10-pixel column gaps and the 45 is nine 5-pixel row gaps; for a width of
        ' 1000, LblWidth = 890\10 = 89 and MgnWidth = (1000-890-90)\2 = 10.
        LblWidth = (Panel1.Width - 10 - 10 - 90) \ 10
        MgnWidth = (Panel1.Width - (10 * LblWidth) - 90) \ 2
        LblHeit = (Panel1.Height - 10 - 10 - 45) \ 10
        MgnHeit = (Panel1.Height - (10 * LblHeit) - 45) \ 2

        LbOk.Size = New System.Drawing.Size(LblWidth, LblHeit)

        For Cn = 1 To CodeMax
            ' Codes fill rows left to right; for example, Cn = 23 gives column (22 Mod 10) = 2 and
            ' row 22\10 = 2.
            SetWidth = MgnWidth + ((Cn - 1) Mod 10) * (LblWidth + 10)
            SetHeit = MgnHeit + ((Cn - 1) \ 10) * (LblHeit + 5)
            Lbl = New Label
            Lbl.Size = LbOk.Size
            Lbl.Location = New System.Drawing.Point(SetWidth, SetHeit)
            Lbl.TextAlign = LbOk.TextAlign
            Lbl.Text = Cn.ToString

            If CodeUse(Cn) Then
                Lbl.ForeColor = LbNg.ForeColor
                Lbl.BackColor = LbNg.BackColor
            Else
                Lbl.ForeColor = LbOk.ForeColor
                Lbl.BackColor = LbOk.BackColor
                ' Only free codes get a Tag, and Lbl_Click turns it back into the chosen number.
                Lbl.Tag = Cn.ToString
                AddHandler Lbl.MouseMove, AddressOf Lbl_MouseMove
                AddHandler Lbl.MouseLeave, AddressOf Lbl_MouseLeave
                AddHandler Lbl.Click, AddressOf Lbl_Click
            End If
            Panel1.Controls.Add(Lbl)
        Next Cn

    End Sub

    Private Sub Lbl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub Lbl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Lbl As Label
        Lbl = DirectCast(sender, Label)
        CodeNew = CInt(Lbl.Tag)
        Me.Close()
    End Sub

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        GetOldCode()
        ' Must follow GetOldCode, because the label colours and handlers depend on the CodeUse
        ' flags.
        SetOldCode()
    End Sub

    Private Sub Bt_CAN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_CAN.Click
        Me.Close()
    End Sub
End Class
