' Holds the layout constants and per-label settings that a user control uses for printing, and
' builds its scrolling number list and row selectors. Each print layout pairs a workbook file and
' sheet name with a row count, column count, cell size and page length. Read_m38_label copies one
' m38_label row into the Pat fields, which keep their values until the next read. Make_PnlList
' creates the list's row labels and positions them from the title labels' sizes, and
' Clear_ZousyoNo empties the number buffers and resets their count. The two combo setups fill row
' choices, cut to a given maximum.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports VBReport.XlsReportCtrl

Partial Public Class Sys300_04
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents l_m30_ndc As System.Windows.Forms.Label
    Friend WithEvents i_e_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents l_m30_updtime As System.Windows.Forms.Label
    Friend WithEvents l_m30_another As System.Windows.Forms.Label
    Friend WithEvents l_m30_instime As System.Windows.Forms.Label
    Friend WithEvents l_m05_code As System.Windows.Forms.Label
    Friend WithEvents i_s_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents l_m31_code As System.Windows.Forms.Label
    Friend WithEvents l_m03_code As System.Windows.Forms.Label
    Friend WithEvents l_m04_code_m37_code As System.Windows.Forms.Label
    Friend WithEvents l_m15_code As System.Windows.Forms.Label
    Friend WithEvents i_m05_code As System.Windows.Forms.ComboBox
    Friend WithEvents i_m03_code As System.Windows.Forms.ComboBox
    Friend WithEvents i_m30_stopflg As System.Windows.Forms.ComboBox
    Friend WithEvents i_m04_code_m37_code As System.Windows.Forms.ComboBox
    Friend WithEvents i_m31_code As System.Windows.Forms.ComboBox
    Friend WithEvents bt_tuika_s As System.Windows.Forms.Button
    Friend WithEvents bt_sakyjyo_s As System.Windows.Forms.Button
    Friend WithEvents bt_tuika_1 As System.Windows.Forms.Button
    Friend WithEvents i_1_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_label As System.Windows.Forms.TabPage
    Friend WithEvents bt_clear_s As System.Windows.Forms.Button
    Friend WithEvents lb_m30_rname_title As System.Windows.Forms.Label
    Friend WithEvents TabPage_card As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    ''' <summary>
    ''' Its background colour is copied onto every row label that Make_PnlList creates.
    ''' </summary>
    Friend WithEvents lb_bk1 As System.Windows.Forms.Label
    Friend WithEvents lb_m30_code_title As System.Windows.Forms.Label
    Friend WithEvents lb_m30_cancel_title As System.Windows.Forms.Label
    ''' <summary>
    ''' Make_PnlList moves this to the right of the cancel column and sets its height.
    ''' </summary>
    Friend WithEvents VScrlBr As System.Windows.Forms.VScrollBar
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents l_m30_stopflg As System.Windows.Forms.Label
    Friend WithEvents Cm1YokoNum As System.Windows.Forms.ComboBox
    Friend WithEvents Cm1TateNum As System.Windows.Forms.ComboBox
    Friend WithEvents Bt1_print_only As System.Windows.Forms.Button
    Friend WithEvents l_m30_receiveday As System.Windows.Forms.Label
    Friend WithEvents i_m30_another As System.Windows.Forms.ComboBox
    Friend WithEvents i_m30_ndc As System.Windows.Forms.ComboBox
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents i_m15_code As System.Windows.Forms.ComboBox
    Friend WithEvents l_m30_lossday As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    ''' <summary>
    ''' Hosts the generated row labels; Make_PnlList resets its height to fit all of them.
    ''' </summary>
    Friend WithEvents PnlList As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label

    Private components As System.ComponentModel.IContainer

    '処方ラベル
    '-----------------------------------------------------

    Private m13_lftmargin2 As Integer
    Private m13_topmargin2 As Integer

    '上段ブランク
    '-----------------------------------------------------
    '3列

    Private Const Check_3_Fn As String = "list060.xls"
    Private Const Check_3_Sh As String = "list060"

    ''' <summary>
    ''' In every layout here, PageRows equals maxRow times RowSize: 8 × 8 = 64 for this one, then 10
    ''' × 6 = 60, 15 × 4 = 60, 8 × 10 = 80 and 5 × 5 = 25 for the others, and 3 × 19 = 57 for the
    ''' card.
    ''' </summary>
    Private Const Lines_3 As Integer = 3
    Private Const maxRow_3 As Integer = 8
    Private Const maxCol_3 As Integer = 6

    Private Const RowSize_3 As Integer = 8
    Private Const ColSize_3 As Integer = 4

    Private Const PageRows_3 As Integer = 64

    '横2列
    Private Const Check_2_Fn As String = "list070.xls"
    Private Const Check_2_Sh As String = "list070"

    Private Const Lines_2 As Integer = 2
    Private Const maxRow_2 As Integer = 10
    Private Const maxCol_2 As Integer = 6

    Private Const RowSize_2 As Integer = 6
    Private Const ColSize_2 As Integer = 4

    Private Const PageRows_2 As Integer = 60

    Private Const Check_1_Fn As String = "list080.xls"
    Private Const Check_1_Sh As String = "list080"

    Private Const Lines_1 As Integer = 1
    Private Const maxRow_1 As Integer = 15
    Private Const maxCol_1 As Integer = 6

    Private Const RowSize_1 As Integer = 4
    Private Const ColSize_1 As Integer = 4

    Private Const PageRows_1 As Integer = 60

    Private Const Check_A_Fn As String = "list090.xls"
    Private Const Check_A_Sh As String = "list090"

    ''' <summary>
    ''' Uses the same 3 lines and the same 8 by 6 grid as the first layout, but each row takes 10
    ''' lines instead of 8, giving 80 lines per page.
    ''' </summary>
    Private Const Lines_A As Integer = 3
    Private Const maxRow_A As Integer = 8
    Private Const maxCol_A As Integer = 6

    Private Const RowSize_A As Integer = 10
    Private Const ColSize_A As Integer = 4

    Private Const PageRows_A As Integer = 80

    Private Const Check_B_Fn As String = "list100.xls"
    Private Const Check_B_Sh As String = "list100"

    Private Const Lines_B As Integer = 3
    Private Const maxRow_B As Integer = 5
    ''' <summary>
    ''' A 5 by 4 grid, the only non-card layout with fewer than 6 columns.
    ''' </summary>
    Private Const maxCol_B As Integer = 4

    Private Const RowSize_B As Integer = 5
    Private Const ColSize_B As Integer = 4

    Private Const PageRows_B As Integer = 25

    Private Const Check_Card_Fn As String = "list030.xls"
    Private Const Check_Card_Sh As String = "list030"

    ''' <summary>
    ''' The card layout has no Lines constant; its 3 by 2 grid uses much larger cells of 19 by 27.
    ''' </summary>
    Private Const maxRow_Card As Integer = 3
    Private Const maxCol_Card As Integer = 2

    Private Const RowSize_Card As Integer = 19
    Private Const ColSize_Card As Integer = 27

    Private Const PageRows_Card As Integer = 57

    ''' <summary>
    ''' The highest index Clear_ZousyoNo blanks; its loop includes this value, so both buffers need
    ''' 200,001 slots.
    ''' </summary>
    Private Const ZousyoNoPrintMax As Integer = 200000
    ''' <summary>
    ''' Number of rows Make_PnlList builds, stored at indexes 1 to 23 of lb_st, lb_nm and lb_dl.
    ''' </summary>
    Private Const ZousyoNoListStep As Integer = 23

    '明細印刷ようLABEL()

    '患者カード印刷
    '-----------------------------------------------------

    Private PatLineN As Integer
    ''' <summary>
    ''' Read_m38_label sets PatType from m38_Type and PatLineN from m38_step.
    ''' </summary>
    Private PatType As Integer
    ''' <summary>
    ''' Read_m38_label does not set PatText1 to PatText3.
    ''' </summary>
    Private PatText1 As String
    Private PatText2 As String
    Private PatText3 As String

    ''' <summary>
    ''' Three triplets, one per numbered group, read from the factorleft, stop and factorright
    ''' columns for groups 1, 2 and 3, in that order.
    ''' </summary>
    Private PatFc1l As Integer
    Private PatTrm1 As Integer
    Private PatFc1r As Integer

    Private PatFc2l As Integer
    Private PatTrm2 As Integer
    Private PatFc2r As Integer

    Private PatFc3l As Integer
    Private PatTrm3 As Integer
    Private PatFc3r As Integer

    ''' <summary>
    ''' Read from m38_NDC_marc and m38_NDC_marc1.
    ''' </summary>
    Private PatNDCMrk As Integer
    Private PatNDCMrk1 As Integer

    Private Sub Read_m38_label(ByRef SQL_Con As SqlConnection, ByVal m38_code As Integer)
        ' READ ソース
        Dim comSel1 As String = "SELECT " _
        & "m38_code" _
        & ",m38_Type" _
        & ",m38_step" _
        & ",m38_1factorleft" _
        & ",m38_1stop" _
        & ",m38_1factorright" _
        & ",m38_2factorleft" _
        & ",m38_2stop" _
        & ",m38_2factorright" _
        & ",m38_3factorleft" _
        & ",m38_3stop" _
        & ",m38_3factorright" _
        & ",m38_NDC_marc" _
        & ",m38_NDC_marc1" _
        & " FROM m38_label WHERE m38_code=" + m38_code.ToString

        ' The code is appended to the query as a number; the caller owns the connection and must
        ' have opened it.
        Dim SQL_Com As SqlCommand = New SqlCommand(comSel1, SQL_Con)

        Dim SQL_Reader As SqlDataReader

        SQL_Reader = SQL_Com.ExecuteReader()

        ' Ordinal 0 (m38_code) is selected but never read, and ordinals 1 to 13 follow the SELECT
        ' order, so reordering the column list shifts every field. Each GetSqlInt16 expects a
        ' smallint column, and .Value throws if that column is NULL. When no row matches, the Pat
        ' fields keep their previous values.
        If SQL_Reader.Read() Then
            PatType = SQL_Reader.GetSqlInt16(1).Value
            PatLineN = SQL_Reader.GetSqlInt16(2).Value

            PatFc1l = SQL_Reader.GetSqlInt16(3).Value
            PatTrm1 = SQL_Reader.GetSqlInt16(4).Value
            PatFc1r = SQL_Reader.GetSqlInt16(5).Value
            PatFc2l = SQL_Reader.GetSqlInt16(6).Value
            PatTrm2 = SQL_Reader.GetSqlInt16(7).Value
            PatFc2r = SQL_Reader.GetSqlInt16(8).Value
            PatFc3l = SQL_Reader.GetSqlInt16(9).Value
            PatTrm3 = SQL_Reader.GetSqlInt16(10).Value
            PatFc3r = SQL_Reader.GetSqlInt16(11).Value

            PatNDCMrk = SQL_Reader.GetSqlInt16(12).Value
            PatNDCMrk1 = SQL_Reader.GetSqlInt16(13).Value

        End If
        ' The reader is closed before the command is disposed, because a connection can have only
        ' one open reader unless multiple active result sets are enabled.
        SQL_Reader.Close()

        SQL_Com.Dispose()
    End Sub
    ''' <summary>
    ''' Resets the count and blanks both parallel arrays at every index from 0 through
    ''' ZousyoNoPrintMax, including index 0.
    ''' </summary>
    Private Sub Clear_ZousyoNo()
        Dim i As Integer

        ZousyoNoListCount = 0
        For i = 0 To ZousyoNoPrintMax
            ZousyoNo_m30(i) = ""
            ZousyoNo_opt(i) = ""
        Next
    End Sub

    '詳細伝票番号印字用
    '-----------------------------------------------------


    Private Sub Make_PnlList()
        ' LW is the 1-pixel gap left between columns and between rows.
        Dim LH As Integer = 16
        Dim LW As Integer = 1
        Dim i As Integer
        Dim lb As Label
        Dim lftpos As Integer
        Dim toppos As Integer
        lftpos = 1
        toppos = 1

        ' The name column takes whatever width is left after the other columns and three 1-pixel
        ' gaps. For example, a panel 400 wide with a 17-wide scroll bar, a 40-wide cancel title
        ' and an 80-wide code title gives 260. The columns then start at x = 1, 82 and 343, and
        ' the scroll bar at 384.
        lb_m30_rname_title.Width = PnlList.Width - VScrlBr.Width - 1 - lb_m30_cancel_title.Width - 1 - lb_m30_code_title.Width - 1

        lb_m30_code_title.Location = New System.Drawing.Point(lftpos, toppos)
        lftpos = lftpos + lb_m30_code_title.Width + LW
        lb_m30_rname_title.Location = New System.Drawing.Point(lftpos, toppos)
        lftpos = lftpos + lb_m30_rname_title.Width + LW
        lb_m30_cancel_title.Location = New System.Drawing.Point(lftpos, toppos)
        lftpos = lftpos + lb_m30_cancel_title.Width + LW


        ' The scroll bar starts just below the title row.
        VScrlBr.Location = New System.Drawing.Point(lftpos, toppos + lb_m30_code_title.Height)

        ' Each pass moves down by one title height plus the gap. With 20-pixel titles, row i
        ' starts at y = 1 + 21 × i, so row 23 starts at 484.
        For i = 1 To ZousyoNoListStep
            toppos = toppos + lb_m30_code_title.Height + LW

            ' Each row gets three labels, each sized and placed under its column title and left
            ' blank and hidden. Tag holds the row number, 1 to 23.
            lb = New System.Windows.Forms.Label
            lb.Tag = i
            lb.Text = ""
            lb.Visible = False
            lb.BackColor = lb_bk1.BackColor
            lb.TextAlign = ContentAlignment.MiddleCenter

            lb.Size = lb_m30_code_title.Size
            lb.Location = New System.Drawing.Point(lb_m30_code_title.Location.X, toppos)
            Me.PnlList.Controls.Add(lb)
            ' BringToFront keeps the new label above the controls already in the panel.
            lb.BringToFront()
            lb_st(i) = lb

            lb = New System.Windows.Forms.Label
            lb.Tag = i
            lb.Text = ""
            lb.Visible = False
            lb.BackColor = lb_bk1.BackColor
            lb.TextAlign = ContentAlignment.MiddleLeft

            lb.Size = lb_m30_rname_title.Size
            lb.Location = New System.Drawing.Point(lb_m30_rname_title.Location.X, toppos)
            Me.PnlList.Controls.Add(lb)
            lb.BringToFront()
            lb_nm(i) = lb

            lb = New System.Windows.Forms.Label
            lb.Tag = i
            lb.Text = ""
            lb.Visible = False
            lb.BackColor = lb_bk1.BackColor
            lb.TextAlign = ContentAlignment.MiddleCenter

            lb.Size = lb_m30_cancel_title.Size
            lb.Location = New System.Drawing.Point(lb_m30_cancel_title.Location.X, toppos)
            Me.PnlList.Controls.Add(lb)
            lb.BringToFront()
            lb_dl(i) = lb
            ' Only the cancel-column label gets a click handler, lb_del1_Click; the code and name
            ' labels get none here.
            AddHandler lb.Click, AddressOf lb_del1_Click
        Next

        ' toppos now holds the top of the last row, so the panel ends one row height plus the gap
        ' below it: 484 + 21 = 505 in the example above.
        VScrlBr.Height = toppos
        Me.PnlList.Height = toppos + lb_m30_code_title.Height + LW

    End Sub


    ''' <summary>
    ''' Fills Cm1TateNum with the row choices one to nine. When mx is 1 to 8, only the first mx
    ''' choices are kept; with mx = 3 the list holds three. An mx of 0, a negative value, or 9 and
    ''' above keeps all nine.
    ''' </summary>
    Private Sub SetupSelect_CmTateNum(ByVal mx As Integer)

        Dim str() As String

        Dim str1(8) As String
        str1(0) = "１行目"
        str1(1) = "２行目"
        str1(2) = "３行目"
        str1(3) = "４行目"
        str1(4) = "５行目"
        str1(5) = "６行目"
        str1(6) = "７行目"
        str1(7) = "８行目"
        str1(8) = "９行目"
        str = str1

        Cm1TateNum.Items.Clear()

        If 0 < mx And mx < str.Length Then
            ' ReDim Preserve gives str a new, shorter array, while str1 keeps all nine items.
            ReDim Preserve str(mx - 1)
        End If

        Cm1TateNum.Items.AddRange(str)
        ' Selecting index 0 right after clearing raises the combo's index-change event.
        Cm1TateNum.SelectedIndex = 0

    End Sub


    ''' <summary>
    ''' Works the same as SetupSelect_CmTateNum, but fills CmTateNum2 instead.
    ''' </summary>
    Private Sub SetupSelect_CmTateNum2(ByVal mx As Integer)

        Dim str() As String

        Dim str1(8) As String
        str1(0) = "１行目"
        str1(1) = "２行目"
        str1(2) = "３行目"
        str1(3) = "４行目"
        str1(4) = "５行目"
        str1(5) = "６行目"
        str1(6) = "７行目"
        str1(7) = "８行目"
        str1(8) = "９行目"
        str = str1

        CmTateNum2.Items.Clear()

        If 0 < mx And mx < str.Length Then
            ReDim Preserve str(mx - 1)
        End If

        CmTateNum2.Items.AddRange(str)
        CmTateNum2.SelectedIndex = 0

    End Sub

End Class
