' Shows the bookshelves recorded under one storage location as a scrolling list of labels, and
' writes the one the user double-clicks back into two text boxes supplied by the caller. SelectLoc
' stores the target boxes, opens a connection and fills the list. The location name is first
' turned into its code, then each bookshelf row fills a reused pair of labels. A row label's Tag
' holds its row index, shifted down by 2000 while it is highlighted, and its separator label's Tag
' holds the bookshelf code. Double-clicking a row or pressing the close button removes the control
' from its parent and clears SelectWinFlg.
Option Explicit On 

Imports System.Windows.Forms.UserControl
Imports System.Data.SqlClient

Public Class Sys300_01_SheSelect

    '----- 2006/10/04 棚番号の選択追加

    Const LimitLoc1 As Integer = 1000 '上位選択の最大数（0から始まる）

    ''' <summary>
    ''' Both arrays have slots 0 to LimitLoc1, but the list fills at most slots 0 to 999. Labels are
    ''' created on demand and kept for later listings.
    ''' </summary>
    Dim LbLoc1(LimitLoc1) As Label '書庫内部の棚の位置を表示する
    Dim LbLoc1b(LimitLoc1) As Label '棚の縦区切りライン

    ''' <summary>
    ''' This class only ever sets the flag to False, each time the control removes itself from its
    ''' parent.
    ''' </summary>
    Friend SelectWinFlg As Boolean = False

    Private Sub Init2()
        Dim wLabel As Label
        '------ＬＢ_棚番号背景ライン作成------
        For i As Integer = 0 To LimitLoc1
            LbLoc1(i) = Nothing
        Next i
        ' A label one pixel wide and as tall as the panel, placed at x=0, draws a vertical line
        ' down the panel's left edge.
        wLabel = New Label
        wLabel.Size = New Size(1, PnlLoc1.Height) ' ラベルインスタンスのサイズ設定
        wLabel.Location = New Point(0, 1) ' ラベルインスタンスのロケーション設定
        PnlLoc1.Controls.Add(wLabel) 'PnlLoc1の下に背景ライン作成
        '-------------------------------

    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub

    ''' <summary>
    ''' Looks up the location code for a name with a parameterised query. A null name is sent as an
    ''' empty string, and when no row matches the result is "0".
    ''' </summary>
    Private Function Get_m05_Code(ByRef SQL_Con As SqlConnection, ByVal sel_m05_name As String) As String

        Dim w_Code As String

        Dim Sql_Str As String = "SELECT m05_code FROM m05_location WHERE m05_name=@m05_name"
        Dim Sql_Com As New SqlCommand(Sql_Str, SQL_Con)
        Sql_Com.Parameters.AddWithValue("@m05_name", If(sel_m05_name, ""))
        Dim Sql_Dr As SqlDataReader = Sql_Com.ExecuteReader
        If Sql_Dr.Read() Then
            w_Code = Sql_Dr.GetSqlInt16(0).ToString
        Else
            w_Code = "0"
        End If

        Sql_Dr.Close()
        Sql_Com.Dispose()

        Return (w_Code)

    End Function

    Private Sub SelectLoc_1_DispList(ByRef SQL_Con As SqlConnection _
                                    , ByVal sel_m05_name As String _
                                    , ByVal sel_m31_name As String)

        Dim w_code As String 'コードを退避（作業用）

        '----- 場所１の当館（選択した書庫に対する書架棚名一覧をとる）-----
        Dim m05_code As String = Get_m05_Code(SQL_Con, sel_m05_name)

        ' m05_code is always the digits of a small integer or "0", so an unknown location name
        ' gives a query for code 0.
        Dim Sql_Str As String = "SELECT m31_code,m31_name FROM m31_bookshelf" _
                                & " WHERE m31_m05_code=" & m05_code _
                                & " ORDER BY m31_m05_code"

        Dim Sql_Com As New SqlCommand(Sql_Str, SQL_Con)

        Dim Sql_Dr As SqlDataReader = Sql_Com.ExecuteReader
        Dim w_LCnt As Integer
        Dim data_name As String
        Dim i As Integer
        Dim wHeight As Integer

        w_LCnt = 0
        ' wHeight stays 0 unless the selected row lies below the panel's visible height. The
        ' scroll position is reset to the top first, so new labels' Location values are measured
        ' from the panel's top.
        wHeight = 0
        '----- ＬＢ_検索場所[]を表示しておく-----
        PnlLoc1.AutoScrollPosition = New Point(0, 0) '一番上にスクロール

        Dim work_m31_Code As System.Data.SqlTypes.SqlInt16
        Dim work_m31_Name As System.Data.SqlTypes.SqlString

        Do While Sql_Dr.Read '全部のレコードについて繰り返す（１）

            '一応最大数を限定する（その場しのぎ）
            If w_LCnt < LimitLoc1 Then

                ' A slot that already holds a label from an earlier listing is reused as it is;
                ' only its text, tag, colour and visibility are rewritten below.
                If IsNothing(LbLoc1(w_LCnt)) Then

                    LbLoc1(w_LCnt) = New Label

                    '----- 表示するラベルを作成 -----

                    LbLoc1(w_LCnt).Location = New System.Drawing.Point(1, 1 + w_LCnt * (l_Loc.Height + 1))
                    ' The width is the panel width less 2 and 16 pixels, so each row stops short
                    ' of the right edge.
                    LbLoc1(w_LCnt).Size = New System.Drawing.Size(PnlLoc1.Width - 2 - 16, l_Loc.Height)
                    LbLoc1(w_LCnt).TextAlign = l_Loc.TextAlign
                    PnlLoc1.Controls.Add(LbLoc1(w_LCnt))
                    LbLoc1(w_LCnt).BringToFront()
                    AddHandler LbLoc1(w_LCnt).Click, AddressOf Me.Loc1_Click
                    AddHandler LbLoc1(w_LCnt).DoubleClick, AddressOf Me.Loc1_DblClick

                    '---（２）棚の縦区切り表示
                    LbLoc1b(w_LCnt) = New Label
                    ' Each separator sits on the line just under its row: with a row height of 20,
                    ' row 3 starts at y=64 and its separator at y=84.
                    LbLoc1b(w_LCnt).Location = New System.Drawing.Point(0, (w_LCnt + 1) * (l_Loc.Height + 1))
                    LbLoc1b(w_LCnt).Size = New System.Drawing.Size(PnlLoc1.Width - 16, 1)
                    PnlLoc1.Controls.Add(LbLoc1b(w_LCnt))
                    LbLoc1b(w_LCnt).BringToFront()

                End If

                '（４）場所検索連番名コード（見えないがサーチ時に使う）
                work_m31_Code = Sql_Dr.GetSqlInt16(0)
                w_code = work_m31_Code.ToString
                '（５）棚名
                work_m31_Name = Sql_Dr.GetSqlString(1)
                data_name = work_m31_Name.Value

                LbLoc1(w_LCnt).Tag = w_LCnt
                LbLoc1(w_LCnt).Text = data_name
                LbLoc1b(w_LCnt).Tag = w_code

                If sel_m31_name = data_name Then '今の選択なら色を付ける

                    ' The negative tag marks the highlighted row. Loc1_Click skips it and
                    ' Loc1_DblClick adds 2000 back to recover the index.
                    LbLoc1(w_LCnt).Tag = w_LCnt - 2000 '今の選択だという目印
                    LbLoc1(w_LCnt).BackColor = l_LocS.BackColor

                    If LbLoc1(w_LCnt).Location.Y + l_Loc.Height + 1 > PnlLoc1.Height Then

                        ' With a row height of 20, row 10 starts at y=211 and ends at 232; in a
                        ' panel 200 high, wHeight becomes 32.
                        wHeight = LbLoc1(w_LCnt).Location.Y + l_Loc.Height + 1 - PnlLoc1.Height

                    End If

                Else
                    LbLoc1(w_LCnt).BackColor = l_Loc.BackColor
                End If

                LbLoc1(w_LCnt).Visible = True
                LbLoc1b(w_LCnt).Visible = True

                w_LCnt = w_LCnt + 1

            End If

        Loop

        ' Rows left over from an earlier, longer listing are hidden rather than removed. A
        ' separator exists for every row label, so both can be hidden together.
        For i = w_LCnt To 999

            If IsNothing(LbLoc1(i)) Then Continue For '通常この中
            LbLoc1(i).Visible = False
            LbLoc1b(i).Visible = False

        Next

        Sql_Dr.Close()
        Sql_Com.Dispose()

        '----- 場所検索２，３はクリックして表示開始 -----
        If wHeight > 0 Then

            ' This scrolls just far enough for the selected row's bottom edge to reach the panel's
            ' bottom edge.
            PnlLoc1.AutoScrollPosition = New Point(0, wHeight)

        End If

    End Sub

    Private Sub Loc1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Loc1Name As Label = sender
        Dim i_w As Integer = Loc1Name.Tag

        ' Clicking the row that is already highlighted changes nothing.
        If i_w < 0 Then Exit Sub

        Dim w As Integer

        For w = 0 To LimitLoc1

            If IsNothing(LbLoc1(w)) Then Continue For

            ' Any row still highlighted loses its colour and gets its plain index back, so only
            ' the clicked row stays marked.
            If CInt(LbLoc1(w).Tag) < 0 Then 'マイナス（現時点で選択されている）値から０以上に戻す
                LbLoc1(w).BackColor = l_Loc.BackColor
                LbLoc1(w).Tag = w
            End If
            If w = i_w Then '当館名称
                '当館を示す色と値に変える

                LbLoc1(w).BackColor = l_LocS.BackColor
                LbLoc1(w).Tag = w - 2000 '－マークは２桁目からに注意

            End If

        Next

    End Sub

    Private Sub Loc1_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '----- 場所検索１からのロジックＫＥＹと入力テキストにセット -----
        Dim Loc1Name As Label = sender
        Dim i_w As Integer = Loc1Name.Tag

        ' A double-click follows a click that has already marked the row, so its tag is usually
        ' negative.
        If i_w < 0 Then i_w += 2000

        '----- 選択された名称を入力欄にコピー -----

        out_name.Text = LbLoc1(i_w).Text
        out_code.Text = LbLoc1b(i_w).Tag.ToString
        ' The control takes itself off its parent's form, so the list disappears once a choice is
        ' made.
        Parent.Controls.Remove(Me)
        SelectWinFlg = False

        out_name.Focus()
        out_name.SelectionStart = out_name.Text.Length
        out_name.SelectionLength = 0

    End Sub

    ''' <summary>
    ''' Set by SelectLoc and read by Loc1_DblClick, so SelectLoc must run before a row can be
    ''' chosen.
    ''' </summary>
    Dim out_name, out_code As TextBox

    Public Sub SelectLoc(ByRef nm As TextBox _
                        , ByVal cd As TextBox _
                        , ByVal in_m05_name As String _
                        , ByVal in_m31_name As String)

        out_name = nm
        out_code = cd

        Call SelectLoc_S1(in_m05_name, in_m31_name)
        'nm, cd：戻り値を収めるコントローラー
    End Sub

    Private Sub SelectLoc_S1(ByVal in_m05_name As String _
                            , ByVal in_m31_name As String)

        '----- 選択場所検索１の表示 -----
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        ' Finally closes and disposes the connection even when the query or the label building
        ' throws.
        Try
            SQL_Con.Open()

            SelectLoc_1_DispList(SQL_Con, in_m05_name, in_m31_name)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Closing this way leaves both target text boxes unchanged.
    ''' </summary>
    Private Sub Bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Close.Click

        Parent.Controls.Remove(Me)
        SelectWinFlg = False

    End Sub

End Class
