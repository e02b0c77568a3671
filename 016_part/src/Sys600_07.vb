''' <summary>
''' Keeps the form's classification list (code, name, colour, item count) in memory arrays, shows it
''' in hand-built rows of labels with a scroll bar, and lets the user edit a chosen entry's name and
''' colour. New_Sub builds the label grid first, then loads the colour table, the classification
''' table and the per-class item counts from SQL Server, fills the colour combo box and draws the
''' first page. Clicking a row copies that entry into the edit fields and NdcIdx. CheckMod shows
''' BtNdcMod only when the fields differ from the stored entry. Saving writes m07_ndcbig, then
''' reloads the list and redraws the same page.
''' </summary>
Public Class Sys600_07

    ''' <summary>
    ''' Number of visible rows in the grid; the 10 here is replaced in InitNdcList by the count that
    ''' fits the panel height.
    ''' </summary>
    Dim NdcDataNmax As Integer = 10
    ''' <summary>
    ''' Number of valid entries in the Ndc arrays (indexes 0 to NdcCount-1); NdcListAdd stops adding
    ''' once it reaches NdcMax, so slot NdcMax is never filled.
    ''' </summary>
    Dim NdcCount As Integer = 0
    Dim NdcCode(0 To NdcMax) As String              ' m07_ndcbig.m07_code
    Dim NdcNmae(0 To NdcMax) As String              ' m07_ndcbig.m07_name
    Dim NdcCnt(0 To NdcMax) As Integer              ' 該当分類されている資料数
    Dim NdcColor(0 To NdcMax) As Integer            ' m09_color.m09_code
    Dim NdcClrNm(0 To NdcMax) As String             ' m09_color.m09_name
    Dim NdcClrVl(0 To NdcMax) As System.Drawing.Color  ' m09_color.m09_***value
    ''' <summary>
    ''' Text colour paired with NdcClrVl, taken from ClrVc so the colour name stays readable on its
    ''' own background.
    ''' </summary>
    Dim NdcClrVc(0 To NdcMax) As System.Drawing.Color

    Const NdcMax As Integer = 100
    ''' <summary>
    ''' Rows loaded into the Clr arrays; ReadClrTable caps it at ClrMax-1, so extra rows keep
    ''' overwriting the last slot.
    ''' </summary>
    Dim ClrCount As Integer = 0
    Dim ClrCd(0 To ClrMax) As Integer               ' m09_color.m09_code
    Dim ClrNm(0 To ClrMax) As String                ' m09_color.m09_name
    Dim ClrVl(0 To ClrMax) As System.Drawing.Color  ' m09_color.m09_***value
    Const ClrMax As Integer = 512
    ''' <summary>
    ''' Contrast text colour for ClrVl, worked out per channel in ReadClrTable.
    ''' </summary>
    Dim ClrVc(0 To ClrMax) As System.Drawing.Color

    ''' <summary>
    ''' One label per visible row, indexed 1 to NdcDataNmax; slot 0 is unused except LblBk(0), which
    ''' serves only as a size and position template.
    ''' </summary>
    Dim LblCd() As Label
    Dim LblNm() As Label
    Dim LblCl() As Label
    Dim LblCn() As Label
    Dim LblBk() As Label
    Dim LblBkClr(0 To 1) As System.Drawing.Color  ' Clolr(0)-L1, Color(1)-L2

    ''' <summary>
    ''' Appends one entry at index NdcCount and advances the count; once NdcMax entries are stored,
    ''' further calls change nothing. Callers reset NdcCount first to rebuild the list, and the
    ''' return value is the same whatever happens.
    ''' </summary>
    Private Function NdcListAdd(ByVal Ncd As String, ByVal Nnm As String, _
                                ByVal Ncl As Integer, ByVal Ncn As String, _
                                ByVal Ncv As System.Drawing.Color, ByVal Ncc As System.Drawing.Color) As Boolean
        ' コマンド処理はしない、単純にメモリテーブルに追加する
        If NdcCount < NdcMax Then
            NdcCode(NdcCount) = Ncd
            NdcNmae(NdcCount) = Nnm
            NdcColor(NdcCount) = Ncl
            NdcClrNm(NdcCount) = Ncn
            NdcClrVl(NdcCount) = Ncv
            NdcClrVc(NdcCount) = Ncc
            NdcCount = NdcCount + 1
        End If
        Return False

    End Function

    ''' <summary>
    ''' Creates a row label sized and aligned like the header label LblRef, placed at height LocY
    ''' inside PanelNdcData, with Tag set to the row number. The caller's array slot receives the
    ''' new label through ByRef.
    ''' </summary>
    Private Sub InitLabel2(ByRef Lbl As Label, ByRef LblRef As Label, ByVal LocY As Integer, ByRef Bc As Color, _
                           ByVal Ta As System.Drawing.ContentAlignment, ByVal id As Integer, ByVal flg As Boolean)

        Lbl = New Label
        If flg = True Then
            ' The count column sits under the scroll bar, so it is narrowed by the bar's width to
            ' keep its right-aligned text visible.
            Lbl.Size = New Size(LblRef.Width - VScrollBarNdcData.Width, LblRef.Height)
        Else
            Lbl.Size = LblRef.Size
        End If
        Lbl.Location = New Point(LblRef.Location.X - 1, LocY)
        Lbl.BackColor = Bc
        Lbl.TextAlign = Ta
        Lbl.Text = ""
        Lbl.Tag = id.ToString
        PanelNdcData.Controls.Add(Lbl)
    End Sub

    ''' <summary>
    ''' Works out how many rows fit under the header, sizes the label arrays and panels to exactly
    ''' that many rows, and creates four striped, clickable labels plus one background label per
    ''' row. It must run before any data is drawn, because NdcDataDisp indexes these arrays.
    ''' </summary>
    Private Sub InitNdcList()

        Dim i As Integer

        NdcCount = 0
        Dim LbH As Integer = LbNdcCd.Height
        ' Each row takes LbH plus a one-pixel gap. For example, panel height 300 and LbH 20 give
        ' (300-1-20-1-1)\20 = 13 rows.
        NdcDataNmax = (PanelNdcList.Height - 1 - LbH - 1 - 1) \ LbH
        ReDim LblCd(0 To 0 + NdcDataNmax)
        ReDim LblNm(0 To 0 + NdcDataNmax)
        ReDim LblCl(0 To 0 + NdcDataNmax)
        ReDim LblCn(0 To 0 + NdcDataNmax)
        ReDim LblBk(0 To 0 + NdcDataNmax)
        Dim Hei As Integer = (LbH + 1) * NdcDataNmax
        PanelNdcData.Size = New Size(PanelNdcList.Width - 2, Hei - 1)
        PanelNdcData.Location = New Point(1, LbH + 1 + 1)
        ' Shrinks the outer panel so it ends at the last whole row: 13 rows of 21 pixels give 273,
        ' plus the header and borders give 295.
        PanelNdcList.Size = New Size(PanelNdcList.Width, Hei + 1 + LbH + 1)


        ' Template for the background labels; it is never added to a panel and stays hidden.
        LblBk(0) = New Label
        LblBk(0).Location = New Point(LbNdcCd.Location.X, LbNdcCd.Location.Y)
        LblBk(0).BackColor = PanelNdcList.BackColor
        LblBk(0).Size = New Size(PanelNdcData.Width, LbH + 1)
        LblBk(0).Visible = False

        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor

        Dim Clr As System.Drawing.Color

        For i = 1 To NdcDataNmax

            ' Alternates the two stripe colours by row parity. NdcDataDisp recolours rows by data
            ' index later.
            Clr = LblBkClr(i Mod 2)
            InitLabel2(LblCd(i), LbNdcCd, (LbH + 1) * (i - 1), Clr, ContentAlignment.MiddleCenter, i, False)
            InitLabel2(LblNm(i), LbNdcNm, (LbH + 1) * (i - 1), Clr, ContentAlignment.MiddleLeft, i, False)
            InitLabel2(LblCl(i), LbNdcCl, (LbH + 1) * (i - 1), Clr, ContentAlignment.MiddleCenter, i, False)
            InitLabel2(LblCn(i), LbNdcCn, (LbH + 1) * (i - 1), Clr, ContentAlignment.MiddleRight, i, True)
            InitLabel2(LblBk(i), LblBk(0), (LbH + 1) * (i - 1), PanelNdcList.BackColor, ContentAlignment.MiddleLeft, i, False)
            AddHandler LblCd(i).Click, AddressOf Lbl_Click
            AddHandler LblNm(i).Click, AddressOf Lbl_Click
            AddHandler LblCl(i).Click, AddressOf Lbl_Click
            AddHandler LblCn(i).Click, AddressOf Lbl_Click
        Next

        ' The bar overlays the right edge of the data panel and stays hidden until NdcScrollCheck
        ' finds more entries than rows.
        VScrollBarNdcData.Location = New Point(PanelNdcData.Width - VScrollBarNdcData.Width, 0)
        VScrollBarNdcData.Size = New Size(VScrollBarNdcData.Width, PanelNdcData.Height)
        VScrollBarNdcData.Visible = False


    End Sub

    ''' <summary>
    ''' Loads the clicked row's entry into the edit fields. The label's Tag holds the data index set
    ''' by NdcDataDisp, and NdcIdx records it for CheckMod and BtNdcMod_Click.
    ''' </summary>
    Private Sub Lbl_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lbl As Label = CType(sender, Label)
        ' Tag holds a string, and assigning it to an Integer converts it implicitly.
        Dim i As Integer = lbl.Tag
        If i >= 0 Then
            InNdcCd.Text = NdcCode(i)
            ' The "書誌なし" entry is locked: both name and colour are disabled. The stored name is
            ' forced to the fixed text so that CheckMod finds no difference.
            If NdcCode(i) = "書誌なし" Then
                InNdcNm.Text = "書誌なし"
                NdcNmae(i) = InNdcNm.Text
                InNdcNm.Enabled = False
                InNdcCl.Text = NdcClrNm(i)
                InNdcCl.Enabled = False
                InNdcClSet()
                NdcIdx.Text = i.ToString
                MsgBox("「書誌なし」はシステムが利用する分類です" + vbCrLf + "利用者が操作できません。", MsgBoxStyle.OkOnly, "ＮＤＣ大分類設定")

            ElseIf NdcCode(i) = "不明" Then
                ' The "不明" entry keeps its fixed name, but its colour can still be changed.
                InNdcNm.Text = "不明"
                NdcNmae(i) = InNdcNm.Text
                InNdcNm.Enabled = False
                InNdcCl.Text = NdcClrNm(i)
                InNdcCl.Enabled = True
                InNdcClSet()
                NdcIdx.Text = i.ToString
                MsgBox("「不明」はシステムが利用する分類です。" + vbCrLf + "利用者は名称変更ができません。", MsgBoxStyle.OkOnly, "ＮＤＣ大分類設定")

            Else
                InNdcNm.Text = NdcNmae(i)
                InNdcNm.Enabled = True
                InNdcCl.Text = NdcClrNm(i)
                InNdcCl.Enabled = True
                InNdcClSet()
                NdcIdx.Text = i.ToString
            End If

            ' The assignments above can raise the text and selection handlers, which run CheckMod
            ' while NdcIdx may still hold the previous index, so the button is hidden last.
            BtNdcMod.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Fills the combo box with a blank item at index 0, followed by every colour name. Item k
    ''' therefore maps to Clr arrays index k-1, and the blank item stands for "no colour" (-1 when
    ''' saved).
    ''' </summary>
    Private Sub SetupInNdcCl()

        'コンボボックスの項目を消去する
        InNdcCl.Items.Clear()
        'コンボボックスにアイテムを追加する
        InNdcCl.Items.Add("")


        Dim i As Integer
        For i = 0 To ClrCount - 1
            InNdcCl.Items.Add(ClrNm(i))
        Next
        'とりあえず最初の項目を選択しておく
        InNdcCl.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Owner-draws each combo item in its own colour pair. Item 0 (the blank item) is drawn black
    ''' on white, and indexes beyond the loaded colours are skipped.
    ''' </summary>
    Private Sub InNdcCl_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles InNdcCl.DrawItem

        If e.Index < 0 Then
            Return
        End If
        If e.Index > ClrCount Then
            Return
        End If

        Dim ForeBrush As New SolidBrush(Color.Black)
        Dim BackBrush As New SolidBrush(Color.White)

        Dim cmb As ComboBox = CType(sender, ComboBox)

        ' Shifts by one because of the blank item at index 0.
        If e.Index > 0 Then
            ForeBrush.Color = ClrVc(e.Index - 1)
            BackBrush.Color = ClrVl(e.Index - 1)
        End If
        Dim str As String = cmb.Items(e.Index).ToString()
        Dim r As RectangleF
        r.X = e.Bounds.X
        r.Y = e.Bounds.Y
        r.Width = e.Bounds.Width
        r.Height = e.Bounds.Height
        e.Graphics.FillRectangle(BackBrush, r)
        e.Graphics.DrawString(str, e.Font, ForeBrush, r)

        'フォーカスを示す四角を描画する
        e.DrawFocusRectangle()
        ForeBrush.Dispose()
        BackBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Linear search of the loaded colours for code CCd that returns its name and colour pair
    ''' through the ByRef arguments. When nothing matches (such as code -1), it returns an empty
    ''' name, gray for both colours, and False.
    ''' </summary>
    Private Function GetColor(ByVal CCd As Integer, ByRef CNm As String, _
                                ByRef CVl As System.Drawing.Color, _
                                ByRef CVc As System.Drawing.Color) As Boolean

        Dim defColor As System.Drawing.Color = Color.Gray
        Dim i As Integer
        For i = 0 To ClrCount - 1
            If ClrCd(i) = CCd Then
                CNm = ClrNm(i)
                CVl = ClrVl(i)
                CVc = ClrVc(i)
                Return True
            End If
        Next
        CNm = ""
        CVl = defColor
        CVc = defColor

        Return False
    End Function

    ''' <summary>
    ''' Loads every colour with m09_colorflg1=1, ordered by code, into the Clr arrays. For each one
    ''' it also builds a text colour that contrasts with the background.
    ''' </summary>
    Private Sub ReadClrTable(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim SQL_RDR As SqlClient.SqlDataReader = Nothing
        Dim SQL_CMD As SqlClient.SqlCommand = Nothing

        Dim SQL_SELECT As String

        Dim R0 As Integer
        Dim G0 As Integer
        Dim B0 As Integer
        Dim R1 As Integer
        Dim G1 As Integer
        Dim B1 As Integer
        Dim Clr0 As System.Drawing.Color
        Dim Clr1 As System.Drawing.Color

        SQL_SELECT = "SELECT m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue" + _
                    " FROM m09_color" + _
                    " WHERE m09_colorflg1=1" + _
                    " ORDER BY m09_code"

        SQL_CMD = New SqlClient.SqlCommand(SQL_SELECT, SQL_Con)
        SQL_RDR = SQL_CMD.ExecuteReader()

        ClrCount = 0
        While SQL_RDR.Read()
            R0 = CType(SQL_RDR.GetSqlInt16(2), Integer)
            G0 = CType(SQL_RDR.GetSqlInt16(3), Integer)
            B0 = CType(SQL_RDR.GetSqlInt16(4), Integer)
            Clr0 = System.Drawing.Color.FromArgb(R0, G0, B0)

            ' Each channel above 192 becomes 0 and every other channel becomes 255. For example,
            ' RGB(200,100,50) gives text RGB(0,255,255).
            If R0 > 192 Then
                R1 = 0
            Else
                R1 = 255
            End If
            If G0 > 192 Then
                G1 = 0
            Else
                G1 = 255
            End If
            If B0 > 192 Then
                B1 = 0
            Else
                B1 = 255
            End If
            Clr1 = System.Drawing.Color.FromArgb(R1, G1, B1)

            ClrCd(ClrCount) = CType(SQL_RDR.GetSqlInt16(0), Integer)
            ClrNm(ClrCount) = CType(SQL_RDR.GetSqlString(1), String)
            ClrVl(ClrCount) = Clr0
            ClrVc(ClrCount) = Clr1
            ClrCount = ClrCount + 1
            ' Holds the count below ClrMax, so rows past the capacity overwrite the final slot
            ' instead of running off the array.
            If ClrCount >= ClrMax Then
                ClrCount = ClrMax - 1
            End If

        End While
        SQL_RDR.Close()

    End Sub

    ''' <summary>
    ''' First makes sure the two special codes "{" and "}" and each single-character code 0-9 and
    ''' A-Z exist in m07_ndcbig. It then rebuilds the Ndc arrays from the table with colour details
    ''' from GetColor. The special rows are appended last under the display codes "不明" and "書誌なし",
    ''' so this must run after ReadClrTable.
    ''' </summary>
    Private Sub ReadNdcList(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim Ncn As String
        Dim Ncv As System.Drawing.Color
        Dim Ncc As System.Drawing.Color

        Dim SQL_RDR As SqlClient.SqlDataReader = Nothing
        Dim SQL_CMD As SqlClient.SqlCommand = Nothing
        Dim SQL_SELECT As String

        Dim cn(0 To 35) As String
        cn(0) = "0" : cn(1) = "1" : cn(2) = "2" : cn(3) = "3" : cn(4) = "4" : cn(5) = "5" : cn(6) = "6" : cn(7) = "7" : cn(8) = "8" : cn(9) = "9"
        cn(10) = "A" : cn(11) = "C" : cn(12) = "B" : cn(13) = "D" : cn(14) = "E" : cn(15) = "F" : cn(16) = "G" : cn(17) = "H" : cn(18) = "I" : cn(19) = "J"
        cn(20) = "K" : cn(21) = "L" : cn(22) = "M" : cn(23) = "N" : cn(24) = "O" : cn(25) = "P" : cn(26) = "Q" : cn(27) = "R" : cn(28) = "S" : cn(29) = "T"
        cn(30) = "U" : cn(31) = "V" : cn(32) = "W" : cn(33) = "X" : cn(34) = "Y" : cn(35) = "Z"
        Dim cd() As String = cn

        Ncn = ""
        ' Missing rows are inserted with colour -1, which GetColor turns into a blank name and
        ' gray.
        ReadNdcList_CheckDef(SQL_Con, "{", "不明", -1)
        ReadNdcList_CheckDef(SQL_Con, "}", "書誌なし", -1)
        For Each wCd As String In cd
            ReadNdcList_CheckDef(SQL_Con, wCd, "", -1)
        Next

        NdcCount = 0
        ' 12345678901234567890123456789012345678901234567890
        SQL_SELECT = "SELECT m07_code,m07_name,m07_m09_code" + _
                    " FROM m07_ndcbig" + _
                    " ORDER BY m07_code"

        SQL_CMD = New SqlClient.SqlCommand(SQL_SELECT, SQL_Con)
        SQL_RDR = SQL_CMD.ExecuteReader()

        While SQL_RDR.Read()
            ' String range check: codes that sort between "0" and "Z" are kept. "{" and "}" sort
            ' after "Z", so they are left to the two queries below, and a longer code such as "Z1"
            ' is excluded too.
            If "0" <= CType(SQL_RDR.GetSqlString(0), String) And CType(SQL_RDR.GetSqlString(0), String) <= "Z" Then
                GetColor(CType(SQL_RDR.GetSqlInt16(2), Integer), Ncn, Ncv, Ncc)
                NdcListAdd(CType(SQL_RDR.GetSqlString(0), String), CType(SQL_RDR.GetSqlString(1), String), CType(SQL_RDR.GetSqlInt16(2), Integer), Ncn, Ncv, Ncc)
            End If
        End While
        SQL_RDR.Close()
        SQL_CMD.Dispose()

        ' 12345678901234567890123456789012345678901234567890
        SQL_SELECT = "SELECT m07_code,m07_name,m07_m09_code" + _
                    " FROM m07_ndcbig" + _
                    " WHERE m07_code= '{'"
        SQL_CMD = New SqlClient.SqlCommand(SQL_SELECT, SQL_Con)
        SQL_RDR = SQL_CMD.ExecuteReader()

        If SQL_RDR.Read() Then
            GetColor(CType(SQL_RDR.GetSqlInt16(2), Integer), Ncn, Ncv, Ncc)
            ' Stored under the display code "不明", which ReadNdcCount, Lbl_Click and BtNdcMod_Click
            ' match against. BtNdcMod_Click maps it back to "{" when saving.
            NdcListAdd("不明", CType(SQL_RDR.GetSqlString(1), String), CType(SQL_RDR.GetSqlInt16(2), Integer), Ncn, Ncv, Ncc)
        End If
        SQL_RDR.Close()
        SQL_CMD.Dispose()


        ' 12345678901234567890123456789012345678901234567890
        SQL_SELECT = "SELECT m07_code,m07_name,m07_m09_code" + _
                    " FROM m07_ndcbig" + _
                    " WHERE m07_code= '}'"
        SQL_CMD = New SqlClient.SqlCommand(SQL_SELECT, SQL_Con)
        SQL_RDR = SQL_CMD.ExecuteReader()

        If SQL_RDR.Read() Then
            GetColor(CType(SQL_RDR.GetSqlInt16(2), Integer), Ncn, Ncv, Ncc)
            NdcListAdd("書誌なし", CType(SQL_RDR.GetSqlString(1), String), CType(SQL_RDR.GetSqlInt16(2), Integer), Ncn, Ncv, Ncc)
        End If
        SQL_RDR.Close()
        SQL_CMD.Dispose()


    End Sub

    ''' <summary>
    ''' Inserts a row with the given code, name and colour only when no row with that code exists.
    ''' Existing rows keep their names and colours.
    ''' </summary>
    Private Sub ReadNdcList_CheckDef(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_m07_code As String, ByVal w_m07_name As String, ByVal w_m07_m09_color As Integer)

        Dim SQL_RDR As SqlClient.SqlDataReader = Nothing
        Dim SQL_CMD As SqlClient.SqlCommand = Nothing

        Dim SQL_SELECT As String
        Dim SQL_INSERT As String
        Dim iCnt As Integer

        ' 12345678901234567890123456789012345678901234567890
        SQL_SELECT = "SELECT COUNT(m07_code)" + _
            " FROM m07_ndcbig" + _
            " WHERE m07_code= @code"
        SQL_CMD = New SqlClient.SqlCommand(SQL_SELECT, SQL_Con)
        SQL_CMD.Parameters.AddWithValue("@code", w_m07_code)
        SQL_RDR = SQL_CMD.ExecuteReader()

        SQL_RDR.Read()
        iCnt = CType(SQL_RDR.GetSqlInt32(0), Integer)
        SQL_RDR.Close()
        SQL_CMD.Dispose()

        If iCnt = 0 Then
            SQL_INSERT = "INSERT INTO m07_ndcbig (m07_code,m07_name,m07_m09_code)VALUES(" + _
                                "@code," + _
                                "@name," + _
                                w_m07_m09_color.ToString + ")"

            SQL_CMD = New SqlClient.SqlCommand(SQL_INSERT, SQL_Con)
            SQL_CMD.Parameters.AddWithValue("@code", w_m07_code)
            SQL_CMD.Parameters.AddWithValue("@name", w_m07_name)
            SQL_CMD.ExecuteNonQuery()
            SQL_CMD.Dispose()
        End If
        SQL_RDR.Close()
        SQL_CMD.Dispose()

    End Sub

    ''' <summary>
    ''' Brings derived columns in m30_collection up to date, then fills NdcCnt. It counts items by
    ''' the first character of m30_ndc1, counts items without a book under "書誌なし", and gives "不明"
    ''' whatever is left. It needs the Ndc arrays loaded first.
    ''' </summary>
    Private Sub ReadNdcCount(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim SQL_RDR As SqlClient.SqlDataReader = Nothing
        Dim SQL_CMD As SqlClient.SqlCommand = Nothing

        ' 12345678901234567890123456789012345678901234567890
        Dim SQL_SELECT As String
        Dim SQL_UPDATE As String
        Dim sCd As String = ""
        Dim iCnt As Integer = 0
        Dim i As Integer

        ' 01 
        SQL_UPDATE = "UPDATE m30_collection " + _
                                " SET " + _
                                "      m30_m15_code=ISNULL((SELECT j23_m15_code FROM j23_book2 WHERE j23_code=m30_j23_code),0)," + _
                                "m30_syncflg=m30_syncflg+1 " + _
                                " WHERE Not(m30_m15_code=ISNULL((SELECT j23_m15_code FROM j23_book2 WHERE j23_code=m30_j23_code),0))"
        ' Copies each item's m15 code from its j23_book2 row, using 0 when there is no book row.
        ' The WHERE clause limits the update to rows whose value differs, so m30_syncflg rises
        ' only on a real change.
        SQL_CMD = New SqlClient.SqlCommand(SQL_UPDATE, SQL_Con)
        SQL_CMD.ExecuteNonQuery()
        SQL_CMD.Dispose()

        ' 02 convert lowercase o upercase
        SQL_UPDATE = "UPDATE m30_collection SET m30_ndc1=UPPER( m30_ndc ),m30_syncflg=m30_syncflg+1 " + _
                                " WHERE Not( m30_ndc1=m30_ndc ) " + _
                                " AND ( LEFT(m30_another,1) <> 'E' AND LEFT(m30_another,1) <> 'e' )" + _
                                " AND ( LEFT(m30_another,1) <> 'K' AND LEFT(m30_another,1) <> 'k' )"

        ' Rows whose m30_another starts with E or K are left to the two steps below.
        SQL_CMD = New SqlClient.SqlCommand(SQL_UPDATE, SQL_Con)
        SQL_CMD.ExecuteNonQuery()
        SQL_CMD.Dispose()

        ' 03 別置記号Ｅと無しを区別して数える
        If cb1_CountE.Checked = True Then
            ' With the box checked, an item with m30_ndc "913" and an E mark gets m30_ndc1 "E913",
            ' so its first character groups it under code E.
            SQL_UPDATE = "UPDATE m30_collection SET m30_syncflg=m30_syncflg+1,m30_ndc1='E'+m30_ndc WHERE Not( m30_ndc1='E'+m30_ndc ) AND ( LEFT(m30_another,1)= 'E' Or LEFT(m30_another,1) = 'e' )"
        Else
            SQL_UPDATE = "UPDATE m30_collection SET m30_syncflg=m30_syncflg+1,m30_ndc1=m30_ndc WHERE Not( m30_ndc1=m30_ndc ) AND ( LEFT(m30_another,1)= 'E' Or LEFT(m30_another,1) = 'e' )"
        End If
        SQL_CMD = New SqlClient.SqlCommand(SQL_UPDATE, SQL_Con)
        SQL_CMD.ExecuteNonQuery()
        SQL_CMD.Dispose()

        ' 04 別置記号Ｋと無しを区別して数える
        If cb1_CountK.Checked = True Then
            SQL_UPDATE = "UPDATE m30_collection SET m30_syncflg=m30_syncflg+1,m30_ndc1='K'+m30_ndc WHERE Not( m30_ndc1='K'+m30_ndc ) AND ( LEFT(m30_another,1)= 'K' Or LEFT(m30_another,1) = 'k' )"
        Else
            SQL_UPDATE = "UPDATE m30_collection SET m30_syncflg=m30_syncflg+1,m30_ndc1=m30_ndc WHERE Not( m30_ndc1=m30_ndc ) AND ( LEFT(m30_another,1)= 'K' Or LEFT(m30_another,1) = 'k' )"
        End If
        SQL_CMD = New SqlClient.SqlCommand(SQL_UPDATE, SQL_Con)
        SQL_CMD.ExecuteNonQuery()
        SQL_CMD.Dispose()

        ' 01 該当分類が無い資料数を求める
        For i = 0 To NdcCount - 1
            ' Counts are cleared first, so a class with no matching rows shows zero rather than a
            ' stale value.
            NdcCnt(i) = 0
        Next
        ' 12345678901234567890123456789012345678901234567890
        SQL_SELECT = "SELECT UPPER(LEFT(m30_ndc1, 1)),COUNT(m30_ndc1)" + _
            " FROM m30_collection" + _
            " WHERE  m30_valid=0 AND m30_j23_code > 0 AND m30_remove<0" + _
            " GROUP BY UPPER(LEFT(m30_ndc1, 1))"

        SQL_CMD = New SqlClient.SqlCommand(SQL_SELECT, SQL_Con)
        SQL_RDR = SQL_CMD.ExecuteReader()

        ' The grouped first character is matched against every code. Groups that match no entry
        ' are not stored and so end up in the "不明" remainder.
        While SQL_RDR.Read()
            sCd = CType(SQL_RDR.GetSqlString(0), String)
            iCnt = CType(SQL_RDR.GetSqlInt32(1), Integer)
            For i = 0 To NdcCount - 1
                If sCd = NdcCode(i) Then
                    NdcCnt(i) = iCnt
                End If
            Next
        End While
        SQL_RDR.Close()

        ' 02 書誌なしと不明を求める
        ' 12345678901234567890123456789012345678901234567890
        SQL_SELECT = "SELECT COUNT(m30_code)" + _
            " FROM m30_collection" + _
            " WHERE m30_valid=0 AND m30_j23_code <= 0 AND m30_remove<0"
        SQL_CMD = New SqlClient.SqlCommand(SQL_SELECT, SQL_Con)
        SQL_RDR = SQL_CMD.ExecuteReader()

        ' Items with m30_j23_code <= 0 are excluded from the grouped query above, so this count
        ' never overlaps it.
        If SQL_RDR.Read() Then
            iCnt = CType(SQL_RDR.GetSqlInt32(0), Integer)
            For i = 0 To NdcCount - 1
                If "書誌なし" = NdcCode(i) Then
                    NdcCnt(i) = iCnt
                End If
            Next
        End If
        SQL_RDR.Close()

        ' 12345678901234567890123456789012345678901234567890
        SQL_SELECT = "SELECT COUNT(m30_code)" + _
            " FROM m30_collection" + _
            " WHERE m30_valid=0 AND m30_remove<0"
        SQL_CMD = New SqlClient.SqlCommand(SQL_SELECT, SQL_Con)
        SQL_RDR = SQL_CMD.ExecuteReader()

        If SQL_RDR.Read() Then
            iCnt = CType(SQL_RDR.GetSqlInt32(0), Integer)
        End If
        SQL_RDR.Close()

        ' "不明" receives the total minus everything already assigned, floored at zero. For example,
        ' a total of 100, 80 classified and 5 without a book leave 15.
        For i = 0 To NdcCount - 1
            iCnt = iCnt - NdcCnt(i)
        Next
        If iCnt < 0 Then
            iCnt = 0
        End If
        For i = 0 To NdcCount - 1
            If "不明" = NdcCode(i) Then
                NdcCnt(i) = iCnt
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes each entry's count into the row label one place below its index, with zero shown as
    ''' blank. This assumes the page starts at the first entry.
    ''' </summary>
    Private Sub NdcCountDisp()

        Dim i As Integer

        For i = 0 To NdcCount - 1
            If NdcCnt(i) > 0 Then
                LblCn(i + 1).Text = NdcCnt(i).ToString
            Else
                LblCn(i + 1).Text = ""
            End If
        Next

    End Sub


    ''' <summary>
    ''' Order matters: the labels must exist before drawing, colours must be read before the list
    ''' because GetColor uses them, and the list must be read before the counts because ReadNdcCount
    ''' matches against NdcCode.
    ''' </summary>
    Private Sub New_Sub()
        Dim SQL_Con As SqlClient.SqlConnection = Nothing


        ' データグリッド表示テーブル用初期化
        InitNdcList()

        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        ' 色定義テーブルを読みこむ
        ReadClrTable(SQL_Con)

        ' 分類定義テーブルを読みこむ
        ReadNdcList(SQL_Con)

        ReadNdcCount(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()

        SetupInNdcCl()

        NdcScrollCheck()
        NdcDataDisp(0)

    End Sub


    Public Sub New()

        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        New_Sub()
    End Sub

    ''' <summary>
    ''' Data position (starting at 1) of the entry shown in the top row; the scroll handlers and the
    ''' buttons redraw from it.
    ''' </summary>
    Private NdcDataStart As Integer = 0
    ''' <summary>
    ''' Draws the page that starts at StartN, clamped so the page is as full as possible and never
    ''' starts before 1. Rows past the data are hidden, and each visible label's Tag is set to its
    ''' data index for Lbl_Click.
    ''' </summary>
    Private Sub NdcDataDisp(ByVal StartN As Integer)

        ' Clamp example: 30 entries and 13 rows with StartN 25 become 30-13+1 = 18, so indexes 17
        ' through 29 fill the page.
        If StartN + NdcDataNmax > NdcCount Then
            StartN = NdcCount - NdcDataNmax + 1
        End If
        If StartN < 1 Then
            StartN = 1
        End If
        NdcDataStart = StartN

        Dim Clr As System.Drawing.Color

        Dim i As Integer
        Dim wInx As Integer
        Dim j As Integer
        For i = 1 To NdcDataNmax
            ' Row i shows data index StartN+i-2, so row 1 at StartN 1 shows index 0.
            wInx = i - 1 + StartN - 1
            If wInx >= NdcCount Then
                For j = i To NdcDataNmax
                    LblCd(j).Tag = 0
                    LblNm(j).Tag = 0
                    LblCl(j).Tag = 0
                    LblCn(j).Tag = 0
                    LblCl(j).BackColor = LblNm(j).BackColor
                    LblCd(j).Visible = False
                    LblNm(j).Visible = False
                    LblCl(j).Visible = False
                    LblCn(j).Visible = False
                    LblBk(j).Visible = False
                Next
                Exit For
            End If
            ' Stripe colour follows the data index rather than the row, so each entry keeps its
            ' stripe while scrolling.
            Clr = LblBkClr(wInx Mod 2)
            LblCd(i).Tag = wInx.ToString
            LblNm(i).Tag = wInx.ToString
            LblCl(i).Tag = wInx.ToString
            LblCn(i).Tag = wInx.ToString
            LblCd(i).BackColor = Clr
            LblNm(i).BackColor = Clr
            LblCl(i).ForeColor = NdcClrVc(wInx)
            LblCl(i).BackColor = NdcClrVl(wInx)
            LblCd(i).Text = NdcCode(wInx)
            LblNm(i).Text = NdcNmae(wInx)
            LblCl(i).Text = NdcClrNm(wInx)
            LblCn(i).Text = NdcCnt(wInx).ToString
            LblCd(i).Visible = True
            LblNm(i).Visible = True
            LblCl(i).Visible = True
            LblCn(i).Visible = True
            LblBk(i).Visible = True

        Next

    End Sub


    ''' <summary>
    ''' Shows the scroll bar only when there are more entries than rows, with a range of 0 to
    ''' NdcCount-1 and one page equal to the visible row count.
    ''' </summary>
    Private Sub NdcScrollCheck()

        If NdcCount <= NdcDataNmax Then
            VScrollBarNdcData.Visible = False
        Else
            VScrollBarNdcData.Visible = True
            VScrollBarNdcData.Value = 0
            VScrollBarNdcData.Minimum = 0
            VScrollBarNdcData.Maximum = NdcCount - 1

            VScrollBarNdcData.SmallChange = 1
            VScrollBarNdcData.LargeChange = NdcDataNmax
        End If

    End Sub

    ''' <summary>
    ''' Arrow clicks move by one row and track clicks by one page; NdcDataDisp clamps any start that
    ''' goes out of range.
    ''' </summary>
    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBarNdcData.Scroll


        Dim Ln As Integer
        Select Case e.Type
            Case ScrollEventType.LargeDecrement
                NdcDataDisp(NdcDataStart - NdcDataNmax)
                Exit Sub

            Case ScrollEventType.LargeIncrement
                NdcDataDisp(NdcDataStart + NdcDataNmax)
                Exit Sub

            Case ScrollEventType.SmallDecrement
                NdcDataDisp(NdcDataStart - 1)
                Exit Sub

            Case ScrollEventType.SmallIncrement
                NdcDataDisp(NdcDataStart + 1)
                Exit Sub

            Case ScrollEventType.ThumbPosition
                ' Turns the thumb value into a starting position: 30 entries, Maximum 29 and Value
                ' 10 give CInt(300/29)+1 = 11.
                Ln = CInt(NdcCount * VScrollBarNdcData.Value / (VScrollBarNdcData.Maximum - VScrollBarNdcData.Minimum)) + 1
                NdcDataDisp(Ln)
                Exit Sub


            Case ScrollEventType.EndScroll
                Exit Sub

        End Select

    End Sub

    Private Sub Sys607Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys607Menu08.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Paints the combo box in the selected colour pair; the blank item or an out-of-range index
    ''' gives a white background.
    ''' </summary>
    Private Sub InNdcClSet()
        Dim i As Integer
        i = InNdcCl.SelectedIndex
        If (i < 1) Then
            InNdcCl.BackColor = System.Drawing.Color.White
        ElseIf i > ClrCount Then
            InNdcCl.BackColor = System.Drawing.Color.White
        Else
            InNdcCl.BackColor = ClrVl(i - 1)
            InNdcCl.ForeColor = ClrVc(i - 1)
        End If
    End Sub

    ''' <summary>
    ''' Shows the save button only when an entry is selected and the code, name or colour name
    ''' differs from the stored values. NdcIdx.Text is converted to an Integer implicitly.
    ''' </summary>
    Private Sub CheckMod()

        Dim i As Integer

        i = NdcIdx.Text

        If i < 0 Then
            BtNdcMod.Visible = False
        Else
            If InNdcCd.Text = NdcCode(i) And _
                InNdcNm.Text = NdcNmae(i) And _
                InNdcCl.Text = NdcClrNm(i) Then
                BtNdcMod.Visible = False
            Else
                BtNdcMod.Visible = True
            End If
        End If

    End Sub

    Private Sub InNdcCl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InNdcCl.SelectedIndexChanged
        InNdcClSet()
        CheckMod()
    End Sub

    Private Sub InNdcNm_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InNdcNm.TextChanged
        CheckMod()
    End Sub

    ''' <summary>
    ''' Saves the edited name and colour for the selected entry, then reloads the list and redraws
    ''' the current page so the display matches the table.
    ''' </summary>
    Private Sub BtNdcMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNdcMod.Click

        Dim Son As Integer

        Dim SQL_CMD As SqlClient.SqlCommand
        Dim SQL_UPDATE As String

        Dim SQL_Con As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        Dim Nnm As String = CvIMEv1.StrToZenkaku(InNdcNm.Text)
        Dim Ncd As String = InNdcCd.Text

        ' Maps the display codes back to the codes stored in m07_ndcbig.
        If Ncd = "不明" Then
            Ncd = "{"
        End If
        If Ncd = "書誌なし" Then
            Ncd = "}"
        End If

        ' An empty name only triggers a warning and is still saved; names longer than 30
        ' characters are cut to 30.
        If Nnm.Length < 1 Then
            MsgBox("分類名称の空欄はなるべくお避け下さい。")
        ElseIf Nnm.Length > 30 Then
            MsgBox("分類名称は最大４０文字までです。" + vbCrLf + "３０文字を超える部分はカットされます。")
            Nnm = Nnm.Substring(0, 30)
            InNdcNm.Text = Nnm
        End If
        If CInt(NdcIdx.Text) >= 0 And CInt(NdcIdx.Text) < NdcCount Then
            ' The blank combo item saves colour -1; otherwise the combo index, less one, selects
            ' the colour code.
            If InNdcCl.SelectedIndex < 1 Then
                Son = -1
            Else
                Son = ClrCd(InNdcCl.SelectedIndex - 1)
            End If
            SQL_UPDATE = "UPDATE m07_ndcbig" + _
                " SET m07_name=@name" + _
                ",m07_m09_code=" + Son.ToString + _
                " WHERE m07_code =@code"
            SQL_CMD = New SqlClient.SqlCommand(SQL_UPDATE, SQL_Con)
            SQL_CMD.Parameters.AddWithValue("@name", Nnm)
            SQL_CMD.Parameters.AddWithValue("@code", Ncd)
            SQL_CMD.ExecuteNonQuery()
            SQL_CMD.Dispose()

            ReadNdcList(SQL_Con)
            NdcScrollCheck()
            NdcDataDisp(NdcDataStart)
        End If
        SQL_Con.Close()
        SQL_Con.Dispose()
        CheckMod()

    End Sub

    ''' <summary>
    ''' Recounts items and redraws the current page without reloading names or colours.
    ''' </summary>
    Private Sub BtUpdateCn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtUpdateCn.Click

        Dim SQL_Con As SqlClient.SqlConnection = Nothing

        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        ReadNdcCount(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()

        NdcDataDisp(NdcDataStart)

    End Sub

    ''' <summary>
    ''' F12 closes the form from any control, just as the menu item does.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub Sys600_07_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(DebugVerDisp())
    End Sub
End Class
