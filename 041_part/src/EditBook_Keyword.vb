' Keyword editor form for one record code: the list shows every keyword and its reading in a fixed
' grid of label rows. The input boxes add, delete or modify a keyword pair in the database. The
' constructor that takes a code builds the grid and loads the data. Reads, adds and deletes go
' through the imported Sys300 helpers, which fill the 1-based arrays d_m20_keyword and
' d_m20_keywordy and the count DataCountKeywordN. Clicking a row puts the form in modify mode, and
' the Add, Delete, search and Cancel buttons take it out of that mode again.
Option Strict Off
Option Explicit On

Imports CV_IME.CvIME
Imports JboxV5R2_Sys300_Work
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Sys300_Lib.Sys300_DB_Lib
Imports System.Data.SqlClient

Public Class EditBook_Keyword
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Number of visible grid rows; the label arrays are indexed from 1 to this value, and slot 0
    ''' stays unused.
    ''' </summary>
    Const DataListMax As Integer = 12         'データ表示エリア行数

    Friend lst_keyword(DataListMax) As Label, lst_keywordy(DataListMax) As Label

    Private BackColor_Normal As System.Drawing.Color = System.Drawing.Color.White
    Private BackColor_Disable As System.Drawing.Color = System.Drawing.SystemColors.InactiveBorder

    ''' <summary>
    ''' Zero-based count of items scrolled past the top; grid row i shows item DataDispD + i.
    ''' </summary>
    Private DataDispD As Integer = 0
    ''' <summary>
    ''' Re-entrancy guard so a scroll event raised while the page is being redrawn is ignored.
    ''' </summary>
    Private VScrlBar_DataListtActive As Boolean = False

    Private InitFin As Boolean = False

    ''' <summary>
    ''' Record code passed to every keyword read, add and delete on this form.
    ''' </summary>
    Private cur_j23_code As Integer = 0

    '----------------------------------------------------
    '	機能	:	[キーワード]データ読込み表示
    '	注意	:	
    '	返り	:	なし
    '	機能説明	:	
    '	備考	:	
    '----------------------------------------------------
    Private Sub ReadDispData(ByRef SQL_Con As SqlConnection)

        ' Reloads the arrays and jumps back to the top, because the list may have shrunk below the
        ' old scroll offset.
        Call ReadKeywordData(SQL_Con, cur_j23_code)

        DataDispD = 0
        Call DispDataList()
    End Sub
    Private Sub RereadDispData(ByRef SQL_Con As SqlConnection)

        ' Same as ReadDispData but keeps DataDispD, so the user stays on the same page after a
        ' modify.
        Call ReadKeywordData(SQL_Con, cur_j23_code)

        Call DispDataList()

    End Sub
    '----------------------------------------------------
    '	機能	:	データ表示
    '	注意	:	
    '	返り	:	なし
    '	機能説明	:	
    '	備考	:	
    '----------------------------------------------------
    Private Sub DispDataList()
        ' The scroll bar is shown only when the items don't fit in the grid. With Maximum = N-1
        ' and LargeChange = 12, WinForms caps Value at N-12. For N = 20 the last offset is 8,
        ' which shows items 9 to 20.
        If Sys300_Work.DataCountKeywordN > DataListMax Then         '[キーワード]行数より数が多い
            'スクロールバー
            With VScrlBar_DataList
                .Location = New System.Drawing.Point(Pnl_DataList.Location.X + Pnl_DataList.Width, Pnl_DataList.Location.Y)
                .Visible = True
                .SmallChange = 1
                .LargeChange = DataListMax
                .Minimum = 0
                .Maximum = Sys300_Work.DataCountKeywordN - 1
            End With
        Else
            VScrlBar_DataList.Visible = False
        End If

        'データ表示
        DataList_DispPage()

    End Sub
    '----------------------------------------------------
    '	機能	:	ページ分の一覧表示
    '	注意	:	
    '	返り	:	なし
    '	機能説明	:	
    '	備考	:	
    '----------------------------------------------------
    Private Sub DataList_DispPage()
        'データ表示
        For i As Integer = 1 To DataListMax
            Dim w_ix As Integer = DataDispD + i
            ' Rows past the end of the data are blanked, which also clears leftovers from a longer
            ' previous list.
            If w_ix <= Sys300_Work.DataCountKeywordN Then
                lst_keyword(i).Tag = w_ix
                lst_keyword(i).Text = d_m20_keyword(w_ix)
                lst_keyword(i).TextAlign = ContentAlignment.MiddleLeft
                lst_keywordy(i).Tag = w_ix
                lst_keywordy(i).Text = d_m20_keywordy(w_ix)
                lst_keywordy(i).TextAlign = ContentAlignment.MiddleLeft
            Else
                DataList_Clear1(i)
            End If
        Next
    End Sub
    Private Sub DataList_Clear1(ByVal i As Integer)

        ' A Tag of -1 marks an empty row, so Sel_Click ignores clicks on it.
        lst_keyword(i).Tag = -1
        lst_keyword(i).Text = ""
        lst_keyword(i).BackColor = BackColor_Normal
        lst_keywordy(i).Tag = -1
        lst_keywordy(i).Text = ""
        lst_keywordy(i).BackColor = BackColor_Normal
    End Sub
    '----------------------------------------------------
    '	機能	:	[キーワード]一覧表示フレーム句割り
    '	注意	:	
    '	返り	:	なし
    '	機能説明	:	
    '	備考	:	
    '----------------------------------------------------
    Private Sub MakeDispListarea()
        Dim sx As Integer, sy As Integer
        For i As Integer = 1 To DataListMax
            sx = 2
            ' Rows are stacked with a 1-pixel gap under a 2-pixel top margin. With a label height
            ' of 20, row 1 sits at y=2 and row 2 at y=23.
            sy = 1 + (l_keyword.Height + 1) * (i - 1) + 1

            Dim lbl As Label
            'キーワード入力欄
            lbl = New Label()
            lst_keyword(i) = lbl
            lbl.Size = l_keyword.Size
            lbl.Location = New System.Drawing.Point(sx, sy)
            lbl.BackColor = BackColor_Normal
            Pnl_DataList.Controls.Add(lbl)
            ' Both cells in a row share one click handler, which finds the item through the cell's
            ' Tag.
            AddHandler lbl.Click, AddressOf Sel_Click
            sx = sx + 1 + l_keyword.Width
            'キーワードヨミ表示欄
            lbl = New Label()
            lst_keywordy(i) = lbl
            lbl.Size = l_keywordy.Size
            lbl.Location = New System.Drawing.Point(sx, sy)
            lbl.BackColor = BackColor_Normal
            Pnl_DataList.Controls.Add(lbl)
            AddHandler lbl.Click, AddressOf Sel_Click
            sx = sx + 1 + l_keywordy.Width

        Next
        With Pnl_DataList
            ' The panel is sized to just enclose the last row plus a 2-pixel margin.
            .Height = lst_keyword(DataListMax).Location.Y + lst_keyword(DataListMax).Height + 1 + 1
            .Width = lst_keywordy(DataListMax).Location.X + lst_keywordy(DataListMax).Width + 1 + 1
        End With
        With t_keyword
            ' The header boxes take the first row's position and size, so their widths match the
            ' grid columns.
            .Location = lst_keyword(1).Location
            .Size = lst_keyword(1).Size
        End With
        With t_keywordy
            .Location = lst_keywordy(1).Location
            .Size = lst_keywordy(1).Size
        End With

        With Pnl_DataTitle
            ' The title strip sits directly above the list panel and matches its width.
            .Location = New System.Drawing.Point(Pnl_DataList.Location.X, _
                                                    Pnl_DataList.Location.Y - t_keyword.Height - 2)
        End With
        With Pnl_DataTitle
            .Height = t_keyword.Height + 2
            .Width = Pnl_DataList.Width
        End With
        'スクロールバー高さ
        With VScrlBar_DataList
            .Height = Pnl_DataList.Height
        End With


    End Sub
    '----------------------------------------------------
    '	機能	:	[キーワード]一覧表示スクロール処理
    '	注意	:	
    '	返り	:	なし
    '	機能説明	:	
    '	備考	:	
    '----------------------------------------------------
    Private Sub VScrlBar_DataList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll
        ' Only EndScroll moves the page, so the grid is redrawn once when the user finishes
        ' scrolling rather than on every step.
        If VScrlBar_DataListtActive = False Then
            VScrlBar_DataListtActive = True
            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    DataDispD = VScrlBar_DataList.Value
                    DataList_DispPage()
            End Select
            VScrlBar_DataListtActive = False
        End If
    End Sub
    '----------------------------------------------------
    '	機能	:	初期処理
    '	注意	:	
    '	返り	:	なし
    '	機能説明	:	
    '	備考	:	
    '----------------------------------------------------
    Private Sub init2()
        ' One connection serves both the initial layout and the first read, and it is closed
        ' before the form is shown.
        Dim SQL_Con As New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        'データ読み込み
        Call MakeDispListarea()

        Call ReadDispData(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()
        InitFin = True
    End Sub

    ''' <summary>
    ''' Builds the grid and loads data for the given code at construction time.
    ''' </summary>
    Public Sub New(ByVal w_j23_code As Integer)


        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        cur_j23_code = w_j23_code
        init2()
    End Sub
    ''' <summary>
    ''' This constructor skips init2, so the label arrays stay empty and no data is loaded.
    ''' </summary>
    Public Sub New()


        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    '検索キーボード関連
    Private i_SearchKeyword_org As String = ""
    ''' <summary>
    ''' Keyword pair as it was when a row was clicked; modify deletes this pair before adding the
    ''' edited one.
    ''' </summary>
    Private i_SearchKeywordy_org As String = ""
    ''' <summary>
    ''' True while a clicked row is being edited; the Modify button acts only when it is set.
    ''' </summary>
    Private f_SearchKeyword_org As Boolean = False
    Private Sub Sel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim w_lbl As Label = DirectCast(sender, Label)
        ' Tag is an Object; Option Strict Off lets it convert to Integer here.
        Dim t_ix As Integer = w_lbl.Tag
        If t_ix > 0 Then
            ' Setting the keyword first fires TextChanged, which overwrites the reading with a
            ' converted value. The next line then restores the stored reading.
            i_SearchKeyword.Text = Sys300_Work.d_m20_keyword(t_ix)
            i_SearchKeywordy.Text = Sys300_Work.d_m20_keywordy(t_ix)
            f_SearchKeyword_org = True

            i_SearchKeyword_org = i_SearchKeyword.Text
            i_SearchKeywordy_org = i_SearchKeywordy.Text
            bt_KeywordMod.Visible = True
        End If
    End Sub
    Private Sub bt_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Cancel.Click
        f_SearchKeyword_org = False
        bt_KeywordMod.Visible = False

        Me.Close()
    End Sub

    Private Sub bt_SearchWriter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SearchWriter.Click
        ' The two input boxes are handed to the modal search dialog. Modify mode is cleared first,
        ' because the boxes may no longer hold the clicked pair.
        Dim w_Search As New EditBook_KeywordSelect(i_SearchKeyword, i_SearchKeywordy)

        f_SearchKeyword_org = False
        bt_KeywordMod.Visible = False
        w_Search.ShowDialog()
        w_Search.Dispose()
    End Sub

    Private Sub bt_KeydowrdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_KeydowrdAdd.Click
        Dim SQL_Con As New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        f_SearchKeyword_org = False
        bt_KeywordMod.Visible = False
        ' Adds the typed pair, then reloads from the top.
        Call Keyword_Add(SQL_Con, cur_j23_code, i_SearchKeyword.Text, i_SearchKeywordy.Text)
        Call ReadDispData(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    Private Sub bt_KeywordDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_KeywordDel.Click
        Dim SQL_Con As New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        f_SearchKeyword_org = False
        bt_KeywordMod.Visible = False
        ' The pair to delete is taken from the input boxes, not from the selected row.
        Call Keyword_Del(SQL_Con, cur_j23_code, i_SearchKeyword.Text, i_SearchKeywordy.Text)
        Call ReadDispData(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    Private Sub bt_KeywordMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_KeywordMod.Click
        If f_SearchKeyword_org = True Then
            Dim SQL_Con As New SqlClient.SqlConnection(DB_Sql_Cons)
            SQL_Con.Open()

            ' Modify is a delete of the original pair followed by an add of the edited pair, on
            ' one connection.
            Call Keyword_Del(SQL_Con, cur_j23_code, i_SearchKeyword_org, i_SearchKeywordy_org)
            Call Keyword_Add(SQL_Con, cur_j23_code, i_SearchKeyword.Text, i_SearchKeywordy.Text)
            Call RereadDispData(SQL_Con)

            SQL_Con.Close()
            SQL_Con.Dispose()
            f_SearchKeyword_org = True
            ' The edited pair becomes the new original, so a second Modify replaces it rather than
            ' the old pair.
            i_SearchKeyword_org = i_SearchKeyword.Text
            i_SearchKeywordy_org = i_SearchKeywordy.Text
            bt_KeywordMod.Visible = True
        End If
    End Sub

    Private Sub i_SearchKeyword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_SearchKeyword.TextChanged
        ' The reading is regenerated from the keyword on every change, so typing in the keyword
        ' box overwrites any reading typed by hand.
        i_SearchKeywordy.Text = uConvKataKana(i_SearchKeyword.Text)
    End Sub

End Class
