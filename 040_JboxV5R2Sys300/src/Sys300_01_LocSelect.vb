' Shows the valid records of the m05_location table as clickable rows in a scrolling panel, then
' writes the chosen row's name and code into two text boxes supplied by the caller. SelectLoc
' stores those text boxes. SelectLoc_S1 opens a connection around SelectLoc_1_DispList, which
' builds or reuses one row label and one separator label per record. A row's Tag holds its index,
' lowered by 2000 while the row is highlighted, so a negative Tag marks the selection.
' Double-clicking a row, or pressing Bt_Close, removes the control from its parent and clears
' SelectWinFlg.
Imports System.Data.SqlClient
Imports JboxV5R2_Const.CConst_SQL
Imports JboxV5R2_Lib.JboxV5R2_Math
Imports JboxV5R2_Lib.JboxV5R2_Lib

Partial Public Class Sys300_01_LocSelect
    Inherits System.Windows.Forms.UserControl

    '----------------------------------------------------------------------
    ' PUBLIC
    '----------------------------------------------------------------------
    Friend SelectWinFlg As Boolean = False

    '----------------------------------------------------------------------
    ' PRIVATE
    '----------------------------------------------------------------------
    Private Const LimitLoc1 As Integer = 1000   ' コントロールに設定可能な限界値

    ''' <summary>
    ''' Row labels for indices 0 to LimitLoc1, which is 1001 slots; they are created lazily and kept
    ''' across refreshes.
    ''' </summary>
    Private LbLoc1(LimitLoc1) As Label
    ''' <summary>
    ''' One-pixel separator lines under each row; their Tag also carries the record's code.
    ''' </summary>
    Private LbLoc1b(LimitLoc1) As Label

    ''' <summary>
    ''' Clears the row slots so the list builder creates them on first use, and adds a
    ''' one-pixel-wide label along the panel's left edge as a border.
    ''' </summary>
    Private Sub Init2()
        Dim i As Integer
        For i = 0 To LimitLoc1
            LbLoc1(i) = Nothing
        Next

        ' パネル用のLabelを生成する
        Dim LBlack As New Label

        ' 大きさと位置をLblack設定する
        LBlack.Size = New Size(1, PnlLoc1.Height)
        LBlack.Location = New Point(0, 1)

        PnlLoc1.Controls.Add(LBlack)
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub


    ''' <summary>
    ''' 場所を選択する（１）
    ''' </summary>
    Private Sub SelectLoc_1_DispList(ByRef SQL_Con As SqlConnection, ByVal sel_m05_name As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_DR As SqlDataReader
        Dim SQL_sql As String
        Dim SQL_m05_name As String
        Dim SQL_m05_code As String
        Dim i, Ctr As Integer
        Dim ScrollY_int As Integer
        Dim ScrollY As System.Drawing.Point

        ' Only records with m05_valid=0 are listed, in code order, so a row's index follows that
        ' order.
        SQL_sql = "SELECT m05_code,m05_name FROM m05_location WHERE m05_valid=0 ORDER BY m05_code"
        With Me
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_DR = SQL_Cmd.ExecuteReader

            Ctr = 0
            ScrollY_int = 0
            PnlLoc1.Size = New Size(311, 248)
            ' Scrolling back to the top first keeps the Locations given to new labels from being
            ' offset by an earlier scroll position.
            PnlLoc1.AutoScrollPosition = New Drawing.Point(0, 0)
            Do While SQL_DR.Read
                ' Records past the first LimitLoc1 are read but not shown, so Ctr stays within 0
                ' to 999.
                If Ctr < LimitLoc1 Then
                    ' Handlers are attached only when a label is created, so reuse never attaches
                    ' them twice.
                    If IsNothing(LbLoc1(Ctr)) Then
                        LbLoc1(Ctr) = New Label
                        ' Rows are spaced l_Loc.Height+1 apart. With a height of 20, row 3 sits at
                        ' y=64 and its separator at y=84.
                        LbLoc1(Ctr).Location = New Point(1, 1 + Ctr * (l_Loc.Height + 1))
                        LbLoc1(Ctr).Size = New Size(PnlLoc1.Width - 2, l_Loc.Height)
                        LbLoc1(Ctr).TextAlign = l_Loc.TextAlign
                        PnlLoc1.Controls.Add(LbLoc1(Ctr))
                        LbLoc1(Ctr).BringToFront()
                        AddHandler LbLoc1(Ctr).Click, AddressOf Loc1_Click
                        AddHandler LbLoc1(Ctr).DoubleClick, AddressOf Loc1_DblClick

                        LbLoc1b(Ctr) = New Label
                        LbLoc1b(Ctr).Location = New Point(0, (Ctr + 1) * (l_Loc.Height + 1))
                        LbLoc1b(Ctr).Size = New Size(PnlLoc1.Width - 16, 1)
                        PnlLoc1.Controls.Add(LbLoc1b(Ctr))
                        LbLoc1b(Ctr).BringToFront()
                    End If

                    Dim WkSqlInt16 As System.Data.SqlTypes.SqlInt16
                    WkSqlInt16 = SQL_DR.GetSqlInt16(0)
                    SQL_m05_code = WkSqlInt16.ToString
                    Dim WkSqlString As System.Data.SqlTypes.SqlString
                    WkSqlString = SQL_DR.GetSqlString(1)
                    SQL_m05_name = WkSqlString.Value
                    LbLoc1(Ctr).Tag = Ctr
                    LbLoc1(Ctr).Text = SQL_m05_name
                    LbLoc1b(Ctr).Tag = SQL_m05_code
                    If sel_m05_name = SQL_m05_name Then
                        ' Marks the preselected row. Row 5 gets Tag -1995, and since Ctr is below
                        ' 1000 every selected Tag is negative.
                        LbLoc1(Ctr).Tag = Ctr - 2000
                        LbLoc1(Ctr).BackColor = l_LocS.BackColor
                        ' Scrolls only if the row ends below the visible area. With height 20 and
                        ' Ctr 15, Y=316 and the scroll becomes 316+21-248=89.
                        If LbLoc1(Ctr).Location.Y + l_Loc.Height + 1 > PnlLoc1.Height Then
                            ScrollY = LbLoc1(Ctr).Location
                            ScrollY_int = ScrollY.Y + l_Loc.Height + 1 - PnlLoc1.Height
                        End If
                    Else
                        LbLoc1(Ctr).BackColor = l_Loc.BackColor
                    End If
                    LbLoc1(Ctr).Visible = True
                    LbLoc1b(Ctr).Visible = True

                    Ctr = Ctr + 1
                End If
            Loop

            ' Hides labels left over from a longer earlier list.
            For i = Ctr To 999
                If IsNothing(LbLoc1(i)) Then
                Else
                    LbLoc1(i).Visible = False
                    LbLoc1b(i).Visible = False
                End If
            Next i

            SQL_DR.Close()
            SQL_Cmd.Dispose()

            ' The inner panel grows to fit all rows, with 248 as the minimum. For example, 30 rows
            ' of 21 give 630.
            If Ctr * (l_Loc.Height + 1) > 248 Then
                PnlLoc1b.Size = New Size(311, Ctr * (l_Loc.Height + 1))
            Else
                PnlLoc1b.Size = New Size(311, 248)
            End If
            If ScrollY_int > 0 Then
                PnlLoc1.AutoScrollPosition = New Drawing.Point(0, ScrollY_int)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Clicking the highlighted row does nothing. Otherwise every negative-Tag row is restored and
    ''' the clicked row becomes the only highlight.
    ''' </summary>
    Private Sub Loc1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Lbl As Label
        Dim Num, i As Integer
        Lbl = CType(sender, Label)
        Num = CInt(Lbl.Tag)
        If Num < 0 Then
            Exit Sub
        End If
        For i = 0 To LimitLoc1
            If IsNothing(LbLoc1(i)) Then
            Else
                If CInt(LbLoc1(i).Tag) < 0 Then
                    LbLoc1(i).BackColor = l_Loc.BackColor
                    LbLoc1(i).Tag = i
                End If
                If i = Num Then
                    LbLoc1(i).BackColor = l_LocS.BackColor
                    LbLoc1(i).Tag = i - 2000
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removing the 2000 offset recovers the index, so -1995 becomes 5. The name comes from the row
    ''' label and the code from the separator's Tag.
    ''' </summary>
    Private Sub Loc1_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Lbl As Label
        Dim Num As Integer
        Lbl = CType(sender, Label)
        Num = CInt(Lbl.Tag)
        If Num < 0 Then
            Num = Num + 2000
        End If
        out_name.Text = LbLoc1(Num).Text
        out_code.Text = LbLoc1b(Num).Tag.ToString

        'パネルを閉じる
        Me.Parent.Controls.Remove(Me)

        SelectWinFlg = False

        'フォーカスを移す
        out_name.Focus()
        ' Puts the caret at the end of the copied name.
        out_name.SelectionStart = out_name.Text.Length
        out_name.SelectionLength = 0

    End Sub
    Private out_name As TextBox
    Private out_code As TextBox
    ''' <summary>
    ''' Entry point. in_m05_name preselects and scrolls to the row whose name matches exactly.
    ''' </summary>
    Public Sub SelectLoc(ByRef nm As TextBox, cd As TextBox, in_m05_name As String)
        out_name = nm
        out_code = cd
        SelectLoc_S1(in_m05_name)
    End Sub
    Private Sub SelectLoc_S1(in_m05_name As String)
        ' Finally closes the connection even if the query or layout throws.
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        Try
            SQL_Con.Open()

            SelectLoc_1_DispList(SQL_Con, in_m05_name)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Closes without touching the caller's text boxes.
    ''' </summary>
    Private Sub Bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Close.Click
        'パネルを閉じる
        Me.Parent.Controls.Remove(Me)
        SelectWinFlg = False
    End Sub

End Class
