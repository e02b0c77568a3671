' Shows the valid rows of the m03_resource table as a scrollable list of clickable labels and
' returns the chosen row's name and code to two caller-supplied text boxes. SelectName stores the
' target boxes, then SelectLoc_S1 opens a connection and Select_1_DispList fills the list,
' highlighting the row whose name matches the given text. A single click moves the highlight, and
' a double-click copies that row's name and code out and removes the control from its parent. The
' selected row is marked by a negative Tag, which the click handlers share.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO

Public Class Sys300_01_ZaiSelect
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Cleared whenever the control removes itself from its parent.
    ''' </summary>
    Friend SelectWinFlg As Boolean = False
    Private out_name As TextBox
    Private out_code As TextBox

    Private Const LimitName As Integer = 1000
    ''' <summary>
    ''' Row labels are created on first use and kept for reuse; LbNameb holds the 1-pixel separator
    ''' under each row, and its Tag carries that row's code.
    ''' </summary>
    Dim LbName(LimitName) As Label
    Dim LbNameb(LimitName) As Label

    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub

    Private Sub Init2()
        '事業一覧
        For i As Integer = 0 To LimitName
            LbName(i) = Nothing
        Next

        Dim LbNameI As New Label()
        With LbNameI
            ' A 1-pixel-wide label the full height of PnlName1, placed at its left edge.
            .Size = New Size(1, PnlName1.Height)
            .Location = New Point(0, 1)
        End With

        PnlName1.Controls.Add(LbNameI)

    End Sub

    Private Sub Select_1_DispList(ByRef SQL_Con As SqlConnection, ByVal sel_name As String)

        Dim SeSQL As String = "SELECT m03_code,m03_name" & _
                    " FROM m03_resource" & _
                    " WHERE m03_valid=0" & _
                    " ORDER BY m03_code"

        Dim Command As New SqlCommand(SeSQL, SQL_Con)
        Dim ZikDataReader As SqlDataReader = Command.ExecuteReader()

        Dim valCode As String
        Dim valName As String
        Dim Cnt1 As Integer = 0
        Dim Cnt2 As Integer
        Dim selectY As Integer = 0

        PnlName2.Size = New Size(311, 248)
        PnlName1.AutoScrollPosition = New Point(0, 0)

        ' Only the first LimitName rows are shown; later rows are read but skipped.
        Do While ZikDataReader.Read()

            If Cnt1 < LimitName Then

                If IsNothing(LbName(Cnt1)) Then
                    LbName(Cnt1) = New Label
                    ' Rows are spaced Height+1 apart; with a label height of 20, row 3 sits at
                    ' y=64 and its separator at y=84.
                    LbName(Cnt1).Location = New Point(1, 1 + Cnt1 * (l_Loc.Height + 1))
                    LbName(Cnt1).Size = New Size(PnlName2.Width - 2, l_Loc.Height)
                    LbName(Cnt1).TextAlign = l_Loc.TextAlign
                    PnlName2.Controls.Add(LbName(Cnt1))
                    LbName(Cnt1).BringToFront()
                    AddHandler LbName(Cnt1).Click, AddressOf name_Click
                    AddHandler LbName(Cnt1).DoubleClick, AddressOf name_DblClick

                    LbNameb(Cnt1) = New Label
                    LbNameb(Cnt1).Location = New Point(0, (Cnt1 + 1) * (l_Loc.Height + 1))
                    LbNameb(Cnt1).Size = New Size(PnlName2.Width - 16, 1)
                    PnlName2.Controls.Add(LbNameb(Cnt1))
                    LbNameb(Cnt1).BringToFront()

                End If

                ' The code column is read as a 16-bit integer and kept as text.
                valCode = ZikDataReader.GetSqlInt16(0).ToString
                valName = ZikDataReader.GetSqlString(1).Value

                LbName(Cnt1).Tag = Cnt1     '色変えた時の逆戻し用保管
                LbName(Cnt1).Text = valName
                LbNameb(Cnt1).Tag = valCode

                If sel_name = valName Then
                    ' Subtracting 2000 makes the Tag negative, marking the row as selected while
                    ' keeping its index recoverable.
                    LbName(Cnt1).Tag = Cnt1 - 2000
                    LbName(Cnt1).BackColor = l_LocS.BackColor                       '選択色へ変更
                    '***** スクロールバンド 移動量
                    If LbName(Cnt1).Location.Y + l_Loc.Height _
                                    + 1 > PnlName1.Height Then
                        ' Scrolls just far enough to bring the row's bottom into view: with height
                        ' 20 and a 200-pixel panel, row 12 (y=253) gives 253+21-200=74.
                        selectY = LbName(Cnt1).Location.Y _
                                    + l_Loc.Height + 1 - PnlName1.Height
                    End If
                Else
                    LbName(Cnt1).BackColor = l_Loc.BackColor                       '標準色へ変更
                End If

                LbName(Cnt1).Visible = True
                LbNameb(Cnt1).Visible = True

                Cnt1 += 1
            End If
        Loop
        ' Labels left over from a longer earlier list are hidden instead of removed, so they can
        ' be reused.
        For Cnt2 = Cnt1 To 999
            If IsNothing(LbName(Cnt2)) = False Then
                LbName(Cnt2).Visible = False
                LbNameb(Cnt2).Visible = False
            End If
        Next
        ZikDataReader.Close()
        Command.Dispose()

        ' The inner panel grows to fit every row so PnlName1 can scroll; 30 rows of height 20 need
        ' 630 pixels.
        If Cnt1 * (l_Loc.Height + 1) > 248 Then
            PnlName2.Size = New Size(311, Cnt1 * (l_Loc.Height + 1))
        End If

        ' Applied after the resize so the scroll range already reaches the selected row.
        If selectY > 0 Then PnlName1.AutoScrollPosition = New Point(0, selectY)

    End Sub

    Private Sub name_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tekey As Label = DirectCast(sender, Label)
        Dim keyno As Integer = tekey.Tag
        Dim keycnt As Integer
        ' Clicking the row that is already selected changes nothing.
        If keyno < 0 Then
            Exit Sub
        End If

        For keycnt = 0 To LimitName
            If IsNothing(LbName(keycnt)) = True Then Continue For
            ' Any previously selected row is restored to the normal color and its plain index.
            If CInt(LbName(keycnt).Tag) < 0 Then
                LbName(keycnt).BackColor = l_Loc.BackColor
                LbName(keycnt).Tag = keycnt
            End If
            If keycnt = keyno Then
                LbName(keycnt).BackColor = l_LocS.BackColor
                LbName(keycnt).Tag = keycnt - 2000
            End If
        Next

    End Sub

    Private Sub name_DblClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim tekey As Label = DirectCast(sender, Label)
        Dim keyno As Integer = tekey.Tag
        ' Adds 2000 back to turn a selected row's marker Tag into its index.
        If keyno < 0 Then keyno = keyno + 2000

        ' SelectName must have been called first, or out_name and out_code are Nothing.
        out_name.Text = LbName(keyno).Text
        out_code.Text = LbNameb(keyno).Tag.ToString

        Me.Parent.Controls.Remove(Me)
        SelectWinFlg = False

        out_name.Focus()
        ' Puts the caret at the end of the copied name.
        out_name.SelectionStart = out_name.Text.Length
        out_name.SelectionLength = 0
    End Sub

    Public Sub SelectName(ByRef nm As TextBox, ByRef cd As TextBox, ByVal in_name As String)
        out_name = nm
        out_code = cd
        SelectLoc_S1(in_name)
    End Sub

    Private Sub SelectLoc_S1(ByVal in_name As String)
        Dim MstSQL_Con As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        Try
            MstSQL_Con.Open()

            Call Select_1_DispList(MstSQL_Con, in_name)
        Finally
            MstSQL_Con.Close()
            MstSQL_Con.Dispose()
        End Try
    End Sub

    Private Sub Bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Close.Click
        ' Closes without writing anything to the target text boxes.
        Me.Parent.Controls.Remove(Me)
        SelectWinFlg = False
    End Sub
End Class
