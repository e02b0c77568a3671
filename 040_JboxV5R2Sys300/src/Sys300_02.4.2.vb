' Lets the user pick a text or TSV import file, reads it whole into rd_buf, and previews imported
' rows in a fixed grid of label lines that scrolls over either all rows or only rows with errors.
' Rows live in shared parallel arrays indexed by row number: d_ arrays hold display text, c_
' arrays hold a per-field error code where 0 means no error, and v_ arrays hold converted values.
' e_LineNo maps each position in the error list to its row number. The DataConvCheck_ functions
' wrap DtCnvChck_ validators and raise a line error count and a field error flag that the caller
' passes by reference. KSNO codes are checked for format and, depending on the chosen mode,
' against the j23_book1 table and the rows already held in memory.
Option Strict Off
Option Explicit On

Imports JboxV5R2_Const
Imports JboxV5R2_Lib


Partial Public Class Sys300_02
	Inherits System.Windows.Forms.UserControl


    '閉じるボタンイベント
    Private Sub Sys302Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys302Menu08.Click
        ' The handler does nothing but dispose, so no confirmation runs before the screen goes
        ' away.
        Me.Dispose()
    End Sub
    'F12キーで閉じる
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' keyData carries modifier flags along with the key code, so only a bare F12 matches here;
        ' Ctrl+F12 or Shift+F12 fall through to the base handler.
        If (keyData = Keys.F12) Then ' 閉じる
            Me.Dispose()
            ' Returning True marks the key as handled, so it is not passed on to the base class
            ' once the control has been disposed.
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' The chosen full path goes to ReadFileName.Text, which ReadAllFile later opens, and the bare
    ''' file name goes to TagFileName.
    ''' </summary>
    Private Sub SelDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelDir.Click
        Dim CMM As New System.Windows.Forms.OpenFileDialog()
        ' The whole control stays disabled until the selection is finished and is re-enabled at
        ' the end.
        Me.Enabled = False

        ' The result counters are reset to their bare captions as soon as a selection starts, even
        ' if the dialog is then cancelled.
        l_res_all.Text = "全件数："
        l_res_err.Text = "エラー件数："

        '存在しないファイルの名前が指定されたとき警告を表示する
        'デフォルトでTrue
        CMM.CheckFileExists = True
        '存在しないパスが指定されたとき警告を表示する
        'デフォルトでTrue
        CMM.CheckPathExists = True

        CMM.InitialDirectory = GetUserDataPath()
        CMM.Filter = "テキスト形式一括取込ファイル (*.txt)|*.txt|ＴＳＶ形式一括取込ファイル (*.tsv)|*.tsv"

        ' FilterIndex is 1-based, so 1 preselects the *.txt entry of the two-entry filter.
        CMM.FilterIndex = 1
        CMM.Title = "読み込む一括取込データを選んで下さい。"

        ' On Cancel, the previous ReadFileName and TagFileName are left as they were.
        If CMM.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'OKボタンがクリックされたとき、選択されたファイル名を表示する
            ReadFileName.Text = CMM.FileName
            TagFileName = System.IO.Path.GetFileName(CMM.FileName)
        End If

        CMM.Dispose()

        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Converts a position in the error list to its row number through e_LineNo. For example, if
    ''' e_LineNo(3) is 17, passing 3 returns 17. LineNe must lie within the bounds of e_LineNo.
    ''' </summary>
    Private Function GetDataDispDa(ByVal LineNe As Integer) As Integer
        GetDataDispDa = e_LineNo(LineNe)
    End Function

    ''' <summary>
    ''' Does the reverse of GetDataDispDa: it searches the first DataCountNe entries of e_LineNo for
    ''' row LineN and returns that error-list position. For example, with e_LineNo(1..3) = 5, 9, 12,
    ''' row 9 returns 2.
    ''' </summary>
    Private Function GetDataDispDe(ByVal LineN As Integer) As Integer
        Dim i As Integer
        For i = 1 To DataCountNe
            If e_LineNo(i) = LineN Then
                GetDataDispDe = i
                Exit Function
            End If
        Next i
        ' A row with no error entry, including every row when DataCountNe is 0, falls back to
        ' position 1.
        GetDataDispDe = 1
    End Function

    ''' <summary>
    ''' Redraws the grid from the shared arrays, using the error-only view when cb_OnlyErrorDisp is
    ''' checked.
    ''' </summary>
    Private Sub DispDataList()
        If cb_OnlyErrorDisp.Checked Then
            DispDataList_err()
        Else
            DispDataList_all()
        End If
    End Sub

    Private Sub DispDataList_all()
        ' The bar ranges over 0..DataCountNa-1 with LargeChange equal to the page size, so its
        ' greatest reachable value is DataCountNa-DataListMax. With 25 rows and 10 lines that is
        ' 15, which shows rows 16 to 25. When every row fits on one page, the bar is disabled.
        If DataCountNa > DataListMax Then
            VScrBar1.Enabled = True
            VScrBar1.SmallChange = 1
            VScrBar1.LargeChange = DataListMax
            VScrBar1.Minimum = 0
            VScrBar1.Maximum = DataCountNa - 1
        Else
            VScrBar1.Enabled = False
        End If
        ' Drawing uses the current DataDispDa offset; the scroll bar's value is not read here.
        DataList_DispPage_all()
    End Sub
    Private Sub DispDataList_err()
        ' Uses the same range rule as DispDataList_all, but counted over error rows only.
        If DataCountNe > DataListMax Then
            VScrBar1.Enabled = True
            VScrBar1.SmallChange = 1
            VScrBar1.LargeChange = DataListMax
            VScrBar1.Minimum = 0
            VScrBar1.Maximum = DataCountNe - 1
        Else
            VScrBar1.Enabled = False
        End If
        DataList_DispPage_err()
    End Sub

    ''' <summary>
    ''' Blanks every cell of grid line i and gives the row-number cell its normal colour; used for
    ''' lines that have no row to show.
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Integer)
        lst_LineNo(i).Text = ""
        lst_LineNo(i).BackColor = l_LineNo_Color.BackColor

        DataList_Clear1_1(lst_m30_code(i))
        DataList_Clear1_1(lst_j23_bname(i))
        DataList_Clear1_1(lst_j23_nname(i))
        DataList_Clear1_1(lst_j23_cnote(i))
        DataList_Clear1_1(lst_m30_receiveday(i))
        DataList_Clear1_1(lst_m30_m04_code(i))
        DataList_Clear1_1(lst_m30_m03_code(i))
        DataList_Clear1_1(lst_m30_m05_code(i))
        DataList_Clear1_1(lst_m30_m31_code(i))
        DataList_Clear1_1(lst_j23_ksno_code(i))
        DataList_Clear1_1(lst_m30_stopflg(i))
        DataList_Clear1_1(lst_j23_bnamey(i))
        DataList_Clear1_1(lst_j23_ndc(i))
        DataList_Clear1_1(lst_m30_libmarc(i))
        DataList_Clear1_1(lst_m30_volmarc(i))
        DataList_Clear1_1(lst_j23_isbn13(i))
        DataList_Clear1_1(lst_m24_m25_name(i))
        DataList_Clear1_1(lst_m24_m25_namey(i))
        DataList_Clear1_1(lst_j23_pname(i))
        DataList_Clear1_1(lst_j23_pnamey(i))
        DataList_Clear1_1(lst_j23_pdate(i))
        DataList_Clear1_1(lst_j23_price(i))
        DataList_Clear1_1(lst_j23_size(i))
        DataList_Clear1_1(lst_j23_page(i))
        DataList_Clear1_1(lst_j23_note(i))
        DataList_Clear1_1(lst_j23_fnamey(i))
        DataList_Clear1_1(lst_j23_cnotey(i))
        DataList_Clear1_1(lst_j23_keyword(i))
        DataList_Clear1_1(lst_j23_keywordy(i))
        DataList_Clear1_1(lst_j23_m15_code(i))
        DataList_Clear1_1(lst_reserve1(i))
        DataList_Clear1_1(lst_reserve2(i))

    End Sub
    ''' <summary>
    ''' Resets one cell's text, tooltip and back colour to the no-error state; its font and fore
    ''' colour are left as they are.
    ''' </summary>
    Private Sub DataList_Clear1_1(ByRef lb As Label)
        lb.Text = ""
        lb.BackColor = l_m30_code_Color.BackColor
        TipWin.SetToolTip(lb, "")
    End Sub

    ''' <summary>
    ''' Fills the row-number cell with centred text, using the error colour for any nonzero ec.
    ''' </summary>
    Private Sub DataList_DispPage1LineNol(ByRef lb As Label, ByVal ec As Integer, ByVal tx As String)

        lb.Text = tx
        lb.TextAlign = ContentAlignment.MiddleCenter
        If ec = 0 Then
            lb.BackColor = l_LineNo_Color.BackColor
        Else
            lb.BackColor = l_LineNo_Color_Error.BackColor
        End If

    End Sub
    ''' <summary>
    ''' The management-code cell has three looks copied from the l_m30_code_Color labels: 0 is
    ''' normal, 1 is the Error1 style and any other value is the Error2 style.
    ''' DataConvCheck_m30_code sets 1 for a format failure and 2 when the DtCnvChck_Ism30codeNew
    ''' check fails.
    ''' </summary>
    Private Sub DataList_DispPage1_m30_code(ByRef lb As Label, ByVal ec As Integer, ByVal tx As String)

        lb.Text = tx
        lb.TextAlign = ContentAlignment.MiddleLeft
        If ec = 0 Then
            lb.BackColor = l_m30_code_Color.BackColor
            lb.Font = l_m30_code_Color.Font
            lb.ForeColor = l_m30_code_Color.ForeColor
        ElseIf ec = 1 Then
            lb.BackColor = l_m30_code_Color_Error1.BackColor
            lb.Font = l_m30_code_Color_Error1.Font
            lb.ForeColor = l_m30_code_Color_Error1.ForeColor
        Else
            lb.BackColor = l_m30_code_Color_Error2.BackColor
            lb.Font = l_m30_code_Color_Error2.Font
            lb.ForeColor = l_m30_code_Color_Error2.ForeColor
        End If
        ' The tooltip repeats the full text, so a value too wide for the label can still be read
        ' on hover.
        TipWin.SetToolTip(lb, lb.Text)
    End Sub
    ''' <summary>
    ''' In a generic cell, any nonzero ec gives only the Error1 back colour; unlike the code cell,
    ''' font and fore colour are not changed.
    ''' </summary>
    Private Sub DataList_DispPage1Label(ByRef lb As Label, ByVal ec As Integer, ByVal tx As String)

        lb.Text = tx
        lb.TextAlign = ContentAlignment.MiddleLeft
        If ec = 0 Then
            lb.BackColor = l_m30_code_Color.BackColor
        Else
            lb.BackColor = l_m30_code_Color_Error1.BackColor
        End If
        TipWin.SetToolTip(lb, lb.Text)

    End Sub

    ''' <summary>
    ''' Draws data row p (1-based) into grid line i, pairing each lst_ label with its c_ error code
    ''' and d_ display text. A p of 0, below 0 or beyond DataCountNa blanks the line instead, and
    ''' the error view relies on this by passing 0 for unused lines.
    ''' </summary>
    Private Sub DataList_DispPage1Labels(ByVal i As Integer, ByVal p As Integer)
        If 0 < p And p <= DataCountNa Then
            DataList_DispPage1LineNol(lst_LineNo(i), c_LineNo(p), d_LineNo(p))
            DataList_DispPage1_m30_code(lst_m30_code(i), c_m30_code(p), d_m30_code(p))
            DataList_DispPage1Label(lst_j23_bname(i), c_j23_bname(p), d_j23_bname(p))
            DataList_DispPage1Label(lst_j23_nname(i), c_j23_nname(p), d_j23_nname(p))
            DataList_DispPage1Label(lst_j23_cnote(i), c_j23_cnote(p), d_j23_cnote(p))
            DataList_DispPage1Label(lst_m30_receiveday(i), c_m30_receiveday(p), d_m30_receiveday(p))
            DataList_DispPage1Label(lst_m30_m04_code(i), c_m30_m04_code(p), d_m30_m04_code(p))
            DataList_DispPage1Label(lst_m30_m03_code(i), c_m30_m03_code(p), d_m30_m03_code(p))
            DataList_DispPage1Label(lst_m30_m05_code(i), c_m30_m05_code(p), d_m30_m05_code(p))
            DataList_DispPage1Label(lst_m30_m31_code(i), c_m30_m31_code(p), d_m30_m31_code(p))
            DataList_DispPage1Label(lst_j23_ksno_code(i), c_j23_ksno_code(p), d_j23_ksno_code(p))
            DataList_DispPage1Label(lst_j23_bnamey(i), c_j23_bnamey(p), d_j23_bnamey(p))
            DataList_DispPage1Label(lst_m30_stopflg(i), c_m30_stopflg(p), d_m30_stopflg(p))
            DataList_DispPage1Label(lst_j23_ndc(i), c_j23_ndc(p), d_j23_ndc(p))
            DataList_DispPage1Label(lst_m30_libmarc(i), c_m30_libmarc(p), d_m30_libmarc(p))
            DataList_DispPage1Label(lst_m30_volmarc(i), c_m30_volmarc(p), d_m30_volmarc(p))
            DataList_DispPage1Label(lst_j23_isbn13(i), c_j23_isbn13(p), d_j23_isbn13(p))
            DataList_DispPage1Label(lst_m24_m25_name(i), c_m24_m25_name(p), d_m24_m25_name(p))
            DataList_DispPage1Label(lst_m24_m25_namey(i), c_m24_m25_namey(p), d_m24_m25_namey(p))
            DataList_DispPage1Label(lst_j23_pname(i), c_j23_pname(p), d_j23_pname(p))
            DataList_DispPage1Label(lst_j23_pnamey(i), c_j23_pnamey(p), d_j23_pnamey(p))
            DataList_DispPage1Label(lst_j23_pdate(i), c_j23_pdate(p), d_j23_pdate(p))
            DataList_DispPage1Label(lst_j23_price(i), c_j23_price(p), d_j23_price(p))
            DataList_DispPage1Label(lst_j23_size(i), c_j23_size(p), d_j23_size(p))
            DataList_DispPage1Label(lst_j23_page(i), c_j23_page(p), d_j23_page(p))
            DataList_DispPage1Label(lst_j23_note(i), c_j23_note(p), d_j23_note(p))
            DataList_DispPage1Label(lst_j23_fnamey(i), c_j23_fnamey(p), d_j23_fnamey(p))
            DataList_DispPage1Label(lst_j23_cnotey(i), c_j23_cnotey(p), d_j23_cnotey(p))
            DataList_DispPage1Label(lst_j23_keyword(i), c_j23_keyword(p), d_j23_keyword(p))
            DataList_DispPage1Label(lst_j23_keywordy(i), c_j23_keywordy(p), d_j23_keywordy(p))
            DataList_DispPage1Label(lst_j23_m15_code(i), c_j23_m15_code(p), d_j23_m15_code(p))
            DataList_DispPage1Label(lst_reserve1(i), c_reserve1(p), d_reserve1(p))
            DataList_DispPage1Label(lst_reserve2(i), c_reserve2(p), d_reserve2(p))
        Else
            DataList_Clear1(i)
        End If
    End Sub
    ''' <summary>
    ''' Grid line i shows row DataDispDa + i, so DataDispDa is a zero-based offset. With offset 15
    ''' and 10 lines, the grid shows rows 16 to 25, and lines past DataCountNa are blanked.
    ''' </summary>
    Private Sub DataList_DispPage_all()
        Dim i As Integer
        For i = 1 To DataListMax
            DataList_DispPage1Labels(i, DataDispDa + i)
        Next i
    End Sub
    Private Sub DataList_DispPage_err()
        Dim i As Integer
        Dim j As Integer
        For i = 1 To DataListMax
            ' Lines past the number of error rows get row 0, which DataList_DispPage1Labels turns
            ' into a blank line.
            If i <= DataCountNe Then
                j = e_LineNo(DataDispDe + i)
            Else
                j = 0
            End If
            DataList_DispPage1Labels(i, j)
        Next i
    End Sub

    ''' <summary>
    ''' Reads the selected file whole into rd_buf, using the encoding named by rd_moji_code, and
    ''' returns True on success. An empty file name returns False with no message. Any exception
    ''' while opening or reading clears rd_buf, shows a message and returns False.
    ''' </summary>
    Private Function ReadAllFile() As Boolean
        Dim buf As String
        Dim enc As System.Text.Encoding

        ReadAllFile = False
        enc = System.Text.Encoding.GetEncoding(rd_moji_code)

        If ReadFileName.Text.Length = 0 Then
            Exit Function
        End If

        Try
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(ReadFileName.Text, enc)
            ' ReadToEnd loads the entire file as one string; no splitting into lines happens here.
            rd_buf = sr.ReadToEnd()
            sr.Close()
            ReadAllFile = True
        Catch ex As Exception
            rd_buf = ""
            MsgBox("ファイルが読み込めませんでした。", MsgBoxStyle.OkOnly, "一括取込")
        End Try
    End Function

    ''' <summary>
    ''' Resets row l of the shared arrays: d_ texts become empty, c_ error codes become 0,
    ''' v_j23_m15_code becomes 1 and the four v_m20 names become empty. l is accepted from 0 to
    ''' DataCountMax; any other value is ignored without notice.
    ''' </summary>
    Private Sub DataConv_Go_Clear1(ByVal l As Integer)
        If 0 <= l And l <= DataCountMax Then
            d_LineNo(l) = ""
            d_m30_code(l) = ""

            d_j23_bname(l) = ""
            d_j23_nname(l) = ""
            d_j23_cnote(l) = ""
            d_m30_receiveday(l) = ""
            d_m30_m04_code(l) = ""
            d_m30_m03_code(l) = ""
            d_m30_m05_code(l) = ""
            d_m30_m31_code(l) = ""
            d_j23_ksno_code(l) = ""
            d_j23_bnamey(l) = ""
            d_m30_stopflg(l) = ""
            d_j23_ndc(l) = ""
            d_m30_libmarc(l) = ""
            d_m30_volmarc(l) = ""
            d_j23_isbn13(l) = ""
            d_m24_m25_name(l) = ""
            d_m24_m25_namey(l) = ""
            d_j23_pname(l) = ""
            d_j23_pnamey(l) = ""
            d_j23_pdate(l) = ""
            d_j23_price(l) = ""
            d_j23_size(l) = ""
            d_j23_page(l) = ""
            d_j23_note(l) = ""
            d_j23_fnamey(l) = ""
            d_j23_cnotey(l) = ""
            d_j23_keyword(l) = ""
            d_j23_keywordy(l) = ""
            d_reserve1(l) = ""
            d_reserve2(l) = ""

            c_LineNo(l) = 0
            c_m30_code(l) = 0
            c_j23_bname(l) = 0
            c_j23_nname(l) = 0
            c_j23_cnote(l) = 0
            c_m30_receiveday(l) = 0
            c_m30_m04_code(l) = 0
            c_m30_m03_code(l) = 0
            c_m30_m05_code(l) = 0
            c_m30_m31_code(l) = 0
            c_j23_ksno_code(l) = 0
            c_j23_bnamey(l) = 0
            c_m30_stopflg(l) = 0
            c_j23_ndc(l) = 0
            c_m30_libmarc(l) = 0
            c_m30_volmarc(l) = 0
            c_j23_isbn13(l) = 0
            c_m24_m25_name(l) = 0
            c_m24_m25_namey(l) = 0
            c_j23_pname(l) = 0
            c_j23_pnamey(l) = 0
            c_j23_pdate(l) = 0
            c_j23_price(l) = 0
            c_j23_size(l) = 0
            c_j23_page(l) = 0
            c_j23_note(l) = 0
            c_j23_fnamey(l) = 0
            c_j23_cnotey(l) = 0
            c_j23_keyword(l) = 0
            c_j23_keywordy(l) = 0
            c_reserve1(l) = 0
            c_reserve2(l) = 0

            ' v_j23_m15_code starts at 1 rather than 0, and apart from the v_m20 names no other v_
            ' array is reset here.
            v_j23_m15_code(l) = 1
            c_j23_m15_code(l) = 0
            v_m20_name(l) = ""	'省略名称　漢字（ファイルにはない）
            v_m20_namey(l) = ""	'省略名称　かな（ファイルにはない）
            v_m20_namekey(l) = ""	'省略名称　漢字キー　
            v_m20_nameykey(l) = ""	'省略名称　かなキー　

        End If

    End Sub

    '――――  Convert_Go検査  ―――――――――
    '↓forの中で解決すること
    '↓forの前に解決しておくこと
    '－－－－ 受入年月日－－－－－－－－－－
    Private Function DataConvCheck_receiveday(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String) As Boolean
        ' Every DataConvCheck_ wrapper follows this shape. The DtCnvChck_ validator gets the raw
        ' text dat and writes through the ByRef d and v; on failure, both the line count l_err and
        ' the field flag f_err go up by one. Here cb_date_err_to_today is passed through as the
        ' validator's fourth argument.
        If DtCnvChck_IsDate(dat, d, v, cb_date_err_to_today.Checked) = True Then
            DataConvCheck_receiveday = True
        Else
            l_err = l_err + 1
            ' f_err is incremented rather than set; the grid draws every nonzero code the same way
            ' for these cells.
            f_err = f_err + 1
            DataConvCheck_receiveday = False
        End If
    End Function

    '－－－－ 資料コード－－－－－－－－－－
    Private Function DataConvCheck_m15_code(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer) As Boolean
        ' This is the same pattern with an Integer result in v.
        If DtCnvChck_Is_m15_code(dat, d, v) = True Then
            DataConvCheck_m15_code = True
        Else
            l_err = l_err + 1
            f_err = f_err + 1
            DataConvCheck_m15_code = False
        End If
    End Function

    '－－－－ 管理コード－－－－－－－－－－
    Private Function DataConvCheck_m30_code(ByRef SQL_Con As SqlClient.SqlConnection, ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String) As Boolean
        '※f_errが2の時は、新規登録不可。1の時はコードの形式エラー
        If DtCnvChck_Ism30code(dat, d, v, cb_m30_code_With_Digit.Checked) = False Then
            ' A format failure sets f_err to exactly 1 instead of adding to it, and the code cell
            ' then draws it in the Error1 style.
            l_err = l_err + 1
            f_err = 1
            DataConvCheck_m30_code = False
        ElseIf cb_m30_code_Check.Checked AndAlso DtCnvChck_Ism30codeNew(SQL_Con, v) = False Then
            l_err = l_err + 1
            ' A value of 2 selects the Error2 style in DataList_DispPage1_m30_code.
            f_err = 2
            DataConvCheck_m30_code = False
        Else
            DataConvCheck_m30_code = True
        End If
    End Function

    '－－－－ 書名・大人－－－－－－－－－－
    Private Function DataConvCheck_nameZ(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String, ByVal l As Integer) As Boolean
        ' The extra argument l is handed straight to DtCnvChck_nameZ.
        If DtCnvChck_nameZ(dat, d, v, l) = True Then
            DataConvCheck_nameZ = True
        Else
            l_err = l_err + 1
            f_err = f_err + 1
            DataConvCheck_nameZ = False
        End If
    End Function

    '－－－－ NDC－－－－－－－－－－
    Private Function DataConvCheck_NDC(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String) As Boolean
        ' The state of cb_NDC_err_delete is handed to the validator unchanged.
        If DtCnvChck_NDC(dat, d, v, cb_NDC_err_delete.Checked) = True Then
            DataConvCheck_NDC = True
        Else
            l_err = l_err + 1
            f_err = f_err + 1
            DataConvCheck_NDC = False
        End If
    End Function

    '－－－－ ISBN－－－－－－－－－－
    Private Function DataConvCheck_ISBN(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v13 As String, ByRef v10 As String) As Boolean
        ' The checkbox picks between two validator variants, _1 when checked and _2 otherwise.
        ' Both fill v13 and v10, and failures are counted the same way.
        If cb_ISBN_Check.Checked = True Then
            If DtCnvChck_ISBN_1(dat, d, v13, v10) = True Then
                DataConvCheck_ISBN = True
            Else
                l_err = l_err + 1
                f_err = f_err + 1
                DataConvCheck_ISBN = False
            End If
        Else
            If DtCnvChck_ISBN_2(dat, d, v13, v10) = True Then
                DataConvCheck_ISBN = True
            Else
                l_err = l_err + 1
                f_err = f_err + 1
                DataConvCheck_ISBN = False
            End If
        End If
    End Function

    '－－－－ 著者名・漢字－－－－－－－－－－
    Private Function DataConvCheck_writerK(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String, ByVal erc As Boolean) As Boolean
        ' Here erc comes from the caller and is passed through, instead of being read from a
        ' checkbox.
        If DtCnvChck_writerK(dat, d, v, erc) = True Then
            DataConvCheck_writerK = True
        Else
            l_err = l_err + 1
            f_err = f_err + 1
            DataConvCheck_writerK = False
        End If
    End Function

    '－－－－ 著者名・かな－－－－－－－－－－
    Private Function DataConvCheck_writerY(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String) As Boolean
        If DtCnvChck_writerY(dat, d, v) = True Then
            DataConvCheck_writerY = True
        Else
            l_err = l_err + 1
            f_err = f_err + 1
            DataConvCheck_writerY = False
        End If
    End Function

    '－－－－ 所蔵館 －－－－－－－－－－
    Private Function DataConvCheck_m05_code(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer) As Boolean
        ' cb_m05_code_Check chooses the _1 or the _2 validator; failure handling is the same in
        ' both branches.
        If cb_m05_code_Check.Checked = True Then
            '※制約チェック必要
            If DtCnvChck_m05_code_1(dat, d, v) = True Then
                DataConvCheck_m05_code = True
            Else
                l_err = l_err + 1
                f_err = f_err + 1
                DataConvCheck_m05_code = False
            End If
        Else
            '※制約なし
            If DtCnvChck_m05_code_2(dat, d, v) = True Then
                DataConvCheck_m05_code = True
            Else
                l_err = l_err + 1
                f_err = f_err + 1
                DataConvCheck_m05_code = False
            End If
        End If
    End Function

    '－－－－ 用紙形態 －－－－－－－－－－
    Private Function DataConvCheck_m04_code(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer) As Boolean
        ' cb_m04_code_Check picks the validator in the same way as the m05 wrapper.
        If cb_m04_code_Check.Checked = True Then
            '※制約チェック必要
            If DtCnvChck_m04_code_1(dat, d, v) = True Then
                DataConvCheck_m04_code = True
            Else
                l_err = l_err + 1
                f_err = f_err + 1
                DataConvCheck_m04_code = False
            End If
        Else
            '※制約なし
            If DtCnvChck_m04_code_2(dat, d, v) = True Then
                DataConvCheck_m04_code = True
            Else
                l_err = l_err + 1
                f_err = f_err + 1
                DataConvCheck_m04_code = False
            End If
        End If
    End Function

    '－－－－ 出版国 －－－－－－－－－－
    Private Function DataConvCheck_m03_code(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer) As Boolean
        ' cb_m03_code_Check picks the validator in the same way as the m05 wrapper.
        If cb_m03_code_Check.Checked = True Then
            '※制約チェック必要
            If DtCnvChck_m03_code_1(dat, d, v) = True Then
                DataConvCheck_m03_code = True
            Else
                l_err = l_err + 1
                f_err = f_err + 1
                DataConvCheck_m03_code = False
            End If
        Else
            '※制約なし
            If DtCnvChck_m03_code_2(dat, d, v) = True Then
                DataConvCheck_m03_code = True
            Else
                l_err = l_err + 1
                f_err = f_err + 1
                DataConvCheck_m03_code = False
            End If
        End If
    End Function


    '－－－－ 件名 －－－－－－－－－－
    Private Function DataConvCheck_KSNO(ByRef SQL_Con As SqlClient.SqlConnection, ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String, _
                                        ByVal v_m30_code As String, ByVal v_j23_bname As String) As Boolean
        Dim ChkK As Integer

        ' ChkK is the mode passed on to the KSNO validators. It is 1 by default and 2 or 3 from
        ' the radio buttons, with 3 winning if both are checked. In DtCnvChck_KSNO_NX8, 1 rejects
        ' a KSNO already in use, 2 rejects one used under another book name and 3 checks nothing.
        ChkK = 1
        If rb_KSNO_Only_Check2.Checked = True Then ChkK = 2
        If rb_KSNO_Only_Check3.Checked = True Then ChkK = 3

        ' The two checkboxes pick one of four validators: NN and ZZ both on gives _1, NN on only
        ' gives _2, ZZ on only gives _3 and both off gives _4. Each one receives the management
        ' code and book name for the duplicate checks.
        If cb_KSNO_NN_Check.Checked = True Then
            If cb_KSNO_ZZ_Check.Checked = True Then
                '件名：NN→そのまま　NX→NX共通件名に編集　ZZ→ZZして～にしてみる　ZZの所蔵・利用制限も「ZZ」にする
                If DtCnvChck_KSNO_1(SQL_Con, dat, d, v, v_m30_code, v_j23_bname, ChkK) = True Then
                    DataConvCheck_KSNO = True
                Else
                    l_err = l_err + 1
                    f_err = f_err + 1
                    DataConvCheck_KSNO = False
                End If
            Else
                '件名：NN→そのまま　NX→NX共通件名に編集　ZZ・数字・内容注釈と記号のみ→ブランク　それ以外のZZはZZして～にしてみる
                If DtCnvChck_KSNO_2(SQL_Con, dat, d, v, v_m30_code, v_j23_bname, ChkK) = True Then
                    DataConvCheck_KSNO = True
                Else
                    l_err = l_err + 1
                    f_err = f_err + 1
                    DataConvCheck_KSNO = False
                End If
            End If
        Else
            If cb_KSNO_ZZ_Check.Checked = True Then
                '件名：NX→NX共通件名に編集　ZZ→ZZして～にしてみる
                If DtCnvChck_KSNO_3(SQL_Con, dat, d, v, v_m30_code, v_j23_bname, ChkK) = True Then
                    DataConvCheck_KSNO = True
                Else
                    l_err = l_err + 1
                    f_err = f_err + 1
                    DataConvCheck_KSNO = False
                End If
            Else
                '件名：NX→NX共通件名に編集　ZZ・数字・内容注釈と記号のみ→ブランク　それ以外のZZはZZして～にしてみる
                If DtCnvChck_KSNO_4(SQL_Con, dat, d, v, v_m30_code, v_j23_bname, ChkK) = True Then
                    DataConvCheck_KSNO = True
                Else
                    l_err = l_err + 1
                    f_err = f_err + 1
                    DataConvCheck_KSNO = False
                End If
            End If
        End If
    End Function

    '－－－－ 状態 －－－－－－－－－－
    Private Function DataConvCheck_m30_stopflg(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer) As Boolean
        If DtCnvChck_m30_stopflg(dat, d, v) = True Then
            DataConvCheck_m30_stopflg = True
        Else
            l_err = l_err + 1
            f_err = f_err + 1
            DataConvCheck_m30_stopflg = False
        End If
    End Function

    '－－－－ 利用制限 －－－－－－－－－－
    'データコードの入力がない時の処理を追加
    Private Function DataConvCheck_m31_code(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer, ByRef v_m05 As Integer) As Boolean
        'データコードの入力がない時の処理を追加
        If IsDBNull(dat) Then
            dat = "不明"
        End If
        ' An absent or empty value is replaced with the same default before validation. The
        ' Nothing test must come before the Length test, which would throw on Nothing. Because dat
        ' is ByRef, the caller's string is replaced too.
        If IsNothing(dat) Then
            dat = "不明"
        End If
        If dat.Length = 0 Then
            dat = "不明"
        End If


        ' This choice is made by cb_m05_code_Check, the same checkbox DataConvCheck_m05_code uses;
        ' v_m05 is passed to the validator by reference as well.
        If cb_m05_code_Check.Checked = True Then
            '※制約チェック必要
            If DtCnvChck_m31_code_1(dat, d, v, v_m05) = True Then
                DataConvCheck_m31_code = True
            Else
                l_err = l_err + 1
                f_err = f_err + 1
                DataConvCheck_m31_code = False
            End If
        Else
            '※制約なし
            If DtCnvChck_m31_code_2(dat, d, v, v_m05) = True Then
                DataConvCheck_m31_code = True
            Else
                l_err = l_err + 1
                f_err = f_err + 1
                DataConvCheck_m31_code = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Classifies a KSNO by its first two characters after trimming: NN gives 1, NX gives 2 and ZZ
    ''' gives 3. Anything else, a shorter string or Nothing gives 0. For example, "  NX12" becomes
    ''' "NX12" and returns 2. Because ksno is ByRef, the caller's variable is left trimmed.
    ''' </summary>
    Private Function GetType_KSNO(ByRef ksno As String) As Integer
        Dim s As String
        If IsDBNull(ksno) = False And IsNothing(ksno) = False Then
            ksno = ksno.Trim
            s = Mid(ksno, 1, 2)
            If s = "NN" Then
                GetType_KSNO = 1
                Exit Function
            End If
            If s = "NX" Then
                GetType_KSNO = 2
                Exit Function
            End If
            If s = "ZZ" Then
                GetType_KSNO = 3
                Exit Function
            End If
        End If

        GetType_KSNO = 0
    End Function

    ''' <summary>
    ''' Returns True when the KSNO appears in any j23_book1 row or in v_j23_ksno_code for rows 1 to
    ''' DataCountNa-1. The database is asked first, and the in-memory rows are scanned only when its
    ''' count is zero. SQL_Con must already be open.
    ''' </summary>
    Private Function IsUsedKSNO(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ksno As String) As Boolean
        Dim sKensaku As String  '検索文字列
        Dim cmd As System.Data.SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim tc As Integer
        Dim i As Integer

        sKensaku = "SELECT COUNT(j23_code) FROM j23_book1 WHERE j23_ksno_code=@ksno"
        cmd = New SqlClient.SqlCommand(sKensaku, SQL_Con)   'SQL文格納
        ' A Nothing ksno is sent as an empty string rather than as a null parameter.
        cmd.Parameters.AddWithValue("@ksno", If(ksno, ""))
        dr = cmd.ExecuteReader()    'データリーダーに読込
        If dr.Read() Then
            ' COUNT with no GROUP BY always returns exactly one row, so the Else branch is only a
            ' fallback.
            tc = dr.GetSqlInt32(0).Value
        Else
            tc = 0
        End If
        ' The reader has to be closed before another command runs on the same connection, unless
        ' multiple active result sets are enabled.
        dr.Close()  'データリーダーを閉じる
        cmd.Dispose()   'コマンド開放
        If tc > 0 Then
            IsUsedKSNO = True
            Exit Function
        End If

        ' The scan stops at DataCountNa-1, so the entry at index DataCountNa is never compared.
        For i = 1 To DataCountNa - 1
            If v_j23_ksno_code(i) = ksno Then
                IsUsedKSNO = True
                Exit Function
            End If
        Next i

        IsUsedKSNO = False
    End Function

    ''' <summary>
    ''' Returns True only when the KSNO is already used under a different book name, so the order of
    ''' the checks matters. A database row with the same KSNO and name returns False first, and any
    ''' database row with the KSNO then returns True. Only when the database has neither are the
    ''' in-memory rows checked the same way. Example: if j23_book1 holds KSNO X with name A,
    ''' checking X with A gives False and X with B gives True.
    ''' </summary>
    Private Function IsUsedKSNO_OtherName(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ksno As String, ByVal j23_bname As String) As Boolean
        Dim sKensaku As String  '検索文字列
        Dim cmd As System.Data.SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim tc As Integer
        Dim i As Integer
        Dim icc As System.Data.SqlTypes.SqlInt32

        sKensaku = "SELECT COUNT(j23_code) FROM j23_book1 WHERE j23_ksno_code=@ksno AND j23_bname=@bname"
        cmd = New SqlClient.SqlCommand(sKensaku, SQL_Con)   'SQL文格納
        cmd.Parameters.AddWithValue("@ksno", If(ksno, ""))
        cmd.Parameters.AddWithValue("@bname", If(j23_bname, ""))
        dr = cmd.ExecuteReader()    'データリーダーに読込
        If dr.Read() Then
            icc = dr.GetSqlInt32(0)
            tc = icc.Value
        Else
            tc = 0
        End If
        dr.Close()  'データリーダーを閉じる
        cmd.Dispose()   'コマンド開放
        If tc > 0 Then
            '同じデータがDBにある
            IsUsedKSNO_OtherName = False
            Exit Function
        End If
        ' The second query drops the name condition; reaching it means no database row pairs this
        ' KSNO with this name.
        sKensaku = "SELECT COUNT(j23_code) FROM j23_book1 WHERE j23_ksno_code=@ksno"
        cmd = New SqlClient.SqlCommand(sKensaku, SQL_Con)   'SQL文格納
        cmd.Parameters.AddWithValue("@ksno", If(ksno, ""))
        dr = cmd.ExecuteReader()    'データリーダーに読込
        If dr.Read() Then
            icc = dr.GetSqlInt32(0)
            tc = icc.Value
        Else
            tc = 0
        End If
        dr.Close()  'データリーダーを閉じる
        cmd.Dispose()   'コマンド開放
        If tc > 0 Then
            '件名はDBにある
            IsUsedKSNO_OtherName = True
            Exit Function
        End If

        ' In memory, an exact KSNO-and-name match anywhere in the range wins over a KSNO-only
        ' match, because this loop finishes before the next one starts.
        For i = 1 To DataCountNa - 1
            If v_j23_ksno_code(i) = ksno And v_j23_bname(i) = j23_bname Then
                '同じデータがここにある
                IsUsedKSNO_OtherName = False
                Exit Function
            End If
        Next i

        For i = 1 To DataCountNa - 1
            If v_j23_ksno_code(i) = ksno Then
                '件名はここにある
                IsUsedKSNO_OtherName = True
                Exit Function
            End If
        Next i

        IsUsedKSNO_OtherName = False
    End Function

    ''' <summary>
    ''' Accepts an input whose text after the first two characters is exactly 18 ASCII digits, and
    ''' keeps the whole input as the value; the first two characters are not examined here. d always
    ''' receives the raw input, and v is emptied on failure.
    ''' </summary>
    Private Function DtCnvChck_KSNO_NN_(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal CheckKSNO As Integer) As Boolean
        '件名：NN　はそのまま
        d = in_str
        Dim s As String = Mid(in_str, 3)
        ' Removing every digit and finding nothing left shows that s is digits only. Together with
        ' the length test, this means in_str has exactly 20 characters, for example "NN" followed
        ' by 18 digits.
        If System.Text.RegularExpressions.Regex.Replace(s, "[0-9]", "").Length = 0 AndAlso s.Length = 18 Then
            v = in_str
            DtCnvChck_KSNO_NN_ = True
        Else
            v = ""
            DtCnvChck_KSNO_NN_ = False
        End If
    End Function

    ''' <summary>
    ''' Accepts an input whose characters from the 13th onward are exactly eight ASCII digits, so
    ''' the input must be 20 characters long. It then applies the duplicate rule chosen by
    ''' CheckKSNO, emptying v and returning False when that rule fails.
    ''' </summary>
    Private Function DtCnvChck_KSNO_NX8(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal v_j23_bname As String, ByVal CheckKSNO As Integer) As Boolean
        d = in_str
        Dim s As String = Mid(in_str, 13)
        If System.Text.RegularExpressions.Regex.Replace(s, "[0-9]", "").Length = 0 AndAlso s.Length = 8 Then
            ' The first twelve input characters are dropped, so an input ending in 00001234 always
            ' becomes "NX" & m13_code & "00001234".
            v = "NX" & SystemVarStruct.m13_code & s

            '処理Mode  0:チェックしない 1:件名が既に使われていないこと 2:件名が異なる他名であること 3:ｵｰﾊﾞｰ
            Select Case CheckKSNO


                Case 1  '件名が既に使われていないこと
                    ' Mode 1 fails when IsUsedKSNO finds the rebuilt value in j23_book1 or in the
                    ' rows held in memory.
                    If IsUsedKSNO(SQL_Con, v) = True Then
                        v = ""
                        Return False
                    End If

                Case 2  '件名が異なる他名であること
                    ' Mode 2 fails only when IsUsedKSNO_OtherName finds the value under a
                    ' different book name; the same book name is allowed.
                    If IsUsedKSNO_OtherName(SQL_Con, v, v_j23_bname) = True Then
                        v = ""
                        Return False
                    End If

                ' Mode 3 and every other value perform no duplicate check and fall through to
                ' return True.
                Case 3  'オーバー

                Case Else

            End Select
        Else
            ' On a format failure, v is emptied while d keeps the raw input for display.
            v = ""
            Return False
        End If
        Return True
    End Function


End Class
