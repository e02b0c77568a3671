' Maintains an in-memory list of users picked from the m22_user table and prints that list as
' barcode cards or labels. Filter fields and typed codes become SQL WHERE clauses, and the
' matching rows are added to or removed from the list. Every change to the list goes through
' ModUsrData, which redraws the fixed grid of row labels and resets the scrollbar, with
' UsrDataStart as the shared first visible record. The radio buttons choose the layout mode, which
' sets the margins and grid-position choices that PrintCard and PrintLabel later read along with
' the list arrays.
Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib


'利用者管理（ユーザーカード発行）
Partial Public Class Sys500_06
    Inherits System.Windows.Forms.UserControl

    'ラベル（Delボタン）クリック
    Private Sub BtnDl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' UsrDataDisp stores each row's zero-based index (r - 1) in the Tag, so adding 1 turns it
        ' back into the 1-based index of the label arrays for the clicked row.
        Dim ctl As Button = CType(sender, Button)
        Dim r As Integer = CInt(ctl.Tag) + 1

        ' The user is removed by the code shown in that row, not by list position, so the right
        ' entry is found even after scrolling.
        UsrDel(LblCd(r).Text)
        ModUsrData()
    End Sub

    '利用者リスト変更後にスクロールバーとラベル数を再設定する
    Private Sub ModUsrData()
        ' The redraw runs first, so UsrDataDisp clamps UsrDataStart to the new count before the
        ' scrollbar is set up.
        UsrModFin()
        UsrDataReDisp()
        UsrScrollCheck()

        ' UsrCount is the number of listed users; "名" is the counter suffix shown after it.
        UsrListCount.Text = UsrCount.ToString & "名"
    End Sub

    '追加ボタンをクリック
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        ' The filter fields become the WHERE clause, and every matching row is merged into the
        ' list.
        Dim Wh As String = MakeWh()
        UsrAddList_Where(Wh, "Add")
        ModUsrData()
    End Sub

    '削除ボタンをクリック
    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        ' The same filter is used in "Del" mode, which removes the matching users from the list
        ' instead of adding them.
        Dim Wh As String = MakeWh()
        UsrAddList_Where(Wh, "Del")
        ModUsrData()
    End Sub

    '全クリアボタンをクリック
    Private Sub BtnClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClr.Click
        ' Only the count is reset. UsrDataDisp shows entries only below UsrCount, so with a count
        ' of 0 it hides every row without clearing the arrays.
        UsrCount = 0
        ModUsrData()
    End Sub

    '閉じるメニューをクリック
    Private Sub Sys601Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys601Menu08.Click
        Me.Dispose()
    End Sub

    'ラベルに表示（画面更新）
    Private Sub UsrDataReDisp()
        ' Redraws from the current first record so that the clamping in UsrDataDisp is applied
        ' again after the count changes.
        UsrDataDisp(UsrDataStart)
    End Sub

    'ラベルに表示
    Private Sub UsrDataDisp(ByVal StartN As Integer)
        Dim r As Integer
        Dim c As Integer
        Dim id As Integer
        Dim bc As Color

        ' The start is clamped so that the last page is full. For example, with 10 rows and 25
        ' users, a start of 20 becomes 16, showing records 16 to 25. A negative result from a
        ' short list is then raised to 1.
        If StartN + UserDataNmax > UsrCount Then StartN = UsrCount - UserDataNmax + 1
        If StartN < 1 Then StartN = 1
        ' The clamped start is saved because the scroll handler and UsrScrollCheck step from this
        ' value.
        UsrDataStart = StartN
        For r = 1 To UserDataNmax
            ' Turns the 1-based row and 1-based start into a zero-based array index: row 1 with
            ' start 16 reads entry 15.
            id = r - 1 + StartN - 1
            ' Once the data runs out, this row and every row below it are hidden, and the loop
            ' stops.
            If id >= UsrCount Then
                For c = r To UserDataNmax
                    LblDl(c).Visible = False
                    LblCd(c).Visible = False
                    LblNm(c).Visible = False
                    LblCl(c).Visible = False
                    LblBk(c).Visible = False
                Next
                Exit For
            End If
            ' The stripe colour comes from the record index, not the row, so each record keeps its
            ' colour as the list scrolls.
            bc = LblBkClr(id Mod 2)
            LblCd(r).BackColor = bc
            LblNm(r).BackColor = bc
            LblCl(r).BackColor = bc

            LblDl(r).Tag = (r - 1).ToString
            LblCd(r).Text = UsrCode(id)
            LblNm(r).Text = UsrNmae(id)
            LblCl(r).Text = UsrClss(id)

            LblDl(r).Visible = True
            LblCd(r).Visible = True
            LblNm(r).Visible = True
            LblCl(r).Visible = True
            LblBk(r).Visible = True
        Next
    End Sub

    'スクロールバーの設定
    Private Sub UsrScrollCheck()
        ' A list that fits in the visible rows needs no scrollbar.
        If UsrCount <= UserDataNmax Then
            VScrollBarUserData.Visible = False
        Else
            VScrollBarUserData.Visible = True
            VScrollBarUserData.Value = UsrDataStart
            VScrollBarUserData.Minimum = 0
            ' The range runs from 0 to UsrCount - 1 and the large step equals the number of
            ' visible rows, so the thumb covers one page of records.
            VScrollBarUserData.Maximum = UsrCount - 1
            VScrollBarUserData.SmallChange = 1
            VScrollBarUserData.LargeChange = UserDataNmax
        End If
    End Sub

    'スクロールバーが移動したとき
    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBarUserData.Scroll
        Dim sno As Integer
        Select Case e.Type
            ' The page and line steps move relative to the saved start. UsrDataDisp clamps
            ' out-of-range results, so stepping past either end just stops at the first or last
            ' page.
            Case ScrollEventType.LargeDecrement
                UsrDataDisp(UsrDataStart - UserDataNmax)
            Case ScrollEventType.LargeIncrement
                UsrDataDisp(UsrDataStart + UserDataNmax)
            Case ScrollEventType.SmallDecrement
                UsrDataDisp(UsrDataStart - 1)
            Case ScrollEventType.SmallIncrement
                UsrDataDisp(UsrDataStart + 1)
            Case ScrollEventType.ThumbPosition
                ' Scales the thumb value to a 1-based record number. With 25 users, Maximum 24 and
                ' Value 12, 25*12/24 = 12.5, CInt rounds half to even to 12, and adding 1 gives a
                ' start of 13.
                sno = CInt((UsrCount * VScrollBarUserData.Value) / (VScrollBarUserData.Maximum - VScrollBarUserData.Minimum)) + 1
                UsrDataDisp(sno)
            ' Scroll types not listed here, such as ThumbTrack, change nothing, so a drag updates
            ' the rows only when the thumb is released.
            Case ScrollEventType.EndScroll
                Exit Sub
        End Select
    End Sub

    'SQLのワード（文章）を追加
    Private Sub WhAdd(ByRef wh As String, ByRef Cn As String)
        ' The first condition starts the clause with WHERE, and each later one is joined with AND.
        If wh.Length < 1 Then
            wh = "WHERE " + Cn
        Else
            wh = wh + " AND " + Cn
        End If
    End Sub

    'SQLのワード（文章）をユーザーデータエリアの内容から生成
    Private Function MakeWh() As String
        Dim rt As String
        Dim DayS01 As Date
        Dim DayS02 As Date
        Dim DayE01 As Date
        Dim DayE02 As Date

        DayS01 = UsrMakeDayS.GetDateMin()
        DayE01 = UsrMakeDayE.GetDateMax()
        DayS02 = UsrModDayS.GetDateMin()
        DayE02 = UsrModDayE.GetDateMax()

        rt = ""
        ' This condition is always added first, so the returned clause always starts with WHERE
        ' and callers can append it directly to the SELECT.
        Call WhAdd(rt, "m22_validflg=0")

        If UsrCodeInMin.Text.Length > 0 Then
            ' Typed codes are normalised to at most 20 characters, and single quotes are doubled
            ' so the text stays inside the SQL string literal.
            Call WhAdd(rt, "m22_code >= '" & CvIMEv1.StrChkUserCode(UsrCodeInMin.Text, 20).Replace("'", "''") & "'")
        End If
        If UsrCodeInMax.Text.Length > 0 Then
            Call WhAdd(rt, "m22_code <= '" & CvIMEv1.StrChkUserCode(UsrCodeInMax.Text, 20).Replace("'", "''") & "'")
        End If
        ' Index 0 of each combo means no filter. Other indexes select the matching code from the
        ' parallel code arrays.
        If CmbUsrGrp.SelectedIndex > 0 Then
            Call WhAdd(rt, "m22_m14_code = " & UsrGrpCd(CmbUsrGrp.SelectedIndex).ToString)
        End If
        If CmbUsrGrd.SelectedIndex > 0 Then
            Call WhAdd(rt, "m22_m01_code = " & UsrGrdCd(CmbUsrGrd.SelectedIndex).ToString)
        End If
        If CmbUsrCls.SelectedIndex > 0 Then
            Call WhAdd(rt, "m22_m02_code = " & UsrClssCd(CmbUsrCls.SelectedIndex).ToString)
        End If
        If TxtUsrBan.Text.Length > 0 Then
            Call WhAdd(rt, "m22_number = " & CvIMEv1.Cnv_Number(TxtUsrBan.Text))
        End If
        ' A date condition is added only when the chosen date narrows the range past the default
        ' limits, so untouched date fields add nothing to the query.
        If DataMinConst1 < DayS01 Then
            Call WhAdd(rt, "m22_instime>'" + DayS01.ToString("yyyy/MM/dd 00:00:00") + "'")
        End If
        If DataMaxConst1 > DayE01 Then
            Call WhAdd(rt, "m22_instime<'" + DayE01.ToString("yyyy/MM/dd 00:00:00") + "'")
        End If
        If DataMinConst1 < DayS02 Then
            Call WhAdd(rt, "m22_updtime>'" + DayS02.ToString("yyyy/MM/dd 00:00:00") + "'")
        End If
        If DataMaxConst1 > DayE02 Then
            Call WhAdd(rt, "m22_updtime<'" + DayE02.ToString("yyyy/MM/dd 00:00:00") + "'")
        End If
        ' Unless this box is checked, only rows whose m22_graduationflg is 0 are included.
        If cb_m22_graduationflg1.Checked = False Then
            Call WhAdd(rt, "m22_graduationflg=0")
        End If

        Return rt
    End Function

    ' m22_userのデータをリストに追加(Wh=Where句,md=Add/Del) 
    Private Sub UsrAddList_Where(ByVal Wh As String, ByVal md As String)
        Dim ad As String
        Dim cl1 As String
        Dim rn As Integer
        Dim r As Boolean
        Dim n As Integer
        Dim gr As String
        Dim cn As Integer
        Dim Dr As SqlDataReader
        Dim sn As String

        Dim cn2 As New SqlConnection(DB_Sql_Cons)
        cn2.Open()
        Try

        ' Inner joins to the grade and class tables mean a user without matching grade and class
        ' rows is never returned. The column order here fixes the ordinals read below.
        sn = "SELECT m22_code,m22_name,m22_namey,m22_m01_code,m01_name,m22_m02_code,m02_name,m22_number FROM m22_user" & _
                    " JOIN m01_grade ON m01_code=m22_m01_code JOIN m02_class ON m02_code=m22_m02_code " & Wh

        Dim cm2 As New SqlCommand(sn, cn2)

        Dr = cm2.ExecuteReader

        rn = 0
        r = False
        While Dr.Read
            rn += 1
            If md = "Add" Then
                ' Ordinals 3, 5 and 7 are the grade code, class code and number, read as 16-bit
                ' integers.
                n = Dr.GetSqlInt16(3).Value
                ' Trimming then appending the suffix leaves exactly one: both "3年" and "3" become
                ' "3年", and the class name gets "組" the same way.
                gr = Dr.GetSqlString(4).Value.TrimEnd("年"c) + "年"
                cn = Dr.GetSqlInt16(5).Value
                cl1 = Dr.GetSqlString(6).Value.TrimEnd("組"c) + "組"
                ' Builds the grade, class and number text, e.g. "3年" + "2組" + "15" + "番".
                ad = gr + cl1 + Dr.GetSqlInt16(7).ToString + "番"
                ' The Boolean results of UsrAdd and UsrDel are not used here.
                If UsrAdd(Dr.GetSqlString(0).Value, Dr.GetSqlString(1).Value, ad, Dr.GetSqlString(2).Value, gr, cl1, n, cn, Dr.GetSqlInt16(7).Value) Then
                End If
            Else
                If UsrDel(Dr.GetSqlString(0).Value) Then
                End If
            End If
        End While
        Dr.Close()
        Finally
        ' The connection is closed in Finally, so it is released even when the query or a row read
        ' throws.
        cn2.Close()
        cn2.Dispose()
        End Try
    End Sub

    '利用者コードによる追加
    Private Sub UsrAddlist_Code(ByVal Cd As String)
        ' Adds a single user by exact code, using the same normalising and quote doubling as the
        ' code range filter, then refreshes the grid.
        Call UsrAddList_Where("WHERE m22_code='" & CvIMEv1.StrChkUserCode(Cd, 20).Replace("'", "''") & "'", "Add")
        ModUsrData()
    End Sub

    '利用者コードフィールドからの追加
    Private Sub UsrCodeInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UsrCodeInput.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter adds the typed code, then the field is emptied and refocused so the next code
            ' can be entered right away.
            UsrAddlist_Code(UsrCodeInput.Text)
            e.Handled = True
            UsrCodeInput.Text = ""
            UsrCodeInput.Focus()
        End If
    End Sub

    'カード画像ファイルを印刷サイズで表示
    Private Sub DispLabelImage()
        Dim rp As Image = Nothing
        Dim bmp2 As Image

        Try
            ' Reading the bytes into a memory stream, rather than opening the image from its path,
            ' leaves the file on disk unlocked.
            rp = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(m13_default2)))

            'コールバックメソッドの作成
            Dim myCallBack As _
                New System.Drawing.Image.GetThumbnailImageAbort( _
                AddressOf GetThumbnailImageAbort)
            ' The image is scaled to the preview box's size, and the original is disposed in
            ' Finally.
            bmp2 = rp.GetThumbnailImage(ImgDt.Width, ImgDt.Height, _
                myCallBack, IntPtr.Zero)
            ' If anything above throws, the error is swallowed and the old background stays.
            ' GetCardBase relies on this to detect a failed load.
            ImgDt.BackgroundImage = bmp2
        Catch ex As Exception
        Finally
            If rp IsNot Nothing Then rp.Dispose()
        End Try
    End Sub

    Private Function GetThumbnailImageAbort() As Boolean
        ' GetThumbnailImage requires this callback; returning False means the thumbnail is never
        ' aborted.
        Return False
    End Function

    'ラベルの行選択コンボボックス設定
    Private Sub SetupSelect_CmTateNum(ByVal mx As Integer)
        Dim st() As String = {"１行目", "２行目", "３行目", "４行目", "５行目", "６行目", "７行目", "８行目", "９行目"}
        CmTateNum.Items.Clear()
        ' Keeps only the first mx entries when mx is between 1 and 8. For example, mx = 4 leaves
        ' rows 1 to 4. Any other value keeps all nine.
        If 0 < mx And mx < st.Length Then
            ReDim Preserve st(mx - 1)
        End If
        CmTateNum.Items.AddRange(st)
        ' Selects the first choice, which the print routines read as the starting row of the first
        ' page.
        CmTateNum.SelectedIndex = 0
    End Sub

    'ラベルの列選択コンボボックス設定
    Private Sub SetupSelect_CmYokoNum(ByVal mx As Integer)
        Dim sty() As String = {"１列目", "２列目", "３列目", "４列目", "５列目", "６列目", "７列目", "８列目", "９列目"}
        CmYokoNum.Items.Clear()
        If 0 < mx And mx < sty.Length Then
            ReDim Preserve sty(mx - 1)
        End If
        CmYokoNum.Items.AddRange(sty)
        CmYokoNum.SelectedIndex = 0
    End Sub

    'ラジオボタンが変更された
    Private Sub RdBt_UsrCard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdBt_UsrCard.CheckedChanged
        ' The radios are checked in order: label mode, then card mode, and otherwise the third
        ' mode. Each sets which controls are visible, the stored margins shown in the margin
        ' fields, and the size of the grid-position choices.
        If RdBt_UsrLabel.Checked Then
            CbSchool.Visible = False
            LbCardBase.Visible = False
            BtCardBase.Visible = False
            BtSaveCard.Visible = False
            PrntLabel.Visible = False
            ' Stored margins are divided by UserDataNmaxW for display. The print routines parse
            ' these text fields back with Print_Margin_Val.
            PrnLftmargin.Text = (m13_lftmargin07 / UserDataNmaxW).ToString()
            PrnTopmargin.Text = (m13_topmargin07 / UserDataNmaxW).ToString()
            BtSaveSpace.Visible = False
            Call SetupSelect_CmTateNum(LabelTateMaxC)
            Call SetupSelect_CmYokoNum(LabelYokoMaxC)

        ElseIf RdBt_UsrCard.Checked Then
            CbSchool.Visible = True
            LbCardBase.Visible = True
            ' The save button appears only when the card background differs from its original
            ' path.
            If m13_default2_org = m13_default2 Then
                BtSaveCard.Visible = False
            Else
                BtSaveCard.Visible = True
            End If
            BtCardBase.Visible = True
            PrntLabel.Visible = True
            PrnLftmargin.Text = (m13_lftmargin08 / UserDataNmaxW).ToString()
            PrnTopmargin.Text = (m13_topmargin08 / UserDataNmaxW).ToString()
            BtSaveSpace.Visible = False
            Call SetupSelect_CmTateNum(CardTateMaxC)
            Call SetupSelect_CmYokoNum(CardYokoMaxC)

        Else
            CbSchool.Visible = False
            LbCardBase.Visible = False
            BtCardBase.Visible = False
            BtSaveCard.Visible = False
            PrntLabel.Visible = False
            PrnLftmargin.Text = (m13_lftmargin10 / UserDataNmaxW).ToString()
            PrnTopmargin.Text = (m13_topmargin10 / UserDataNmaxW).ToString()
            BtSaveSpace.Visible = False
            Call SetupSelect_CmTateNum(SheetTateMaxC)
            Call SetupSelect_CmYokoNum(SheetYokoMaxC)
        End If
    End Sub

    'カード台紙の読み込み
    Private Sub GetCardBase()
        Dim frm As CvSelectFile

        Dim c As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        frm = New CvSelectFile("カード枠選択", Me.BackColor, GetFrameDataPath_003(), "画像をダブルクリックして選んでください。")
        frm.ShowDialog()
        If frm.SelectName.Length > 0 Then
            ' The old path and image are kept so a failed load can be undone.
            Dim prevPath As String = m13_default2
            Dim prevImg As Image = ImgDt.BackgroundImage
            m13_default2 = frm.SelecPath & frm.SelectName
            DispLabelImage()
            ' DispLabelImage changes the background only on success, so an unchanged image means
            ' the new file could not be read. The old path is restored and a message is shown.
            If ImgDt.BackgroundImage Is prevImg Then
                m13_default2 = prevPath
                MsgBox("画像ファイルを読み込めませんでした。")
            End If
        End If
        frm.Dispose()

    End Sub

    '台紙読み込みボタン
    Private Sub BtCardBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCardBase.Click
        Call GetCardBase()
        ' Runs after any selection or restore, so the save button reflects whether the background
        ' really changed.
        If m13_default2_org = m13_default2 Then
            BtSaveCard.Visible = False
        Else
            BtSaveCard.Visible = True
        End If
    End Sub

    'カード印刷
    Private Sub PrintCard(ByVal Np As Boolean)
        Dim wrk As String
        Dim frm As Image = Nothing
        Dim np1 As Boolean
        Dim c As Cursor
        Dim p1 As String = ""
        Dim sn As Integer
        Dim fm1 As Image
        Dim mr As Integer = 0
        Dim mt As Integer = 0
        Dim bh1 As Integer
        Dim bw1 As Integer
        Dim p3 As String = ""
        Dim p4 As String = ""

        bh1 = 1
        bw1 = 1
        c = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Try
            ' Margins are parsed from the text fields, so any edits the user made there are used.
            mr = JboxV5R2_Lib.Print_Margin_Val(PrnLftmargin.Text)
            mt = JboxV5R2_Lib.Print_Margin_Val(PrnTopmargin.Text)

            bh1 = 1
            bw1 = 1
            np1 = True
            wrk = m13_default2

            ' The background frame is optional: if the path is empty or the file is missing, the
            ' cards print without it.
            If wrk.Length > 0 AndAlso System.IO.File.Exists(wrk) Then
                frm = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(wrk)))
            End If
            XlsReportCtrlWrk.FileName = XlsCardFileName
            XlsReportCtrlWrk.Start.File()
            XlsReportCtrlWrk.Option.ExcelMode = False
            ' Begins the report from the card template sheet, with the parsed margins as page
            ' attributes.
            XlsReportCtrlWrk.Page.Begin("list380", "1")
            XlsReportCtrlWrk.Page.Attr.Margin(mr, 0, mt, 0, 0, 0)
            For sn = 0 To UsrCount - 1
                If np1 Then
                    XlsReportCtrlWrk.Page.Start(1, 95) 'サイズ ,　縦サイズ
                    np1 = False
                    If sn = 0 Then
                        ' Only the first page starts at the grid position chosen in the combo
                        ' boxes. Every later page starts at column 1, row 1.
                        bh1 = CmTateNum.SelectedIndex + 1
                        bw1 = CmYokoNum.SelectedIndex + 1
                    End If
                End If
                If Not frm Is Nothing Then
                    ' Each card uses a block 22 cells wide and 19 tall, so a position moves the
                    ' named template cells by that step. Column 2, row 3 moves them by 22 and 38.
                    XlsReportCtrlWrk.Cell("**img", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.Draw(frm, 0.0, 0.0, 90.8, 54.5)
                End If

                ' Makes two values from the user code: p1 is printed as the user number and p3 is
                ' encoded in the barcode.
                JboxV5R2_Lib.MakeUserCheckDigit(UsrCode(sn), p1, p3, m13_userflg02, m13_userflg03)
                BarCodeCtrl1.Value = p3
                fm1 = BarCodeCtrl1.GetMetafile
                XlsReportCtrlWrk.Cell("**BarCode", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.Draw(fm1, 0.0, 0.1, 38.5, 11.5)
                XlsReportCtrlWrk.Cell("**利用者番号", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.TextRect(0, 0, 38.5, 5.75, 22, 1, 0, True)
                XlsReportCtrlWrk.Cell("**利用者番号", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.TextOut2(p1)
                If CbName.Checked Then
                    XlsReportCtrlWrk.Cell("**利用者名", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.TextRect(0, 0, 38.5, 5.75, 21, 1, 0, True)
                    XlsReportCtrlWrk.Cell("**利用者名", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.TextOut2(UsrNmae(sn))
                End If
                If CbKana.Checked Then
                    XlsReportCtrlWrk.Cell("**利用者名よみ", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.TextRect(0, 0, 38.5, 5.75, 21, 1, 0, True)
                    XlsReportCtrlWrk.Cell("**利用者名よみ", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.TextOut2(UsrYomi(sn))
                End If
                If CbSchool.Checked Then
                    XlsReportCtrlWrk.Cell("**学校名", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.TextRect(0, 0, 74.8 + 2.2, 5.75, 22, 1, 0, True)
                    XlsReportCtrlWrk.Cell("**学校名", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.TextOut2(m13_libname)
                End If
                ' The grade, class and number line prints only while its sample control is
                ' visible. It joins whichever of the three parts are checked.
                If SmpCbGrClNm.Visible Then
                    p4 = ""
                    If CbGrade.Checked Then p4 = p4 + UsrGrad(sn)
                    If CbClass.Checked Then p4 = p4 + UsrCls2(sn)
                    If CbNum.Checked Then p4 = p4 + UsrNumb(sn).ToString() + "番"
                    XlsReportCtrlWrk.Cell("**年組番", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.TextRect(0, 0, 38.5, 5.75, 21, 1, 0, True)
                    XlsReportCtrlWrk.Cell("**年組番", (bw1 - 1) * 22, (bh1 - 1) * 19).Canvas.TextOut2(p4)
                End If

                If Np Then
                    If sn < UsrCount - 1 Then
                        ' In split mode, a change of grade or class from this user to the next
                        ' starts a new page at the top-left position.
                        If UsrGrad(sn) <> UsrGrad(sn + 1) Or UsrCls2(sn) <> UsrCls2(sn + 1) Then
                            bw1 = 1
                            bh1 = 1
                            XlsReportCtrlWrk.Page.Next(True)
                            np1 = True
                        End If
                    End If
                End If

                ' After the last user, or right after a forced page break, the position is not
                ' advanced. Otherwise it moves one column right, wraps to the next row after
                ' CardYokoMaxC, and starts a new page after CardTateMaxC rows.
                If np1 = False And sn < UsrCount - 1 Then
                    bw1 += 1
                    If bw1 > CardYokoMaxC Then
                        bw1 = 1
                        bh1 += 1
                        If bh1 > CardTateMaxC Then
                            bh1 = 1
                            XlsReportCtrlWrk.Page.Next(True)
                            np1 = True
                        End If
                    End If
                End If
            Next sn
            XlsReportCtrlWrk.Page.End()
            XlsReportCtrlWrk.Option.ViewCaption = "利用者カード"
            ' Shows the finished report as a preview. Any exception in the build only shows the
            ' error message.
            XlsReportCtrlWrk.Out.PreView()

        Catch ex As Exception
            MsgBox("印刷でエラーが発生しました。")
        End Try

        ' The frame image is disposed whether printing succeeded or not, and the cursor saved at
        ' the start is restored.
        If frm IsNot Nothing Then frm.Dispose()
        Cursor.Current = c
    End Sub

    '利用者ラベル印刷
    Private Sub PrintLabel(ByVal Np As Boolean)
        Dim np1 As Boolean
        Dim c As Cursor
        Dim p4 As String
        Dim sn As Integer
        Dim fm1 As Image
        Dim mr As Integer = 0
        Dim mt As Integer = 0
        Dim bh1 As Integer
        Dim bw1 As Integer
        Dim p3 As String = ""
        Dim p2 As String = ""
        Dim n16 As Integer

        bh1 = 1
        bw1 = 1
        n16 = 0
        c = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Try
            mr = JboxV5R2_Lib.Print_Margin_Val(PrnLftmargin.Text)
            mt = JboxV5R2_Lib.Print_Margin_Val(PrnTopmargin.Text)
            ' n16 moves the name and reading lines up one row when CbType2 is checked. Checking
            ' any of grade, class or number resets it to 0, so the shift applies only when no
            ' grade line is printed.
            If CbType2.Checked Then
                n16 = -1
            End If
            If CbGrade.Checked Or CbClass.Checked Or CbNum.Checked Then
                n16 = 0
            End If
            bh1 = 1
            bw1 = 1
            np1 = True
            XlsReportCtrlWrk.FileName = XlsLabelFileName
            XlsReportCtrlWrk.Start.File()
            XlsReportCtrlWrk.Option.ExcelMode = False
            XlsReportCtrlWrk.Page.Begin("list390", "1")
            XlsReportCtrlWrk.Page.Attr.Margin(mr, 0, mt, 0, 0, 0)
            For sn = 0 To UsrCount - 1
                If np1 Then
                    ' Begins each page of the label template. As in PrintCard, the combo-box start
                    ' position applies only to the first page.
                    XlsReportCtrlWrk.Page.Start(1, 78)
                    np1 = False
                    If sn = 0 Then
                        bh1 = CmTateNum.SelectedIndex + 1
                        bw1 = CmYokoNum.SelectedIndex + 1
                    End If
                End If

                ''○ラベルバーコード
                JboxV5R2_Lib.MakeUserCheckDigit(UsrCode(sn), p2, p3, m13_userflg02, m13_userflg03)
                BarCodeCtrl1.Value = p3
                fm1 = BarCodeCtrl1.GetMetafile
                ' Labels use blocks 4 cells wide and 8 tall. Column 3, row 2 moves the named cells
                ' by 8 and 8.
                XlsReportCtrlWrk.Cell("**BarCode", (bw1 - 1) * 4, (bh1 - 1) * 8).Canvas.Draw(fm1, 0.0, 2.0, 45.5, 5.3)
                XlsReportCtrlWrk.Cell("**利用者番号", (bw1 - 1) * 4, (bh1 - 1) * 8).Canvas.TextRect(0, 0, 38.5, 5.75, 22, 1, 0, True)
                XlsReportCtrlWrk.Cell("**利用者番号", (bw1 - 1) * 4, (bh1 - 1) * 8).Canvas.TextOut2(p2)

                If CbName.Checked Then
                    ' The name row adds n16, so with the shift active row 2 uses cell row 7
                    ' instead of 8.
                    XlsReportCtrlWrk.Cell("**利用者名", (bw1 - 1) * 4, (bh1 - 1) * 8 + n16).Canvas.TextRect(0, 0, 38.5, 5.75, 22, 1, 0, True)
                    XlsReportCtrlWrk.Cell("**利用者名", (bw1 - 1) * 4, (bh1 - 1) * 8 + n16).Canvas.TextOut2(UsrNmae(sn))
                End If
                If CbKana.Checked Then
                    XlsReportCtrlWrk.Cell("**利用者名よみ", (bw1 - 1) * 4, (bh1 - 1) * 8 + n16).Canvas.TextRect(0, 0, 38.5, 5.75, 22, 1, 0, True)
                    XlsReportCtrlWrk.Cell("**利用者名よみ", (bw1 - 1) * 4, (bh1 - 1) * 8 + n16).Canvas.TextOut2(UsrYomi(sn))
                End If
                p4 = ""
                If CbGrade.Checked Then p4 += UsrGrad(sn)
                If CbClass.Checked Then p4 += UsrCls2(sn)
                If CbNum.Checked Then p4 += UsrNumb(sn).ToString() + "番"
                ' The grade, class and number cell is written only when at least one part was
                ' checked.
                If p4.Length > 0 Then
                    XlsReportCtrlWrk.Cell("**年組番", (bw1 - 1) * 4, (bh1 - 1) * 8).Canvas.TextRect(0, 0, 38.5, 5.75, 22, 1, 0, True)
                    XlsReportCtrlWrk.Cell("**年組番", (bw1 - 1) * 4, (bh1 - 1) * 8).Canvas.TextOut2(p4)
                End If
                ' Page breaks follow the same rules as PrintCard, but the grid wraps at
                ' LabelYokoMaxC columns and LabelTateMaxC rows.
                If Np Then
                    If sn < UsrCount - 1 Then
                        If UsrGrad(sn) <> UsrGrad(sn + 1) Or UsrCls2(sn) <> UsrCls2(sn + 1) Then
                            bw1 = 1
                            bh1 = 1
                            XlsReportCtrlWrk.Page.Next(True)
                            np1 = True
                        End If
                    End If
                End If
                If np1 = False And sn < UsrCount - 1 Then
                    bw1 += 1
                    If bw1 > LabelYokoMaxC Then
                        bw1 = 1
                        bh1 += 1
                        If bh1 > LabelTateMaxC Then
                            bh1 = 1
                            XlsReportCtrlWrk.Page.Next(True)
                            np1 = True
                        End If
                    End If
                End If
            Next sn
            XlsReportCtrlWrk.Page.End()
            XlsReportCtrlWrk.Option.ViewCaption = "利用者シート"
            XlsReportCtrlWrk.Out.PreView()
        Catch ex As Exception
            MsgBox("印刷でエラーが発生しました。")
        End Try
        Cursor.Current = c
    End Sub

End Class
