' A pop-up user control that lists valid rows of the m04_receive table as clickable labels and
' writes the double-clicked row's name and code into two caller text boxes. SelectName stores the
' target boxes and opens a connection. Select_1_DispList then fills the list, creating labels on
' first use and reusing them on later calls. Selection state lives in each name label's Tag, which
' holds the row index, or the index minus 2000 while that row is highlighted. Double-click or the
' close button removes the control from its parent and clears SelectWinFlg.
Imports System.Data.SqlClient


Partial Public Class Sys300_01_UkeSelect
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The arrays are declared with upper bound LimitName, so they hold LimitName+1 slots, but the
    ''' fill loop only uses indexes below LimitName.
    ''' </summary>
    Const LimitName As Integer = 1000
    '----------------------------------------------------------------------------------
    '   EXPORT
    '----------------------------------------------------------------------------------
    Friend SelectWinFlg As Boolean = False                  'True;選択中
    '----------------------------------------------------------------------------------
    '   Private
    '   変数
    '----------------------------------------------------------------------------------
    Private out_name As TextBox
    Private out_code As TextBox


    '----------------------------------------------------------------------------------
    '       コントロール配列定義
    '----------------------------------------------------------------------------------
    Private LbName(LimitName) As Label

    ''' <summary>
    ''' LbNameb(i) is the 1-pixel separator under LbName(i), and its Tag carries that row's code as
    ''' text for name_DblClick.
    ''' </summary>
    Private LbNameb(LimitName) As Label


    '----------------------------------------------------------------------------------
    'フォームロード
    Private Sub Init2()
        '       SELECT用コントロール
        '----------------------------------------------------------------------------------

        Dim a As Integer
        ' Empty slots tell Select_1_DispList to create the label the first time that row is
        ' needed.
        For a = 0 To LimitName
            LbName(a) = Nothing
        Next

        ' Adds a 1-pixel-wide label spanning the full height of PnlName1 at x=0.
        Dim lb As New Label
        lb.Size = New System.Drawing.Size(1, PnlName1.Height)
        lb.Location = New System.Drawing.Point(0, 1)
        PnlName1.Controls.Add(lb)


    End Sub
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()

    End Sub

    
    '----------------------------------------------------------------------------------
    'リストから　名前検索用　フォームを表示
    '----------------------------------------------------------------------------------
    Private Sub Select_1_DispList(ByRef SQL_Con As SqlConnection, ByVal sel_name As String)

        Dim SQL_Cmd As SqlCommand
        Dim Name_g As String
        Dim i As Integer
        Dim Name_c As String
        Dim SQL_DataReader1 As SqlDataReader
        Dim Sc As Integer
        ' Only rows with m04_valid=0 are listed, and ordering by code fixes which row gets which
        ' index.
        Dim SQL_Str As String = "SELECT m04_code,m04_name FROM m04_receive WHERE m04_valid=0 ORDER BY m04_code"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)

        SQL_DataReader1 = SQL_Cmd.ExecuteReader()


        Dim Rc As Integer
        Rc = 0
        Sc = 0
        ' Resets the inner panel to its default 311x248 size and scrolls to the top before
        ' refilling; it is enlarged after the loop if the rows need more room.
        PnlName2.Size = New System.Drawing.Size(311, 248)
        PnlName1.AutoScrollPosition = New System.Drawing.Point(0, 0)


        '実績リスト

        While SQL_DataReader1.Read()
            ' Rows past index LimitName-1 are read but not shown.
            If (Rc < LimitName) Then
                'コントロール作成
                If (IsNothing(LbName(Rc))) Then
                    LbName(Rc) = New Label
                    ' Each row takes l_Loc.Height+1 pixels. With a height of 20, row 3 sits at
                    ' y=64 and its separator at y=84.
                    LbName(Rc).Location = New System.Drawing.Point(1, 1 + (Rc * (l_Loc.Height + 1)))
                    LbName(Rc).Size = New System.Drawing.Size(PnlName2.Width - 2, l_Loc.Height)
                    LbName(Rc).TextAlign = l_Loc.TextAlign

                    PnlName2.Controls.Add(LbName(Rc))
                    LbName(Rc).BringToFront()

                    ' Handlers are attached only when a label is created, so reusing a label does
                    ' not subscribe it twice.
                    AddHandler LbName(Rc).Click, AddressOf name_Click
                    AddHandler LbName(Rc).DoubleClick, AddressOf name_DblClick
                    LbNameb(Rc) = New Label
                    LbNameb(Rc).Location = New System.Drawing.Point(0, (Rc + 1) * (l_Loc.Height + 1))
                    LbNameb(Rc).Size = New System.Drawing.Size(PnlName2.Width - 16, 1)
                    PnlName2.Controls.Add(LbNameb(Rc))
                    LbNameb(Rc).BringToFront()

                End If
                ' The code column is read as a 16-bit SQL integer and kept as text.
                Name_g = SQL_DataReader1.GetSqlInt16(0).ToString
                Name_c = SQL_DataReader1.GetSqlString(1).Value
                LbName(Rc).Tag = Rc
                LbName(Rc).Text = Name_c
                LbNameb(Rc).Tag = Name_g

                If sel_name = Name_c Then
                    ' A negative Tag marks the selection; for row 5 it becomes -1995, and
                    ' name_DblClick adds 2000 back.
                    LbName(Rc).Tag = Rc - 2000   '選択中
                    LbName(Rc).BackColor = l_LocS.BackColor
                    ' Sc scrolls just far enough to show the selected row's bottom edge. A label
                    ' at y=400 with height 20 in a 248-high panel gives 400+21-248=173. If several
                    ' names match, all of them are highlighted and the last one sets Sc.
                    If LbName(Rc).Location.Y + l_Loc.Height + 1 > PnlName1.Height Then
                        Sc = (LbName(Rc).Location.Y + l_Loc.Height + 1) - PnlName1.Height
                    End If
                Else
                    LbName(Rc).BackColor = l_Loc.BackColor
                End If

                LbName(Rc).Visible = True
                LbNameb(Rc).Visible = True
                Rc = Rc + 1
            End If
        End While

        ' Hides labels left over from a longer earlier list, up to index 999, the highest index
        ' the fill loop can reach.
        For i = Rc To 999
            If IsNothing(LbName(i)) Then Continue For
            LbName(i).Visible = False
            LbNameb(i).Visible = False
        Next
        SQL_DataReader1.Close()
        SQL_Cmd.Dispose()

        ' Grows the inner panel so PnlName1 can scroll through every row; 30 rows of height 20
        ' give 630.
        If (Rc * (l_Loc.Height + 1)) > 248 Then
            PnlName2.Size = New System.Drawing.Size(311, Rc * (l_Loc.Height + 1))
        End If
        If (Sc > 0) Then PnlName1.AutoScrollPosition = New System.Drawing.Point(0, Sc)


    End Sub
    '---------------------------------------------------------------------------------------
    '   リストマウスイベント
    private sub name_Click(sender As System.Object, e As System.EventArgs)

        Dim lbl As Label
        lbl = DirectCast(sender, Label)
        Dim UNO As Integer = CInt(lbl.Tag)
        ' Clicking the row that is already selected changes nothing.
        If UNO < 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To LimitName
            If IsNothing(LbName(i)) Then Continue For
            ' Restores the previous selection's colour and plain index before highlighting the
            ' clicked row.
            If CInt(LbName(i).Tag) < 0 Then
                LbName(i).BackColor = l_Loc.BackColor
                LbName(i).Tag = i
            End If
            If i = UNO Then
                LbName(i).BackColor = l_LocS.BackColor
                LbName(i).Tag = i - 2000   '選択中
            End If
        Next

    End Sub

    private sub name_DblClick(sender As System.Object, e As System.EventArgs)

        Dim lbl As Label
        lbl = DirectCast(sender, Label)
        Dim UNO As Integer = CInt(lbl.Tag)


        ' Recovers the row index whether or not the clicked row was highlighted.
        If UNO < 0 Then UNO = UNO + 2000
        out_name.Text = LbName(UNO).Text
        out_code.Text = LbNameb(UNO).Tag.ToString
        ' After removing itself, the control moves focus to the name box and places the caret at
        ' the end of its text.
        Me.Parent.Controls.Remove(Me)

        SelectWinFlg = False

        out_name.Focus()
        out_name.SelectionStart = out_name.Text.Length  'Textboxの文末にカーソルを移動
        out_name.SelectionLength = 0                    'Textboxの文末にカーソルを移動

    End Sub
    '---------------------------------------------------------------------------------------
    Public Sub SelectName(ByRef nm As TextBox, ByRef cd As TextBox, ByVal in_name As String)
        ' These references are kept for name_DblClick to write into later.
        out_name = nm
        out_code = cd
        SelectLoc_S1(in_name)
    End Sub
    '---------------------------------------------------------------------------------------
    Private Sub SelectLoc_S1(ByVal in_name As String)

        Dim SQL_Con As SqlConnection
        ' Each call uses its own connection, and Finally closes it even if the query throws.
        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        Try
            SQL_Con.Open()

            Select_1_DispList(SQL_Con, in_name)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
      

    End Sub
    '-------------------------------------------------------------------------------
    '   閉じるボタン
    '-------------------------------------------------------------------------------
    Private Sub Bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Close.Click
        ' Closing this way writes nothing back to the caller's text boxes.
        Me.Parent.Controls.Remove(Me)
        SelectWinFlg = False
    End Sub
    '---------------------------------------------------------------------------------------

End Class
