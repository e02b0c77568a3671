' Lists, for each title code found in d03_reserve, its waiting user requests and its held copy
' numbers in a scrollable grid of labels, and lets the operator add or cancel holds. The
' constructor calls Init2, which runs the Read_ calls, builds 30 label rows with MakeDispListarea,
' fills the d_ arrays with ReadDispData and draws them with DispDataList0. The d_ arrays are
' parallel and 1-based, and share the counter DataCountN; visible row i shows slot DataDispD + i.
' Pressing Enter in i_m30_code calls Job_KeepBook, clicking a row's cancel cell calls
' Job_ReleaseBook, and each success reloads and redraws the whole list from the top.
Option Explicit On 
Option Strict On

Imports System.Data.SqlClient
#If DEBUG Then
 Imports VBReport.XlsReportCtrl
#End If


Public Class Sys400_12
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Number of visible rows. The lst_ arrays run from index 0 to 30, but MakeDispListarea fills
    ''' only indexes 1 to 30, so index 0 stays Nothing.
    ''' </summary>
    Private Const DataListMax As Integer = 30

    Private lst_m23_ksno(DataListMax) As Label
    Private lst_rname(DataListMax) As Label
    Private lst_m30_code(DataListMax) As Label
    Private lst_m22_code(DataListMax) As Label
    Private lst_m22_name(DataListMax) As Label
    Private lst_m22_class(DataListMax) As Label
    Private lst_reserveday(DataListMax) As Label
    Private lst_bt_can(DataListMax) As Label
    ''' <summary>
    ''' Alternating row colours, indexed by the 0/1 value cl in DataList_DispPage. The index flips
    ''' only at a title's first line, so all lines of one title share a colour.
    ''' </summary>
    Private BackColor_Line() As Color = New Color() {Color.White, Color.Gainsboro}
    Dim BackColor_Error As Color = Color.LightPink

    '------------------------------------------------------------------------
    '   データを読む
    '------------------------------------------------------------------------
    Private Const DataCountMax As Integer = 16000
    ''' <summary>
    ''' Index of the last filled slot in the d_ arrays. Data starts at slot 1, so 0 means nothing
    ''' was loaded.
    ''' </summary>
    Private DataCountN As Integer = 0 '読み込んだデータ数
    ''' <summary>
    ''' Offset of the first shown slot. It ranges from 0 up to the scroll bar's highest reachable
    ''' value.
    ''' </summary>
    Private DataDispD As Integer = 0  '表示開始データ位置

    ''' <summary>
    ''' One slot per display line. A title's first slot carries its ksno and name. Later slots of
    ''' the same title leave those empty and hold a waiting user, a held copy number, or both on one
    ''' line.
    ''' </summary>
    Dim d_j23_code(DataCountMax) As Integer '蔵書管理コード
    Dim d_m23_ksno(DataCountMax) As String  '蔵書のKS書誌番号
    Dim d_rname(DataCountMax) As String     '本の名前
    Dim d_m30_code(DataCountMax) As String  '蔵書番号
    Dim d_m22_code(DataCountMax) As String
    Dim d_m22_name(DataCountMax) As String
    Dim d_m22_m01_code(DataCountMax) As Integer
    Dim d_m22_m02_code(DataCountMax) As Integer
    Dim d_m22_number(DataCountMax) As Integer
    Dim d_reserveday(DataCountMax) As String

    ''' <summary>
    ''' Re-entry guard for the scroll handler.
    ''' </summary>
    Private VScrlBar_DataListtActive As Boolean = False
    ''' <summary>
    ''' Guards bt_can_Click against a second click while its confirmation box or reload is still
    ''' running.
    ''' </summary>
    Private bt_job_executing As Boolean = False

    ''' <summary>
    ''' Rebuilds all d_ arrays from the database, one title at a time. The outer reader on sCn stays
    ''' open while the inner queries run, so they need the second connection sCn2; one connection
    ''' cannot serve two open readers here.
    ''' </summary>
    Private Sub ReadDispData()
        Dim sCom1 As System.Data.SqlClient.SqlCommand
        Dim i As Integer
        Dim sCn As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        sCn.Open()
        Dim sCn2 As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        sCn2.Open()
        Dim sDr1 As System.Data.SqlClient.SqlDataReader

        ' Selects each title code that has an open request (d03_valid=0 and d03_d01_code<=0) or a
        ' held copy (d03_m30_code above a space). Titles are ordered by the j23_book3 key and then
        ' the name. ISNULL keeps titles that are missing from j23_book1 or j23_book3, giving them
        ' empty text.
        sCom1 = New SqlCommand("SELECT d03_j23_code , (SELECT COUNT(d03_m30_code) FROM d03_reserve as tb2 WHERE (tb2.d03_j23_code=tb1.d03_j23_code) AND (d03_j23_code>0) AND (d03_valid=0) AND (d03_d01_code<=0) ) , (SELECT COUNT(d03_m30_code) FROM d03_reserve as tb2 WHERE (tb2.d03_j23_code=tb1.d03_j23_code) AND (d03_j23_code>0) AND (d03_m30_code >' ') ) , ISNULL((SELECT j23_ksno_code FROM j23_book1 WHERE j23_code=d03_j23_code),'') , ISNULL((SELECT j23_rname     FROM j23_book1 WHERE j23_code=d03_j23_code),'') as Skey2 , ISNULL((SELECT j23_rnameykey FROM j23_book3 WHERE j23_code=d03_j23_code),'') as Skey1 FROM  d03_reserve as tb1 WHERE ( d03_j23_code > 0 ) AND ( ( (d03_valid=0) AND (d03_d01_code<=0) ) OR (d03_m30_code > ' ') ) GROUP BY d03_j23_code ORDER BY Skey1 ,Skey2", sCn)

        Dim ResN2 As Integer '蔵書予約の人数
        Dim ResN1 As Integer '本に対する予約
        sDr1 = sCom1.ExecuteReader()
        '桁あふれがあるとエラーになる
        DataCountN = 0
        Dim m_cnt2 As Integer
        Dim m_cnt1 As Integer
        Dim sql As String
        ' Once DataCountMax slots are used, the remaining titles are still read but skipped. Each
        ' accepted title claims a new slot whose user fields start blank, or -1 for the numeric
        ' ones.
        Do While sDr1.Read()
            If DataCountN < DataCountMax Then
                DataCountN += 1
                d_j23_code(DataCountN) = sDr1.GetSqlInt32(0).Value
                ResN2 = sDr1.GetSqlInt32(1).Value    '取置待ちの予約件数
                ResN1 = sDr1.GetSqlInt32(2).Value    '本に対する予約件数
                d_m23_ksno(DataCountN) = sDr1.GetSqlString(3).Value()
                d_rname(DataCountN) = sDr1.GetSqlString(4).Value()
                d_m30_code(DataCountN) = ""   '蔵書番号なしの本
                d_m22_code(DataCountN) = ""
                d_m22_name(DataCountN) = ""
                d_m22_m01_code(DataCountN) = -1
                d_m22_m02_code(DataCountN) = -1
                d_m22_number(DataCountN) = -1
                d_reserveday(DataCountN) = ""
                ' Both cursors start on the title's own slot. For example, a title in slot 5 with
                ' 2 users and 3 copies puts users on slots 5 and 6 and copies on slots 5, 6 and 7,
                ' so it uses slots 5 to 7.
                m_cnt2 = DataCountN  '取置本の処理位置
                m_cnt1 = DataCountN  '蔵書本の処理位置

                'この書名に対する予約数を読む
                sql = "SELECT d03_m22_code" _
                        & ",ISNULL(m22_m01_code,'')" _
                        & ",ISNULL(m22_m02_code,0)" _
                        & ",ISNULL(m22_number,'')" _
                        & ",ISNULL(m22_name,'')" _
                        & ",d03_reserveday " _
                        & " FROM d03_reserve JOIN m22_user ON m22_code=d03_m22_code WHERE d03_m22_code>' ' AND d03_valid=0 AND d03_d01_code<=0 AND d03_j23_code=" & d_j23_code(DataCountN).ToString & " ORDER BY d03_code"
                ' Only open requests that join to m22_user are listed, oldest d03_code first. The
                ' title code is appended to the SQL as an integer.
                Dim scom As New SqlCommand(sql, sCn2)
                Dim srd As SqlDataReader
                srd = scom.ExecuteReader
                Do While srd.Read
                    If m_cnt2 < DataCountMax Then
                        ' A user line after the first repeats the title code but blanks the title,
                        ' name and copy fields, so it is drawn as a continuation line.
                        If m_cnt2 > DataCountN Then
                            d_j23_code(m_cnt2) = d_j23_code(DataCountN)
                            d_m23_ksno(m_cnt2) = ""
                            d_rname(m_cnt2) = ""
                            d_m30_code(m_cnt2) = ""
                        End If
                        d_m22_code(m_cnt2) = srd.GetSqlString(0).Value
                        d_m22_m01_code(m_cnt2) = srd.GetSqlInt16(1).Value
                        d_m22_m02_code(m_cnt2) = srd.GetSqlInt16(2).Value
                        d_m22_number(m_cnt2) = srd.GetSqlInt16(3).Value
                        d_m22_name(m_cnt2) = srd.GetSqlString(4).Value
                        ' The date is stored as yyyy/MM/dd text, ready for display.
                        d_reserveday(m_cnt2) = srd.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd")
                        m_cnt2 += 1
                    End If
                Loop
                srd.Close()
                scom.Dispose()
                ' Moves DataCountN to the last user line written. With no users it stays on the
                ' title slot.
                If DataCountN < (m_cnt2 - 1) Then DataCountN = (m_cnt2 - 1)

                ' Held copies of this title, sorted by copy number.
                sql = "SELECT d03_m30_code FROM d03_reserve WHERE d03_m30_code>' ' AND d03_j23_code=" & d_j23_code(DataCountN).ToString & " ORDER BY d03_m30_code"
                scom = New SqlCommand(sql, sCn2)
                srd = scom.ExecuteReader
                Do While srd.Read
                    If m_cnt1 < DataCountMax Then
                        ' Slots already used by user lines keep their user data. Only slots beyond
                        ' them are blanked, and their numeric user fields get 0 instead of the -1
                        ' used on the title slot.
                        If m_cnt1 > DataCountN Then
                            d_j23_code(m_cnt1) = d_j23_code(DataCountN)
                            d_m23_ksno(m_cnt1) = ""
                            d_rname(m_cnt1) = ""
                            d_m22_code(m_cnt1) = ""
                            d_m22_m01_code(m_cnt1) = 0
                            d_m22_m02_code(m_cnt1) = 0
                            d_m22_number(m_cnt1) = 0
                            d_m22_name(m_cnt1) = ""
                            d_reserveday(m_cnt1) = ""
                        End If
                        d_m30_code(m_cnt1) = srd.GetSqlString(0).Value
                        m_cnt1 += 1
                    End If
                Loop
                srd.Close()
                scom.Dispose()
                ' DataCountN ends on the further of the two cursors, so the next title starts on
                ' an unused slot.
                If DataCountN < (m_cnt1 - 1) Then DataCountN = (m_cnt1 - 1)
            End If
        Loop
        sCn2.Close()
        sCn2.Dispose()
        sCn.Close()
        sCn.Dispose()

        ' Replaces Nothing with an empty string in slots 0 to DataCountN, so the Length checks and
        ' string comparisons in DataList_DispPage always get text.
        For i = 0 To DataCountN
            If IsNothing(d_m23_ksno(i)) = True Then d_m23_ksno(i) = ""
            If IsNothing(d_rname(i)) = True Then d_rname(i) = ""
            If IsNothing(d_m22_name(i)) = True Then d_m22_name(i) = ""
        Next
    End Sub


    '------------------------------------------------------------------------
    '   データを表示する
    '------------------------------------------------------------------------
    Private Sub DispDataList0()
        ' Jumps to the first page. DispDataList also resets the offset itself.
        DataDispD = 0       '表示開始位置を設定
        DispDataList()
    End Sub
    '------------------------------------------------------------------------
    '   データを表示する
    '------------------------------------------------------------------------
    Private Sub DispDataList()
        '初期設定
        DataDispD = 0

        'スクロールバーを表示する
        If DataCountN > DataListMax Then
            ' With Maximum DataCountN-1 and LargeChange 30, the highest Value the bar can reach is
            ' DataCountN-30, so the last page ends on the last slot. For example, 100 slots give
            ' Maximum 99 and a top Value of 70, which shows slots 71 to 100.
            VScrlBar_DataList.Value = DataDispD
            VScrlBar_DataList.Visible = True
            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            VScrlBar_DataList.Maximum = DataCountN - 1
        Else
            ' When all lines fit on one page, the bar is hidden and DataDispD stays 0.
            VScrlBar_DataList.Visible = False
        End If

        '書籍一覧表示
        DataList_DispPage()
    End Sub
    '------------------------------------------------------------------------
    '   データを1ページ表示する
    '------------------------------------------------------------------------
    Private Sub DataList_DispPage()
        ' cl starts at 1, so the first title line flips it to 0 (white). When the page starts in
        ' the middle of a title, the continuation lines above the next title use colour 1.
        Dim cl As Integer
        Dim i As Integer

        cl = 1
        i = 1
        Do
            Dim mno As Integer = DataDispD + i

            If mno <= DataCountN Then
                'データをクリアする
                DataList_Clear1(i, cl)
                'データをセットする
                lst_m23_ksno(i).Text = d_m23_ksno(mno)
                lst_rname(i).Text = d_rname(mno)
                lst_m30_code(i).Text = d_m30_code(mno)
                lst_m22_code(i).Text = d_m22_code(mno)
                lst_m22_name(i).Text = d_m22_name(mno)
                ' Class text is built only for lines that carry a user code.
                If d_m22_code(mno) > " " Then
                    lst_m22_class(i).Text = Get_ClassNameNumber(d_m22_m01_code(mno) _
                                                            , d_m22_m02_code(mno), d_m22_number(mno))
                Else
                    lst_m22_class(i).Text = ""
                End If
                lst_reserveday(i).Text = d_reserveday(mno)
                ' Only a title's first line has ksno text. That line flips the colour, and its
                ' continuation lines reuse the same cl through DataList_Clear1.
                If d_m23_ksno(mno).Length > 0 Then 'タイトル行かどうか調べる
                    If cl = 0 Then cl = 1 Else cl = 0
                    lst_m23_ksno(i).BackColor = BackColor_Line(cl)
                    lst_rname(i).BackColor = BackColor_Line(cl)
                    lst_m30_code(i).BackColor = BackColor_Line(cl)
                    lst_bt_can(i).BackColor = BackColor_Line(cl)
                    lst_m22_code(i).BackColor = BackColor_Line(cl)
                    lst_m22_name(i).BackColor = BackColor_Line(cl)
                    lst_m22_class(i).BackColor = BackColor_Line(cl)
                    lst_reserveday(i).BackColor = BackColor_Line(cl)
                End If
                ' A line with a copy number gets the cancel caption and colour copied from
                ' l_BtCan. Its slot number goes into Tag for bt_can_Click.
                If d_m30_code(mno).Length > 0 Then
                    lst_bt_can(i).Text = l_BtCan.Text
                    lst_bt_can(i).BackColor = l_BtCan.BackColor
                    lst_bt_can(i).Tag = mno 'タグに位置を入れておく
                End If
            Else
                ' The first empty row after the data flips the colour once, so the blank area
                ' contrasts with the last title.
                If mno = (DataCountN + 1) Then
                    If cl = 0 Then cl = 1 Else cl = 0
                End If
                DataList_Clear1(i, cl)
            End If
            i += 1
        Loop Until i > DataListMax
    End Sub
    ''' <summary>
    ''' Blanks one row in colour cl. Tag is reset to -1, so a click on an empty row or a row without
    ''' a copy is ignored by bt_can_Click.
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Integer, ByVal cl As Integer)
        lst_m23_ksno(i).Text = ""
        lst_m23_ksno(i).BackColor = BackColor_Line(cl)
        lst_rname(i).Text = ""
        lst_rname(i).BackColor = BackColor_Line(cl)
        lst_m30_code(i).Text = ""
        lst_m30_code(i).BackColor = BackColor_Line(cl)
        lst_m22_code(i).Text = ""
        lst_m22_code(i).BackColor = BackColor_Line(cl)
        lst_m22_name(i).Text = ""
        lst_m22_name(i).BackColor = BackColor_Line(cl)
        lst_m22_class(i).Text = ""
        lst_m22_class(i).BackColor = BackColor_Line(cl)
        lst_reserveday(i).Text = ""
        lst_reserveday(i).BackColor = BackColor_Line(cl)
        lst_bt_can(i).Text = ""
        lst_bt_can(i).BackColor = BackColor_Line(cl)
        lst_bt_can(i).Tag = -1 'タグに位置を入れておく
        lst_bt_can(i).TextAlign = ContentAlignment.MiddleCenter
    End Sub

    '------------------------------------------------------------------------
    '   一覧表のスクロール処理
    '------------------------------------------------------------------------
    Private Sub VScrlBar_DataList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll
        ' Only EndScroll redraws the page. The other event types match empty cases, and types not
        ' listed match nothing, so the page is painted once per scroll action.
        If VScrlBar_DataListtActive = True Then Exit Sub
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
                Exit Select
        End Select

        VScrlBar_DataListtActive = False
    End Sub
    '------------------------------------------------------------------------
    '   一覧表の作成
    '------------------------------------------------------------------------
    Private Sub MakeDispListarea()
        ' Creates the 30 label rows in pnl_DataList. Each cell copies the size of its column's
        ' header label (l_m23_ksno, l_rname and so on), so the columns line up with the headers.
        Dim cellLabel As System.Windows.Forms.Label

        Dim i, op_x, op_y As Integer

        i = 1
        Do
            op_x = 1
            ' Rows are one pixel apart. For example, with a header height of 20, row 1 is at y=1
            ' and row 2 is at y=22.
            op_y = 1 + ((l_m23_ksno.Height + 1) * (i - 1))

            cellLabel = New Label
            lst_m23_ksno(i) = cellLabel
            cellLabel.Size = l_m23_ksno.Size
            cellLabel.Location = New Point(op_x, op_y)
            cellLabel.BackColor = BackColor_Line(0)
            Me.pnl_DataList.Controls.Add(cellLabel)
            op_x += 1 + l_m23_ksno.Width

            'lst_rname
            cellLabel = New Label
            lst_rname(i) = cellLabel
            cellLabel.Size = l_rname.Size
            cellLabel.Location = New Point(op_x, op_y)
            cellLabel.BackColor = BackColor_Line(0)
            Me.pnl_DataList.Controls.Add(cellLabel)
            op_x += 1 + l_rname.Width

            'lst_m30_code
            cellLabel = New Label
            lst_m30_code(i) = cellLabel
            cellLabel.Size = l_m30_code.Size
            cellLabel.Location = New Point(op_x, op_y)
            cellLabel.BackColor = BackColor_Line(0)
            Me.pnl_DataList.Controls.Add(cellLabel)
            op_x += 1 + l_m30_code.Width

            'lst_bt_can
            cellLabel = New Label
            lst_bt_can(i) = cellLabel
            cellLabel.Size = l_bt_can.Size
            cellLabel.Location = New Point(op_x, op_y)
            cellLabel.BackColor = BackColor_Line(0)
            Me.pnl_DataList.Controls.Add(cellLabel)
            op_x += 1 + l_bt_can.Width
            ' Only cells in the cancel column react to clicks.
            AddHandler cellLabel.Click, AddressOf bt_can_Click

            'lst_m22_code
            cellLabel = New Label
            lst_m22_code(i) = cellLabel
            cellLabel.Size = l_m22_code.Size
            cellLabel.Location = New Point(op_x, op_y)
            cellLabel.BackColor = BackColor_Line(0)
            Me.pnl_DataList.Controls.Add(cellLabel)
            op_x += 1 + l_m22_code.Width

            'lst_m22_name
            cellLabel = New Label
            lst_m22_name(i) = cellLabel
            cellLabel.Size = l_m22_name.Size
            cellLabel.Location = New Point(op_x, op_y)
            cellLabel.BackColor = BackColor_Line(0)
            Me.pnl_DataList.Controls.Add(cellLabel)
            op_x += 1 + l_m22_name.Width

            'lst_m22_class
            cellLabel = New Label
            lst_m22_class(i) = cellLabel
            cellLabel.Size = l_m22_class.Size
            cellLabel.Location = New Point(op_x, op_y)
            cellLabel.BackColor = BackColor_Line(0)
            Me.pnl_DataList.Controls.Add(cellLabel)
            op_x += 1 + l_m22_class.Width

            'lst_reserveday
            cellLabel = New Label
            lst_reserveday(i) = cellLabel
            cellLabel.Size = l_reserveday.Size
            cellLabel.Location = New Point(op_x, op_y)
            cellLabel.BackColor = BackColor_Line(0)
            Me.pnl_DataList.Controls.Add(cellLabel)
            op_x += 1 + l_reserveday.Width

            i += 1
        Loop Until i > DataListMax

        ' The panel is sized to fit all 30 rows plus a one-pixel margin, and the scroll bar
        ' matches its height.
        pnl_DataList.Height = lst_m23_ksno(DataListMax).Location.Y + lst_m23_ksno(DataListMax).Height + 1
        VScrlBar_DataList.Height = pnl_DataList.Height

    End Sub

    Private Sub bt_can_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The guard flag is cleared after the If block whether or not the click did anything.
        If bt_job_executing = False Then
            bt_job_executing = True

            Dim lab As Label = CType(sender, Label)
            ' Tag holds the slot number set by DataList_DispPage, or -1 for rows without a copy.
            Dim data_no As Integer = CType(lab.Tag, Integer)
            If data_no > 0 Then
                If MessageBox.Show("本当に「" & d_m30_code(data_no) & "」取置をキャンセルしますか？", "取置キャンセル", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    ' The result message goes into l_AddKeepRes. On success the data is reloaded
                    ' and the view returns to the first page.
                    Dim rtn As Boolean = Job_ReleaseBook(d_m30_code(data_no), l_AddKeepRes.Text)
                    If rtn = True Then
                        ReadDispData()
                        DispDataList()
                    End If
                End If
            End If
        End If
        bt_job_executing = False
    End Sub

    Private Function Job_ReleaseBook(ByVal m30_code As String, ByRef msg As String) As Boolean
        Dim sCom1 As System.Data.SqlClient.SqlCommand = Nothing
        Dim sDr1 As System.Data.SqlClient.SqlDataReader = Nothing
        Dim sCn As System.Data.SqlClient.SqlConnection
        Dim scom As String

        sCn = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        sCn.Open()


        ' Clears the copy number on every d03_reserve row that holds it, so those copy lines drop
        ' out of the list on reload. The function returns True whenever the update runs without an
        ' exception.
        scom = "UPDATE d03_reserve SET d03_m30_code='' WHERE d03_m30_code=@m30_code"
        sCom1 = New SqlCommand(scom, sCn)
        sCom1.Parameters.AddWithValue("@m30_code", m30_code)
        sCom1.ExecuteNonQuery()
        sCom1.Dispose()
        sCn.Close()
        sCn.Dispose()

        msg = "「" & m30_code & "」の取置きを解除しました"
        Return True
    End Function
    '----------------------------------------------------
    '   蔵書番号からの取置き
    '----------------------------------------------------
    Private Sub i_m30_code_keyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_m30_code.KeyPress
        Dim m30_code As String = ""
        Dim syozoku As String = ""
        ' Acts only on Enter, and only when more than two characters were typed.
        If CType(ex.KeyChar, String) = vbCr Then
            ex.Handled = True
            l_AddKeepRes.Text = ""
            If i_m30_code.Text.Length > 2 Then
                '何も入っていないと右側２桁を読んでしまう
                If InStr("ABCDabcd", Microsoft.VisualBasic.Left(i_m30_code.Text, 1)) > 0 Then  '先頭がアルファベットだったら短くして
                    ' Text that starts and ends with one of A to D (either case) loses both end
                    ' characters. For example, A12345B becomes 12345.
                    If InStr("ABCDabcd", Microsoft.VisualBasic.Right(i_m30_code.Text, 1)) > 0 Then  '終わりもアルファベットだったら
                        i_m30_code.Text = Mid(i_m30_code.Text, 2, i_m30_code.Text.Length - 2)
                    End If
                End If
                'ここに値さえ入ってけば、後はこの関数がうまくしてくれる
                m30_code = i_m30_code.Text
                ' If cal_Zousyono returns True, the syozoku value it fills replaces the typed
                ' text. Otherwise the typed text is used as it stands.
                If cal_Zousyono(m30_code, syozoku, True) = True Then
                    i_m30_code.Text = syozoku
                End If
                ' Job_KeepBook writes its message straight into l_AddKeepRes. The input box is
                ' cleared whether or not the hold succeeds.
                Dim rtn As Boolean = Job_KeepBook(i_m30_code.Text, l_AddKeepRes.Text)
                If rtn = True Then
                    ReadDispData()
                    DispDataList()
                End If
                i_m30_code.Text = ""
            End If
        End If
    End Sub

    Private Function Job_KeepBook(ByVal m30_code As String, ByRef msg As String) As Boolean
        Dim sCom1 As System.Data.SqlClient.SqlCommand = Nothing
        Dim new_d03_code As Long = 0
        Dim cancel_cnt As Integer
        Dim m30_xx As Integer
        Dim m30_cx As Integer
        Dim sDr1 As System.Data.SqlClient.SqlDataReader = Nothing
        Dim sCn As System.Data.SqlClient.SqlConnection
        Dim scom As String

        sCn = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        sCn.Open()


        'データがあるか
        scom = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_code=@m30_code"
        ' Runs two checks in turn: the number must exist in m30_collection, and then no
        ' d03_reserve row may already hold it. Each failure sets msg and falls through to the
        ' shared close and the False return.
        sCom1 = New SqlCommand(scom, sCn)
        sCom1.Parameters.AddWithValue("@m30_code", m30_code)
        sDr1 = sCom1.ExecuteReader()
        If sDr1.Read = True Then
            m30_xx = sDr1.GetSqlInt32(0).Value  '当該m30_codeに存在する蔵書番号数
        Else
            m30_xx = 0
        End If
        sDr1.Close()
        sCom1.Dispose()
        If m30_xx > 0 Then
            '現在取置中か
            scom = "SELECT COUNT(d03_m30_code) FROM d03_reserve WHERE d03_m30_code=@m30_code"
            sCom1 = New SqlCommand(scom, sCn)
            sCom1.Parameters.AddWithValue("@m30_code", m30_code)
            sDr1 = sCom1.ExecuteReader()
            If sDr1.Read = True Then
                m30_cx = sDr1.GetSqlInt32(0).Value  'この蔵書が取置きの時に取りおかれているレコード数。０が期待値
            Else
                m30_cx = 0
            End If
            sDr1.Close()
            sCom1.Dispose()


            If m30_cx = 0 Then
                cancel_cnt = 0
                Do
                    ' Make_d03_code is called until it returns a positive code, at most 11 times.
                    new_d03_code = Make_d03_code(sCn)
                    If new_d03_code > 0 Then Exit Do
                    cancel_cnt += 1
                Loop Until cancel_cnt > 10
                ' If every attempt fails, msg keeps the value passed in, which the key handler has
                ' set to empty, and False is returned.
                If new_d03_code > 0 Then
                    ' Writes into the new row the copy number, the copy's title code taken from
                    ' m30_collection (0 when null), and d03_d02_code 1.
                    scom = "UPDATE d03_reserve SET d03_m30_code=@m30_code" _
                            & ",d03_j23_code=(SELECT ISNULL(m30_j23_code,0) FROM m30_collection WHERE m30_code=@m30_code)" _
                            & ",d03_d02_code=1 " _
                           & " WHERE d03_code=" & new_d03_code.ToString
                    sCom1 = New SqlCommand(scom, sCn)
                    sCom1.Parameters.AddWithValue("@m30_code", m30_code)
                    sCom1.ExecuteNonQuery()
                    sCom1.Dispose()
                    msg = "「" & m30_code & "」を取置きしました"
                    sCn.Close()
                    sCn.Dispose()
                    Return True
                End If
            Else
                msg = "「" & m30_code & "」はすでに取置き済みです"
            End If
        Else
            msg = "「" & m30_code & "」は蔵書番号ではありません"
        End If
        sCn.Close()
        sCn.Dispose()
        Return False
    End Function

    ''' <summary>
    ''' Order matters here. The labels must exist before DispDataList0 writes to them. The shared
    ''' connection serves the Read_ calls and CheckNewStruct, while ReadDispData opens its own
    ''' connections. InitFin is set only after all of these steps.
    ''' </summary>
    Private Sub Init2()
        Dim sCn As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        sCn.Open()
        Read_SystemValue(sCn)
        Read_m01_grade(sCn)
        Read_m02_class(sCn)
        Read_m15_media(sCn)    'バージョン２３のデータ項目
        Read_m22_user_Count(sCn)

        MakeDispListarea()

        ReadDispData()
        DispDataList0()
        '現在予約データに不整合がないかを確認する
        Dim mm As Integer = CheckNewStruct(sCn)
        ' When CheckNewStruct returns more than 1, a notice asks the user to delete the existing
        ' holds and enter them again. The list has already been drawn by this point.
        If mm > 1 Then

            MsgBox("予約のシステムが大幅に修正がありました。" & vbNewLine & "取置きの情報を正しく表示できません。予約管理で蔵書取置きを削除してから取置きされている蔵書を読み込ませてください。", MsgBoxStyle.OkOnly, "蔵書予約システム更新")
        End If
        sCn.Close()
        sCn.Dispose()

        '初期処理終わり
        InitFin = True

    End Sub
    '---------------------------------------------------------------
    '   初期処理
    '---------------------------------------------------------------
    Private InitFin As Boolean = False
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Init2 runs inside the constructor, so the database is queried as soon as the control is
        ' created.
        Init2()
    End Sub


    ''' <summary>
    ''' Disposes the control when this menu item is clicked, which removes its panel and the
    ''' generated labels along with it.
    ''' </summary>
    Private Sub Sys412Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys412Menu08.Click
        'ここで終わらないと、この上に生成したコントロールが残ってしまう
        'もしくは、お互いにコントロールを行き来する場合残したままにする
        'メニューのデータを隠さないと、メニューでコントロールを再表示しても出ない。
        MyClass.Dispose()
    End Sub
End Class
