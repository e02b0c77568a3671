' Drives a bulk-import screen hosted as a UserControl. The user picks a text or TSV file, and the
' whole file is read into rd_buf using the encoding named by rd_moji_code. Each record's fields
' are then validated by DataConvCheck_* wrappers and shown, one page at a time, in rows of labels.
' Per-record state lives in parallel arrays indexed from 1: d_* holds the display text, c_* the
' error code (0 means no error) and v_* the converted value. e_LineNo maps a position in the
' error-only list to a record number. DispDataList is the entry point for redrawing, and it picks
' either the all-records mode or the errors-only mode.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports JboxV5R2_Lib

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Choosing this menu item disposes the whole control, which takes the screen away. No
    ''' confirmation is asked and no state is saved first.
    ''' </summary>
    Private Sub Sys302Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys302Menu08.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' F12 acts as a close key for this screen, just like the menu item.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F12 Then
            ' F12が押された時の処理
            Me.Dispose()
            ' Returning True marks F12 as handled, so the container gets no further processing of
            ' that key.
            Return True
        End If
        ' Any key other than F12 gets the normal dialog-key handling from the base class.
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Lets the user choose the import file. The selection is only stored when the dialog returns
    ''' OK, so a cancel keeps the previous path in ReadFileName.
    ''' </summary>
    Private Sub SelDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelDir.Click
        Dim openFileDialog1 As New OpenFileDialog()
        ' Disabling the control while the modal dialog is open stops any other input on this
        ' screen until a choice is made.
        Me.Enabled = False
        ' The result counters go back to their bare captions as soon as a new selection starts,
        ' even if the user then cancels.
        l_res_all.Text = "全件数："
        l_res_err.Text = "エラー件数："
        openFileDialog1.CheckFileExists = True
        openFileDialog1.CheckPathExists = True
        ' The dialog opens in the folder returned by GetUserDataPath, not in the last-used folder.
        openFileDialog1.InitialDirectory = GetUserDataPath()
        openFileDialog1.Filter = "テキスト形式一括取込ファイル (*.txt)|*.txt|ＴＳＶ形式一括取込ファイル (*.tsv)|*.tsv"
        ' FilterIndex is 1-based, so the .txt filter is selected first and .tsv is the second
        ' choice.
        openFileDialog1.FilterIndex = 1
        openFileDialog1.Title = "読み込む一括取込データを選んで下さい。"
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            ReadFileName.Text = openFileDialog1.FileName
            ' TagFileName keeps only the file name without its directory, while ReadFileName.Text
            ' keeps the full path that ReadAllFile opens.
            TagFileName = System.IO.Path.GetFileName(openFileDialog1.FileName)
        End If
        ' The dialog is disposed explicitly after use, and the control is re-enabled whether or
        ' not a file was picked.
        openFileDialog1.Dispose()
        Me.Enabled = True
    End Sub


    ' ***************************************************************
    '  機能      :データリスト 内部変数用のポインタを取得する
    '  返り値    :ポインタ
    '  機能説明  :
    '  備考      :uDataDispDaを使用する
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function GetDataDispDa(ByVal LineNe As Integer) As Integer
        ' Converts a position in the error list into a record number by a direct lookup in
        ' e_LineNo. The argument must lie within the bounds of the e_LineNo array.
        GetDataDispDa = e_LineNo(LineNe)
    End Function


    ' ***************************************************************
    '  機能      :データリスト 内部変数用のポインタを取得する
    '  返り値    :ポインタ
    '  機能説明  :
    '  備考      :uDataDispDeを使用する
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function GetDataDispDe(ByVal LineN As Integer) As Integer
        ' Does the reverse of GetDataDispDa: it searches error positions 1..DataCountNe for the
        ' record number LineN and returns that position. For example, with e_LineNo(1..3) = 3, 7,
        ' 9 and LineN = 7, the result is 2.
        Dim im As Integer
        For im = 1 To DataCountNe
            If (e_LineNo(im) = LineN) Then
                GetDataDispDe = im
                Exit Function
            End If
        Next
        ' When the record is not an error record, or DataCountNe is 0, the function falls back to
        ' position 1 and does not signal a miss.
        GetDataDispDe = 1

    End Function
    ' ***************************************************************
    '  機能      : データリストを表示する
    '  返り値    :
    '  機能説明  :
    '  備考      : 
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Sub DispDataList()
        ' The checkbox decides which list drives the page. The error mode walks e_LineNo, while
        ' the all mode walks record numbers directly.
        If (cb_OnlyErrorDisp.Checked = True) Then
            Call DispDataList_err()
        Else
            Call DispDataList_all()
        End If
    End Sub

    Private Sub DispDataList_all()

        ' The scrollbar is only used when there are more records than label rows. Setting
        ' LargeChange to DataListMax makes a page step move one screen of rows.
        If DataCountNa > DataListMax Then
            VScrBar1.Enabled = True
            VScrBar1.SmallChange = 1            ' 最小変更値
            VScrBar1.LargeChange = DataListMax  ' 最大変更値(行数分スクロール)
            VScrBar1.Minimum = 0                ' スクロールバーの最小値
            ' With Maximum = count − 1 and LargeChange = DataListMax, the highest value a user can
            ' scroll to is Maximum − LargeChange + 1. For example, 25 records and 10 rows give 24
            ' − 10 + 1 = 15.
            VScrBar1.Maximum = DataCountNa - 1  ' スクロールバーの最大値
        Else
            ' When every record fits on one page, the bar is disabled and its range is left as it
            ' was.
            VScrBar1.Enabled = False
        End If
        DataList_DispPage_all()

    End Sub
    Private Sub DispDataList_err()

        ' Same scrollbar sizing as the all-records mode, but based on the number of error records
        ' (DataCountNe) rather than all records (DataCountNa).
        If DataCountNe > DataListMax Then
            VScrBar1.Enabled = True
            VScrBar1.SmallChange = 1            ' 最小変更値
            VScrBar1.LargeChange = DataListMax  ' 最大変更値(行数分スクロール)
            VScrBar1.Minimum = 0                ' スクロールバーの最小値
            VScrBar1.Maximum = DataCountNe - 1  ' スクロールバーの最大値
        Else
            VScrBar1.Enabled = False
        End If
        DataList_DispPage_err()

    End Sub

    ' ***************************************************************
    '  機能      : シートの内容を拡大部分に表示する関数
    '  返り値    :
    '　機能説明  :
    '　備考      :指定した行から操作した行にある内容を表示する
    '             (全てを表示するのは無理なため、表示件数を指定)
    '  更新履歴  :
    '　作成者    :(2つモードがある)
    '  更新      :
    ' ***************************************************************
    Private Sub DataList_Clear1(ByVal i As Integer)
        ' Blanks one display row. The line-number label gets its normal colour back, and every
        ' field label, the book-class code column included, is reset through DataList_Clear1_1.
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
    ''' Resets one field label to empty text, the normal field background and no tooltip, so a
    ''' cleared row keeps no leftover hint from a previous page.
    ''' </summary>
    Private Sub DataList_Clear1_1(ByRef lb As Label)
        lb.Text = ""
        lb.BackColor = l_m30_code_Color.BackColor
        ' ツールチップをクリア
        TipWin.SetToolTip(lb, "")
    End Sub

    ''' <summary>
    ''' Shows a record number centred. Any nonzero error code on the line switches it to the error
    ''' colour, so a failed record stands out even in the all-records mode.
    ''' </summary>
    Private Sub DataList_DispPage1LineNol(ByRef lb As Label, ByVal ec As Integer, ByVal tx As String)
        lb.Text = tx
        lb.TextAlign = ContentAlignment.MiddleCenter
        If (ec = 0) Then
            lb.BackColor = l_LineNo_Color.BackColor
        Else
            lb.BackColor = l_LineNo_Color_Error.BackColor
        End If
    End Sub
    ''' <summary>
    ''' The item code column has three looks: code 0 is normal, code 1 uses the first error style,
    ''' and any other value uses the second. Font and fore colour are copied along with the
    ''' background. These codes match the values 1 and 2 that DataConvCheck_m30_code assigns.
    ''' </summary>
    Private Sub DataList_DispPage1_m30_code(ByRef lb As Label, ByVal ec As Integer, ByVal tx As String)
        lb.Text = tx
        lb.TextAlign = ContentAlignment.MiddleLeft
        If (ec = 0) Then
            lb.BackColor = l_m30_code_Color.BackColor
            lb.Font = l_m30_code_Color.Font
            lb.ForeColor = l_m30_code_Color.ForeColor
        ElseIf (ec = 1) Then
            lb.BackColor = l_m30_code_Color_Error1.BackColor
            lb.Font = l_m30_code_Color_Error1.Font
            lb.ForeColor = l_m30_code_Color_Error1.ForeColor
        Else
            lb.BackColor = l_m30_code_Color_Error2.BackColor
            lb.Font = l_m30_code_Color_Error2.Font
            lb.ForeColor = l_m30_code_Color_Error2.ForeColor
        End If
        ' The tooltip repeats the label text, so a value wider than its label can still be read in
        ' full.
        TipWin.SetToolTip(lb, lb.Text)
    End Sub
    ''' <summary>
    ''' The general field style has only two states: 0 is normal and any nonzero code is shown in
    ''' the first error colour. Unlike the item code column, font and fore colour are left
    ''' unchanged.
    ''' </summary>
    Private Sub DataList_DispPage1Label(ByRef lb As Label, ByVal ec As Integer, ByVal tx As String)
        lb.Text = tx
        lb.TextAlign = ContentAlignment.MiddleLeft
        If (ec = 0) Then
            lb.BackColor = l_m30_code_Color.BackColor
        Else
            lb.BackColor = l_m30_code_Color_Error1.BackColor
        End If
        TipWin.SetToolTip(lb, lb.Text)
    End Sub
    ''' <summary>
    ''' Fills display row i from record p. Each label receives that record's error code from the c_*
    ''' array and its text from the d_* array. Valid record numbers run from 1 to DataCountNa, and
    ''' anything else, including 0, clears the row.
    ''' </summary>
    Private Sub DataList_DispPage1Labels(ByVal i As Integer, ByVal p As Integer)
        If (0 < p And p <= DataCountNa) Then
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
    ''' In the all mode, row j shows record DataDispDa + j, so DataDispDa acts as a zero-based
    ''' offset. Rows that run past DataCountNa fail the range test and are cleared.
    ''' </summary>
    Private Sub DataList_DispPage_all()
        Dim j As Integer
        For j = 1 To DataListMax
            Dim p As Integer
            p = DataDispDa + j
            DataList_DispPage1Labels(j, p)
        Next
    End Sub
    ''' <summary>
    ''' In the error mode, each row looks its record number up in e_LineNo at position DataDispDe +
    ''' j. Rows numbered above DataCountNe get p = 0, which clears them through the range test in
    ''' DataList_DispPage1Labels.
    ''' </summary>
    Private Sub DataList_DispPage_err()
        Dim j As Integer
        For j = 1 To DataListMax
            Dim p As Integer
            If (j <= DataCountNe) Then
                p = e_LineNo(DataDispDe + j)
            Else
                p = 0
            End If
            DataList_DispPage1Labels(j, p)
        Next
    End Sub


    ' ***************************************************************
    '  機能      : ファイルを一括で読み込む
    '  返り値    : 
    '  機能説明  :
    '  備考      : 
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function ReadAllFile() As Boolean
        ' Loads the chosen file into rd_buf in a single read and returns True on success.
        Dim sr As StreamReader
        Dim enc As System.Text.Encoding
        ReadAllFile = False
        ' The encoding is resolved from rd_moji_code before the path is checked and outside the
        ' Try block.
        enc = System.Text.Encoding.GetEncoding(rd_moji_code)
        ' With no path selected, the function returns False and leaves rd_buf exactly as it was.
        If (ReadFileName.Text.Length = 0) Then
            Exit Function
        End If
        Try
            'ファイルを開く
            sr = New StreamReader(ReadFileName.Text, enc)
            ' ReadToEnd holds the whole file in memory as one string, and any splitting into
            ' records works from rd_buf.
            rd_buf = sr.ReadToEnd() '読み込む
            sr.Close()
            ReadAllFile = True
        Catch err As Exception
            ' On any failure rd_buf is emptied, so stale content from an earlier file cannot be
            ' processed. The user sees the exception text in a message box, and the function
            ' returns False.
            rd_buf = ""
            MsgBox("ファイルが読み込めませんでした。" & vbNewLine & vbNewLine & _
            "詳細メッセージ" & vbNewLine & "「" & err.Message & "」", MsgBoxStyle.OkOnly, "一括取込")
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Resets every per-record slot for record l. Display texts become empty, error codes become 0,
    ''' and the book-class value becomes 1. Index 0 is accepted as well as 1..DataCountMax, and an
    ''' index outside that range is ignored without any error.
    ''' </summary>
    Private Sub DataConv_Go_Clear1(ByVal l As Integer)
        If (0 <= l And l <= DataCountMax) Then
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
            ' v_j23_m15_code starts at 1 rather than 0, unlike every other reset value here. This
            ' is the only converted value given a non-empty start, and the m20 name values are
            ' blanked below it.
            v_j23_m15_code(l) = 1
            c_j23_m15_code(l) = 0
            v_m20_name(l) = ""
            v_m20_namey(l) = ""
            v_m20_namekey(l) = ""
            v_m20_nameykey(l) = ""
        End If
    End Sub


    ' ***************************************************************
    '  機能      : エラーチェック（日付）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_receiveday(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String) As Boolean

        ' The date check also receives whether invalid dates should be replaced by today. It
        ' writes the display text to d and the converted value to v.
        If (DtCnvChck_IsDate(dat, d, v, cb_date_err_to_today.Checked) = True) Then
            Return True
        Else
            ' Every wrapper in this group follows the same pattern: on failure it increments both
            ' counters passed by reference and returns False, and it leaves them untouched on
            ' success.
            l_err += 1
            f_err += 1
            Return False
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（本分類）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_m15_code(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer) As Boolean

        ' Checks the book-class code. The converted value comes back as an Integer through v.
        If (DtCnvChck_Is_m15_code(dat, d, v) = True) Then
            Return True
        Else
            l_err += 1
            f_err += 1
            Return False
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（図書識別番号）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_m30_code(ByRef SQL_Con As SqlConnection, ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String) As Boolean

        ' The format check runs first. The checkbox tells it whether the input carries a check
        ' digit.
        If Not (DtCnvChck_Ism30code(dat, d, v, cb_m30_code_With_Digit.Checked)) Then
            l_err += 1
            ' Here f_err is assigned rather than incremented: 1 marks a format error and 2 marks a
            ' failed database check. DataList_DispPage1_m30_code uses these two values to choose
            ' its two error styles.
            f_err = 1
            Return False
        Else
            ' AndAlso short-circuits, so the database is queried only when the checkbox is on, and
            ' only for a code that has already passed the format check.
            If (cb_m30_code_Check.Checked = True AndAlso DtCnvChck_Ism30codeNew(SQL_Con, v) = False) Then
                l_err += 1
                f_err = 2
                Return False
            End If
        End If
        Return True

    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（全角文字列）デフォルト仕様
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_nameZ(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String, ByVal l As Integer) As Boolean

        ' Checks a full-width string field, with l passed through as the length limit.
        If (DtCnvChck_nameZ(dat, d, v, l) = True) Then
            Return True
        Else
            l_err += 1
            f_err += 1
            Return False
        End If
    End Function

    ' ***************************************************************
    '  機能      : エラーチェック（NDC）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_NDC(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String) As Boolean

        ' The NDC check is told whether an invalid classification should be deleted instead of
        ' kept.
        If (DtCnvChck_NDC(dat, d, v, cb_NDC_err_delete.Checked) = True) Then
            Return True
        Else
            l_err += 1
            f_err += 1
            Return False
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（ISBN）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_ISBN(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v13 As String, ByRef v10 As String) As Boolean

        ' The ISBN checkbox picks which of the two checking routines runs. Both routines return a
        ' 13-digit and a 10-digit form through v13 and v10.
        If (cb_ISBN_Check.Checked = True) Then
            ' ISBN番号をチェックする場合
            If (DtCnvChck_ISBN_1(dat, d, v13, v10)) Then
                Return True
            Else
                l_err += 1
                f_err += 1
                Return False
            End If
        Else
            ' ISBN番号をチェックしない場合
            If (DtCnvChck_ISBN_2(dat, d, v13, v10)) Then
                Return True
            Else
                l_err += 1
                f_err += 1
                Return False
            End If
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（漢字著者名）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_writerK(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String, ByVal erc As Boolean, ByVal wrc As Integer) As Boolean
        ' Checks the kanji author name. erc is passed on to the check.
        If (DtCnvChck_writerK(dat, d, v, erc) = True) Then
            Return True
        Else
            l_err += 1
            f_err += 1
            Return False
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（読み著者名）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_writerY(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String, ByVal wrc As Integer) As Boolean
        ' Checks the author-name reading field in the same way as the other wrappers.
        If (DtCnvChck_writerY(dat, d, v) = True) Then
            Return True
        Else
            l_err += 1
            f_err += 1
            Return False
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（図書館コード）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_m05_code(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer) As Boolean
        ' Defaultの値を利用する(2011.11.22)
        If dat.Length = 0 Then
            ' An empty input is replaced by m05_name_default before checking. Because dat is
            ' ByRef, the caller's string is changed as well. If the default is also empty, an
            ' empty string reaches the check.
            dat = m05_name_default
        End If
        ' The cb_m05_code_Check checkbox picks which of the two library-code checking routines
        ' runs.
        If (cb_m05_code_Check.Checked = True) Then
            If (DtCnvChck_m05_code_1(dat, d, v)) Then
                Return True
            Else
                l_err += 1
                f_err += 1
                Return False
            End If
        Else
            If (DtCnvChck_m05_code_2(dat, d, v)) Then
                Return True
            Else
                l_err += 1
                f_err += 1
                Return False
            End If
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（書架）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_m04_code(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer) As Boolean
        ' Defaultの値を利用する(2011.11.22)
        If dat.Length = 0 Then
            ' An empty shelf value takes m04_name_default, and the caller's string is updated too
            ' because dat is ByRef.
            dat = m04_name_default
        End If
        ' The cb_m04_code_Check checkbox picks which of the two shelf checking routines runs.
        If (cb_m04_code_Check.Checked = True) Then
            If (DtCnvChck_m04_code_1(dat, d, v)) Then
                Return True
            Else
                l_err += 1
                f_err += 1
                Return False
            End If
        Else
            If (DtCnvChck_m04_code_2(dat, d, v)) Then
                Return True
            Else
                l_err += 1
                f_err += 1
                Return False
            End If
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（資料種別）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_m03_code(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer) As Boolean
        ' Defaultの値を利用する(2011.11.22)
        If dat.Length = 0 Then
            ' An empty material-type value takes m03_name_default, and the caller's string is
            ' updated through ByRef.
            dat = m03_name_default
        End If
        ' The cb_m03_code_Check checkbox picks which of the two material-type checking routines
        ' runs.
        If (cb_m03_code_Check.Checked = True) Then
            If (DtCnvChck_m03_code_1(dat, d, v)) Then
                Return True
            Else
                l_err += 1
                f_err += 1
                Return False
            End If
        Else
            If (DtCnvChck_m03_code_2(dat, d, v)) Then
                Return True
            Else
                l_err += 1
                f_err += 1
                Return False
            End If
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（ＫＳ・ＮＯ）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_KSNO(ByRef SQL_Con As SqlConnection, ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal v_j23_bname As String) As Boolean
        ' CheckKSNO selects the duplicate rule used by the KSNO checks. DtCnvChck_KSNO_NX8 shows
        ' the mapping: 1 runs IsUsedKSNO, 2 runs IsUsedKSNO_OtherName, and 3 runs no duplicate
        ' check.
        Dim CheckKSNO As Integer

        CheckKSNO = 1
        If (rb_KSNO_Only_Check2.Checked = True) Then
            CheckKSNO = 2
        End If
        ' This test comes after the one for option 2, so option 3 wins if both were somehow set.
        ' With neither set, the value stays 1.
        If (rb_KSNO_Only_Check3.Checked = True) Then
            CheckKSNO = 3
        End If
        ' The NN and ZZ checkboxes together choose one of four checking routines. Every routine
        ' gets the same connection, item code, title and CheckKSNO value.
        If (cb_KSNO_NN_Check.Checked = True) Then
            ' NNをチェックする場合
            If (cb_KSNO_ZZ_Check.Checked = True) Then
                ' NNをチェックして、ZZが入っている場合、NN or NN##--…を変換する
                If (DtCnvChck_KSNO_1(SQL_Con, dat, d, v, v_m30_code, v_j23_bname, CheckKSNO) = True) Then
                    Return True
                Else
                    l_err += 1
                    f_err += 1
                    Return False
                End If
            Else
                If (DtCnvChck_KSNO_2(SQL_Con, dat, d, v, v_m30_code, v_j23_bname, CheckKSNO) = True) Then
                    Return True
                Else
                    l_err += 1
                    f_err += 1
                    Return False
                End If
            End If
        Else
            If (cb_KSNO_ZZ_Check.Checked = True) Then
                ' NNをチェックせず、ZZが入っている場合、NN or NN##--...を変換する
                If (DtCnvChck_KSNO_3(SQL_Con, dat, d, v, v_m30_code, v_j23_bname, CheckKSNO) = True) Then
                    Return True
                Else
                    l_err += 1
                    f_err += 1
                    Return False
                End If
            Else
                ' NNをチェックせず、ZZも入っていない場合、変えない
                If (DtCnvChck_KSNO_4(SQL_Con, dat, d, v, v_m30_code, v_j23_bname, CheckKSNO) = True) Then
                    Return True
                Else
                    l_err += 1
                    f_err += 1
                    Return False
                End If
            End If
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（稼動状況フラグ）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_m30_stopflg(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer) As Boolean
        If (DtCnvChck_m30_stopflg(dat, d, v) = True) Then
            Return True
        Else
            l_err += 1
            f_err += 1
            Return False
        End If
    End Function


    ' ***************************************************************
    '  機能      : エラーチェック（資料区分）
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :エラーの場合、l_err,f_errをインクリメントする
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DataConvCheck_m31_code(ByRef l_err As Integer, ByRef f_err As Integer, ByRef dat As String, ByRef d As String, ByRef v As Integer, ByRef v_m05 As Integer) As Boolean
        ' Defaultの値を利用する(2011.11.22)
        If IsDBNull(dat) Then
            If m31_name_default.Length = 0 Then
                dat = "不明"
            Else
                dat = m31_name_default
            End If
        End If
        If IsNothing(dat) Then
            If m31_name_default.Length = 0 Then
                dat = "不明"
            Else
                dat = m31_name_default
            End If
        End If
        If (dat.Length = 0) Then
            If m31_name_default.Length = 0 Then
                dat = "不明"
            Else
                dat = m31_name_default
            End If
        End If
        ' The variant is chosen by cb_m05_code_Check, the same checkbox as the library-code check.
        ' v_m05 is passed along to the check.
        If (cb_m05_code_Check.Checked = True) Then
            If (DtCnvChck_m31_code_1(dat, d, v, v_m05) = True) Then
                Return True
            Else
                l_err += 1
                f_err += 1
                Return False
            End If
        Else
            If (DtCnvChck_m31_code_2(dat, d, v, v_m05) = True) Then
                Return True
            Else
                l_err += 1
                f_err += 1
                Return False
            End If
        End If
    End Function


    ' ***************************************************************
    '  機能      : KSNOの種別を返す
    '  返り値    : 種別(0:その他 1:NN 2:NX 3:ZZ)
    '  機能説明  :
    '  備考      :
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function GetType_KSNO(ByRef ksno As String) As Integer
        ' ksno is trimmed in place, and because it is ByRef the caller sees the trimmed value. For
        ' example, "  NX123" becomes "NX123" and returns 2.
        If (IsDBNull(ksno) = False And IsNothing(ksno) = False) Then
            ksno = Trim(ksno)
            ' The prefix test is case-sensitive and looks only at the first two characters. "nn…"
            ' or a one-character string falls through to 0, as does Nothing.
            If (Mid(ksno, 1, 2) = "NN") Then
                Return 1
            End If
            If (Mid(ksno, 1, 2) = "NX") Then
                Return 2
            End If
            If (Mid(ksno, 1, 2) = "ZZ") Then
                Return 3
            End If
        End If
        Return 0
    End Function


    ' ***************************************************************
    '  機能      : λＫＳのNOが　すでに使われているかチェックする
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function IsUsedKSNO(ByRef SQL_Con As SqlConnection, ByRef ksno As String) As Boolean
        Dim g As SqlCommand
        Dim SQL As String
        Dim i As Integer
        Dim n As Integer
        Dim SQL_dr As SqlDataReader

        ' Counts the existing book rows that already carry this KSNO. The value is sent as a
        ' parameter, and Nothing is sent as an empty string. SQL_Con must already be open.
        SQL = "SELECT COUNT(j23_code)" & _
            " FROM j23_book1" & _
            " WHERE j23_ksno_code=@ksno"
        g = New SqlCommand(SQL, SQL_Con)
        g.Parameters.AddWithValue("@ksno", If(ksno, ""))
        SQL_dr = g.ExecuteReader
        ' COUNT always returns one row, and the Else branch keeps n at 0 if no row is read.
        If SQL_dr.Read Then
            n = SQL_dr.GetSqlInt32(0).Value
        Else
            n = 0
        End If
        SQL_dr.Close()
        g.Dispose()
        If (n > 0) Then
            Return True
        End If
        ' その一括処理内に含まれていないかチェック
        For i = 1 To DataCountNa - 1
            If (v_j23_ksno_code(i) = ksno) Then
                Return True
            End If
        Next
        Return False
    End Function
    ' ***************************************************************
    '  機能      : λＫＳのNOが　すでに使われているかチェックする
    '  返り値    : True or False
    '  機能説明  :
    '  備考      :一括登録の時、その図書名で登録できる。
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function IsUsedKSNO_OtherName(ByRef SQL_Con As SqlConnection, ByRef ksno As String, ByVal j23_bname As String) As Boolean
        Dim g As SqlCommand
        Dim SQL As String
        Dim i As Integer
        Dim n As Integer
        Dim SQL_dr As SqlDataReader

        ' Like IsUsedKSNO, but the KSNO may be shared by records that carry the same title. It
        ' returns False to allow the KSNO and True to block it.
        SQL = "SELECT COUNT(j23_code)" & _
        " FROM j23_book1" & _
        " WHERE j23_ksno_code=@ksno" & _
            " AND j23_bname=@bname"
        g = New SqlCommand(SQL, SQL_Con)
        g.Parameters.AddWithValue("@ksno", If(ksno, ""))
        g.Parameters.AddWithValue("@bname", If(j23_bname, ""))
        SQL_dr = g.ExecuteReader
        If SQL_dr.Read Then
            n = SQL_dr.GetSqlInt32(0).Value
        Else
            n = 0
        End If
        SQL_dr.Close()
        g.Dispose()
        ' If the database already holds the KSNO under the same title, the KSNO is allowed at once
        ' and the batch is not scanned. For example, stored ("X", "A") with incoming ("X", "A")
        ' returns False.
        If (n > 0) Then
            ' 登録できる
            Return False
        End If
        SQL = "SELECT COUNT(j23_code)" & _
            " FROM j23_book1" & _
            " WHERE j23_ksno_code=@ksno"
        g = New SqlCommand(SQL, SQL_Con)
        g.Parameters.AddWithValue("@ksno", If(ksno, ""))
        SQL_dr = g.ExecuteReader
        If SQL_dr.Read Then
            n = SQL_dr.GetSqlInt32(0).Value
        Else
            n = 0
        End If
        SQL_dr.Close()
        g.Dispose()
        ' If the KSNO exists only under other titles, it is blocked. For example, stored ("X",
        ' "A") with incoming ("X", "B") gives a count of 0 on the first query and 1 here, so the
        ' result is True.
        If (n > 0) Then
            ' 登録できない
            Return True
        End If


        ' その一括処理内に含まれていないかチェック
        ' まず、KSNOとTITLEが両方一致している場合は登録できる
        For i = 1 To DataCountNa - 1
            If (v_j23_ksno_code(i) = ksno And v_j23_bname(i) = j23_bname) Then
                ' 登録できる
                Return False
            End If
        Next
        For i = 1 To DataCountNa - 1
            If (v_j23_ksno_code(i) = ksno) Then
                ' KSNOだけが重複している場合は登録できない
                Return True
            End If
        Next
        ' A KSNO found neither in the database nor in the batch is free to use.
        Return False
    End Function


    ' ***************************************************************
    '  機能      : KSNO(NNの場合)のチェック及び変換をする
    '  返り値    : True or False
    '  機能説明  :
    '  備考      : KSNOのNNの後ろ18桁は数字
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DtCnvChck_KSNO_NN_(ByRef SQL_Con As SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal CheckKSNO As Integer) As Boolean
        ' d always receives the raw input, whatever the outcome. Only the part after the leading
        ' two characters is examined, and the prefix itself is not checked here.
        d = in_str
        Dim tmp As String
        tmp = Mid(in_str, 1 + 2)
        ' Removing digits leaves an empty string only when tmp is all digits. An empty tmp also
        ' passes this test but then fails the length test.
        If (Regex.Replace(tmp, "[0-9]", "").Length = 0) Then
            ' Exactly 18 digits are required, so a valid value is 20 characters long, such as "NN"
            ' followed by 18 digits. The value is accepted unchanged, and no duplicate check runs
            ' in this routine.
            If (tmp.Length = 18) Then
                v = in_str
                Return True
            End If
        End If
        v = ""
        Return False
    End Function


    ' ***************************************************************
    '  機能      : KSNO(NX)のチェック及び変換をする
    '  返り値    : True or False
    '  機能説明  :
    '  備考      : KSNOのNX10/10
    '  更新履歴  :
    '  更新      : 
    ' ***************************************************************
    Private Function DtCnvChck_KSNO_NX8(ByRef SQL_Con As SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal v_j23_bname As String, ByVal CheckKSNO As Integer) As Boolean
        ' The first 12 characters are skipped without being inspected, and the digits are taken
        ' from the 13th character onwards. d keeps the raw input.
        d = in_str
        Dim tmp As String
        tmp = Mid(in_str, 1 + 12)
        If (Regex.Replace(tmp, "[0-9]", "").Length = 0) Then
            ' Exactly 8 trailing digits are required, so the input must be 20 characters long. The
            ' stored value is rebuilt as "NX" plus SystemVarStruct.m13_code plus those 8 digits,
            ' so the skipped 12 characters do not carry into v.
            If (tmp.Length = 8) Then
                v = "NX" & SystemVarStruct.m13_code & tmp
                ' The duplicate rule depends on CheckKSNO: 1 rejects any reuse, 2 allows reuse
                ' under the same title, and 3 accepts the value without a lookup. On rejection v
                ' is blanked so no duplicate value is kept.
                Select Case CheckKSNO
                    Case 1
                        If (IsUsedKSNO(SQL_Con, v)) Then
                            ' KSNOが重複している
                            v = ""
                            Return False
                        End If
                    Case 2
                        If (IsUsedKSNO_OtherName(SQL_Con, v, v_j23_bname)) Then
                            ' KSNOが重複している
                            v = ""
                            Return False
                        End If
                    Case 3

                End Select
            Else
                ' This branch covers a run of digits that is not exactly 8 long, including an
                ' input of 12 characters or fewer, where tmp is empty.
                v = ""
                Return False
            End If
            Return True
        End If
        ' Reached when the part after the first 12 characters contains anything other than digits.
        v = ""
        Return False

    End Function

End Class
