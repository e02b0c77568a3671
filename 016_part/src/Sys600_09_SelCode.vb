' Lets the user pick an unused code from 1 to 100. The constructor first reads every m39_code in
' m39_askmarc into the CodeUse flags. It then fills Panel1 with a grid of numbered labels, ten per
' row, styled like LbNg when taken and like LbOk when free. Only free labels react to the mouse,
' and clicking one stores its number in CodeNew and closes the form.
Imports System.Data.SqlClient

Public Class Sys600_09_SelCode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays -1 unless a free label is clicked, so -1 means the form closed without a choice.
    ''' </summary>
    Friend CodeNew As Integer = -1
    Const CodeMax As Integer = 100

#Region "Stirct Code"
    ''' <summary>
    ''' Index 0 is never set or shown; codes run from 1 to CodeMax.
    ''' </summary>
    Dim CodeUse(CodeMax) As Boolean

    Private Sub GetOldCode()
        Dim cmd As SqlCommand
        Dim drs As SqlDataReader
        Dim sql As String
        Dim code As Integer
        Dim mySql_Cons As SqlConnection

        ' Clears all flags so only codes read below count as taken.
        For i As Integer = 0 To CodeMax
            CodeUse(i) = False
        Next

        mySql_Cons = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        mySql_Cons.Open()

        sql = "SELECT m39_code FROM m39_askmarc"
        cmd = New SqlCommand(sql, mySql_Cons)
        drs = cmd.ExecuteReader              'アクセス方法
        While drs.Read = True                'すべてのコードを取得
            code = drs.GetSqlInt16(0).Value
            ' Codes outside 1 to 100 are skipped, so they block no label.
            If 0 < code And code <= CodeMax Then
                CodeUse(code) = True
            End If
        End While
        drs.Close()
        Finally
        mySql_Cons.Close()
        mySql_Cons.Dispose()
        End Try
    End Sub

    Private Sub SetOldCode()
        '現在登録されているコードを見やすく分かりやすく表示する
        Dim Lbl As Label
        Dim px, py As Integer
        Dim ChipHorCount As Integer
        Dim ChipVerCount As Integer
        Dim PanelHor, PanelVer As Integer
        Dim ChipNo As Integer
        ' Chip width from panel width after margins; a width of 510 gives (510-20-90)\10 = 40.
        PanelHor = (Panel1.Width - 20 - 90) \ 10
        PanelVer = (Panel1.Height - 20 - 45) \ 10

        ' Centers the grid; with width 510 and chips of 40, px = (510-400-90)\2 = 10.
        px = (Panel1.Width - 10 * PanelHor - 90) \ 2
        py = (Panel1.Height - 10 * PanelVer - 45) \ 2

        LbOk.Size = New System.Drawing.Size(PanelHor, PanelVer)
        For i As Integer = 1 To CodeMax            '新規　0は使用せず"

            'Chip描写
            ChipHorCount = (i - 1) Mod 10
            ' Code 23 lands in column 2, row 2, counting from zero.
            ChipVerCount = (i - 1) \ 10
            ChipNo = i

            Lbl = New Label
            Lbl.Size = LbOk.Size
            Lbl.Location = New System.Drawing.Point(px + ChipHorCount * (PanelHor + 10), py + ChipVerCount * (PanelVer + 5))
            Lbl.TextAlign = LbOk.TextAlign
            Lbl.Text = ChipNo.ToString

            If CodeUse(i) = True Then
                Lbl.ForeColor = LbNg.ForeColor
                Lbl.BackColor = LbNg.BackColor
            Else
                Lbl.ForeColor = LbOk.ForeColor
                Lbl.BackColor = LbOk.BackColor
                ' Only free labels get a Tag and handlers, so taken codes cannot be chosen.
                Lbl.Tag = ChipNo.ToString
                AddHandler Lbl.MouseMove, AddressOf Lbl_MouseMove
                AddHandler Lbl.MouseLeave, AddressOf Lbl_MouseLeave
                AddHandler Lbl.Click, AddressOf Lbl_Click
            End If
            Panel1.Controls.Add(Lbl)
        Next i
    End Sub
    Private Sub Lbl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    Private Sub Lbl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub Lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Lbl As Label
        Lbl = CType(sender, Label)
        CodeNew = CInt(Lbl.Tag)
        Me.Close()
    End Sub
#End Region


#Region "Window Sub"
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Flags must be loaded before the grid is drawn, and both need the designer controls
        ' created first.
        Call GetOldCode()
        Call SetOldCode()

    End Sub

#End Region

#Region "Window Action"
    Private Sub Bt_CAN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_CAN.Click
        Me.Close()
    End Sub

#End Region

End Class
