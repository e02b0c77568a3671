' Shows the codes 0 to 499 from the m04_receive table as a grid of labels spread over ten tabs of
' fifty slots each, with counts per code of held and removed items from m30_collection. The
' constructor first builds the tabs and their panels and stamps each label's Tag with its code,
' then loads the data. The load marks every slot unregistered before filling in the rows it finds.
' The setters share one mapping: the tab is code \ 50 + 1 and the slot is code Mod 50. The control
' disposes itself on a menu click or F12.
Imports JboxV5R2_ConfigIO

Public Class Sys600_02
    Inherits System.Windows.Forms.UserControl

    'TabControlの数は10　ただし定数TabPageNNを変えれば柔軟に
    Private Const TabPageNN As Integer = 10   'TabPageの数　‘+1してる
    ''' <summary>
    ''' This value drives the tab captions in TabPageTextMk, the code-to-slot mapping in the setters
    ''' and the number of labels asked of each panel.
    ''' </summary>
    Private Const TabPageInNN As Integer = 50   'TabPageInの数　‘+1してない

    'TabPageのタブひとつ当たり選択できる項目の数　かならず1以上50まで
    Private Const TabPageWH As Integer = 3    'TabPageの上下の端
    ''' <summary>
    ''' TabPageWH and TabPageWW are pixel margins between a tab page and its panel, applied on both
    ''' sides when sizing.
    ''' </summary>
    Private Const TabPageWW As Integer = 3    'TabPageの左右の端

    Private TabPageN(TabPageNN) As TabPage
    Private TabPageN_Pnl(TabPageNN) As Sys600_02_Pnl

    Private Sub UkeireLblSet(ByVal i As Integer, ByVal nm As String, ByVal flg As Integer, ByVal valid As Integer)
        Dim TN As Integer
        Dim TinN As Integer
        ' Codes map to a tab and a slot, e.g. code 137 gives tab 3, slot 37. Codes of 500 and up
        ' fall outside tabs 1..TabPageNN and are ignored, and so are negative codes.
        TN = i \ TabPageInNN + 1
        TinN = i Mod TabPageInNN

        ' The 0 <= i test matters because VB's \ truncates toward zero: code -1 would give TN = 1
        ' and TinN = -1, which is not a valid slot.
        If 0 <= i And 0 < TN And TN <= TabPageNN Then
            TabPageN_Pnl(TN).LabelVd(TinN).Text = valid
            TabPageN_Pnl(TN).LabelNm(TinN).Tag = TabPageN_Pnl(TN).LabelCD(TinN).Tag
            TabPageN_Pnl(TN).LabelC1(TinN).Tag = TabPageN_Pnl(TN).LabelCD(TinN).Tag
            TabPageN_Pnl(TN).LabelC2(TinN).Tag = TabPageN_Pnl(TN).LabelCD(TinN).Tag
            ' A Tag of -1 on LabelVd marks an unregistered slot; registered rows replace it with
            ' the code below.
            TabPageN_Pnl(TN).LabelVd(TinN).Tag = -1

            ' The clearing pass in ReadData_m04_receive passes a negative flg; database rows are
            ' passed with flg = 1.
            If flg < 0 Then
                TabPageN_Pnl(TN).LabelNm(TinN).BackColor = TabPageN_Pnl(TN).LabelCdData3.BackColor
                TabPageN_Pnl(TN).LabelNm(TinN).Text = "未登録"

            Else
                TabPageN_Pnl(TN).LabelVd(TinN).Tag = TabPageN_Pnl(TN).LabelCD(TinN).Tag
                ' When valid is 0 the name takes the code label's color; any other value gives it
                ' the LabelCdData3 color, the same color used for unregistered slots.
                If valid = 0 Then
                    TabPageN_Pnl(TN).LabelNm(TinN).BackColor = TabPageN_Pnl(TN).LabelCD(TinN).BackColor
                Else
                    TabPageN_Pnl(TN).LabelNm(TinN).BackColor = TabPageN_Pnl(TN).LabelCdData3.BackColor
                End If
                TabPageN_Pnl(TN).LabelNm(TinN).Text = nm
                ' Counts start at "0" so codes with no collection rows still show zero after the
                ' count queries.
                TabPageN_Pnl(TN).LabelC1(TinN).Text = "0"
                TabPageN_Pnl(TN).LabelC2(TinN).Text = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the held count for a code. It has no lower-bound test, so its caller passes only codes
    ''' &gt;= 0.
    ''' </summary>
    Private Sub UkeireLblSetC1(ByVal i As Integer, ByVal c As Integer)
        Dim TN As Integer
        Dim TinN As Integer
        TN = i \ TabPageInNN + 1
        TinN = i Mod TabPageInNN

        If 0 < TN And TN <= TabPageNN Then
            TabPageN_Pnl(TN).LabelC1(TinN).Text = c
        End If
    End Sub
    ''' <summary>
    ''' Same as UkeireLblSetC1, but for the removed count in LabelC2.
    ''' </summary>
    Private Sub UkeireLblSetC2(ByVal i As Integer, ByVal c As Integer)
        Dim TN As Integer
        Dim TinN As Integer
        TN = i \ TabPageInNN + 1
        TinN = i Mod TabPageInNN

        If 0 < TN And TN <= TabPageNN Then
            TabPageN_Pnl(TN).LabelC2(TinN).Text = c
        End If
    End Sub

    Private Sub ReadData_m04_receive()
        Dim i As Integer

        'クリア
        For i = 0 To 500 - 1
            ' Every slot starts as "未登録", so any code with no m04_receive row keeps that mark.
            Me.UkeireLblSet(i, "", -1, 1)
        Next i

        Dim con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim cmd As SqlClient.SqlCommand
        Dim sql As String
        Dim reader As SqlClient.SqlDataReader

        Try
        con.Open()

        sql = "SELECT m04_code,m04_name,m04_valid FROM m04_receive"
        cmd = New SqlClient.SqlCommand(sql, con)
        reader = cmd.ExecuteReader()

        While reader.Read()
            ' GetSqlInt16 expects m04_code and m04_valid to be smallint columns, and .Value throws
            ' on a NULL.
            Me.UkeireLblSet(reader.GetSqlInt16(0).Value, reader.GetSqlString(1).Value, 1, reader.GetSqlInt16(2).Value)
        End While
        ' Each reader is closed before the next command runs on the same connection, because a
        ' SqlConnection allows only one open reader unless MARS is enabled.
        reader.Close()
        cmd.Dispose()

        '蔵書数
        sql = "SELECT m30_m04_code,COUNT(m30_m04_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove< 0 GROUP BY m30_m04_code"
        ' Both count queries take rows with m30_valid = 0. This one counts m30_remove < 0 as held,
        ' and the next counts m30_remove >= 0 as removed, so the sign of m30_remove splits the
        ' two.
        cmd = New SqlClient.SqlCommand(sql, con)
        reader = cmd.ExecuteReader()
        While reader.Read()
            ' Negative codes are filtered here because UkeireLblSetC1 does not check for them; its
            ' tab test drops codes of 500 and up.
            If reader.GetSqlInt16(0).Value >= 0 Then
                Me.UkeireLblSetC1(reader.GetSqlInt16(0).Value, reader.GetSqlInt32(1).Value)
            End If
        End While
        reader.Close()
        cmd.Dispose()
        '除籍数
        sql = "SELECT m30_m04_code,COUNT(m30_m04_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove>=0 GROUP BY m30_m04_code"
        cmd = New SqlClient.SqlCommand(sql, con)
        reader = cmd.ExecuteReader()
        While reader.Read()
            If reader.GetSqlInt16(0).Value >= 0 Then
                Me.UkeireLblSetC2(reader.GetSqlInt16(0).Value, reader.GetSqlInt32(1).Value)
            End If
        End While
        reader.Close()
        cmd.Dispose()

        Finally
            ' The connection is closed even when a query throws; the exception still reaches the
            ' constructor.
            con.Close()
            con.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Builds a caption for the tab's code range, padding each number to three characters: tab 1
    ''' gives "  0 -  49" and tab 3 gives "100 - 149".
    ''' </summary>
    Private Function TabPageTextMk(ByVal n As Integer) As String
        Dim rt As String = ""
        Dim s1, s2 As Integer
        s1 = (n - 1) * TabPageInNN
        s2 = s1 + TabPageInNN - 1
        If s1 < 100 Then
            rt &= " "
            If s1 < 10 Then
                rt &= " "
            End If
        End If
        rt &= s1.ToString & " - "
        If s2 < 100 Then
            rt &= " "
            If s2 < 10 Then
                rt &= " "
            End If
        End If
        rt &= s2.ToString
        Return rt
    End Function

    ''' <summary>
    ''' TabPageX_Pnl is ByRef, so the caller's array element receives the new panel.
    ''' </summary>
    Private Sub New_CreateTabPageWaku(ByVal n As Integer, ByRef TabPageX As TabPage, ByRef TabPageX_Pnl As Sys600_02_Pnl)
        ' The panel is as wide as the tab minus both side margins; its own height is used below to
        ' resize the tab.
        TabPageX_Pnl = New Sys600_02_Pnl(TabPageX.Width - TabPageWW - TabPageWW, TabPageInNN)
        TabPageX_Pnl.Location = New System.Drawing.Point(TabPageWW, TabPageWH)
        TabPageX.Controls.Add(TabPageX_Pnl)
        Dim index As Integer
        For index = 0 To TabPageInNN - 1
            TabPageX_Pnl.LabelCD(index).Text = ((n - 1) * TabPageInNN + index).ToString & " "
            ' Each label's Tag holds its code; UkeireLblSet later copies LabelCD's Tag onto the
            ' other labels of the slot.
            TabPageX_Pnl.LabelCD(index).Tag = (n - 1) * TabPageInNN + index
            TabPageX_Pnl.LabelNm(index).Tag = (n - 1) * TabPageInNN + index
            TabPageX_Pnl.LabelC1(index).Tag = (n - 1) * TabPageInNN + index
            TabPageX_Pnl.LabelC2(index).Tag = (n - 1) * TabPageInNN + index
        Next
        ' The tab page is resized to fit the panel plus its margins.
        TabPageX.Size = New Size(TabPageX_Pnl.Width + TabPageWW + TabPageWW, _
                                 TabPageX_Pnl.Height + TabPageWH + TabPageWH)
    End Sub

    Private Sub New_CreateTabPage()
        Dim w, h As Integer

        ' w and h are the TabControl's border around a page. They are taken before TabPage1 is
        ' resized, so the control can be resized to match afterwards.
        w = TabControl1.Width - TabPage1.Width
        h = TabControl1.Height - TabPage1.Height

        Dim i As Integer
        i = 1
        ' The designer's TabPage1 is reused as tab 1; tabs 2 to 10 are new pages that copy its
        ' location and size.
        TabPageN(i) = TabPage1
        TabPageN(i).Text = TabPageTextMk(i)
        New_CreateTabPageWaku(1, TabPageN(i), TabPageN_Pnl(i))
        For i = 2 To TabPageNN
            TabPageN(i) = New TabPage
            TabPageN(i).Location = TabPage1.Location
            TabPageN(i).Size = TabPage1.Size
            TabPageN(i).Name = "TabPage" & i.ToString
            TabPageN(i).Text = TabPageTextMk(i)
            TabPageN(i).Location = TabPage1.Location
            TabControl1.Controls.Add(TabPageN(i))
            New_CreateTabPageWaku(i, TabPageN(i), TabPageN_Pnl(i))
        Next
        TabControl1.Size = New Size(TabPage1.Width + w, TabPage1.Height + h)

        ' Data is loaded only after every panel exists, since the setters index into TabPageN_Pnl.
        ReadData_m04_receive()

        TabControl1.Visible = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub InitHelp()
        l_help1.Text = "受入先を「登録」「修正」「削除」します。削除は「所蔵が存在する場合（除籍データが残っている場合を含めて）」は削除できません。無効を指定してご利用ください。" & vbNewLine & _
                        "「無効」は入力時に指定できませんが「帳票などの表示の時」に出力されます。" & vbNewLine & _
                        "       蔵書数：現在有効な蔵書で除籍されていないもの" & vbNewLine & _
                        "       除籍数：現在有効な蔵書で除籍状態の図書"
    End Sub

    '----------------------------------------------------------------------------------------------------------
    'Public Sub
    '---------------------------------------------------------------------------------------------------------

    Public Sub New()

        ' InitializeComponent must run before New_CreateTabPage, because that call creates
        ' TabControl1 and TabPage1.
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        New_CreateTabPage()

        InitHelp()

    End Sub

    Private Sub Sys602Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys602Menu08.Click
        ' Disposing the control also removes it from its parent.
        Me.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F12 closes the control the same way as the menu item, and returning True marks the key
        ' as handled.
        If keyData = Keys.F12 Then      'F12
            Me.Dispose()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)    '親へ
        End If
    End Function

    Private Sub Sys600_02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '   is version
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())

    End Sub
End Class
