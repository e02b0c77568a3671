' A Windows Forms user control lists collection records eight rows at a time, with a vertical
' scroll bar paging through the codes held in d_m30_code. The constructor runs the designer setup
' and then Init2, which tunes the tooltip, loads master and system data over one connection,
' builds the label grid and fills the dropdowns. A page shows items DataDispD + 1 through
' DataDispD + 8, capped at DataCountN, and is redrawn when a scroll ends. Clicking a row's first
' label removes its code and redraws the list; clicking any other label in the row opens an
' EditBook_main editor for that code.
Option Strict Off
Option Explicit On 
Imports JboxV5R2_Lib
Imports JboxV5R2_Const
Imports JboxV5R2_Sys300_Search
Imports JboxV5R2_Sys300_EditBook
Imports JboxV5R2_Config
Imports Microsoft.VisualBasic.Strings
Imports CvIME

Partial Public Class Sys300_06
    Inherits System.Windows.Forms.UserControl

    'common var.
    Private BackColor_Normal As Color = Color.White
    Private BackColor_Disable As Color = System.Drawing.SystemColors.InactiveBorder

    ''' <summary>
    ''' Each array is one column of the visible grid, with upper bound 8 so that rows can be indexed
    ''' 1 to 8; element 0 is never created.
    ''' </summary>
    Private lst_i_can(8) As Label
    Private lst_u_date(8) As Label
    Private lst_kintai(8) As Label
    Private lst_m30_code(8) As Label
    Private lst_isbn10(8) As Label
    Private lst_isbn13(8) As Label
    Private lst_rname(8) As Label
    Private lst_location(8) As Label

    ''' <summary>
    ''' DataCountN is how many codes are loaded into d_m30_code, and DataDispD is the offset before
    ''' the first visible row, so row j shows item DataDispD + j; with DataDispD = 16, row 1 shows
    ''' item 17.
    ''' </summary>
    Private DataCountN As Integer = 0
    Private DataDispD As Integer = 0
    ''' <summary>
    ''' Codes are read 1-based through DataDispD + j, so index 0 is not reached by the paging code.
    ''' </summary>
    Dim d_m30_code(200010) As String

    ''' <summary>
    ''' One ToolTip serves every row label; its delays are set in Init2.
    ''' </summary>
    Private TipWin As New ToolTip

    Private Sub DataList_DispPage_not_use()
        Dim j As Integer = 0
        Dim i As Integer
        Dim j_str As String = ""
        For j = 1 To 8
            DataList_Clear1(j)
            i = DataDispD + j
            If (i <= DataCountN) Then
                ' Each entry gets a leading comma and a trailing CRLF, which is whitespace inside
                ' the IN list; with two rows in range this gives ",@c1 ,@c2 " and the first comma
                ' is cut by Mid.
                j_str = j_str & "," & "@c" & j.ToString & vbCrLf
            End If
        Next

        ' An empty list means no row is in range, so no connection is opened.
        If j_str.Length > 0 Then
            j_str = Mid(j_str, 2)
            ' The row limit comes from DataCountMax; the WHERE clause already limits the result to
            ' at most eight codes.
            Dim sqlText As String = "SELECT TOP " & DataCountMax.ToString & " " & _
                                    "m30_code,m30_j23_code,m30_inputday,m30_receiveday,m30_stopflg" & _
                                    ",ISNULL(j23_rname,''),ISNULL(j23_isbn10,''),ISNULL(j23_isbn13,''),ISNULL(m05_name,''),ISNULL(m31_name,'')" & _
                                    " FROM m30_collection " & _
                                    " LEFT JOIN j23_book1     ON m30_j23_code = j23_code" & _
                                    " LEFT JOIN m05_location  ON m30_m05_code = m05_code" & _
                                    " LEFT JOIN m31_bookshelf ON m30_m05_code = m31_m05_code AND m30_m31_code = m31_code " & _
                                    " WHERE m30_code IN (" & j_str & ")"

            Dim Sqlconn As New Data.SqlClient.SqlConnection(DB_Sql_Cons)
            Sqlconn.Open()
            Dim Sqlcomm As New Data.SqlClient.SqlCommand(sqlText, Sqlconn)
            For j = 1 To 8
                i = DataDispD + j
                If (i <= DataCountN) Then
                    ' Appending "" turns an unset array entry into an empty string, so every
                    ' parameter gets a string value.
                    Sqlcomm.Parameters.AddWithValue("@c" & j.ToString, d_m30_code(i) & "")
                End If
            Next
            Dim sqlReader As Data.SqlClient.SqlDataReader = Sqlcomm.ExecuteReader()

            ' j counts the records read; records after the eighth are read but not shown.
            j = 1
            While sqlReader.Read()
                If j <= 8 Then
                    '除外処理
                    lst_i_can(j).Text = "除外"

                    '状態2.予約日
                    If sqlReader.GetSqlDateTime(3).Value.ToString("yyyy/MM/dd") > "1799/01/01" Then
                        ' Column 3 is m30_receiveday, compared as a "yyyy/MM/dd" string, so a date
                        ' on or before 1799/01/01 shows as blank and a later one shows month/day
                        ' only.
                        lst_u_date(j).Text = sqlReader.GetSqlDateTime(3).Value.ToString("MM/dd")
                    Else
                        lst_u_date(j).Text = ""
                    End If

                    ' Column 4 is m30_stopflg: zero shows two full-width spaces, and any other
                    ' value shows 禁帯.
                    If sqlReader.GetSqlInt16(4).Value = 0 Then
                        lst_kintai(j).Text = "　　"
                    Else
                        lst_kintai(j).Text = "禁帯"
                    End If

                    ' Reader indexes follow the SELECT order: 0 is m30_code, and 6 and 7 are the
                    ' ISBN-10 and ISBN-13 values.
                    lst_m30_code(j).Text = sqlReader.GetSqlString(0).Value
                    lst_isbn10(j).Text = sqlReader.GetSqlString(6).Value
                    lst_isbn13(j).Text = sqlReader.GetSqlString(7).Value

                    '書名
                    lst_rname(j).Text = sqlReader.GetSqlString(5).Value
                    ' Long titles get a smaller font: 30 or more characters use 7 pt, 24 to 29 use
                    ' 7.75 pt, and shorter ones reuse the ISBN-13 label's font; a 26-character
                    ' title gets 7.75 pt.
                    If lst_rname(j).Text.Length >= 30 Then
                        lst_rname(j).Font = New Font("MS UI Gothic", 7.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    ElseIf lst_rname(j).Text.Length >= 24 Then
                        lst_rname(j).Font = New Font("MS UI Gothic", 7.75!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    Else
                        lst_rname(j).Font = lst_isbn13(j).Font
                    End If

                    '所在
                    If sqlReader.GetSqlString(8).Value.Length > 0 Or sqlReader.GetSqlString(9).Value.Length > 0 Then
                        ' The location is "location name:shelf name" when either part is
                        ' non-empty, so a record with no shelf shows "name:".
                        lst_location(j).Text = sqlReader.GetSqlString(8).Value & ":" & sqlReader.GetSqlString(9).Value
                    Else
                        lst_location(j).Text = ""
                    End If

                    ' Same shrinking rule as the title, with thresholds of 20 and 14 characters.
                    If lst_location(j).Text.Length >= 20 Then
                        lst_location(j).Font = New Font("MS UI Gothic", 7.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    ElseIf lst_location(j).Text.Length >= 14 Then
                        lst_location(j).Font = New Font("MS UI Gothic", 7.75!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    Else
                        lst_location(j).Font = lst_isbn13(j).Font
                    End If

                    'スクロールバーのdragメモ-----
                    lst_i_can(j).Cursor = Cursors.Hand
                    ' A filled row shows the hand cursor on every cell, since each cell is a click
                    ' target.
                    lst_u_date(j).Cursor = Cursors.Hand
                    lst_kintai(j).Cursor = Cursors.Hand
                    lst_m30_code(j).Cursor = Cursors.Hand
                    lst_isbn10(j).Cursor = Cursors.Hand
                    lst_isbn13(j).Cursor = Cursors.Hand
                    lst_rname(j).Cursor = Cursors.Hand
                    lst_location(j).Cursor = Cursors.Hand
                    '-----

                    TipWin.SetToolTip(lst_i_can(j), lst_i_can(j).Text)
                    ' Each tooltip repeats the label text, so a value cut off by the column width
                    ' can still be read.
                    TipWin.SetToolTip(lst_u_date(j), lst_u_date(j).Text)
                    TipWin.SetToolTip(lst_kintai(j), lst_kintai(j).Text)
                    TipWin.SetToolTip(lst_m30_code(j), lst_m30_code(j).Text)
                    TipWin.SetToolTip(lst_isbn10(j), lst_isbn10(j).Text)
                    TipWin.SetToolTip(lst_isbn13(j), lst_isbn13(j).Text)
                    TipWin.SetToolTip(lst_rname(j), lst_rname(j).Text)
                    TipWin.SetToolTip(lst_location(j), lst_location(j).Text)

                End If
                ' j is advanced for every record, including those past the eighth.
                j = j + 1
            End While


            'リソースの開放
            sqlReader.Close()
            ' The reader is closed before the command and connection are released.
            Sqlcomm.Dispose()

            Sqlconn.Close()
            Sqlconn.Dispose()
        End If

    End Sub


#Region " DISPLIST "

    ''' <summary>
    ''' Creates one cell label, tags it with its row number, adds it to Pnl_DataList and wires its
    ''' click to the remove handler, then moves x right by the width plus a 1-pixel gap so that
    ''' successive calls lay out a row; y is not changed.
    ''' </summary>
    Private Sub MakeDispListarea_Label_can(ByRef lbp As Label, ByVal i As Integer, ByVal w As Integer, ByVal h As Integer, ByRef x As Integer, ByRef y As Integer)
        lbp = New Label
        lbp.Tag = i 'タグ番号
        lbp.Size = New System.Drawing.Size(w, h)
        lbp.Location = New Point(x, y)
        lbp.BackColor = BackColor_Normal
        lbp.TextAlign = ContentAlignment.MiddleLeft
        Me.Pnl_DataList.Controls.Add(lbp)
        AddHandler lbp.Click, AddressOf Me.bt_Can_click
        x = x + (1 + w)
    End Sub

    ''' <summary>
    ''' Same as the remove-cell builder, but the click opens the editor.
    ''' </summary>
    Private Sub MakeDispListarea_Label_sel(ByRef lbp As Label, ByVal i As Integer, ByVal w As Integer, ByVal h As Integer, ByRef x As Integer, ByRef y As Integer)
        lbp = New Label
        lbp.Tag = i 'タグ番号
        lbp.Size = New System.Drawing.Size(w, h)
        lbp.Location = New Point(x, y)
        lbp.BackColor = BackColor_Normal
        lbp.TextAlign = ContentAlignment.MiddleLeft
        Me.Pnl_DataList.Controls.Add(lbp)
        AddHandler lbp.Click, AddressOf Me.bt_Edit_click
        x = x + (1 + w)
    End Sub

    ''' <summary>
    ''' Builds the 8×8 label grid, using the designer's l_* labels as width templates, then sizes
    ''' the title and list panels, header labels, scroll bar and outer panel from the built cells.
    ''' </summary>
    Private Sub MakeDispListarea()
        Dim ua As Label
        Dim itmY As Integer
        Dim itmH As Integer

        For i As Integer = 1 To 8
            itmH = 2    'X位置
            ' itmH is the running x position; a row's top is 2 + (height + 1) × (i − 1), so with a
            ' height of 20 row 3 starts at 44.
            itmY = 1 + (l_i_Can.Height + 1) * (i - 1) + 1 'Y位置
            'Y行目
            Call MakeDispListarea_Label_can(lst_i_can(i), i, l_i_Can.Width, l_i_Can.Height, itmH, itmY)
            ' Every column uses l_i_Can.Height, so all cells in a row line up.
            Call MakeDispListarea_Label_sel(lst_u_date(i), i, l_u_date.Width, l_i_Can.Height, itmH, itmY)
            Call MakeDispListarea_Label_sel(lst_kintai(i), i, l_kintai.Width, l_i_Can.Height, itmH, itmY)
            Call MakeDispListarea_Label_sel(lst_m30_code(i), i, l_m30_code.Width, l_i_Can.Height, itmH, itmY)
            Call MakeDispListarea_Label_sel(lst_isbn10(i), i, l_isbn10.Width, l_i_Can.Height, itmH, itmY)
            Call MakeDispListarea_Label_sel(lst_isbn13(i), i, l_isbn13.Width, l_i_Can.Height, itmH, itmY)
            Call MakeDispListarea_Label_sel(lst_rname(i), i, l_rname.Width, l_i_Can.Height, itmH, itmY)
            Call MakeDispListarea_Label_sel(lst_location(i), i, l_location.Width, l_i_Can.Height, itmH, itmY)
        Next

        'パネルサイズを自動設定
        Pnl_DataTitle.Location = New Point(0, 0)
        Pnl_DataTitle.Height = t_i_Can.Height + 2
        ' The title width is the right edge of the last column plus a 2-pixel margin.
        Pnl_DataTitle.Width = lst_location(8).Location.X + lst_location(8).Width + 1 + 1
        Pnl_DataList.Location = New Point(0, Pnl_DataTitle.Height)
        ' The list height is the bottom of row 8 plus a 2-pixel margin.
        Pnl_DataList.Height = lst_i_can(8).Location.Y + lst_i_can(8).Height + 1 + 1
        Pnl_DataList.Width = Pnl_DataTitle.Width

        'タイトル
        t_i_Can.Size = lst_i_can(1).Size
        ' Each header label copies the size and position of its row-1 cell, so headers line up
        ' with their columns.
        t_i_Can.Location = lst_i_can(1).Location
        t_u_date.Size = lst_u_date(1).Size
        t_u_date.Location = lst_u_date(1).Location
        t_kintai.Size = lst_kintai(1).Size
        t_kintai.Location = lst_kintai(1).Location
        t_m30_code.Size = lst_m30_code(1).Size
        t_m30_code.Location = lst_m30_code(1).Location
        t_isbn10.Size = lst_isbn10(1).Size
        t_isbn10.Location = lst_isbn10(1).Location
        t_isbn13.Size = lst_isbn13(1).Size
        t_isbn13.Location = lst_isbn13(1).Location
        t_rname.Size = lst_rname(1).Size
        t_rname.Location = lst_rname(1).Location
        t_location.Size = lst_location(1).Size
        t_location.Location = lst_location(1).Location

        'スクロールバー
        VScrlBar_DataList.Location = New Point(Pnl_DataTitle.Width, Pnl_DataTitle.Height)

        VScrlBar_DataList.Height = Pnl_DataList.Height

        p_list.Height = Pnl_DataTitle.Height + Pnl_DataList.Height
        ' The outer width comes from l_p_list_title, not from the computed panel width.
        p_list.Width = l_p_list_title.Width + VScrlBar_DataList.Width
    End Sub

    ''' <summary>
    ''' bt_job_executing is shared by both click handlers: only bt_Edit_click sets it, and both skip
    ''' their work while it is set.
    ''' </summary>
    Dim bt_job_executing As Boolean = False

    '******************************************************************************
    '   一覧表示　書名クリック処理　
    '******************************************************************************
    Private Sub bt_Edit_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bt_job_executing Then
            Exit Sub
        End If
        bt_job_executing = True     'ボタン重複処理抑止用のフラグセット

        ' The Tag holds the row number set when the cell was built, which indexes the lst_*
        ' arrays.
        Dim s As Label = DirectCast(sender, Label)
        Dim i As Integer = CInt(s.Tag)

        Dim EditBook_main1 As EditBook_main
        ' An empty code marks an empty row, so nothing opens.
        If lst_m30_code(i).Text.Length > 0 Then
            ' The editor gets the code, RedrawFlag and this control's size, is added as a child on
            ' top, and gets focus on i_rname with the caret at the start.
            EditBook_main1 = New EditBook_main(lst_m30_code(i).Text, RedrawFlag, Me.Size)
            Me.Controls.Add(EditBook_main1)
            EditBook_main1.BringToFront()
            EditBook_main1.i_rname.Focus()
            EditBook_main1.i_rname.SelectionStart = 0
            EditBook_main1.i_rname.SelectionLength = 0
        End If

        ' The flag is cleared as soon as the editor is added, so it only guards against a second
        ' click while the editor is being created.
        bt_job_executing = False    'ボタン重複処理抑止用のフラグリセット
    End Sub
    ''' <summary>
    ''' Removes the clicked row's code through zousyo_modlist_del and redraws the whole list with
    ''' DispDataList; empty rows are ignored.
    ''' </summary>
    Private Sub bt_Can_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If bt_job_executing Then
            Exit Sub
        End If

        'ボタン重複処理抑止用のフラグセットしない
        Dim s As Label = DirectCast(sender, Label)
        Dim i As Integer = CInt(s.Tag)

        If lst_m30_code(i).Text.Length > 0 Then
            zousyo_modlist_del(lst_m30_code(i).Text)
            Call DispDataList()
        End If
    End Sub

#End Region

#Region "スクロールバー処理  "

    '一覧表示用スクロールバー処理
    Private VScrlBar_DataListtActive As Boolean = False
    '*********************************************************************************
    'プロシージャ名 :VScrlBar_DataList_Scroll   スクロール操作時に更新される
    '機能           :
    '返り値         :
    '機能説明       :
    '　Scroll は内部的だけど スクロールバーの位置を変更した時に発生するイベント
    '*********************************************************************************
    Private Sub VScrlBar_DataList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll

        ' This flag stops the handler from re-entering itself while a page is being redrawn.
        If VScrlBar_DataListtActive = True Then       '処理中なら抜ける
            Exit Sub
        End If
        VScrlBar_DataListtActive = True        '処理中に設定

        ' Only EndScroll acts, so the page is redrawn once a scroll is finished; a Value of 10
        ' shows items 11 to 18.
        Select Case e.Type
            Case ScrollEventType.EndScroll
                '移動終了
                DataDispD = Me.VScrlBar_DataList.Value
                DataList_DispPage()
            Case ScrollEventType.LargeDecrement
                '小さい方のスクロールボックスが、LargeChange プロパティで設定された量だけ移動されました
            Case ScrollEventType.LargeIncrement
                '大きい方のスクロールボックスが、LargeChange プロパティで設定された大きい方に移動されました
            Case ScrollEventType.SmallDecrement
                '小さい方のスクロールボックスが、SmallChange プロパティで設定された量だけ移動されました
            Case ScrollEventType.SmallIncrement
                '大きい方のスクロールボックスが、SmallChange プロパティで設定された量だけ移動されました。
            Case ScrollEventType.ThumbPosition
                'Thumb が e.type == ScrollEventType.Last の位置にない場合、スクロール ボックスはある位置にドラッグされました
        End Select

        ' Clearing the flag lets the next scroll event run.
        VScrlBar_DataListtActive = False       '処理中ウラ
    End Sub

#End Region

#Region " init "

    ''' <summary>
    ''' InitFin stays False until Init2 has completed.
    ''' </summary>
    Dim InitFin As Boolean = False

    ''' <summary>
    ''' The order matters: system values are read before the label and MARC parameter reads that
    ''' take their codes from SystemVarStruct, and the dropdowns are filled only after the master
    ''' reads.
    ''' </summary>
    Private Sub Init2()
        ' 32767 ms is the longest the native tooltip keeps a tip up.
        TipWin.AutoPopDelay = 32767
        ' Tips appear after 100 ms and reappear after 200 ms, and ShowAlways shows them even when
        ' the form is not active.
        TipWin.InitialDelay = 100
        TipWin.ReshowDelay = 200
        TipWin.ShowAlways = True

        '共通（データ）読込み
        '--------------------------------------------------
        Dim Sqlconn As New Data.SqlClient.SqlConnection(DB_Sql_Cons)
        Sqlconn.Open()

        'マスター　読込み
        '登録時のドロップダウンリストを作成するためにコード体系マスタを読み込む
        '--------------------------------------------------
        Call Read_SystemValue(Sqlconn)                                  'システム設定読込み
        Call Read_m03_code(Sqlconn)                                     '請求先マスタ読込み
        Call Read_m05_code_m31_code(Sqlconn)                            '配置場所マスタ＆書架マスタ
        Call Read_m15_media(Sqlconn)                                    '媒体区分マスタ読込み
        Call Read_m30_ndc(Sqlconn)                                      '書庫分類マスタ
        Call Read_m30_another(Sqlconn)                                  '書誌区分マスタ
        '請求ラベル処理で使用するパラメータを取り出す
        Call Read_m38_label_prm(Sqlconn, SystemVarStruct.m13_m38_code)
        Call Read_m39_askmarcl_prm(Sqlconn, SystemVarStruct.m13_m39_code)
        ' The rate, tax and calculation flag are copied into their *_org fields as they were read.
        SystemVarStruct.m13_rate_org = SystemVarStruct.m13_rate
        SystemVarStruct.m13_tax_org = SystemVarStruct.m13_tax
        SystemVarStruct.m13_tax2_org = SystemVarStruct.m13_tax2
        SystemVarStruct.m13_cal_flg_org = SystemVarStruct.m13_cal_flg

        ' The grid is built before ReadDispData runs on the same open connection.
        Call MakeDispListarea()
        Call ReadDispData(Sqlconn)

        'リソースの開放
        Sqlconn.Close()
        Sqlconn.Dispose()

        Call SetupSelect_m15_code(i_m15_code)                       '媒体区分
        Call SetupSelect_m30_NDC(i_m30_ndc)             'ＮＤＣ分類
        Call SetupSelect_m30_another(i_m30_another)     '書誌区分マスタ

        ' Index 0 needs at least one item in cb_j23_bname, because setting it on an empty list
        ' throws ArgumentOutOfRangeException.
        cb_j23_bname.SelectedIndex = 0
        Call Setup_srX()
        InitFin = True

    End Sub

    ''' <summary>
    ''' InitializeComponent must run first, because Init2 uses designer-created controls such as
    ''' Pnl_DataList, the l_* template labels and the combo boxes.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Call Init2()

    End Sub

    ''' <summary>
    ''' Disposes the designer's component container before calling the base Dispose.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Designer-created controls are declared WithEvents so that handlers can attach to them with
    ''' Handles.
    ''' </summary>
    Friend WithEvents Sys306Menu08 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents i_1_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents bt_tuika_1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bt_clearList As System.Windows.Forms.Button
    ''' <summary>
    ''' The Date_YYYYMMDD controls come in i_s_ / i_e_ pairs for loss, update, insert and receive
    ''' days.
    ''' </summary>
    Friend WithEvents i_e_m30_lossday As Date_YYYYMMDD
    Friend WithEvents i_s_m30_lossday As Date_YYYYMMDD
    Friend WithEvents i_e_m30_updtime As Date_YYYYMMDD
    Friend WithEvents i_s_m30_updtime As Date_YYYYMMDD
    Friend WithEvents i_e_m30_instime As Date_YYYYMMDD
    Friend WithEvents i_s_m30_instime As Date_YYYYMMDD
    Friend WithEvents i_e_m30_receiveday As Date_YYYYMMDD
    Friend WithEvents i_s_m30_receiveday As Date_YYYYMMDD
    Friend WithEvents cb_remove As System.Windows.Forms.CheckBox
    Friend WithEvents cb_loss As System.Windows.Forms.CheckBox
    Friend WithEvents cb_unknown As System.Windows.Forms.CheckBox

#End Region

#Region " 検索<<pnl_serch >> "

    ''' <summary>
    ''' These parallel arrays share an index with upper bound 9, and each index describes one search
    ''' entry across all of them.
    ''' </summary>
    Dim srX_lb(9) As Label
    Dim srX_name(9) As String
    Dim srX_fld(9) As String
    Dim srX_sty1(9) As Integer
    Dim srX_fty1(9) As Integer
    Dim srX_prm1(9) As String
    Dim srX_prm1CD(9) As Integer
    Dim srX_prm2(9) As String
    Dim srX_prm3(9) As String

#End Region

End Class
