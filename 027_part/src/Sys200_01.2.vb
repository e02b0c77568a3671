' Shows one record's descriptive data and reservation counts in a form, and takes a user code to
' place a reservation on that record. The constructor stores the record key (j23_code_val) and the
' m18 code, reads system values, then calls DispYoyaku, which builds a panel of caption/value
' label pairs through New_AddDalaPanel and fills it from several tables over one connection.
' Pressing Enter in yoyaku_user or clicking bt_reserve sends the code to Job_Reserve, which runs
' checks in a fixed order and calls BookReserveGo only when all pass. On success it refreshes the
' three count labels the caller passed in and disposes the form.
Imports System.Data.SqlClient

Imports JboxV5R2_Config
Imports JboxV5R2_Lib
Imports JboxV5R2_DBIO

Public Class Sys200_01

    ''' <summary>
    ''' Starts at -1 and is set only by the main constructor. It is passed to every m18 system-value
    ''' read, so the development constructor leaves it at -1.
    ''' </summary>
    Private Cur_m18_code As Integer = (-1)

    ''' <summary>
    ''' Holds alternating labels: even index is a caption and odd index is its value. DispYoyaku
    ''' writes to the value labels by fixed odd indices.
    ''' </summary>
    Private BookData() As System.Windows.Forms.Label
    ''' <summary>
    ''' Line count for each value label, stored only at odd indices. It is passed to
    ''' CvIMEv1.SetLabel together with the label.
    ''' </summary>
    Private BookDalaLine() As Integer

    Private BookDataWidth As Integer

    Private j23_code_val As Integer

    ''' <summary>
    ''' Read in read_SystemVar. The constructor shows the user-search button only when this is zero.
    ''' </summary>
    Private m18_counter01 As Integer = 0

    ''' <summary>
    ''' These labels belong to the caller. ZousyoCountDisp writes the refreshed counts into them, so
    ''' the caller's screen changes even after this form is disposed.
    ''' </summary>
    Private j23_bk_n_forlend As Windows.Forms.Label
    Private j23_bk_n_lend As Windows.Forms.Label
    Private j23_bk_n_reserve As Windows.Forms.Label

    ''' <summary>
    ''' Builds 11 caption/value rows from BookDataLine1 and stacks them down PanelBookData, using
    ''' ttlDef as the size and colour template. Each row is 1 pixel below the previous one, and the
    ''' panel is shrunk to fit.
    ''' </summary>
    Private Sub New_AddDalaPanel()

        ' The entries come in pairs of (caption, line count). A pair's position fixes its BookData
        ' indices: pair n uses caption 2n and value 2n+1. DispYoyaku hard-codes those value
        ' indices, so reordering or inserting pairs shifts which data lands in which row.
        Dim BookDataLine1() As String = {"資料名", "1", "著者名", "1", _
             "副書名", "1", "シリーズ名", "1", "内容注記", "2", _
             "出版社名", "1", "出版年", "1", _
             "内容細目", "5", "ページ等・大きさ", "1", _
             "ＩＳＢＮ", "1", "ＫＳＮＯ", "1"}


        Dim sline As Integer
        Dim i As Integer

        Dim in_label_Line As Integer

        Dim labelHeight As Integer
        Dim labelWidth As Integer
        Dim labelLeft As Integer
        Dim labeltop As Integer

        Dim dataWidth As Integer
        Dim dataLeft As Integer

        Dim BackColor As Color

        labelWidth = ttlDef.Width
        labelHeight = ttlDef.Height
        ' The value column takes what is left of the panel width after the caption width, 1 pixel
        ' of gap and 2+2 pixels of margin.
        dataWidth = PanelBookData.Width - 1 - labelWidth - 2 - 2

        labelLeft = 2
        dataLeft = labelLeft + labelWidth + 1
        labeltop = 2

        BackColor = ttlDef.BackColor

        ' Both arrays get Length+1 slots (0..22). The loop fills only 0..21.
        ReDim BookData(0 To (BookDataLine1.Length))
        ReDim BookDalaLine(0 To (BookDataLine1.Length))

        For i = 0 To BookDataLine1.Length - 1 Step +2
            sline = CInt(BookDataLine1(i + 1))

            ' Row height grows by (template height - 4) for each line. With a 20-pixel template, 1
            ' line gives 4+16=20 and the 5-line contents row gives 4+16*5=84.
            in_label_Line = 4 + ((labelHeight - 4) * sline)

            BookData(i) = New Windows.Forms.Label()
            ' The caption and value of one pair share the same suffix i, for example BDT14 and
            ' BDV14.
            BookData(i).Name = "BDT" & i.ToString

            BookData(i).TabIndex = 100 + i

            BookData(i).Size = New Size(labelWidth, in_label_Line)
            BookData(i).Location = New Point(labelLeft, labeltop)

            BookData(i).TextAlign = ContentAlignment.MiddleLeft
            BookData(i).BackColor = BackColor

            BookData(i).Text = BookDataLine1(i)
            PanelBookData.Controls.Add(BookData(i))

            BookDalaLine(i + 1) = sline
            BookData(i + 1) = New Windows.Forms.Label()
            BookData(i + 1).Name = "BDV" & i.ToString

            BookData(i + 1).TabIndex = 101 + i

            BookData(i + 1).Size = New Size(dataWidth, in_label_Line)
            BookData(i + 1).Location = New Point(dataLeft, labeltop)

            BookData(i + 1).TextAlign = ContentAlignment.MiddleLeft
            BookData(i + 1).BackColor = BackColor
            ' This placeholder is cleared in DispYoyaku before any data is written.
            BookData(i + 1).Text = "dummy"
            PanelBookData.Controls.Add(BookData(i + 1))

            labeltop += in_label_Line + 1
        Next
        ' Height is the running top after the last row plus 1, so the panel ends just below the
        ' final row.
        PanelBookData.Size = New Size(PanelBookData.Width, labeltop + 1)

    End Sub

    ''' <summary>
    ''' Fills the form for j23_code_val. The connection opened here is used by every query and is
    ''' closed in Finally. Each reader is closed before the next command runs on the same
    ''' connection.
    ''' </summary>
    Private Sub DispYoyaku()
        Dim j23_page As String
        Dim j23_size As String
        Dim j23_pagesize As String

        Dim yoyaku_n As Integer = 0
        Dim yoyakus As Integer = 0

        New_AddDalaPanel()

        Dim SQL_txt As String
        Dim SQL_Cmd As SqlClient.SqlCommand

        Dim SQL_DataReader As SqlClient.SqlDataReader

        Dim BookValue As String
        Dim cutVlaue As String

        Dim RCounter As Integer

        Dim ArrayData() As String

        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Try

        yoyaku_date.Text = Format(Today, "yyyy/MM/dd")

        Dim searchstr As String
        Dim Searchstr_ret02 As SqlTypes.SqlString

        ' A zero system value selects the column set with suffix "1", and anything else selects
        ' suffix "2". ZousyoCountDisp uses the same rule.
        If JboxV5R2_Lib.Read_m18_library_SystemValue_int16(SQL_Con, "m18_searchflg01", Cur_m18_code) = 0 Then
            searchstr = "1"
        Else
            searchstr = "2"
        End If

        SQL_txt = "SELECT j23_search_flg" & searchstr &
            ",j23_bk_n_lend" & searchstr & ",j23_bk_n_reserve" & searchstr &
            " FROM j23_book5 WHERE j23_code=@j23_code"
        SQL_Cmd = New SqlCommand(SQL_txt, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@j23_code", j23_code_val)
        SQL_DataReader = SQL_Cmd.ExecuteReader()

        If SQL_DataReader.Read Then
            yoyaku_forlend.Text = SQL_DataReader.GetSqlInt16(1).ToString
            Dim RC As Integer
            ' The position shown is the reserve count plus one. For example, 3 existing
            ' reservations display as 4.
            RC = SQL_DataReader.GetSqlInt16(2).Value + 1
            yoyaku_jyuni.Text = RC.ToString

        Else
            ' When the record has no row here, both fields show "-".
            yoyaku_forlend.Text = "-"
            yoyaku_jyuni.Text = "-"
        End If
        SQL_DataReader.Close()

        ReDim ArrayData(5)

        ' Clears all 11 value labels (odd indices 1..21). Any row whose query returns nothing
        ' stays blank instead of showing "dummy".
        BookData(1).Text = ""
        BookData(3).Text = ""
        BookData(5).Text = ""
        BookData(7).Text = ""
        BookData(9).Text = ""
        BookData(11).Text = ""
        BookData(13).Text = ""
        BookData(15).Text = ""
        BookData(17).Text = ""
        BookData(19).Text = ""
        BookData(21).Text = ""

        ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        ' 資料名取得
        ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        SQL_txt = "SELECT j23_ksno_code,j23_bname,j23_fname,j23_nname,j23_cnote,j23_isbn10,j23_isbn13" &
            " FROM j23_book1 WHERE j23_code=@j23_code AND j23_ksno_code_sub=0"
        SQL_Cmd = New SqlCommand(SQL_txt, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@j23_code", j23_code_val)
        SQL_DataReader = SQL_Cmd.ExecuteReader()
        If SQL_DataReader.Read Then
            Searchstr_ret02 = SQL_DataReader.GetSqlString(5)
            BookValue = Searchstr_ret02.ToString
            ' If the 10-digit column has more than 5 characters, both numbers are shown on the
            ' ISBN row. Otherwise only the 13-digit value is shown.
            If BookValue.Length > 5 Then
                BookValue = "ISBN10桁：" & BookValue &
                    "  ISBN13桁：" & SQL_DataReader.GetSqlString(6).ToString
            Else
                BookValue = SQL_DataReader.GetSqlString(6).ToString
            End If

            ' Value indices follow the BookDataLine1 order: 1 title, 5 subtitle, 7 series, 9
            ' content note, 19 ISBN, 21 KSNO.
            CvIMEv1.SetLabel(BookData(1), SQL_DataReader.GetSqlString(1).ToString, BookDalaLine(1))
            CvIMEv1.SetLabel(BookData(5), SQL_DataReader.GetSqlString(2).ToString, BookDalaLine(5))
            CvIMEv1.SetLabel(BookData(7), SQL_DataReader.GetSqlString(3).ToString, BookDalaLine(7))

            CvIMEv1.SetLabel(BookData(9), SQL_DataReader.GetSqlString(4).ToString, BookDalaLine(9))

            CvIMEv1.SetLabel(BookData(19), BookValue, BookDalaLine(19))

            CvIMEv1.SetLabel(BookData(21), SQL_DataReader.GetSqlString(0).ToString, BookDalaLine(21))

        End If
        SQL_DataReader.Close()

        ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        ' 出版社等々の取得
        ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        If j23_code_val > 0 Then
            SQL_txt = "SELECT j23_pname,j23_pdate,j23_page,j23_size FROM j23_book2 WHERE j23_code=@j23_code"
            SQL_Cmd = New SqlCommand(SQL_txt, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@j23_code", j23_code_val)
            SQL_DataReader = SQL_Cmd.ExecuteReader()
            If SQL_DataReader.Read Then
                j23_pagesize = ""
                Searchstr_ret02 = SQL_DataReader.GetSqlString(2)
                j23_page = Searchstr_ret02.ToString
                Searchstr_ret02 = SQL_DataReader.GetSqlString(3)
                j23_size = Searchstr_ret02.ToString

                ' Page and size are each added only when non-empty, and the leading spaces are
                ' then trimmed. Page "120p" and size "21cm" give "ページ：120p   大きさ：21cm". If both
                ' are empty, the row is blank.
                If j23_page.Length > 0 Then j23_pagesize = j23_pagesize & "   ページ：" & j23_page
                If j23_size.Length > 0 Then j23_pagesize = j23_pagesize & "   大きさ：" & j23_size

                j23_pagesize = j23_pagesize.Trim()

                ' Index 11 is the publisher, 13 the publish year and 17 the page/size row.
                CvIMEv1.SetLabel(BookData(11), SQL_DataReader.GetSqlString(0).ToString, BookDalaLine(11))
                CvIMEv1.SetLabel(BookData(13), SQL_DataReader.GetSqlString(1).ToString, BookDalaLine(13))
                CvIMEv1.SetLabel(BookData(17), j23_pagesize, BookDalaLine(17))
            End If
            SQL_DataReader.Close()
        End If

        ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        ' 著者の取得
        ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        If j23_code_val > 0 Then
            SQL_txt = "SELECT m24_bookwriter.m24_m25_name,m36_writerdiv.m36_name" &
                " FROM m24_bookwriter" &
                " INNER JOIN m36_writerdiv ON m24_bookwriter.m24_m36_code = m36_writerdiv.m36_code" &
                " WHERE m24_bookwriter.m24_j23_code=@j23_code" &
                " ORDER BY m24_bookwriter.m24_line"
            SQL_Cmd = New SqlCommand(SQL_txt, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@j23_code", j23_code_val)
            SQL_DataReader = SQL_Cmd.ExecuteReader()

            ' Each author row adds "||name(role)". Empty "()" is then removed and the leading "||"
            ' is cut off. Rows A/"著" and B/"" give "||A(著)||B()", then "A(著)||B".
            BookValue = ""
            While SQL_DataReader.Read
                BookValue = BookValue & "||" &
                            SQL_DataReader.GetSqlString(0).ToString &
                            "(" & SQL_DataReader.GetSqlString(1).ToString & ")"
            End While
            SQL_DataReader.Close()
            BookValue = BookValue.Replace("()", "")

            If BookValue.Length > 2 Then
                BookValue = BookValue.Substring(2)
            End If

            CvIMEv1.SetLabel(BookData(3), BookValue, BookDalaLine(3))

        End If
        ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        ' 内容目次の取得
        ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        If j23_code_val > 0 Then
            SQL_txt = "SELECT m27_bname,m27_line FROM m27_item WHERE m27_j23_code=@j23_code ORDER BY m27_line"
            SQL_Cmd = New SqlCommand(SQL_txt, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@j23_code", j23_code_val)
            SQL_DataReader = SQL_Cmd.ExecuteReader()
            ' Only slots 0..4 are used. They are reset so missing entries add empty lines rather
            ' than Nothing.
            For RCounter = 0 To 4
                ArrayData(RCounter) = ""
            Next

            RCounter = 0

            ' Every row is counted, but only the first five cut values are kept. RCounter
            ' therefore ends as the total row count.
            While SQL_DataReader.Read
                cutVlaue = CvIMEv1.CutLabel(BookData(15), SQL_DataReader.GetSqlString(0).ToString)
                If RCounter < 5 Then
                    ArrayData(RCounter) = cutVlaue
                End If
                RCounter += 1
            End While
            SQL_DataReader.Close()

            cutVlaue = ""

            ' With five rows or fewer, the label shows five lines, padded with blank lines. With
            ' more, it shows the first four and then a "          :" line. Seven rows display rows
            ' 1-4 plus the marker.
            If RCounter <= 5 Then
                For RCounter = 0 To 4
                    cutVlaue = cutVlaue & ArrayData(RCounter) & vbNewLine
                Next
            Else
                For RCounter = 0 To 3
                    cutVlaue = cutVlaue & ArrayData(RCounter) & vbNewLine
                Next
                cutVlaue = cutVlaue & "          :" & vbNewLine
            End If

            BookData(15).Text = cutVlaue

        End If

        Finally
        SQL_Con.Close()
        SQL_Con.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Opens its own short connection. It must run before the constructor tests m18_counter01. It
    ''' also stores three m13 flag values into SystemVarStruct fields for other code to read.
    ''' </summary>
    Private Sub read_SystemVar()
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        m18_counter01 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, Cur_m18_code, "m18_counter01")
        SystemVarStruct.m13_userflg01 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg01")
        SystemVarStruct.m13_userflg02 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg02")
        SystemVarStruct.m13_userflg03 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg03")

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub

    ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
    '  クラスコンストラクタ宣言
    ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
    Public Sub New(ByVal in_m18_code As Integer, ByVal j23_code As Integer, _
    ByRef n_forlend As Windows.Forms.Label, _
                   ByRef n_lend As Windows.Forms.Label, _
                   ByRef n_reserve As Windows.Forms.Label _
    )

        ' Designer controls must exist before the button toggling and DispYoyaku touch them, so
        ' this comes first. The keys are then stored before read_SystemVar and DispYoyaku use
        ' them.
        Call Me.InitializeComponent()
        Cur_m18_code = in_m18_code

        j23_code_val = j23_code

        j23_bk_n_forlend = n_forlend
        j23_bk_n_lend = n_lend
        j23_bk_n_reserve = n_reserve

        read_SystemVar()

        If m18_counter01 = 0 Then
            SearchUserButtonBase.Visible = True
            SearchUserButton.Visible = True
            SearchUserButton.Enabled = True
        Else
            SearchUserButtonBase.Visible = False
            SearchUserButton.Visible = False
            SearchUserButton.Enabled = False
        End If

        DispYoyaku()

    End Sub

    ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
    '  クラスコンストラクタ宣言（開発用）
    ' ■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
    Public Sub New(ByVal dummy As Boolean)
        ' Only creates the designer controls. No data is read, so Cur_m18_code stays -1 and
        ' j23_code_val stays 0.
        Call Me.InitializeComponent()

    End Sub

    ''' <summary>
    ''' The single exit path: Return, the listed Enter codes and a successful reservation all
    ''' dispose the form here.
    ''' </summary>
    Private Sub RetrunToCall()
        Me.Dispose()
    End Sub

    Private Sub ReturnButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReturnButton.Click
        Call RetrunToCall()
    End Sub

    Private Sub SearchUserButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchUserButton.Click
        ' The dialog gets the yoyaku_user text box itself and is shown modally, so this form waits
        ' until it closes.
        Dim form04 As New JboxV5R2_SelectUser(yoyaku_user)
        form04.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only the Enter key acts. The six fixed codes below close the form without reserving, and any
    ''' other text goes to Job_Reserve.
    ''' </summary>
    Private Sub yoyaku_user_keyPress(ByVal sender As Object, ByVal ex As KeyPressEventArgs) Handles yoyaku_user.KeyPress
        If ex.KeyChar = vbCr Then
            If yoyaku_user.Text = "1000" Then
                Call RetrunToCall()
                Exit Sub
            End If

            If yoyaku_user.Text = "0100" Then
                Call RetrunToCall()
                Exit Sub
            End If

            If yoyaku_user.Text = "0010" Then
                Call RetrunToCall()
                Exit Sub
            End If

            If yoyaku_user.Text = "0001" Then
                Call RetrunToCall()
                Exit Sub
            End If

            If yoyaku_user.Text = "1100" Then
                Call RetrunToCall()
                Exit Sub
            End If

            If yoyaku_user.Text = "1010" Then
                Call RetrunToCall()
                Exit Sub
            End If

            ' Because the parameter is ByRef and a property is passed, VB writes the final
            ' m22_code back into yoyaku_user.Text after the call.
            Call Job_Reserve(yoyaku_user.Text, j23_code_val)
        End If
    End Sub


    ''' <summary>
    ''' Returns 1 when the user's total count reaches reserve_all_max, 2 when the count for the
    ''' record's m15 category reaches that category's maximum, and 0 otherwise. The total check wins
    ''' when both are reached. For example, 5 held with a maximum of 5 gives 1. GetLendLimit runs
    ''' before reserve_all_max is read.
    ''' </summary>
    Private Function Job_RserveCheckMax( _
   ByRef SQL_Con As SqlClient.SqlConnection, _
   ByVal m22_code As String, _
   ByVal m14_code As Integer, _
   ByVal j23_code As Integer, _
   ByVal j23_m15_code As Integer) As Integer

        Call GetLendLimit(SQL_Con, Today.Date, ret_m22_m14_code)

        Dim RCount01 As Integer
        Dim RCountMax01 As Integer
        Dim RCount03 As Integer
        Dim reserve_m15_max As Integer

        RCount01 = get_reserve_all(SQL_Con, m22_code)
        RCount03 = get_reserve_m15(SQL_Con, m22_code, j23_m15_code)

        RCountMax01 = reserve_all_max
        reserve_m15_max = get_reserve_m15_max(j23_m15_code)

        If RCount01 >= RCountMax01 Then
            Job_RserveCheckMax = 1
        ElseIf RCount03 >= reserve_m15_max Then
            Job_RserveCheckMax = 2
        Else
            Job_RserveCheckMax = 0
        End If
    End Function

    ''' <summary>
    ''' The checks run in this order: user found, CheckNotNewBook &gt; 0, CheckLedableBook = 0, no
    ''' existing reservation by this user on the record, then the limit check. The first failing
    ''' check shows its message and leaves the form open. The keep check only shows a notice and
    ''' never blocks.
    ''' </summary>
    Private Sub Job_Reserve(ByRef m22_code As String, ByVal j23_code As Integer)

        Dim j23_m15_code As Integer

        Dim r_flg As Boolean = False
        Dim b_flg As Boolean = False

        Dim rtn As Integer
        ' The code is converted with StrToHankaku before lookup. Through ByRef this converted text
        ' can reach the caller's text box.
        m22_code = CvIMEv1.StrToHankaku(m22_code)
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        Call GetUserData_WithBar(SQL_Con, m22_code)

        If ret_m22_code.Length > 0 Then
            ' Replaces the typed code with the one found by GetUserData_WithBar. This value is
            ' used for the rest of the checks and is written back to the caller.
            m22_code = ret_m22_code

            j23_m15_code = get_m15_code_from_j23_book(SQL_Con, j23_code)

            If CheckNotNewBook(SQL_Con, j23_code) > 0 Then
                r_flg = CheckReserveBookKeep_m22(SQL_Con, m22_code, "")
                If r_flg Then
                    DispReserveBookKeep(ret_m22_name, ret_d03_code_list_n)
                End If

                If CheckLedableBook(SQL_Con, j23_code) = 0 Then
                    If CheckReserveBook_m22_j23(SQL_Con, m22_code, j23_code) = 0 Then
                        rtn = Job_RserveCheckMax(SQL_Con, m22_code, ret_m22_m14_code, j23_code, j23_m15_code)
                        If rtn = 0 Then
                            BookReserveGo(SQL_Con, m22_code, j23_code, j23_m15_code)

                            ' Remake_j23_book5_by_j23_code runs before ZousyoCountDisp, so the
                            ' counts read from j23_book5 include the new reservation.
                            Remake_j23_book5_by_j23_code(SQL_Con, j23_code)
                            DispReservedOk()
                            ZousyoCountDisp(SQL_Con, j23_code)

                            b_flg = True
                        ElseIf rtn = 1 Then
                            DispReservedLimit1()
                        Else
                            DispReservedLimit2()
                        End If
                    Else
                        DispReservedBook()
                    End If
                Else
                    DispLendableBook()
                End If
            Else
                DispCantReserveNewBook()
            End If
        Else
            DispUserCodeError()
        End If

        SQL_Con.Close()
        SQL_Con.Dispose()

        ' The form is disposed only after a successful reservation and after its connection is
        ' closed.
        If b_flg Then
            Call RetrunToCall()
        End If

    End Sub

    ''' <summary>
    ''' Uses the caller's open connection and leaves closing it to the caller. It picks the suffix
    ''' 1/2 column set like DispYoyaku and writes the for-lend, lend and reserve counts into the
    ''' caller's labels, or "-" when no row exists.
    ''' </summary>
    Public Sub ZousyoCountDisp(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer)
        Dim j23_bk_n_lend_val As Integer

        Dim j23_bk_n_forlend_val As Integer

        Dim searchstr As String
        Dim SQL_txt As String
        Dim SQL_Cmd As SqlClient.SqlCommand

        Dim SQL_DataReader As SqlClient.SqlDataReader

        Dim Sret As SqlTypes.SqlInt16

        If JboxV5R2_Lib.Read_m18_library_SystemValue_int16(SQL_Con, "m18_searchflg01", Cur_m18_code) = 0 Then
            searchstr = "1"
        Else
            searchstr = "2"
        End If

        SQL_txt = "SELECT j23_bk_n_forlend" & searchstr &
            ",j23_bk_n_lend" & searchstr & ",j23_bk_n_reserve" & searchstr &
            " FROM j23_book5 WHERE j23_code=@j23_code"
        SQL_Cmd = New SqlCommand(SQL_txt, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@j23_code", j23_code)
        SQL_DataReader = SQL_Cmd.ExecuteReader

        If SQL_DataReader.Read Then
            Sret = SQL_DataReader.GetSqlInt16(0)
            j23_bk_n_forlend_val = Sret.Value
            Sret = SQL_DataReader.GetSqlInt16(1)
            j23_bk_n_lend_val = Sret.Value

            j23_bk_n_forlend.Text = SQL_DataReader.GetSqlInt16(0).ToString
            j23_bk_n_lend.Text = SQL_DataReader.GetSqlInt16(1).ToString
            j23_bk_n_reserve.Text = SQL_DataReader.GetSqlInt16(2).ToString
        Else
            j23_bk_n_forlend_val = 0
            j23_bk_n_lend_val = 0

            j23_bk_n_forlend.Text = "-"
            j23_bk_n_lend.Text = "-"
            j23_bk_n_reserve.Text = "-"
        End If

        SQL_DataReader.Close()
        SQL_Cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Same path as pressing Enter, but without the fixed-code checks.
    ''' </summary>
    Private Sub bt_reserve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_reserve.Click
        Call Job_Reserve(yoyaku_user.Text, j23_code_val)
    End Sub

    ''' <summary>
    ''' The reserve button is shown only while the user field has text.
    ''' </summary>
    Private Sub yoyaku_user_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles yoyaku_user.TextChanged
        If yoyaku_user.Text.Length > 0 Then
            bt_reserve.Visible = True
        Else
            bt_reserve.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Adds the control returned by DebugVerDisp to the form when it loads.
    ''' </summary>
    Private Sub Sys200_01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
    End Sub
End Class
