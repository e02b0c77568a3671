' Loads a tab- or comma-separated list of users for a school-year promotion and lets the operator
' assign each file column to a user field. It validates every cell, matches each row to an
' existing m22_user record and then rewrites those records for the chosen year. All data lives in
' parallel 1-based arrays indexed by file column (1 to ReadDivMax) and file row (1 to
' ReadCountMax). A fixed grid of controls built at run time shows a scrolled window over those
' arrays, offset by HScrl.Value and VScrl.Value. Data passes from ReadUserFile through CheckData
' (into CdDat and ReDat) and SelectedIndexChanged_key (into Rm22c and RmStt), then to DispUserFile
' and CheckUserDataResDisp for display and totals, and finally to bt_apply_Click and
' ApplyUpdate_m22_user for the UPDATE statements. Init2 must run first because it allocates the
' arrays and builds the grid that every other routine touches.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Image
Imports System.Drawing.Color
Imports System.Drawing.Imaging.ImageFormat
Imports System.IO
Imports System.Runtime.InteropServices
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports VB = Microsoft.VisualBasic
Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Help

Public Class Sys500_09

    ''' <summary>
    ''' Target promotion years for year-selector indexes 1 and 2. Setup_UpdateDay replaces these
    ''' starting values before any lookup uses them, and the lookups treat an unselected year as h2
    ''' = 0.
    ''' </summary>
    Dim UpdateDay1_yyyy As Integer = 1798
    Dim UpdateDay2_yyyy As Integer = 2100

    ''' <summary>
    ''' Number of visible data rows. Make_Pnls overwrites this starting value with one derived from
    ''' the left panel height.
    ''' </summary>
    Dim DispCountMax As Integer = 10
    ''' <summary>
    ''' Maximum data rows kept from a file. ReadUserFile drops any further rows, and Init2 sizes
    ''' every per-row array to this value.
    ''' </summary>
    Dim ReadCountMax As Integer = 10000
    ''' <summary>
    ''' Rows actually loaded, including a header row if there is one. This is the last valid row
    ''' index used by every per-row loop.
    ''' </summary>
    Dim ReadDataCount As Integer = 0
    ''' <summary>
    ''' ReadDataError and ReadDataDelete are recomputed by CountError. The first counts rows that
    ''' have a cell error and are not excluded; the second counts rows excluded with RfDat = 1.
    ''' </summary>
    Dim ReadDataError As Integer = 0
    Dim ReadDataDelete As Integer = 0

    ''' <summary>
    ''' Totals among non-excluded rows for unknown codes (state 2), ambiguous codes (states 3 and 4)
    ''' and rows with cell errors. Any of them above zero blocks the apply step.
    ''' </summary>
    Dim m22codeUndefCount As Integer = 0
    Dim m22codeMultCount As Integer = 0
    Dim m22codeErrCount As Integer = 0
    ''' <summary>
    ''' Pixel gap between grid cells, used in every position and size calculation in Make_Pnls.
    ''' </summary>
    Dim WakuWh As Integer = 1

    ''' <summary>
    ''' DispDivCount is how many file columns are visible at once. ReadDivMax is how many columns of
    ''' each line are kept, so HScrl pages over columns 1 to ReadDivMax.
    ''' </summary>
    Dim DispDivCount As Integer = 6
    Dim ReadDivMax As Integer = 20

    ''' <summary>
    ''' Combo items for the column mapping. The index of the chosen item is the field code stored in
    ''' CbDat and dispatched on in CheckData and ApplyUpdate_m22_user; index 0 means the column is
    ''' ignored.
    ''' </summary>
    Private TagType1() As String = New String() {"", _
    "利用者コード", "利用者名", "利用者名ヨミ", "学年", _
    "クラス", "出席番号", "性別", "利用者グループ", "備考"}

    ''' <summary>
    ''' TagType2 to TagType4 are alternative header spellings in the same index order. They are
    ''' consulted only when CheckUserDataTopline tests whether row 1 is a header.
    ''' </summary>
    Private TagType2() As String = New String() {"", _
    "利用者番号", "名前", "利用者ヨミ", "年", _
    "組", "番号", "性", "利用者権限", "備考"}

    Private TagType3() As String = New String() {"", _
    "利用番号", "氏名", "名前ヨミ", "年", _
    "組", "番号", "性", "権限", "備考"}

    ''' <summary>
    ''' Written in full-width characters because header cells are converted to full-width before
    ''' comparison, so a half-width field name in the file matches these.
    ''' </summary>
    Private TagType4() As String = New String() {"", _
    "ｍ２２＿ｃｏｄｅ", "ｍ２２＿ｎａｍｅ", "ｍ２２＿ｎａｍｅｙ", _
    "ｍ２２＿ｍ０１＿ｃｏｄｅ", "ｍ２２＿ｍ０２＿ｃｏｄｅ", "ｍ２２＿ｎｕｍｂｅｒ", "ｍ２２＿ｓｅｘ", _
    "ｍ２２＿ｍ１４＿ｃｏｄｅ", "ｍ２２＿ｉｎｆｏ"}

    Private tagDefN() As Integer
    Private tagDefC As Integer = 6

    ''' <summary>
    ''' Controls built by Make_Pnls: one combo per visible column slot, plus, for each visible row
    ''' slot, a number label, an exclude button, a status label, a matched-code label and the data
    ''' labels LbDat(column slot, row slot).
    ''' </summary>
    Dim CbDtt() As ComboBox
    Dim LbNum() As Label
    Dim BtCan() As Button
    Dim LbStt() As Label
    Dim LbM22() As Label
    Dim LbDat(,) As Label

    ''' <summary>
    ''' Indexed by file column, not by visible slot. Values follow the TagType1 indexes: 4 to 9 are
    ''' grade, class, number, sex, user group and remarks, as ApplyUpdate_m22_user uses them.
    ''' </summary>
    Dim CbDat() As Integer '表示列データ内容: 0nothing: 1m22code: 2m22name
    ''' <summary>
    ''' Raw cell text as read from the file. Cells missing from a short line stay empty from
    ''' Clear_RdDat.
    ''' </summary>
    Dim RdDat(,) As String 'データ[表示列管理番,ユーザーレコード管理番]
    ''' <summary>
    ''' Normalized value that CheckData produces for each cell. The UPDATE statement inserts these
    ''' strings directly, so mapped columns hold numeric text once they validate.
    ''' </summary>
    Dim CdDat(,) As String 'データ[表示列管理番,ユーザーレコード管理番]
    ''' <summary>
    ''' Per-cell result from CheckData: 0 valid, 1 format or lookup failure, 2 user code not found.
    ''' These are drawn with BcOK, BcNG and BcER respectively.
    ''' </summary>
    Dim ReDat(,) As Integer 'エラーコード[表示列管理番,ユーザーレコード管理番]

    ''' <summary>
    ''' RrDat is the number of columns with a nonzero ReDat in the row, set by CountError. RfDat is
    ''' 1 when the row is excluded from the apply step, which includes a recognised header row.
    ''' </summary>
    Dim RrDat() As Integer 'エラーフラグ件数[ユーザーレコード管理番]
    Dim RfDat() As Integer 'レコード廃棄フラグ[ユーザーレコード管理番]
    ''' <summary>
    ''' Match state of each row against m22_user. 0 means one match dated the year before the target
    ''' year; 1 means one match dated the target year; 2 means no match; 3 means several matches,
    ''' none dated the target year; 4 means several matches, some dated the target year; 5 and 6 are
    ''' the same two outcomes for a hand-picked code; 7 means a code found only outside the two-year
    ''' window.
    ''' </summary>
    Dim RmStt() As Integer
    ''' <summary>
    ''' Matched m22_code for the row, or several codes joined by commas when the match is ambiguous.
    ''' It is the WHERE key of the UPDATE.
    ''' </summary>
    Dim Rm22c() As String
    ''' <summary>
    ''' Becomes True once the operator picks a code by hand. While it is True, changing the year or
    ''' a column mapping first asks for confirmation, because rematching discards those picks.
    ''' </summary>
    Dim Rm22cMod As Boolean = False
    ''' <summary>
    ''' Year-selector index at the time of the first manual pick. It is restored if the operator
    ''' declines a year change.
    ''' </summary>
    Dim Org_cb_UpdateDay As Integer
    ''' <summary>
    ''' Makes the year handler ignore the event raised when the handler itself sets the selector
    ''' back.
    ''' </summary>
    Dim UpdateDay_Reverting As Boolean = False

    ''' <summary>
    ''' True while a scroll event redraws the grid. The row button and label handlers do nothing
    ''' while it is set.
    ''' </summary>
    Dim ScrlBar_Active As Boolean = False

    ''' <summary>
    ''' Returns 2 when the code already appears in this column on an earlier row (rows 1 to ii-1) or
    ''' exists at least once in m22_user, and 0 otherwise. CheckData turns 0 into error code 2. The
    ''' earlier-row test returns before any query is sent.
    ''' </summary>
    Private Function CheckUserCodeDef(ByRef SQL_Con As SqlConnection, ByVal istr As String, ByVal ii As Integer, ByVal jj As Integer) As Integer
        Dim retint As Integer = 0
        Dim SQL_Command As SqlCommand
        Dim sSQL As String
        Dim sdata As SqlDataReader
        Dim tpint As SqlInt32
        Dim i As Integer
        For i = 1 To ii - 1
            If RdDat(jj, i) = istr Then Return 2
        Next

        sSQL = "SELECT COUNT( m22_code ) FROM m22_user WHERE m22_code=@code"
        SQL_Command = New SqlCommand(sSQL, SQL_Con)
        ' A Nothing cell is sent as an empty string so the parameter always has a value.
        SQL_Command.Parameters.AddWithValue("@code", If(istr, ""))
        sdata = SQL_Command.ExecuteReader()
        If sdata.Read Then
            tpint = sdata.GetSqlInt32(0)
            retint = tpint.Value
        Else
            retint = 0
        End If
        sdata.Close()
        SQL_Command.Dispose()
        ' Any positive count is reported the same way, whether one record matches or several.
        If retint > 0 Then Return 2
        Return 0
    End Function

    ''' <summary>
    ''' Builds the scrolled grid at run time, copying size, colour and alignment from the designer
    ''' template controls (Ttl_Num, Btn_Can, Ttl_Stt, Ttl_M22, Cmb_Dat, BcOK). It resizes both
    ''' panels to a whole number of cells. It must run before any display routine, because those
    ''' routines index the control arrays filled here.
    ''' </summary>
    Private Sub Make_Pnls()
        ' One row slot is taken by the header, hence the minus one. Example: panel height 221, row
        ' height 20 and gap 1 give (220 \ 21) - 1 = 9 data rows.
        DispCountMax = ((Pnl_Lft.Height - WakuWh) \ (Ttl_Num.Height + WakuWh)) - 1
        Dim ii As Integer
        Dim kk As Integer
        Dim jj As Integer
        Dim btnA As Button
        Dim lblA As Label
        Dim lblB As Label
        Dim lblC As Label
        Dim lblD As Label
        Dim cbmb1 As ComboBox

        ' Example: a right panel 601 pixels wide with 6 columns gives 600 \ 6 - 1 = 99 pixels per
        ' column.
        Dim ComboBoxWidth As Integer = (Pnl_Rgh.Width - WakuWh) \ DispDivCount - WakuWh

        ReDim CbDtt(DispDivCount)
        ReDim LbNum(DispCountMax)
        ReDim BtCan(DispCountMax)
        ReDim LbStt(DispCountMax)
        ReDim LbM22(DispCountMax)
        ReDim LbDat(DispDivCount, DispCountMax)

        Dim ax As Integer
        Dim ay As Integer
        Dim az As Integer
        ax = WakuWh
        ' ax, ay, az, aa and ab are the left edges of the number, button, status and code columns,
        ' and then the total width. Each one adds the previous column's width plus one gap.
        ay = ax + WakuWh + Ttl_Num.Width
        az = ay + WakuWh + Btn_Can.Width
        Dim aa As Integer = az + WakuWh + Ttl_Stt.Width
        Dim ab As Integer = aa + WakuWh + Ttl_M22.Width
        ' Snaps the panel to exactly the header plus DispCountMax rows, so no partial row shows.
        Pnl_Lft.Height = WakuWh + (DispCountMax + 1) * (Ttl_Num.Height + WakuWh)
        Pnl_Lft.Width = ab

        Pnl_Rgh.Height = Pnl_Lft.Height
        Pnl_Rgh.Width = WakuWh + (WakuWh + ComboBoxWidth) * DispDivCount

        ' Places the right panel flush against the left one, at the same top.
        Pnl_Rgh.Location = New Point(Pnl_Lft.Location.X + Pnl_Lft.Width, Pnl_Lft.Location.Y)

        For jj = 1 To DispDivCount
            cbmb1 = New ComboBox()
            ' The single-integer Point constructor takes x from the low 16 bits and y from the
            ' high 16 bits, so small values place the combo at y 0, on the header row.
            cbmb1.Location = New Point(WakuWh + (jj - 1) * (ComboBoxWidth + WakuWh))
            cbmb1.Size = New Size(ComboBoxWidth, Cmb_Dat.Height)
            ' Tag holds the slot number, not the file column; the handler adds the horizontal
            ' scroll offset to get the column.
            cbmb1.Tag = jj
            cbmb1.BackColor = Cmb_Dat.BackColor
            cbmb1.Items.AddRange(TagType1)
            Pnl_Rgh.Controls.Add(cbmb1)
            AddHandler cbmb1.SelectedIndexChanged, AddressOf CbDat_SelectedIndexChanged
            CbDtt(jj) = cbmb1
        Next

        Dim yy As Integer
        For ii = 1 To DispCountMax

            ' Row slot ii sits ii cell heights down, below the header row.
            yy = WakuWh + ii * (Ttl_Num.Height + WakuWh)
            lblD = New Label()
            btnA = New Button()
            lblB = New Label()
            lblC = New Label()
            ' Tags carry the row slot; the handlers add VScrl.Value - 1 to get the file row.
            btnA.Tag = ii
            lblB.Tag = ii
            lblC.Tag = ii
            lblD.Location = New Point(ax, yy)
            lblD.Size = Ttl_Num.Size
            lblD.BackColor = Ttl_Num.BackColor
            lblD.TextAlign = Ttl_Num.TextAlign
            lblD.Text = ii.ToString()
            btnA.Location = New Point(ay, yy)
            btnA.Size = Btn_Can.Size
            btnA.BackColor = Btn_Can.BackColor
            btnA.TextAlign = Btn_Can.TextAlign
            btnA.Text = Btn_Can.Text
            lblB.Location = New Point(az, yy)
            lblB.Size = Ttl_Stt.Size
            lblB.BackColor = Ttl_Stt.BackColor
            lblB.TextAlign = Ttl_Stt.TextAlign
            lblB.Text = ""
            lblC.Location = New Point(aa, yy)
            lblC.Size = Ttl_M22.Size
            lblC.BackColor = Ttl_M22.BackColor
            lblC.TextAlign = Ttl_M22.TextAlign
            lblC.Text = ""

            Pnl_Lft.Controls.Add(lblD)
            Pnl_Lft.Controls.Add(btnA)
            Pnl_Lft.Controls.Add(lblB)
            Pnl_Lft.Controls.Add(lblC)
            ' The status label and the code label both open the manual code picker.
            AddHandler btnA.Click, AddressOf bt_Can_Click
            AddHandler lblB.Click, AddressOf bt_m22_Click
            AddHandler lblC.Click, AddressOf bt_m22_Click
            LbNum(ii) = lblD
            BtCan(ii) = btnA
            LbStt(ii) = lblB
            LbM22(ii) = lblC

            For jj = 1 To DispDivCount
                lblA = New Label()
                lblA.Location = New Point(WakuWh + (jj - 1) * (ComboBoxWidth + WakuWh), yy)
                ' cbmb1 is the last combo built, and it has the same width as all the others.
                lblA.Size = New Size(cbmb1.Width, Ttl_Num.Height)
                lblA.TextAlign = ContentAlignment.MiddleLeft
                lblA.BackColor = BcOK.BackColor
                Pnl_Rgh.Controls.Add(lblA)
                LbDat(jj, ii) = lblA
            Next
        Next

        ' With Maximum ReadDivMax and LargeChange DispDivCount, the thumb reaches at most 20 - 6 +
        ' 1 = 15, so the last page shows columns 15 to 20.
        HScrl.Location = New Point(Pnl_Rgh.Location.X, Pnl_Rgh.Location.Y + Pnl_Rgh.Height)
        HScrl.Width = Pnl_Rgh.Width
        HScrl.Minimum = 1
        HScrl.Maximum = ReadDivMax
        HScrl.Value = 1
        HScrl.LargeChange = DispDivCount

        ' Placed beside the data rows only, starting below the header.
        VScrl.Location = New Point(Pnl_Rgh.Location.X + Pnl_Rgh.Width, Pnl_Rgh.Location.Y + Ttl_Num.Height + WakuWh)
        VScrl.Height = Pnl_Rgh.Height - (Ttl_Num.Height + WakuWh)
        VScrl.Minimum = 1
        VScrl.Maximum = DispCountMax
        VScrl.Value = 1
        VScrl.LargeChange = DispCountMax
        ' DispUserFile shows it once the loaded rows exceed the visible slots.
        VScrl.Visible = False
    End Sub

    ''' <summary>
    ''' Toggles exclusion of the clicked row. The row is revalidated first so its cell errors are
    ''' current when the totals are recounted. Example: the button in slot 3 with VScrl at 11 acts
    ''' on file row 13.
    ''' </summary>
    Private Sub bt_Can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ScrlBar_Active = False Then
            Dim btnA As Button = sender
            Dim ix As Integer = btnA.Tag + VScrl.Value - 1
            ' Slots below the last loaded row do nothing.
            If 0 < ix And ix <= ReadDataCount Then

                Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
                SQL_Con.Open()
                CheckUserDataLine(SQL_Con, ix)
                SQL_Con.Close()
                SQL_Con.Dispose()

                If RfDat(ix) = 0 Then
                    RfDat(ix) = 1
                Else
                    RfDat(ix) = 0
                End If
                ' Only this slot is redrawn. The totals are refreshed afterwards because exclusion
                ' changes which rows they count.
                DispUserFile1(btnA.Tag, ix)
                CheckUserDataResDisp()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the manual picker for the clicked row. States 0 to 7 all take the same path; any other
    ''' state opens nothing, though the totals are still refreshed.
    ''' </summary>
    Private Sub bt_m22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ScrlBar_Active = False Then
            Dim lblA As Label = sender
            Dim a As Integer = lblA.Tag
            Dim ix As Integer = a + VScrl.Value - 1
            If 0 < ix And ix <= ReadDataCount Then
                Select Case RmStt(ix)
                    Case 0
                        SelectM22Code(ix, a)
                    Case 1
                        SelectM22Code(ix, a)
                    Case 2
                        SelectM22Code(ix, a)
                    Case 3
                        SelectM22Code(ix, a)
                    Case 4
                        SelectM22Code(ix, a)
                    Case 5
                        SelectM22Code(ix, a)
                    Case 6
                        SelectM22Code(ix, a)
                    Case 7
                        SelectM22Code(ix, a)
                End Select
                CheckUserDataResDisp()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows Sys500_09_SelM22Code for one row. It passes the row's current code and state, the name
    ''' cell as a search hint, and the target year (0 when none is chosen). When the code changes, a
    ''' trailing '+' is stripped, Check_m22_code_1 recomputes the state, and Rm22cMod is raised so
    ''' later rematching asks first.
    ''' </summary>
    Private Sub SelectM22Code(ByVal ii As Integer, ByVal tg As Integer)
        Dim jj As Integer
        Dim h0 As Integer
        Dim srch1 As String = ""
        Dim h2 As Integer = 0
        Dim sts0 As Integer
        Dim sts1 As String
        h0 = 0
        For jj = 1 To ReadDivMax
            If CbDat(jj) = 2 Then
                sts0 = jj
                h0 += 1
            End If
        Next
        ' The hint is filled only when exactly one column is mapped to name; with none, or two or
        ' more, it stays empty.
        If h0 = 1 Then
            srch1 = RdDat(sts0, ii)
        End If
        If cb_UpdateDay.SelectedIndex = 1 Then
            h2 = UpdateDay1_yyyy
        End If
        If cb_UpdateDay.SelectedIndex = 2 Then
            h2 = UpdateDay2_yyyy
        End If
        ' Saved before the dialog so the change test below compares against the code as it was.
        sts1 = Rm22c(ii)
        Dim f As New Sys500_09_SelM22Code(Rm22c(ii), RmStt(ii), srch1, h2)
        f.ShowDialog()
        ' GetData receives the row's code and state after the dialog closes. The comparison below
        ' relies on Rm22c(ii) then holding the pick.
        f.GetData(Rm22c(ii), RmStt(ii), srch1)
        f.Dispose()

        If sts1 <> Rm22c(ii) Then
            Rm22c(ii) = Rm22c(ii).TrimEnd("+"c)
            Check_m22_code_1(ii)
            DispUserFile1_Stt(tg, ii)
            SetRm22cMod()
        End If
        ' The whole grid is redrawn whether or not the code changed.
        DispUserFile()
    End Sub

    ''' <summary>
    ''' Recomputes the state of a hand-picked code. No valid record dated '/04/01' of the year
    ''' before or of the target year gives 2; a record dated the target year gives 6; otherwise the
    ''' result is 5. Only the first returned row is read, so rs1 is at most 1. With no year chosen,
    ''' the state is left as the picker set it.
    ''' </summary>
    Private Sub Check_m22_code_1(ByVal ii As Integer)
        Dim SQL_Command As SqlCommand
        Dim sSQL As String
        Dim sdata As SqlDataReader
        Dim tpint As SqlInt32
        Dim h1 As Integer
        Dim h2 As Integer = 0
        Dim rs1 As Integer
        Dim rs2 As Integer

        If cb_UpdateDay.SelectedIndex = 1 Then
            h2 = UpdateDay1_yyyy
        End If
        If cb_UpdateDay.SelectedIndex = 2 Then
            h2 = UpdateDay2_yyyy
        End If
        If h2 > 0 Then
            Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
            SQL_Con.Open()
            ' The code is passed as a parameter and only the two year numbers are concatenated.
            ' Example: target year h2 accepts records dated (h2 - 1) plus '/04/01', which gives
            ' state 5, or h2 plus '/04/01', which gives state 6.
            sSQL = "SELECT m22_code,m22_update FROM m22_user " & _
                " WHERE ( m22_validflg=0 AND m22_update='" & (h2 - 1).ToString() & "/04/01' AND m22_code=@code)" & _
                "OR ( m22_validflg=0 AND m22_update='" & (h2).ToString() & "/04/01' AND m22_code=@code)"

            SQL_Command = New SqlCommand(sSQL, SQL_Con)
            SQL_Command.Parameters.AddWithValue("@code", If(Rm22c(ii), ""))
            sdata = SQL_Command.ExecuteReader()
            rs1 = 0
            rs2 = 0
            If sdata.Read Then
                rs1 += 1
                If h2 = sdata.GetDateTime(1).Year Then
                    rs2 += 1
                End If
            End If
            sdata.Close()
            SQL_Command.Dispose()
            SQL_Con.Close()
            SQL_Con.Dispose()
            If rs1 = 0 Then
                RmStt(ii) = 2
            ElseIf rs1 = 1 Then
                If rs2 = 0 Then
                    RmStt(ii) = 5
                Else
                    RmStt(ii) = 6
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Only the first manual pick records the year selector, so a later revert returns to the year
    ''' that was in force when picking began.
    ''' </summary>
    Private Sub SetRm22cMod()
        If Rm22cMod = False Then
            Org_cb_UpdateDay = cb_UpdateDay.SelectedIndex
            Rm22cMod = True
        End If
    End Sub

    ''' <summary>
    ''' RrDat(ii) is the number of columns with an error, not the sum of their codes. Example: error
    ''' codes 1 and 2 in two columns give RrDat 2. An excluded row counts only toward
    ''' ReadDataDelete, even when it also has errors.
    ''' </summary>
    Private Sub CountError()
        Dim jj As Integer
        Dim h0 As Integer
        ReadDataDelete = 0
        ReadDataError = 0
        For ii As Integer = 1 To ReadDataCount
            h0 = 0
            For jj = 1 To ReadDivMax
                If ReDat(jj, ii) <> 0 Then
                    h0 += 1
                End If
            Next
            RrDat(ii) = h0
            If RfDat(ii) = 1 Then
                ReadDataDelete += 1
            Else
                If RrDat(ii) > 0 Then
                    ReadDataError += 1
                End If
            End If
        Next
    End Sub

#Region "DispUserFile1_Stt 状態"

    ''' <summary>
    ''' Colours the row number using only the error codes of the currently visible columns. A row
    ''' whose only errors lie in scrolled-out columns therefore shows HasNoErr. The label shows the
    ''' file row number, including for slots past the last loaded row.
    ''' </summary>
    Private Sub DispUserFile1_Err(ByVal i As Integer, ByVal ii As Integer)
        Dim ii0 As Integer = 0
        Dim jj As Integer
        Dim jj0 As Integer

        For jj = 1 To DispDivCount
            jj0 = jj + HScrl.Value - 1
            If 0 < jj0 And jj0 <= ReadDivMax Then
                If 0 < ii And ii <= ReadDataCount Then
                    ii0 += ReDat(jj0, ii)
                End If
            End If
        Next
        LbNum(i).Text = ii.ToString()
        If ii0 = 0 Then
            LbNum(i).BackColor = HasNoErr.BackColor
        Else
            LbNum(i).BackColor = HasErr.BackColor
        End If
    End Sub

    ''' <summary>
    ''' Status text and colours come from template labels chosen by RmStt. State 0, and slots past
    ''' the loaded rows, use lb_good with an empty code. Excluded rows are drawn in the BcDL colours
    ''' instead.
    ''' </summary>
    Private Sub DispUserFile1_Stt(ByVal i As Integer, ByVal ii As Integer)
        Dim lbX As Label = lb_good
        Dim scd1 As String = ""
        If 0 < ii And ii <= ReadDataCount Then
            scd1 = Rm22c(ii)
            Select Case RmStt(ii)
                Case 1
                    lbX = lb_Prcs
                Case 2
                    lbX = lb_None
                Case 3
                    lbX = lb_Mlti
                Case 4
                    lbX = lb_PrMl
                Case 5
                    lbX = lb_Slct1
                Case 6
                    lbX = lb_Slct2
                Case 7
                    lbX = lb_Ydef
            End Select
        End If
        If RfDat(ii) = 0 Then
            LbStt(i).BackColor = lbX.BackColor
            LbStt(i).ForeColor = lbX.ForeColor
            LbM22(i).BackColor = HasNoErr.BackColor
            LbM22(i).ForeColor = HasNoErr.ForeColor
        Else
            LbStt(i).BackColor = BcDL.BackColor
            LbStt(i).ForeColor = BcDL.ForeColor
            LbM22(i).BackColor = BcDL.BackColor
            LbM22(i).ForeColor = BcDL.ForeColor
        End If
        LbStt(i).Text = lbX.Text
        LbM22(i).Text = scd1
    End Sub

    ''' <summary>
    ''' Colours one data cell by its error code, or with BcDL when the row is excluded (Bt is
    ''' False), then sets its text.
    ''' </summary>
    Private Sub DispUserFile1_Dat1(ByVal i As Integer, ByVal j As Integer, ByVal Bt As Boolean, ByVal Er As Integer, ByVal Dt As String)
        If Bt Then
            Select Case Er
                Case 0
                    LbDat(j, i).BackColor = BcOK.BackColor
                Case 1
                    LbDat(j, i).BackColor = BcNG.BackColor
                Case Else
                    LbDat(j, i).BackColor = BcER.BackColor
            End Select
        Else
            LbDat(j, i).BackColor = BcDL.BackColor
        End If
        LbDat(j, i).Text = Dt
    End Sub

    ''' <summary>
    ''' Sets the toggle caption: 削除 (delete) for an included row, 復帰 (restore) for an excluded one.
    ''' It then fills each visible column with the raw RdDat text, not the normalized CdDat value.
    ''' Slots past the last row are drawn blank with error code 0.
    ''' </summary>
    Private Sub DispUserFile1_Dat(ByVal i As Integer, ByVal ii As Integer)
        Dim ix As Integer
        Dim bo As Boolean
        If RfDat(ii) = 0 Then
            BtCan(i).Text = "削除"
            bo = True
        Else
            BtCan(i).Text = "復帰"
            bo = False
        End If

        For ix = 1 To DispDivCount
            Dim jx As Integer = ix + HScrl.Value - 1
            ' Columns past ReadDivMax are left untouched.
            If 0 < jx And jx <= ReadDivMax Then
                If 0 < ii And ii <= ReadDataCount Then
                    DispUserFile1_Dat1(i, ix, bo, ReDat(jx, ii), RdDat(jx, ii))
                Else
                    DispUserFile1_Dat1(i, ix, bo, 0, "")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Redraws slot i from file row ii in three independent parts: number colour, status, then data
    ''' cells.
    ''' </summary>
    Private Sub DispUserFile1(ByVal i As Integer, ByVal ii As Integer)
        DispUserFile1_Err(i, ii)
        DispUserFile1_Stt(i, ii)
        DispUserFile1_Dat(i, ii)
    End Sub

    ''' <summary>
    ''' Full redraw. It updates the vertical scrollbar, resyncs the column combos with CbDat for the
    ''' current horizontal offset, redraws every row slot and refreshes the totals.
    ''' </summary>
    Private Sub DispUserFile()
        If DispCountMax < ReadDataCount Then
            If VScrl.Visible = False Then
                VScrl.Visible = True
            End If
            ' With LargeChange DispCountMax, the top row can reach ReadDataCount - DispCountMax +
            ' 1. Example: 25 rows and 9 slots let it reach 17, showing rows 17 to 25.
            If VScrl.Maximum <> ReadDataCount Then
                VScrl.Maximum = ReadDataCount
            End If
        Else
            VScrl.Visible = False
        End If

        For jj As Integer = 1 To DispDivCount
            ' Assigning SelectedIndex raises CbDat_SelectedIndexChanged, which does nothing
            ' because the value already equals CbDat.
            CbDtt(jj).SelectedIndex = CbDat(jj + HScrl.Value - 1)
        Next

        For i As Integer = 1 To DispCountMax
            Dim ii As Integer = i + VScrl.Value - 1
            DispUserFile1(i, ii)
        Next
        CheckUserDataResDisp()
    End Sub

#End Region

#Region "ReadUserFile 利用者ファイル読込"
    ''' <summary>
    ''' Loads a file into RdDat after clearing all row state, then validates, matches and redraws.
    ''' The whole file is read into memory and split line by line. A read failure is reported in a
    ''' message box, and processing continues with whatever rows were stored. The connection is
    ''' opened up front because the validation and matching after the read need it.
    ''' </summary>
    Private Sub ReadUserFile(ByVal FileName As String)
        Dim ReadData As String = Nothing
        Dim Ary() As String = Nothing
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        Dim sr As StreamReader = Nothing
        Dim br As StringReader = Nothing
        Dim jj As Integer
        Dim ii As Integer
        Dim ss As String

        l_FileComment.Visible = False
        ReadDataCount = 0
        ReadDataError = 0
        ReadDataDelete = 0
        CheckUserDataResDisp()
        Clear_RdDat()

        Try
            If rb_RdSJIS.Checked Then
                ' Uses Shift_JIS (code page 932) when that option is checked, and UTF-8 otherwise.
                sr = New StreamReader(FileName, System.Text.Encoding.GetEncoding(932))
            Else
                sr = New StreamReader(FileName, System.Text.Encoding.UTF8)
            End If

            ReadData = sr.ReadToEnd
            sr.Close()

            Try
                br = New StringReader(ReadData)

                Dim RdDatMx As Integer = 1
                ' 末尾まで繰り返す
                While br.Peek() >= 0
                    ss = br.ReadLine()
                    ' タブまたはカンマ区切りで分割して配列に格納する
                    If InStr(ss, vbTab) > 0 Then
                        ' A line containing any tab is split on tabs only, so commas inside
                        ' tab-separated cells are kept.
                        Ary = Split(ss, vbTab)
                    Else
                        Ary = Split(ss, ",")
                    End If

                    ' Lines starting with '#' are comments. One that appears before the first data
                    ' row is shown, up to 40 characters, and a later one before the data replaces
                    ' it.
                    If Mid(ss & " ", 1, 1) = "#" Then
                        If ReadDataCount = 0 Then
                            l_FileComment.Text = Mid(ss & " ", 1, 40)
                            l_FileComment.Visible = True
                        End If
                    Else
                        ' Rows beyond ReadCountMax are skipped without notice. A blank line is not
                        ' skipped: it becomes a row of empty cells.
                        If RdDatMx <= ReadCountMax Then
                            For jj = 1 To Ary.Length
                                ' Cells past ReadDivMax are discarded.
                                If jj <= ReadDivMax Then
                                    RdDat(jj, RdDatMx) = Ary(jj - 1)
                                End If
                            Next
                            ReadDataCount = RdDatMx
                            RdDatMx += 1
                        End If
                    End If
                End While


            Catch ex As Exception
                ' 例外が発生した時の処理
                MsgBox("データの読込中にエラーが発生しました。データの確認をして下さい。")
            End Try
        Catch ex As Exception
            ' 例外が発生した時の処理
            If sr IsNot Nothing Then sr.Close()
            MsgBox("データの読込に失敗しました。メモ帳などで開いてファイルの確認をして下さい。")
        End Try
        ' Runs even after a read error, on whatever rows were stored.
        CheckUserData_ReadUserFile(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()

        ' Both scroll positions return to the start so the new data is shown from row 1 and column
        ' 1.
        HScrl.Value = 1
        VScrl.Value = 1
        DispUserFile()

    End Sub

    ''' <summary>
    ''' When row 1 is recognised as a header, validation starts at row 2. Matching then runs over
    ''' all rows.
    ''' </summary>
    Private Sub CheckUserData_ReadUserFile(ByRef SQL_Con As SqlConnection)
        Dim jj As Integer
        If CheckUserDataTopline() Then
            jj = 2
        Else
            jj = 1
        End If
        CheckUserDataAll(SQL_Con, jj)
        SelectedIndexChanged_key(SQL_Con)
    End Sub

    ''' <summary>
    ''' Decides whether row 1 is a header. Each of the ReadDivMax cells is converted to full-width
    ''' katakana and compared with the four label sets, and k counts the cells that equal some
    ''' label; an empty cell matches index 0. Only when every cell matches is the row a header: the
    ''' mappings are taken from it and row 1 is excluded. Otherwise every mapping is reset to 0.
    ''' Example: nine recognised labels followed by eleven empty cells give k = 20 and a header,
    ''' while one unknown label gives 19 and no header.
    ''' </summary>
    Private Function CheckUserDataTopline() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim h As Integer
        Dim k As Integer
        Dim retB As Boolean = True
        Dim kadata(ReadDivMax) As Integer
        Dim qq As String
        k = 0
        For jj As Integer = 1 To ReadDivMax
            kadata(jj) = 0
        Next
        If ReadDataCount > 0 Then
            For ii As Integer = 1 To ReadDivMax
                ' Converting to Wide and then Katakana lets half-width letters and hiragana match
                ' the full-width katakana labels.
                qq = StrConv(StrConv(RdDat(ii, 1), VbStrConv.Wide), VbStrConv.Katakana)
                For jj As Integer = 0 To TagType1.Length - 1
                    If (TagType1(jj) = qq Or TagType2(jj) = qq Or TagType3(jj) = qq Or TagType4(jj) = qq) Then
                        kadata(ii) = jj
                        k += 1
                    End If
                Next
            Next
        End If
        If k = ReadDivMax Then
            retB = True
            For ii As Integer = 1 To ReadDivMax
                CbDat(ii) = kadata(ii)
            Next
            ' Excluding the header keeps it out of the totals and out of the apply step.
            RfDat(1) = 1
        Else
            retB = False
            For ii As Integer = 1 To ReadDivMax
                CbDat(ii) = 0
            Next
        End If
        ' The combos now show the new mappings; their change handler sees equal values and does
        ' nothing.
        For ii As Integer = 1 To DispDivCount
            j = ii + HScrl.Value - 1
            CbDtt(ii).SelectedIndex = CbDat(j)
        Next
        Return retB
    End Function

    ''' <summary>
    ''' Validates every column for rows from ReadDataCountSt to the last loaded row.
    ''' </summary>
    Private Sub CheckUserDataAll(ByRef SQL_Con As SqlConnection, ByVal ReadDataCountSt As Integer)
        Dim jj As Integer
        Dim ii As Integer
        For jj = 1 To ReadDivMax
            For ii = ReadDataCountSt To ReadDataCount
                CheckData(SQL_Con, ii, jj)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Revalidates one column for all rows, starting at row 1 even when that row is a header.
    ''' </summary>
    Private Sub CheckUserDataColumn(ByRef SQL_Con As SqlConnection, ByVal jj As Integer)
        Dim ii As Integer
        For ii = 1 To ReadDataCount
            CheckData(SQL_Con, ii, jj)
        Next
    End Sub

    ''' <summary>
    ''' Revalidates one row across all columns.
    ''' </summary>
    Private Sub CheckUserDataLine(ByRef SQL_Con As SqlConnection, ByVal ii As Integer)
        Dim jj As Integer
        For jj = 1 To ReadDivMax
            CheckData(SQL_Con, ii, jj)
        Next
    End Sub

    ''' <summary>
    ''' Validates the cell at column jj, row ii according to the column's mapping. It stores the
    ''' normalized value in CdDat and the result in ReDat, and returns the result: 0 valid, 1
    ''' invalid, 2 user code not registered. An unmapped column stores an empty value with code 0,
    ''' which clears any earlier error when a mapping is removed.
    ''' </summary>
    Private Function CheckData(ByRef SQL_Con As SqlConnection, ByVal ii As Integer, ByVal jj As Integer) As Integer
        Dim ar1 As String
        Dim st1 As String = ""
        Dim it2 As Integer
        Dim st2 As String
        Dim rs2 As Integer = 0

        st2 = RdDat(jj, ii)
        Select Case CbDat(jj)
            Case 0
                ' CbDat(jj) = 0 の場合何もしない
            Case 1 'm22_code
                ' Any change made by the code check, or an empty result, counts as a format error.
                ' Only a code that passes unchanged goes on to the database check.
                ar1 = CvIMEv1.StrChkUserCode(st2, 12)
                If st2 <> ar1 Then
                    rs2 = 1
                End If
                If ar1.Length < 1 Then
                    rs2 = 1
                End If
                If rs2 = 0 Then
                    ' CheckUserCodeDef returns 0 only when the code is neither on an earlier row
                    ' nor in m22_user.
                    If CheckUserCodeDef(SQL_Con, ar1, ii, jj) = 0 Then
                        rs2 = 2
                    End If
                End If
                st1 = ar1
            Case 2 'm22_name
                ar1 = CvIMEv1.StrToZenkaku(st2)
                ' A name longer than 40 characters after width conversion is an error, and the
                ' stored value is cut to 40 characters.
                If ar1.Length > 40 Then
                    rs2 = 1
                    ar1 = Mid(ar1, 1, 40)
                End If
                st1 = ar1
            Case 3 'm22_namey
                ar1 = CvIMEv1.StrToZenkaku(st2)
                ' The reading has the same 40-character limit.
                If ar1.Length > 40 Then
                    rs2 = 1
                    ar1 = Mid(ar1, 1, 40)
                End If
                st1 = ar1
            Case 4 'm01_code
                ' An empty cell is flagged. A numeric cell
                ' is looked up as a code, any other text as a name.
                If st2.Length > 0 Then
                    ar1 = CvIMEv1.StrChkNumeric(st2, 4)
                    rs2 = 1
                    If st2 = ar1 Then
                        it2 = CInt(ar1)
                        ' A negative result from Get_m01_code_inpn is treated as not found. The
                        ' function is called a second time to obtain the stored value.
                        If Get_m01_code_inpn(it2) >= 0 Then
                            rs2 = 0
                            st1 = Get_m01_code_inpn(it2).ToString
                        End If
                    Else
                        If Get_m01_code(st2) >= 0 Then
                            rs2 = 0
                            st1 = Get_m01_code(st2).ToString
                        End If
                    End If
                Else
                    rs2 = 1
                End If
            Case 5 'm02_code
                ' Same shape as the grade case, but a numeric class is accepted when Get_m02_name
                ' returns a non-empty name, and the number itself is stored.
                If st2.Length > 0 Then
                    ar1 = CvIMEv1.StrChkNumeric(st2, 4)
                    rs2 = 1
                    If st2 = ar1 Then
                        it2 = CInt(ar1)
                        If Get_m02_name(it2).Length > 0 Then
                            rs2 = 0
                            st1 = it2.ToString
                        End If
                    Else
                        If Get_m02_code(st2) >= 0 Then
                            rs2 = 0
                            st1 = Get_m02_code(st2).ToString
                        End If
                    End If
                Else
                    rs2 = 1
                End If
            Case 6 'm22_number
                ' A number is required: an empty or altered value is an error and stores 0. A
                ' passing value is stored through CInt.
                ar1 = CvIMEv1.StrChkNumeric(st2, 4)
                st1 = "0"
                If st2 <> ar1 Then
                    rs2 = 1
                End If
                If ar1.Length < 1 Then
                    rs2 = 1
                End If
                If rs2 = 0 Then
                    st1 = CInt(ar1).ToString()
                End If
            Case 7 'm22_sex
                ' Sex starts as an error with value 0. Digits 0, 1 and 2 are kept as they are. M,
                ' m, 男 and 男性 map to 1, and F, f, 女 and 女性 map to 2. Any other text, and an empty
                ' cell, stay an error.
                st1 = "0"
                rs2 = 1
                If st2.Length > 0 Then
                    ar1 = CvIMEv1.StrChkNumeric(st2, 2)
                    If st2 = ar1 Then
                        it2 = CInt(ar1)
                        If it2 = 0 Then
                            rs2 = 0
                            st1 = "0"
                        End If
                        If it2 = 1 Then
                            rs2 = 0
                            st1 = "1"
                        End If
                        If it2 = 2 Then
                            rs2 = 0
                            st1 = "2"
                        End If
                    Else
                        If st2 = "M" Then
                            rs2 = 0
                            st1 = "1"
                        End If
                        If st2 = "m" Then
                            rs2 = 0
                            st1 = "1"
                        End If
                        If st2 = "F" Then
                            rs2 = 0
                            st1 = "2"
                        End If
                        If st2 = "f" Then
                            rs2 = 0
                            st1 = "2"
                        End If
                        If st2 = "男" Then
                            rs2 = 0
                            st1 = "1"
                        End If
                        If st2 = "女" Then
                            rs2 = 0
                            st1 = "2"
                        End If
                        If st2 = "男性" Then
                            rs2 = 0
                            st1 = "1"
                        End If
                        If st2 = "女性" Then
                            rs2 = 0
                            st1 = "2"
                        End If
                    End If
                End If
            Case 8 'm22_m14_code
                ' A numeric user group is accepted when Get_m14_name gives a non-empty name, and
                ' text is looked up by name. An empty cell falls back to the group chosen in
                ' cb_auth when its index is above 0; otherwise it is an error.
                st1 = "0"
                rs2 = 1
                If st2.Length > 0 Then
                    ar1 = CvIMEv1.StrChkNumeric(st2, 4)
                    If st2 = ar1 Then
                        it2 = CInt(ar1)
                        If Get_m14_name(it2).Length > 0 Then
                            rs2 = 0
                            st1 = it2.ToString
                        End If
                    Else
                        If Get_m14_code(st2) >= 0 Then
                            rs2 = 0
                            st1 = Get_m14_code(st2).ToString
                        End If
                    End If
                Else
                    If cb_auth.SelectedIndex > 0 Then
                        If Get_m14_code(cb_auth.Text) >= 0 Then
                            rs2 = 0
                            st1 = Get_m14_code(cb_auth.Text).ToString
                        End If
                    End If
                End If
            Case 9 'm22_info
                ar1 = CvIMEv1.StrToZenkaku(st2)
                ' Remarks over 80 characters are an error and are cut to 80 characters in CdDat.
                If ar1.Length > 80 Then
                    rs2 = 1
                    st1 = Mid(ar1, 1, 80)
                End If
        End Select

        ' Both arrays are overwritten on every call, so rechecking a cell replaces its earlier
        ' result.
        CdDat(jj, ii) = st1
        ReDat(jj, ii) = rs2
        Return rs2
    End Function

#End Region

#Region "CheckUserDataResDisp エラー関連表示処理"
    ''' <summary>
    ''' Recounts the totals through CountError and updates the count labels. It then recomputes the
    ''' three blocking counters over non-excluded rows, colouring each with the Ng template when
    ''' above zero and the Ok template otherwise.
    ''' </summary>
    Private Sub CheckUserDataResDisp()
        Dim jj As Integer
        Dim h0 As Integer
        Dim tpd1 As Boolean

        CountError()
        l_ReadDataCount.Text = ReadDataCount.ToString() & "件"
        l_ReadDataError.Text = ReadDataError.ToString() & "件"
        l_ReadDataDelete.Text = ReadDataDelete.ToString() & "件"


        m22codeUndefCount = 0
        m22codeMultCount = 0
        m22codeErrCount = 0
        ' States 3 and 4 both count as ambiguous.
        For ii As Integer = 1 To ReadDataCount
            If RfDat(ii) = 0 Then
                If RmStt(ii) = 2 Then m22codeUndefCount += 1
                If RmStt(ii) = 3 Then m22codeMultCount += 1
                If RmStt(ii) = 4 Then m22codeMultCount += 1
                If RrDat(ii) > 0 Then m22codeErrCount += 1
            End If
        Next

        l_m22code_error.Text = m22codeErrCount.ToString() & "件"
        If m22codeErrCount > 0 Then
            l_m22code_error.ForeColor = l_m22code_color_Ng.ForeColor
        Else
            l_m22code_error.ForeColor = l_m22code_color_Ok.ForeColor
        End If

        l_m22code_undef.Text = m22codeUndefCount.ToString() & "件"
        If m22codeUndefCount > 0 Then
            l_m22code_undef.ForeColor = l_m22code_color_Ng.ForeColor
        Else
            l_m22code_undef.ForeColor = l_m22code_color_Ok.ForeColor
        End If

        l_m22code_mult.Text = m22codeMultCount.ToString() & "件"
        If m22codeMultCount > 0 Then
            l_m22code_mult.ForeColor = l_m22code_color_Ng.ForeColor
        Else
            l_m22code_mult.ForeColor = l_m22code_color_Ok.ForeColor
        End If


    End Sub
#End Region

    ''' <summary>
    ''' Matches every row to m22_user by the search key of its name cell, limited to valid records
    ''' dated '/04/01' of the year before or of the target year. All matching codes are joined by
    ''' commas; rs1 counts them and rs2 counts those dated the target year. Nothing happens when no
    ''' year is chosen, so the previous states stay.
    ''' </summary>
    Private Sub alloc_name_m22_code(ByRef SQL_Con As SqlConnection, ByVal iw As Integer)
        Dim SQL_Command As SqlCommand
        Dim sSQL As String
        Dim sdata As SqlDataReader
        Dim tpint As SqlInt32
        Dim tpdate As Date
        Dim h0 As String
        Dim h1 As Integer
        Dim rs1 As Integer
        Dim rs2 As Integer
        Dim h2 As Integer = 0

        If cb_UpdateDay.SelectedIndex = 1 Then
            h2 = UpdateDay1_yyyy
        End If
        If cb_UpdateDay.SelectedIndex = 2 Then
            h2 = UpdateDay2_yyyy
        End If

        If h2 > 0 Then
            For ii As Integer = 1 To ReadDataCount
                sSQL = "SELECT m22_code,m22_update FROM m22_user " & _
                    " WHERE ( m22_validflg=0 AND m22_update='" & (h2 - 1).ToString() & "/04/01' AND m22_namekey=@key)" & _
                    "OR ( m22_validflg=0 AND m22_update='" & (h2).ToString() & "/04/01' AND m22_namekey=@key)"

                SQL_Command = New SqlCommand(sSQL, SQL_Con)
                ' The name is converted by CvIMEv1.CnvSrchKey before it is compared with
                ' m22_namekey.
                SQL_Command.Parameters.AddWithValue("@key", If(CvIMEv1.CnvSrchKey(RdDat(iw, ii)), ""))
                sdata = SQL_Command.ExecuteReader()
                h0 = ""
                rs1 = 0
                rs2 = 0
                While sdata.Read
                    ' Each code is prefixed with a comma, and Mid(h0, 2) later drops the first
                    ' one.
                    h0 &= "," & sdata.GetSqlString(0).Value
                    rs1 += 1
                    If h2 = sdata.GetDateTime(1).Year Then
                        rs2 += 1
                    End If
                End While
                sdata.Close()
                SQL_Command.Dispose()
                ' Example: two matches, one of them dated the target year, give rs1 = 2 and rs2 =
                ' 1, so the row gets state 4 with both codes stored.
                If rs1 = 0 Then
                    Rm22c(ii) = ""
                    RmStt(ii) = 2
                ElseIf rs1 = 1 Then
                    Rm22c(ii) = Mid(h0, 2)
                    If rs2 = 0 Then
                        RmStt(ii) = 0
                    Else
                        RmStt(ii) = 1
                    End If
                Else
                    Rm22c(ii) = Mid(h0, 2)
                    If rs2 = 0 Then
                        RmStt(ii) = 3
                    Else
                        RmStt(ii) = 4
                    End If
                End If
            Next
            ' Row 1 is matched like any other row even when it is a header; its exclusion keeps
            ' the result out of the totals.
            DispUserFile()
        End If
    End Sub

    ''' <summary>
    ''' Same as matching by name, but keyed on the code cell exactly as written. When the two-year
    ''' window finds nothing, a second query without date or validity limits decides between state 7
    ''' (the code exists) and state 2 (unknown).
    ''' </summary>
    Private Sub alloc_code_m22_code(ByRef SQL_Con As SqlConnection, ByVal iw As Integer)
        Dim SQL_Command As SqlCommand
        Dim sSQL As String
        Dim sdata As SqlDataReader
        Dim tpint As SqlInt32
        Dim tpdate As Date
        Dim h0 As String
        Dim h1 As Integer
        Dim rs1 As Integer
        Dim rs2 As Integer
        Dim h2 As Integer = 0

        If cb_UpdateDay.SelectedIndex = 1 Then
            h2 = UpdateDay1_yyyy
        End If
        If cb_UpdateDay.SelectedIndex = 2 Then
            h2 = UpdateDay2_yyyy
        End If
        If h2 > 0 Then
            For ii As Integer = 1 To ReadDataCount
                sSQL = "SELECT m22_code,m22_update FROM m22_user " & _
                    " WHERE ( m22_validflg=0 AND m22_update='" & (h2 - 1).ToString() & "/04/01' AND m22_code=@code)" & _
                    "OR ( m22_validflg=0 AND m22_update='" & (h2).ToString() & "/04/01' AND m22_code=@code)"
                SQL_Command = New SqlCommand(sSQL, SQL_Con)
                ' Uses the raw cell text, not the CheckData result in CdDat.
                SQL_Command.Parameters.AddWithValue("@code", If(RdDat(iw, ii), ""))
                sdata = SQL_Command.ExecuteReader()
                h0 = ""
                rs1 = 0
                rs2 = 0
                While sdata.Read
                    h0 &= "," & sdata.GetSqlString(0).Value
                    rs1 += 1
                    If h2 = sdata.GetDateTime(1).Year Then
                        rs2 += 1
                    End If
                End While
                sdata.Close()
                SQL_Command.Dispose()
                If rs1 = 0 Then
                    sSQL = "SELECT m22_code,m22_update FROM m22_user WHERE m22_code=@code"
                    SQL_Command = New SqlCommand(sSQL, SQL_Con)
                    SQL_Command.Parameters.AddWithValue("@code", If(RdDat(iw, ii), ""))
                    sdata = SQL_Command.ExecuteReader()
                    h0 = ""
                    While sdata.Read
                        h0 &= "," & sdata.GetSqlString(0).Value
                        ' rs1 is still 0 at this point, so any row found makes it positive, and
                        ' the newly joined codes replace h0.
                        rs1 += 1
                    End While
                    sdata.Close()
                    SQL_Command.Dispose()
                    If rs1 = 0 Then
                        Rm22c(ii) = ""
                        RmStt(ii) = 2
                    Else
                        Rm22c(ii) = Mid(h0, 2)
                        RmStt(ii) = 7
                    End If
                ElseIf rs1 = 1 Then
                    Rm22c(ii) = Mid(h0, 2)
                    If rs2 = 0 Then
                        RmStt(ii) = 0
                    Else
                        RmStt(ii) = 1
                    End If
                Else
                    Rm22c(ii) = Mid(h0, 2)
                    If rs2 = 0 Then
                        RmStt(ii) = 3
                    Else
                        RmStt(ii) = 4
                    End If
                End If
            Next
            DispUserFile()
        End If
    End Sub

    ''' <summary>
    ''' Used when no single key column exists: every row becomes unmatched (state 2).
    ''' </summary>
    Private Sub alloc_clear_m22_code()
        For ii As Integer = 1 To ReadDataCount
            Rm22c(ii) = ""
            RmStt(ii) = 2
        Next
        DispUserFile()
    End Sub

    ''' <summary>
    ''' Chooses how rows are matched. Exactly one column mapped to user code wins; failing that,
    ''' exactly one name column is used; otherwise all matches are cleared. Example: two code
    ''' columns and one name column lead to matching by name.
    ''' </summary>
    Private Sub SelectedIndexChanged_key(ByRef SQL_Con As SqlConnection)
        Dim ii As Integer
        Dim kk As Integer
        Dim jj As Integer
        kk = 0
        For ii = 1 To ReadDivMax
            If CbDat(ii) = 1 Then
                jj = ii
                kk += 1
            End If
        Next
        If kk = 1 Then
            alloc_code_m22_code(SQL_Con, jj)
        Else
            kk = 0
            For ii = 1 To ReadDivMax
                If CbDat(ii) = 2 Then
                    jj = ii
                    kk += 1
                End If
            Next
            If kk = 1 Then
                alloc_name_m22_code(SQL_Con, jj)
            Else
                alloc_clear_m22_code()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a connection only for the rematch after a year change.
    ''' </summary>
    Private Sub UpdateDayChange()
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        SelectedIndexChanged_key(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Rematches when the year changes. After manual picks, a change away from the year recorded at
    ''' the first pick asks for confirmation; declining restores the old index under the
    ''' UpdateDay_Reverting guard. Returning to that recorded year rematches without asking.
    ''' </summary>
    Private Sub cb_UpdateDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_UpdateDay.SelectedIndexChanged
        If UpdateDay_Reverting Then Exit Sub
        If Rm22cMod And cb_UpdateDay.SelectedIndex <> Org_cb_UpdateDay Then
            If MsgBox("利用者番号の処理が取り消されますが変更しますか？", MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then
                UpdateDayChange()
            Else
                UpdateDay_Reverting = True
                cb_UpdateDay.SelectedIndex = Org_cb_UpdateDay
                UpdateDay_Reverting = False
            End If
        Else
            UpdateDayChange()
        End If
    End Sub

    Private Sub SelectedIndexChanged_dat(ByRef SQL_Con As SqlConnection, ByVal iw As Integer)
        Dim ii As Integer
        Dim kk As Integer
        ' Only the changed column is revalidated; the other columns keep their results.
        CheckUserDataColumn(SQL_Con, iw)
    End Sub

    ''' <summary>
    ''' The mapping is stored before revalidation reads it. Rematching follows because the change
    ''' may add or remove the code or name column.
    ''' </summary>
    Private Sub CbDat_SelectedIndexChanged2(ByRef iw As Integer, ByVal cbSelectedIndex As Integer)
        CbDat(iw) = cbSelectedIndex
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        SelectedIndexChanged_dat(SQL_Con, iw)
        SelectedIndexChanged_key(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()
        DispUserFile()
        CheckUserDataResDisp()
    End Sub

    ''' <summary>
    ''' Maps the combo slot to a file column using the horizontal offset. Example: slot 2 with HScrl
    ''' at 5 is column 6. The first test ignores assignments equal to CbDat, which also stops the
    ''' restore after a No answer from looping.
    ''' </summary>
    Private Sub CbDat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cbx As ComboBox = sender
        Dim a As Integer = cbx.Tag
        Dim ix As Integer = a + HScrl.Value - 1

        If CbDat(ix) <> cbx.SelectedIndex Then
            If Rm22cMod Then
                If MsgBox("利用者番号の処理が取り消されますが変更しますか？", MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then
                    CbDat_SelectedIndexChanged2(ix, cbx.SelectedIndex)
                Else
                    cbx.SelectedIndex = CbDat(ix)
                End If
            Else
                CbDat_SelectedIndexChanged2(ix, cbx.SelectedIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only EndScroll redraws; the other listed types fall through empty, so the grid updates once
    ''' per scroll gesture. ScrlBar_Active blocks re-entry and row clicks during the redraw.
    ''' </summary>
    Private Sub VScrl_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl.Scroll
        If ScrlBar_Active = False Then
            ScrlBar_Active = True

            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    DispUserFile()
            End Select

            ScrlBar_Active = False
        End If
    End Sub


    ''' <summary>
    ''' Same pattern for the column offset. DispUserFile also resyncs the header combos to the newly
    ''' visible columns.
    ''' </summary>
    Private Sub HScrl_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrl.Scroll
        If ScrlBar_Active = False Then
            ScrlBar_Active = True

            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    DispUserFile()
            End Select

            ScrlBar_Active = False
        End If
    End Sub

    Private Sub Clear_tagDefN()
        For ii As Integer = 0 To tagDefN.Length - 1
            tagDefN(ii) = 0
        Next
    End Sub

    Private Sub Setup_CbDat()
        For ii As Integer = 1 To ReadDivMax
            CbDat(ii) = 0
        Next
    End Sub

    ''' <summary>
    ''' Resets every slot up to ReadCountMax, not just the rows last loaded, so a shorter file shows
    ''' nothing left over from a longer one.
    ''' </summary>
    Private Sub Clear_RdDat()
        For ii As Integer = 1 To ReadCountMax
            RrDat(ii) = 0
            RfDat(ii) = 0
            RmStt(ii) = 0
            Rm22c(ii) = ""
            For jj As Integer = 1 To ReadDivMax
                RdDat(jj, ii) = ""
                ReDat(jj, ii) = 0
            Next
        Next
    End Sub

    ''' <summary>
    ''' Offers the school year that begins in April: before April, the current year counts as the
    ''' previous one. Example: a month before April in year Y gives Y-1, so index 1 is Y and index 2
    ''' is Y-1; from April on, index 1 is Y+1 and index 2 is Y. Index 0 is the prompt, which every
    ''' lookup treats as no year.
    ''' </summary>
    Private Sub Setup_UpdateDay()
        Dim q1 As Integer = 0
        Dim hizuke As Date = Today
        Dim year As Integer = hizuke.Year
        Dim month As Integer = hizuke.Month
        If month < 4 Then
            year = year - 1
        End If
        year = year + 1
        UpdateDay1_yyyy = year
        year = year - 1
        UpdateDay2_yyyy = year

        cb_UpdateDay.Items.Clear()
        cb_UpdateDay.Items.Add("進級年度を選んでください。")
        cb_UpdateDay.Items.Add(UpdateDay1_yyyy.ToString() & "年度の進級を行う")
        cb_UpdateDay.Items.Add(UpdateDay2_yyyy.ToString() & "年度の進級を行う")
        ' Setting the index raises cb_UpdateDay_SelectedIndexChanged, which rematches. With no
        ' rows and no mappings, that only clears and redraws.
        cb_UpdateDay.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Refills the class list for the chosen grade.
    ''' </summary>
    Private Sub cb_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_grade.SelectedIndexChanged
        SetupSelect_m02_class_ALL(cb_grade, cb_class)
    End Sub

    Private Sub Setup_Selector()
        SetupSelect_m01_grade_3(cb_grade)
        SetupSelect_m14_code_3(cb_auth)
    End Sub

    ''' <summary>
    ''' Startup order matters. The database reads and selector filling come first, then arrays are
    ''' allocated at the ReadDivMax and ReadCountMax sizes, then they are cleared and the grid is
    ''' built. The year selector comes last because its change event already draws the grid and
    ''' needs everything before it.
    ''' </summary>
    Private Sub Init2()
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Read_m01_grade(SQL_Con)
        Read_m02_class(SQL_Con)
        Read_m22_user_Count(SQL_Con)
        Read_m14_authuser(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()

        Setup_Selector()

        ' Index 0 is unused; the sizes make indexes 1 to ReadDivMax and 1 to ReadCountMax valid.
        ReDim CbDat(ReadDivMax)
        ReDim RdDat(ReadDivMax, ReadCountMax)
        ReDim CdDat(ReadDivMax, ReadCountMax)
        ReDim ReDat(ReadDivMax, ReadCountMax)
        ReDim RrDat(ReadCountMax)
        ReDim RfDat(ReadCountMax)
        ReDim RmStt(ReadCountMax)
        ReDim Rm22c(ReadCountMax)

        ReDim tagDefN(TagType1.Length + 1)
        Clear_tagDefN()
        Setup_CbDat()
        Clear_RdDat()
        Make_Pnls()
        Setup_UpdateDay()
    End Sub

    ''' <summary>
    ''' Init2 must follow InitializeComponent because it sizes and places the designer controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()

    End Sub

    ''' <summary>
    ''' Closing the screen disposes the form directly.
    ''' </summary>
    Private Sub Sys509Menu08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sys509Menu08.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Picks a file; cancelling clears the path and keeps the current data. A new load resets
    ''' Rm22cMod because all manual picks belonged to the old data.
    ''' </summary>
    Private Sub Bt_SelUserfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_SelUserfile.Click
        Dim cfd As New OpenFileDialog()

        cfd.CheckFileExists = True
        cfd.CheckPathExists = True
        cfd.InitialDirectory = ""

        cfd.FileName = ""
        cfd.Filter = _
            "進級者ファイル (*.csv;*.txt)|*.csv;*.txt|All files (*.*)|*.*"
        cfd.Title = "読み込むデータを選んで下さい。"

        If cfd.ShowDialog() = DialogResult.OK Then
            l_UserFile.Text = cfd.FileName
        Else
            l_UserFile.Text = ""
        End If
        cfd.Dispose()
        If l_UserFile.Text.Length > 0 Then
            ReadUserFile(l_UserFile.Text)
            Rm22cMod = False
        End If
    End Sub

#Region "フォーカス移動"
    ''' <summary>
    ''' F12 closes the form from anywhere; other keys keep the default dialog handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        If (keyData = Keys.F12) Then
            'フォームを閉じる
            Me.Dispose()
            Return True '処理済み
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function
#End Region

#Region "進級処理 SQL_Update"
    ''' <summary>
    ''' Writes the promotion with one UPDATE per non-excluded row, keyed by its matched code. Each
    ''' sets m22_update to '/04/01' of the target year, plus grade, class, number, sex and user
    ''' group taken from mapped columns or the form selectors. Grade and class must come from either
    ''' a column or a selector, or nothing is written. The form is disabled with a wait cursor
    ''' during the loop and restored in Finally; an exception skips the completion message.
    ''' </summary>
    Private Sub ApplyUpdate_m22_user()
        Dim SQL_Command As SqlCommand
        Dim sSQL As String
        Dim iw_m01_code As Integer
        Dim iw_m02_code As Integer
        Dim iw_number As Integer
        Dim iw_sex As Integer
        Dim jj As Integer
        Dim m01_code As Integer
        Dim m02_code As Integer
        Dim m14_code As Integer
        Dim m22_m01_code As Integer
        Dim m22_m02_code As Integer
        Dim m22_number As Integer
        Dim m22_sex As Integer
        Dim m22_m14_code As Integer
        Dim m22_info As Integer
        Dim newYEA As String
        Dim h0 As Cursor
        Dim h4 As String

        Dim SQL_Con As SqlConnection
        ' Replaced below, since bt_apply_Click calls this only with year index 1 or 2 selected.
        newYEA = "1799/01/01"

        m22_m01_code = -1
        m22_m02_code = -1
        m22_number = -1
        m22_sex = -1
        m22_m14_code = -1
        m22_info = -1
        ' When several columns share a mapping, the rightmost one is used.
        For jj = 1 To ReadDivMax
            If CbDat(jj) = 4 Then
                m22_m01_code = jj
            End If
            If CbDat(jj) = 5 Then
                m22_m02_code = jj
            End If
            If CbDat(jj) = 6 Then
                m22_number = jj
            End If
            If CbDat(jj) = 7 Then
                m22_sex = jj
            End If
            If CbDat(jj) = 8 Then
                m22_m14_code = jj
            End If
            If CbDat(jj) = 9 Then
                m22_info = jj
            End If
        Next

        ' Selector fallbacks; a negative result is treated as no selection.
        m01_code = Get_m01_code(cb_grade.Text)
        m02_code = Get_m02_code(cb_class.Text)
        m14_code = Get_m14_code(cb_auth.Text)

        ' A column mapping takes precedence, so a selector matters only when the matching column
        ' is absent.
        If m22_m01_code = -1 And m01_code < 0 Then
            MsgBox("学年指定が無いため進級処理できません。", , "進級処理")
        ElseIf m22_m02_code = -1 And m02_code < 0 Then
            MsgBox("クラス指定が無いため進級処理できません。", , "進級処理")
        Else
            h0 = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
            Me.Enabled = False

            If cb_UpdateDay.SelectedIndex = 1 Then
                newYEA = UpdateDay1_yyyy.ToString() & "/04/01"
            End If
            If cb_UpdateDay.SelectedIndex = 2 Then
                newYEA = UpdateDay2_yyyy.ToString() & "/04/01"
            End If

            SQL_Con = New SqlConnection(DB_Sql_Cons)
            Try
            SQL_Con.Open()


            For ii As Integer = 1 To ReadDataCount
                If RfDat(ii) = 0 Then
                    sSQL = "UPDATE m22_user SET m22_update='" & newYEA & "'"

                    ' States 0 and 5 are records still dated the year before. Their current grade,
                    ' class, number and update date are copied to the _old columns before being
                    ' overwritten. Rows already dated the target year (states 1 and 6) skip the
                    ' copy, so running the promotion twice keeps the first saved values.
                    If RmStt(ii) = 0 Or RmStt(ii) = 5 Then
                        sSQL &= ",m22_m01_code_old=m22_m01_code,m22_m02_code_old=m22_m02_code," & _
                            "m22_number_old=m22_number,m22_update_old=m22_update"
                    End If

                    ' CdDat values are concatenated as they are. CheckData leaves numeric text in
                    ' these columns when they validate, and rows with errors block the apply.
                    If m22_m01_code > 0 Then
                        sSQL &= ",m22_m01_code=" & CdDat(m22_m01_code, ii)
                    Else
                        sSQL &= ",m22_m01_code=" & m01_code.ToString()
                    End If

                    If m22_m02_code > 0 Then
                        sSQL &= ",m22_m02_code=" & CdDat(m22_m02_code, ii)
                    Else
                        sSQL &= ",m22_m02_code=" & m02_code.ToString()
                    End If

                    ' Without a number column, the number is reset to 0.
                    If m22_number > 0 Then
                        sSQL &= ",m22_number=" & CdDat(m22_number, ii)
                    Else
                        sSQL &= ",m22_number=0"
                    End If

                    ' Sex is changed only when a column is mapped to it.
                    If m22_sex > 0 Then
                        sSQL &= ",m22_sex=" & CdDat(m22_sex, ii)
                    End If

                    ' User group comes from its column, or else from cb_auth when a group is
                    ' chosen; otherwise it is left unchanged.
                    If m22_m14_code > 0 Then
                        sSQL &= ",m22_m14_code=" & CdDat(m22_m14_code, ii)
                    ElseIf m14_code > 0 Then
                        sSQL &= ",m22_m14_code=" & m14_code.ToString()
                    End If

                    If m22_info > 0 Then
                    End If

                    sSQL &= " WHERE m22_code=@code"

                    SQL_Command = New SqlCommand(sSQL, SQL_Con)
                    SQL_Command.Parameters.AddWithValue("@code", If(Rm22c(ii), ""))
                    SQL_Command.ExecuteNonQuery()
                    SQL_Command.Dispose()
                End If
            Next

            Finally
                ' Runs even when an update fails, so a failure does not leave the form disabled.
                SQL_Con.Close()
                SQL_Con.Dispose()

                Me.Enabled = True
                Cursor.Current = h0
            End Try
            MsgBox("新学年の登録を完了しました。", MsgBoxStyle.OkOnly, "進級処理")
        End If
    End Sub

    ''' <summary>
    ''' Gate for the promotion. The counters already hold the totals set by CheckUserDataResDisp,
    ''' and only whether each is above zero is used below.
    ''' </summary>
    Private Sub bt_apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_apply.Click
        For ii As Integer = 1 To ReadDataCount
            If RfDat(ii) = 0 Then
                If RmStt(ii) = 2 Then m22codeUndefCount += 1
                If RmStt(ii) = 3 Then m22codeMultCount += 1
                If RmStt(ii) = 4 Then m22codeMultCount += 1
                If RrDat(ii) > 0 Then m22codeErrCount += 1
            End If
        Next

        ' Checks run in this order: year selection, format errors, then unknown codes, then
        ' ambiguous codes. States 0, 1, 5, 6 and 7 do not block.
        If cb_UpdateDay.SelectedIndex <> 1 And cb_UpdateDay.SelectedIndex <> 2 Then
            MsgBox("進級年度を選んでください。", , "進級処理")
        ElseIf m22codeErrCount > 0 Then
            MsgBox("エラーがあるため進級処理できません。", , "進級処理")
        ElseIf m22codeUndefCount > 0 Then
            MsgBox("利用者番号が不明の利用者がいるため進級処理できません。", , "進級処理")
        ElseIf m22codeMultCount > 0 Then
            MsgBox("利用者番号が特定できない利用者がいるため進級処理できません。", , "進級処理")
        Else
            ApplyUpdate_m22_user()
        End If


    End Sub

#End Region

    ''' <summary>
    ''' Opens the help page for this screen.
    ''' </summary>
    Private Sub bt_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Help.Click
        HelpWinOpen("m5_sikyu_t01.html")
    End Sub
End Class
