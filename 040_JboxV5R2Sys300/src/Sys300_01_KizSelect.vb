' A popup picker that lists every valid row of m37_present (m37_valid=0, ordered by code) as a
' column of clickable labels. SelectName records the two target text boxes and loads the list on
' its own connection. A single click highlights one row. A double click copies that row's name and
' code into the text boxes and removes the control from its parent. The close button removes it
' without copying. Each name label's Tag holds the selection state: its row index, or that index
' minus 2000 while highlighted.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Public Class Sys300_01_KizSelect

    Inherits System.Windows.Forms.UserControl

    Friend SelectWinFlg As Boolean = False   '選択できるか否かのフラグ

    Const LimitName As Integer = 1000
    ''' <summary>
    ''' Slots 0 to 1000 are created lazily and reused by later loads. LbNameb labels are 1-pixel
    ''' separator lines whose Tag carries the row's code.
    ''' </summary>
    Dim LbName(LimitName) As Label
    Dim LbNameb(LimitName) As Label
    Private Sub Init2()
        Dim ii As Integer

        For ii = 0 To LimitName
            LbName(ii) = Nothing
        Next
        Dim lb2 As New Label
        With lb2
            .Size = New Size(1, PnlName1.Height)  '1,X
            .Location = New Point(0, 1)
        End With
        PnlName1.Controls.Add(lb2)

    End Sub
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()

    End Sub

#Region " Windows フォーム デザイナで生成されたコード "


    Private Sub Select_1_DispList(ByRef SQL_Con As SqlConnection, ByVal sel_name As String)

        Dim SQL_Com As SqlCommand
        Dim code As String
        Dim ii, n As Integer
        Dim name As String

        Dim SQL_Select As String = "SELECT m37_code,m37_name" & _
                                    " FROM m37_present WHERE m37_valid=0" & _
                                    " ORDER BY m37_code"
        SQL_Com = New SqlCommand(SQL_Select, SQL_Con)
        Dim SQL_Reader As SqlDataReader = SQL_Com.ExecuteReader
        n = 0
        Dim sety As Integer = 0
        With PnlName2
            .Size = New Size(311, 248)
        End With
        PnlName1.AutoScrollPosition = New Point(0, 0)
        While SQL_Reader.Read
            ' Once 1000 rows are placed, the remaining rows are read but skipped, so at most
            ' indices 0 to 999 are used.
            If n >= LimitName Then Continue While
            If IsNothing(LbName(n)) Then
                LbName(n) = New Label

                ' Row n sits at y = 1 + n*(height+1). With a height of 20, row 3 is at y=64, and
                ' its separator (next label) lies at y=84.
                LbName(n).Location = New Point(1, 1 + (n * (l_Loc.Height + 1)))
                LbName(n).Size = New Size(PnlName2.Width - 2, l_Loc.Height)
                LbName(n).TextAlign = l_Loc.TextAlign
                PnlName2.Controls.Add(LbName(n))
                LbName(n).BringToFront()
                AddHandler LbName(n).Click, AddressOf name_Click
                AddHandler LbName(n).DoubleClick, AddressOf name_DblClick
                LbNameb(n) = New Label
                LbNameb(n).Location = New Point(0, (n + 1) * (l_Loc.Height + 1))
                LbNameb(n).Size = New Size(PnlName2.Width - 16, 1)
                PnlName2.Controls.Add(LbNameb(n))
                LbNameb(n).BringToFront()

            End If

            code = SQL_Reader.GetSqlInt16(0).ToString()

            name = SQL_Reader.GetSqlString(1).Value


            LbName(n).Tag = n
            LbName(n).Text = name
            LbNameb(n).Tag = code

            ' An exact match with the incoming name preselects the row. The Tag becomes negative,
            ' for example row 5 becomes -1995, which name_Click and name_DblClick read as
            ' highlighted.
            If sel_name = name Then
                LbName(n).Tag = n - 2000
                LbName(n).BackColor = l_LocS.BackColor

                ' A matched row below the panel's initial 248-pixel height scrolls the view so
                ' that the row's bottom edge meets the bottom of PnlName1.
                If LbName(n).Location.Y + l_Loc.Height + 1 > PnlName2.Height Then
                    sety = LbName(n).Location.Y + l_Loc.Height + 1 - PnlName1.Height
                End If

            Else
                LbName(n).BackColor = l_Loc.BackColor
            End If
            LbName(n).Visible = True
            LbNameb(n).Visible = True
            n = n + 1
        End While
        ' Labels left over from an earlier, longer load are hidden rather than removed.
        For ii = n To 999
            If IsNothing(LbName(ii)) Then
                Continue For
            End If
            LbName(ii).Visible = False
            LbNameb(ii).Visible = False
        Next

        SQL_Reader.Close()
        SQL_Com.Dispose()
        ' The inner panel grows to fit every row, so PnlName1 can scroll to all of them.
        If n * (l_Loc.Height + 1) > 248 Then
            PnlName2.Size = New Size(311, n * (l_Loc.Height + 1))
        End If

        If sety > 0 Then
            PnlName1.AutoScrollPosition = New Point(0, sety)
        End If

    End Sub

    Private Sub name_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim wk As Label = CType(sender, Label)
        Dim p As Integer
        p = CType(wk.Tag, Integer)
        Dim ii As Integer
        ' Clicking the row that is already highlighted changes nothing.
        If p < 0 Then Exit Sub
        For ii = 0 To LimitName
            If IsNothing(LbName(ii)) Then
                Continue For
            End If
            ' Any previously highlighted label is reset before row p is highlighted, so only one
            ' stays selected.
            If CType(LbName(ii).Tag, Integer) < 0 Then
                LbName(ii).BackColor = l_Loc.BackColor
                LbName(ii).Tag = ii
            End If
            If ii = p Then
                LbName(ii).BackColor = l_LocS.BackColor
                LbName(ii).Tag = ii - 2000
            End If
        Next

    End Sub
    Private Sub name_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim wk As Label = CType(sender, Label)
        Dim p As Integer
        p = CType(wk.Tag, Integer)
        ' A highlighted label's negative Tag is turned back into its row index.
        If p < 0 Then p = p + 2000
        out_name.Text = LbName(p).Text
        out_code.Text = LbNameb(p).Tag.ToString

        ' The control removes itself; the cleared flag tells the owner the picker is closed.
        Me.Parent.Controls.Remove(Me)
        SelectWinFlg = False

        out_name.Focus()
        out_name.SelectionStart = out_name.Text.Length
        out_name.SelectionLength = 0
    End Sub

    Dim out_name As TextBox
    Dim out_code As TextBox
    ''' <summary>
    ''' Must run before any double click, because name_DblClick writes to the text boxes stored
    ''' here.
    ''' </summary>
    Public Sub SelectName(ByRef nm As TextBox, ByRef cd As TextBox, ByVal in_name As String)

        out_name = nm
        out_code = cd

        SelectLoc_S1(in_name)

    End Sub


    Private Sub SelectLoc_S1(ByVal in_name As String)

        ' The Finally block closes the connection even if the query throws.
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
            SQL_Con.Open()

            Select_1_DispList(SQL_Con, in_name)

        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

    End Sub

    Private Sub Bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Close.Click

        Me.Parent.Controls.Remove(Me)
        SelectWinFlg = False

    End Sub


#End Region

End Class
