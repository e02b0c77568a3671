' Keeps a working list of collection book codes and lets the user add or remove entries one code
' at a time or by search conditions, and draws a preview of the spine label layout. The list is
' two parallel arrays, ZousyoNo_m30 (codes) and ZousyoNo_opt (tab-joined status flags and title),
' with ZousyoNoListCount live entries, shown a page at a time in label rows under a scroll bar.
' Search conditions are turned by Make_wh_ into a SQL WHERE fragment, which tuika_m30 adds from
' and sakujyo_m30 removes by. Every change to the list is followed by a paired sort and
' DispList(-1), and zousyo_can_mod guards against nested updates.
Option Explicit On 

Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib
Imports System.Data.SqlClient
Imports System.Windows.Forms.ComboBox
Imports Microsoft.Win32
Imports VBReport.XlsReportCtrl
Imports System.Text.RegularExpressions
Imports System.Web

Partial Public Class Sys300_04
    Inherits System.Windows.Forms.UserControl

#Region "メニュー"
    ''' <summary>
    ''' Closing from the menu disposes the whole control instead of hiding it.
    ''' </summary>
    Private Sub Sys304Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys304Menu08.Click
        Me.Dispose()
    End Sub
#End Region

#Region "蔵書リスト"

    ''' <summary>
    ''' Fills the label rows lb_st, lb_nm and lb_dl (indexed 1 to ZousyoNoListStep) from the arrays,
    ''' starting at entry ZousyoNoListBase, and syncs the scroll bar to match.
    ''' </summary>
    Private Sub DispList(ByVal st As Integer)
        Dim sa() As String
        Dim i, n As Integer
        ' A negative st keeps the current base, so callers pass -1 to redraw in place. The base is
        ' clamped to 0..the highest top value the scroll bar can reach.
        If st >= 0 Then
            If st > ZousyoNoListCount Then
                ZousyoNoListBase = ZousyoNoListCount
            Else
                ZousyoNoListBase = st
            End If
        End If
        ' Example: 25 entries and 10 rows give a highest base of 16, so the last page is as full
        ' as possible.
        If ZousyoNoListBase > ZousyoNoListCount - ZousyoNoListStep + 1 Then ZousyoNoListBase = ZousyoNoListCount - ZousyoNoListStep + 1
        If ZousyoNoListBase < 1 Then ZousyoNoListBase = 0
        ' The scroll bar is only enabled when the list fills at least one page; shorter lists are
        ' shown whole from base 0.
        If ZousyoNoListCount < ZousyoNoListStep Then
            VScrlBr.Enabled = False
        Else
            VScrlBr.Enabled = True
            VScrlBr.Minimum = 0
            ' With Maximum set to the count and LargeChange to the page size, the highest Value
            ' the thumb can reach is count - step + 1, the same bound as the clamp above, so this
            ' Value assignment stays in range.
            VScrlBr.Maximum = ZousyoNoListCount
            VScrlBr.LargeChange = ZousyoNoListStep
            VScrlBr.Value = ZousyoNoListBase
        End If
        For i = 1 To ZousyoNoListStep
            n = ZousyoNoListBase + i - 1
            If n < ZousyoNoListCount Then
                ' The opt string packs unknown flag, loss flag, remove value and title, in the
                ' order tuika_m30 builds it.
                sa = Regex.Split(ZousyoNo_opt(n), "\t")
                lb_st(i).Text = ZousyoNo_m30(n)
                lb_nm(i).Text = sa(3)
                lb_dl(i).Text = "削除"
                ' A negative remove value means not removed; such a book is drawn in the loss
                ' colour if its loss flag is set, else in the unknown colour for flag 1 or 2, else
                ' plain. Example: "1<tab>0<tab>-1<tab>title" gives bk_unknown1.
                If CInt(sa(2)) < 0 Then
                    If sa(1) = "0" Then
                        lb_st(i).BackColor = lb_nm(i).BackColor
                        If sa(0) = "1" Then lb_st(i).BackColor = bk_unknown1.BackColor
                        If sa(0) = "2" Then lb_st(i).BackColor = bk_unknown2.BackColor
                    Else
                        lb_st(i).BackColor = bk_loss.BackColor
                    End If
                Else
                    lb_st(i).BackColor = bk_remove.BackColor
                End If
                lb_st(i).Visible = True
                lb_nm(i).Visible = True
                lb_dl(i).Visible = True
            Else
                ' Rows beyond the end of the list are hidden, not blanked.
                lb_st(i).Visible = False
                lb_nm(i).Visible = False
                lb_dl(i).Visible = False
            End If
        Next
        l_ListCount.Text = "リスト件数　" + ZousyoNoListCount.ToString + "冊"
    End Sub

    Private Sub VScrl_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBr.Scroll
        ' ScrlBar_Active stops a scroll event raised while one is being handled from running
        ' DispList again.
        If ScrlBar_Active Then Exit Sub
        ScrlBar_Active = True
        Select Case e.Type
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.ThumbPosition
            ' Only EndScroll redraws; the other event types do nothing, so the list catches up
            ' once when the user lets go of the thumb or button.
            Case ScrollEventType.EndScroll
                DispList(VScrlBr.Value)
        End Select
        ScrlBar_Active = False
    End Sub

    ''' <summary>
    ''' Linear search of the code array; returns the index of the first match or -1 when the code is
    ''' not listed.
    ''' </summary>
    Private Function Check_ZousyoNo_m30(ByVal m30_cd As String) As Integer
        Dim i As Integer
        For i = 0 To ZousyoNoListCount
            If m30_cd = ZousyoNo_m30(i) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Adds every valid collection row matching the extra WHERE fragment wh to the end of the list,
    ''' skipping codes already listed, and returns the number of rows the query matched, not the
    ''' number added.
    ''' </summary>
    Private Function tuika_m30(ByVal wh As String) As Integer
        Dim m30_Cons As New SqlConnection(DB_Sql_Cons)
        Dim sSQL As String
        Dim com As SqlCommand
        Dim rd As SqlDataReader
        Dim rd_cnt As Integer

        m30_Cons.Open()


        ' ISNULL turns a missing book title into an empty string so GetSqlString(1).Value does not
        ' fail on a collection row with no title record.
        sSQL = "SELECT m30_code,ISNULL(j23_rname,''),m30_unknownflg,m30_lossflg,m30_remove FROM m30_collection " & _
            "LEFT JOIN j23_book1 ON m30_j23_code=j23_code " & _
            "WHERE m30_valid=0 " + wh + " ORDER BY m30_code"
        com = New SqlCommand(sSQL, m30_Cons)
        rd = com.ExecuteReader()
        rd_cnt = 0
        While rd.Read()
            rd_cnt = rd_cnt + 1
            ' Once ZousyoNoPrintMax entries are held, further rows are still counted but not
            ' stored.
            If ZousyoNoListCount < ZousyoNoPrintMax Then
                With Me
                    If .Check_ZousyoNo_m30(rd.GetSqlString(0).Value) < 0 Then
                        ZousyoNo_m30(ZousyoNoListCount) = rd.GetSqlString(0).Value
                        ' Flags are packed in the order DispList splits them: unknown, loss,
                        ' remove, then title.
                        ZousyoNo_opt(ZousyoNoListCount) = (rd.GetSqlInt16(2).ToString + vbTab + rd.GetSqlInt16(3).ToString + vbTab + _
                                                    rd.GetSqlInt16(4).ToString + vbTab + rd.GetSqlString(1).Value)
                        ZousyoNoListCount += 1
                    End If
                End With
            End If
        End While
        rd.Close()
        com.Dispose()
        m30_Cons.Close()
        m30_Cons.Dispose()

        ' A nonzero result with an unchanged list means the matches were duplicates or the list
        ' was full.
        Return rd_cnt
    End Function

    ''' <summary>
    ''' Removes from the list every code the query matches and returns the new count.
    ''' </summary>
    Private Function sakujyo_m30(ByVal wh As String) As Integer
        Dim m30_Cons As New SqlConnection(DB_Sql_Cons)
        Dim sSQL As String
        Dim com As SqlCommand
        Dim rd As SqlDataReader
        Dim rd_cnt, i As Integer
        Dim m30_cd, key_z As String

        ' Matched entries are overwritten with this sentinel, which is meant to sort after every
        ' real code so it can be cut off the end.
        key_z = "zzzzzzzzzzzzzzzzzzzz"

        m30_Cons.Open()
        sSQL = "SELECT m30_code FROM m30_collection WHERE m30_valid=0 " + wh
        com = New SqlCommand(sSQL, m30_Cons)
        rd = com.ExecuteReader()
        While rd.Read()
            m30_cd = rd.GetSqlString(0).Value
            For i = 0 To ZousyoNoListCount
                If m30_cd = ZousyoNo_m30(i) Then
                    ZousyoNo_m30(i) = key_z
                    Exit For
                End If
            Next
        End While
        rd.Close()
        com.Dispose()
        m30_Cons.Close()
        m30_Cons.Dispose()
        ' Sorting keys and items together keeps each opt string paired with its code while the
        ' sentinels move to the end.
        Array.Sort(Of String, String)(ZousyoNo_m30, ZousyoNo_opt, 0, ZousyoNoListCount)
        ' The first sentinel's index becomes the new count, dropping all marked entries at once;
        ' with no match the count stays as it was.
        For i = 0 To ZousyoNoListCount
            If key_z = ZousyoNo_m30(i) Then
                ZousyoNoListCount = i
                Exit For
            End If
        Next
        Return ZousyoNoListCount
    End Function

    ''' <summary>
    ''' Adds one code typed by the user; zousyo_can_mod is cleared for the duration so a second
    ''' request cannot start mid-update.
    ''' </summary>
    Private Function tuika_1(ByVal m30_cd As String) As Integer
        Dim n As Integer = 0
        Dim m30_new As String
        If zousyo_can_mod Then
            zousyo_can_mod = False
            If i_1_m30_code.Text.Length > 0 Then
                ' When cal_Zousyono accepts the input, its normalised code replaces the typed one;
                ' otherwise the raw text is tried as is.
                If cal_Zousyono(m30_cd, m30_new, True) Then
                    m30_cd = m30_new
                End If
                ' Single quotes are doubled so the code can sit inside a SQL string literal; the
                ' match is exact on m30_code.
                n = tuika_m30("AND m30_code='" + Replace(Str_m30_code(m30_cd), "'", "''") + "'")
                If ZousyoNoListCount > 0 Then
                    ' New entries are appended at the end, so the live range is re-sorted before
                    ' redrawing.
                    Array.Sort(Of String, String)(ZousyoNo_m30, ZousyoNo_opt, 0, ZousyoNoListCount)
                    DispList(-1)
                End If
            End If
            zousyo_can_mod = True
        End If
        Return n
    End Function

    Private Sub i_1_m30_code_Text_KeyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_1_m30_code.KeyPress
        ' Enter adds the code; a zero result means the query found no valid collection row, and
        ' the box is cleared either way.
        If ex.KeyChar = vbCr Then
            If tuika_1(i_1_m30_code.Text) = 0 Then
                MsgBox("蔵書番号が存在しない、または蔵書番号ではありません。", , "装備印刷")
            End If
            i_1_m30_code.Text = ""
        End If
        ' Focus goes back to the input on every key so codes can be entered one after another.
        i_1_m30_code.Focus()
    End Sub

    Private Sub bt_tuika_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_tuika_1.Click
        Dim msg As String
        Dim m30_cd As String
        If i_1_m30_code.Text.Length > 0 Then
            m30_cd = i_1_m30_code.Text
            ' The button rejects input cal_Zousyono refuses, writes the normalised code back into
            ' the box and adds it; unlike Enter, the box is not cleared.
            If cal_Zousyono(m30_cd, msg, True) Then
                i_1_m30_code.Text = msg
                tuika_1(i_1_m30_code.Text)
            Else
                MsgBox("蔵書番号ではありません。", , "装備印刷")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a date range clause on column fn, and appends an error line naming msg to
    ''' date_error_msg for each bound the date box reports as invalid.
    ''' </summary>
    Private Function Make_wh_date(ByVal fn As String, ByVal msg As String, _
                                    ByVal ds As Date, ByVal de As Date, _
                                    ByVal dsOk As Boolean, ByVal deOk As Boolean) As String
        Dim wh_s As String
        If Not dsOk Then
            date_error_msg = date_error_msg + msg + "の開始日付が正しくありません" + vbCr + vbLf
        End If
        If Not deOk Then
            date_error_msg = date_error_msg + msg + "の終了日付が正しくありません" + vbCr + vbLf
        End If

        ' DataMinConst1 and DataMaxConst1 mean that side is open. The start bound is inclusive, and
        ' the end bound is the start of the following day, exclusive, so its whole day matches.
        If (ds > DataMinConst1) Then
            If (de < DataMaxConst1) Then
                ' Example: start S and end E give fn >= S 00:00:00 AND fn < (E + 1 day) 00:00:00.
                wh_s = " AND ( " + fn + ">='" + ds.ToString("yyyy/MM/dd 00:00:00") + "' AND " + _
                                    fn + "<'" + de.AddDays(1).ToString("yyyy/MM/dd 00:00:00") + "')"
            Else
                wh_s = " AND " + fn + ">='" + ds.ToString("yyyy/MM/dd 00:00:00") + "'"
            End If
        Else
            If (de < DataMaxConst1) Then
                wh_s = " AND " + fn + "<'" + de.AddDays(1).ToString("yyyy/MM/dd 00:00:00") + "'"
            Else
                wh_s = ""
            End If
        End If
        Return wh_s
    End Function

    ''' <summary>
    ''' Builds the WHERE fragment for the search panel; it also resets date_error_msg, so callers
    ''' must check that after calling this.
    ''' </summary>
    Private Function Make_wh_() As String
        Dim wh As String
        Dim m04_code As Integer
        wh = ""
        date_error_msg = ""
        ' Status filter: unknown unchecked excludes removed, lost and unknown books; unknown
        ' checked but loss unchecked excludes removed and lost; both checked excludes only removed
        ' unless cb_remove is also checked, which drops the status filter.
        If cb_unknown.Checked Then
            If cb_loss.Checked Then
                If Not cb_remove.Checked Then
                    wh = "AND m30_remove<0 "
                End If
            Else
                wh = "AND m30_remove<0 AND m30_lossflg=0 "
            End If
        Else
            wh = "AND m30_remove<0 AND m30_lossflg=0 AND m30_unknownflg=0 "
        End If
        ' Either code bound may be left empty; given bounds are inclusive and normalised by
        ' Str_m30_code before quoting.
        If i_s_m30_code.TextLength > 0 Then
            If i_e_m30_code.TextLength > 0 Then
                wh = wh + "AND ( m30_code>='" + Replace(Str_m30_code(i_s_m30_code.Text), "'", "''") + _
                     "' AND m30_code<='" + Replace(Str_m30_code(i_e_m30_code.Text), "'", "''") + "')"
            Else
                wh = wh + "AND ( m30_code>='" + Replace(Str_m30_code(i_s_m30_code.Text), "'", "''") + "')"
            End If
        Else
            If i_e_m30_code.TextLength > 0 Then
                wh = wh + "AND ( m30_code<='" + Replace(Str_m30_code(i_e_m30_code.Text), "'", "''") + "')"
            End If
        End If
        wh = wh + Make_wh_date("m30_receiveday", "受入日", _
                               i_s_m30_receiveday.GetDateMin, i_e_m30_receiveday.GetDateMax, _
                               i_s_m30_receiveday.GetDateGood, i_e_m30_receiveday.GetDateGood)
        wh = wh + Make_wh_date("m30_instime", "入力日", _
                               i_s_m30_instime.GetDateMin, i_e_m30_instime.GetDateMax, _
                               i_s_m30_instime.GetDateGood, i_e_m30_instime.GetDateGood)
        wh = wh + Make_wh_date("m30_updtime", "更新日", _
                               i_s_m30_updtime.GetDateMin, i_e_m30_updtime.GetDateMax, _
                               i_s_m30_updtime.GetDateGood, i_e_m30_updtime.GetDateGood)
        wh = wh + Make_wh_date("m30_lossday", "紛失処理日", _
                               i_s_m30_lossday.GetDateMin, i_e_m30_lossday.GetDateMax, _
                               i_s_m30_lossday.GetDateGood, i_e_m30_lossday.GetDateGood)

        ' Index 0 of each combo box means no filter; other entries are turned into codes by the
        ' Get_ lookups.
        If i_m15_code.SelectedIndex > 0 Then _
            wh = wh + "AND m30_m15_code = " + Get_m15_code(i_m15_code.Text).ToString + " "
        ' Index 1 keeps stopped books only and index 2 keeps unstopped books only.
        If i_m30_stopflg.SelectedIndex = 1 Then wh = wh + "AND m30_stopflg =1 "
        If i_m30_stopflg.SelectedIndex = 2 Then wh = wh + "AND m30_stopflg =0 "
        ' Only the first character typed is used, compared with the upper-cased first character of
        ' m30_ndc.
        If i_m30_ndc.Text.Length > 0 Then _
            wh = wh + " AND UPPER(LEFT(m30_ndc,1))='" + Replace(Mid(i_m30_ndc.Text + " ", 1, 1), "'", "''") + "' "
        If i_m30_another.Text.Length > 0 Then _
            wh = wh + " AND m30_another='" + Replace(i_m30_another.Text, "'", "''") + "' "
        If i_m05_code.SelectedIndex > 0 Then _
            wh = wh + "AND m30_m05_code = " + Get_m05_code(i_m05_code.Text).ToString + " "
        ' The m31 code is looked up together with the m05 text, as m31 choices depend on the
        ' selected m05 entry.
        If i_m31_code.SelectedIndex > 0 Then _
            wh = wh + "AND m30_m31_code = " + Get_m31_code(i_m05_code.Text, i_m31_code.Text).ToString + " "
        If i_m03_code.SelectedIndex > 0 Then _
            wh = wh + "AND m30_m03_code = " + Get_m03_code(i_m03_code.Text).ToString + " "

        ' One combo box holds both m04 and m37 entries; IsSelected_m04_code decides which column
        ' the selection filters on.
        If IsSelected_m04_code(i_m04_code_m37_code) Then
            m04_code = Get_m04_code(i_m04_code_m37_code.Text)
            If m04_code > 0 Then
                wh = wh + "AND m30_m04_code = " + m04_code.ToString + " "
            End If
        Else
            If Get_m37_code(i_m04_code_m37_code.Text) > 0 Then
                wh = wh + "AND m30_m37_code = " + Get_m37_code(i_m04_code_m37_code.Text).ToString + " "
            End If
        End If
        ' An empty result only happens when all three status boxes are checked and no other
        ' condition is set; callers treat it as no conditions.
        Return wh
    End Function

    ''' <summary>
    ''' Deletes the row whose delete label was clicked; the label's Tag holds its row number 1 to
    ''' ZousyoNoListStep, and the code is read from that row's lb_st.
    ''' </summary>
    Private Sub lb_del1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim idx As Integer
        Dim m30_cd, key_z As String
        Dim lb As Label
        key_z = "zzzzzzzzzzzzzzzzzzzz"
        lb = CType(sender, Label)
        idx = lb.Tag
        m30_cd = lb_st(idx).Text
        For i = 0 To ZousyoNoListCount
            If m30_cd = ZousyoNo_m30(i) Then
                ' Same sentinel removal as sakujyo_m30, applied to a single entry.
                ZousyoNo_m30(i) = key_z
                Exit For
            End If
        Next
        Array.Sort(Of String, String)(ZousyoNo_m30, ZousyoNo_opt, 0, ZousyoNoListCount)
        For i = 0 To ZousyoNoListCount
            If key_z = ZousyoNo_m30(i) Then
                ZousyoNoListCount = i
                Exit For
            End If
        Next
        ' -1 keeps the current scroll position, clamped if the list has become shorter.
        DispList(-1)
    End Sub

    Private Sub bt_clear_s_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                 Handles bt_clear_s.Click
        ' Restores the search panel defaults; with unknown and loss checked and remove unchecked,
        ' a default search excludes only removed books.
        i_s_m30_code.Text = ""
        i_e_m30_code.Text = ""
        i_s_m30_receiveday.clear()
        i_e_m30_receiveday.clear()
        i_s_m30_instime.clear()
        i_e_m30_instime.clear()
        i_s_m30_updtime.clear()
        i_e_m30_updtime.clear()
        i_s_m30_lossday.clear()
        i_e_m30_lossday.clear()
        i_m15_code.SelectedIndex = 0
        i_m30_stopflg.SelectedIndex = 0
        i_m30_ndc.SelectedIndex = 0
        i_m30_another.SelectedIndex = 0
        i_m05_code.SelectedIndex = 0
        i_m31_code.SelectedIndex = 0
        i_m03_code.SelectedIndex = 0
        i_m04_code_m37_code.SelectedIndex = 0
        cb_unknown.Checked = True
        cb_loss.Checked = True
        cb_remove.Checked = False
        i_s_m30_code.Focus()
    End Sub

    ''' <summary>
    ''' Adds every book matching the search panel; date errors are reported before the
    ''' empty-condition check, and nothing is queried if either fails.
    ''' </summary>
    Private Sub bt_tuika_s_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                             Handles bt_tuika_s.Click
        Dim wh As String
        Dim crsr_bak As Cursor
        Dim cc As Integer
        If zousyo_can_mod Then
            wh = Make_wh_()
            If date_error_msg.Length > 0 Then
                MsgBox(date_error_msg, , "日付エラー")
                Exit Sub
            End If
            If wh.Length = 0 Then
                MsgBox("条件が設定されていません。", , Nothing)
                Exit Sub
            End If
            crsr_bak = System.Windows.Forms.Cursor.Current
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' The returned match count is not used here.
            cc = tuika_m30(wh)
            If ZousyoNoListCount > 0 Then
                Array.Sort(Of String, String)(ZousyoNo_m30, ZousyoNo_opt, 0, ZousyoNoListCount)
            End If
            DispList(-1)
            System.Windows.Forms.Cursor.Current = crsr_bak
            zousyo_can_mod = True
        End If
    End Sub
    ''' <summary>
    ''' Removes every listed book matching the search panel, with the same validation order as the
    ''' add button.
    ''' </summary>
    Private Sub bt_sakyjyo_s_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                            Handles bt_sakyjyo_s.Click
        Dim wh As String
        Dim crsr_bak As Cursor
        Dim cc As Integer
        If zousyo_can_mod Then
            wh = Make_wh_()
            If date_error_msg.Length > 0 Then
                MsgBox(date_error_msg, , "日付エラー")
            Else
                If wh.Length = 0 Then
                    MsgBox("条件が設定されていません。", , Nothing)
                Else
                    crsr_bak = System.Windows.Forms.Cursor.Current
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    cc = sakujyo_m30(wh)
                    If ZousyoNoListCount > 0 Then
                        Array.Sort(Of String, String)(ZousyoNo_m30, ZousyoNo_opt, 0, ZousyoNoListCount)
                    End If
                    DispList(-1)
                    System.Windows.Forms.Cursor.Current = crsr_bak
                End If
                zousyo_can_mod = True
            End If
        End If
    End Sub

    Private Sub bt_clearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_clearList.Click
        ' After clearing, the list is redrawn from the top.
        Clear_ZousyoNo()
        DispList(0)
    End Sub

    Private Sub i_m05_code_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m05_code.SelectedIndexChanged
        ' The m31 choices are rebuilt whenever the m05 selection changes, so the pair used by
        ' Make_wh_ stays consistent.
        SetupSelect_m31_code(i_m05_code, i_m31_code)
    End Sub

#End Region

#Region "サンプル"


    ''' <summary>
    ''' Redraws both spine label previews from the current pattern settings and the three line texts
    ''' Selabel_1 to Selabel_3.
    ''' </summary>
    Private Sub SampleRewrite()
        Dim NDC_Make As String
        Dim Bmp1 As Bitmap
        Dim lName As String
        Dim selabel_Width As Integer

        ' The preview uses a sample mark character when PatNDCMrk is on, and no mark otherwise.
        If PatNDCMrk > 0 Then
            NDC_Make = "4"
        Else
            NDC_Make = ""
        End If

        lName = Selabel_1

        ' The preview width comes from the Selebel_Width table for the chosen entry; index 0 or no
        ' selection gives 120 pixels.
        If Cb1_Width.SelectedIndex > 0 Then
            selabel_Width = Selebel_Width(Cb1_Width.SelectedIndex)
        Else
            selabel_Width = 120
        End If

        If (PatNDCMrk1 = 1) And (Selebel_1_NDC = 1) Then
            If lName.Length > 0 Then
                If Mid(lName + " ", 1, 1) = NDC_Make Then
                    lName = Mid(lName, 2)
                End If
            End If
        End If

        ' Each line count draws at 400 pixels wide and 160 pixels high per line, then scales to 48
        ' pixels high per line; a line count outside 1 to 3 leaves the previews unchanged.
        ' Example: two lines at index 0 scale 400x320 to 120x96.
        If PatLineN = 1 Then
            Bmp1 = New Bitmap(400, 160, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            MakeSelabel(Bmp1, _
                        PatLineN, PatType, _
                        Get_NDC_Color(NDC_Make), NDC_Make, Color.Black, _
                        lName, Selabel_2, Selabel_3)
            ' The old preview image is disposed before being replaced so its bitmap resources are
            ' released.
            If d_SelabelBase1.Image IsNot Nothing Then d_SelabelBase1.Image.Dispose()
            d_SelabelBase1.Image = Bmp1.GetThumbnailImage(selabel_Width, 48, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
            If d_SelabelBase2.Image IsNot Nothing Then d_SelabelBase2.Image.Dispose()
            d_SelabelBase2.Image = Bmp1.GetThumbnailImage(selabel_Width, 48, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
            ' The thumbnails are separate images, so the full-size drawing can be disposed once
            ' both are made.
            Bmp1.Dispose()
        End If

        If PatLineN = 2 Then
            Bmp1 = New Bitmap(400, 320, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            MakeSelabel(Bmp1, _
                        PatLineN, PatType, _
                        Get_NDC_Color(NDC_Make), NDC_Make, Color.Black, _
                        lName, Selabel_2, Selabel_3)
            If d_SelabelBase1.Image IsNot Nothing Then d_SelabelBase1.Image.Dispose()
            d_SelabelBase1.Image = Bmp1.GetThumbnailImage(selabel_Width, 96, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
            If d_SelabelBase2.Image IsNot Nothing Then d_SelabelBase2.Image.Dispose()
            d_SelabelBase2.Image = Bmp1.GetThumbnailImage(selabel_Width, 96, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
            Bmp1.Dispose()
        End If
        If PatLineN = 3 Then
            Bmp1 = New Bitmap(400, 480, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            MakeSelabel(Bmp1, _
                        PatLineN, PatType, _
                        Get_NDC_Color(NDC_Make), NDC_Make, Color.Black, _
                        lName, Selabel_2, Selabel_3)
            If d_SelabelBase1.Image IsNot Nothing Then d_SelabelBase1.Image.Dispose()
            d_SelabelBase1.Image = Bmp1.GetThumbnailImage(selabel_Width, 144, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
            If d_SelabelBase2.Image IsNot Nothing Then d_SelabelBase2.Image.Dispose()
            d_SelabelBase2.Image = Bmp1.GetThumbnailImage(selabel_Width, 144, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
            Bmp1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Draws an empty three-line label with the given mark character into both previews at 120x144,
    ''' as the base before any text is laid out.
    ''' </summary>
    Private Sub InitSelabelBase(ByVal NDCMrk1 As String)
        Dim Bmp1 As New Bitmap(400, 480, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        MakeSelabel(Bmp1, _
                    3, 0, _
                    Color.Blue, NDCMrk1, Color.Black, _
                    "", "", "")
        If d_SelabelBase1.Image IsNot Nothing Then d_SelabelBase1.Image.Dispose()
        d_SelabelBase1.Image = Bmp1.GetThumbnailImage(120, 144, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
        If d_SelabelBase2.Image IsNot Nothing Then d_SelabelBase2.Image.Dispose()
        d_SelabelBase2.Image = Bmp1.GetThumbnailImage(120, 144, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
        Bmp1.Dispose()
    End Sub
    ''' <summary>
    ''' GetThumbnailImage requires an abort callback; returning False means scaling is never
    ''' cancelled.
    ''' </summary>
    Private Function GetThumbnailImageAbort() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the three line texts from the pattern codes, each made of an optional left piece,
    ''' term and right piece, then redraws the preview.
    ''' </summary>
    Private Sub Remake_Selabel()
        Selebel_1_NDC = 0
        Selabel_1 = ""
        Selabel_2 = ""
        Selabel_3 = ""
        If PatFc1l = 2 Then Selebel_1_NDC = 1
        If PatNDCMrk = 0 Then
            ' The blank base is drawn first; SampleRewrite then replaces it when the line count is
            ' 1 to 3.
            InitSelabelBase("")
        Else
            InitSelabelBase("0")
        End If

        If PatFc1l > 0 Then Selabel_1 = Selabel_1 + askmarc.selabel_pattern_smpl(PatFc1l)
        If PatTrm1 > 0 Then Selabel_1 = Selabel_1 + askmarc.askmarc_term_dt(PatTrm1)
        If PatFc1r > 0 Then Selabel_1 = Selabel_1 + askmarc.selabel_pattern_smpl(PatFc1r)
        If PatFc2l > 0 Then Selabel_2 = Selabel_2 + askmarc.selabel_pattern_smpl(PatFc2l)
        If PatTrm2 > 0 Then Selabel_2 = Selabel_2 + askmarc.askmarc_term_dt(PatTrm2)
        If PatFc2r > 0 Then Selabel_2 = Selabel_2 + askmarc.selabel_pattern_smpl(PatFc2r)
        If PatFc3l > 0 Then Selabel_3 = Selabel_3 + askmarc.selabel_pattern_smpl(PatFc3l)
        If PatTrm3 > 0 Then Selabel_3 = Selabel_3 + askmarc.askmarc_term_dt(PatTrm3)
        If PatFc3r > 0 Then Selabel_3 = Selabel_3 + askmarc.selabel_pattern_smpl(PatFc3r)

        ' SampleRewrite must come after the texts above are built, since it reads Selabel_1 to
        ' Selabel_3.
        SampleRewrite()
    End Sub

    ''' <summary>
    ''' Reads the label settings for m13_m38_code on a short-lived connection, closed before the
    ''' sample is rebuilt.
    ''' </summary>
    Private Sub Reload_Selabel()
        Dim myConnection As New SqlConnection(DB_Sql_Cons)
        myConnection.Open()
        Read_m38_label(myConnection, m13_m38_code)
        myConnection.Close()
        myConnection.Dispose()
        Remake_Selabel()
    End Sub

#End Region

End Class
