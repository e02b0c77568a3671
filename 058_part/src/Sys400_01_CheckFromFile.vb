' A form that checks the entries of a chosen text file against the database through its parent
' form, and shows the resulting lists. Picking a file in bt_SaveFolder_Click drives
' Read_CheckFile, which feeds each entry to GoCheck_m30_code. GoCheck_m30_code calls the parent's
' check routines and sorts each result into a "_登録" or "_失敗" sibling file. ResList_Read then loads
' such a file into ResListData, and ResList_Disp and ResList_DispPage page it through a fixed grid
' of labels moved by the scrollbar. pFrm and the label grid are set only by the constructor that
' takes the parent form, and Load, the close handlers and the checking path all use pFrm.
Option Strict On
Imports JboxV5R2_Lib
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.IO
Public Class Sys400_01_CheckFromFile

    ''' <summary>
    ''' Starting folder for the file dialog.
    ''' </summary>
    Dim ChFilePath As String = GetUserDataPath_tenken()
    ''' <summary>
    ''' Parent form; GoCheck_m30_code reads and writes its *_w fields, and it stays disabled while
    ''' this form is open.
    ''' </summary>
    Dim pFrm As Sys400_01 '親フォーム

    ''' <summary>
    ''' Reset on each file pick, counted in GoCheck_m30_code, and shown after Read_CheckFile
    ''' finishes.
    ''' </summary>
    Private CountAll As Integer = 0
    Private CountOk As Integer = 0
    Private CountNg As Integer = 0

    ''' <summary>
    ''' Number of visible rows; arrays are declared with ResListMax+1 slots, and only indices 1 to
    ''' 30 are used.
    ''' </summary>
    Private Const ResListMax As Integer = 30
    Private lst_checkdate(ResListMax) As Label
    Private lst_m30_code(ResListMax) As Label
    Private lst_j23_isbn(ResListMax) As Label
    Private lst_j23_rname(ResListMax) As Label
    Private lst_m05_name(ResListMax) As Label
    Private lst_m31_name(ResListMax) As Label
    Private lst_status(ResListMax) As Label
    Private BackColor_Normal As Color = Color.White
    Private BackColor_Error As Color = Color.LightPink

    ''' <summary>
    ''' Holds up to 16000 tab-separated lines; ResListDataN is how many are loaded, and ResListDataD
    ''' is the index of the line shown in the top row.
    ''' </summary>
    Private Const ResListDataMax As Integer = 16000
    Private ResListDataN As Integer = 0
    Private ResListDataD As Integer = 0

    Private ResListData(ResListDataMax) As String

    Private TermTab() As String = New String() {ControlChars.Tab}

    ''' <summary>
    ''' Re-entrancy guard so a repaint triggered while handling a scroll event is not handled twice.
    ''' </summary>
    Private VScrlBar_ResListActive As Boolean = False

    ''' <summary>
    ''' Only EndScroll repaints; the other scroll types do nothing, so the page changes once the
    ''' user finishes scrolling.
    ''' </summary>
    Private Sub VScrlBar_ResList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_ResList.Scroll

        If VScrlBar_ResListActive = False Then

            VScrlBar_ResListActive = True

            Select Case e.Type

                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.ThumbPosition

                Case ScrollEventType.EndScroll

                    ResListDataD = Me.VScrlBar_ResList.Value
                    ResList_DispPage()

            End Select

            VScrlBar_ResListActive = False
        End If

    End Sub

    ''' <summary>
    ''' Row i shows line ResListDataD+i-1; rows past the loaded count are only cleared.
    ''' </summary>
    Private Sub ResList_DispPage()
        Dim fw() As String = Nothing
        For i As Integer = 1 To ResListMax

            Dim pi As New Integer
            pi = ResListDataD + i - 1 'ペ−ジ内ピッチ(行)

            ResList_Clear1(i) '初期化

            If pi < ResListDataN Then

                Dim s As String = ResListData(pi)
                fw = s.Split(ControlChars.Tab)

                ' A line must split into exactly nine tab fields: field 0 goes to the code column,
                ' field 1 to the date column, fields 2 and 4 to 7 to the rest, field 3 is not
                ' shown, and field 8 is a highlight bitmask.
                If fw.Length() = 9 Then

                    lst_checkdate(i).Text = "データ" & pi.ToString()
                    lst_checkdate(i).Text = fw(1)
                    lst_m30_code(i).Text = fw(0)
                    lst_j23_isbn(i).Text = fw(2)
                    lst_j23_rname(i).Text = fw(4)
                    lst_m05_name(i).Text = fw(5)
                    lst_m31_name(i).Text = fw(6)
                    lst_status(i).Text = fw(7)

                    ' CInt throws if field 8 is not numeric. Each bit marks one column in error;
                    ' for example 10 = 2 + 8 highlights the code and name columns.
                    Dim BackColor_int As Integer = CInt(fw(8))
                    If (BackColor_int And 1) > 0 Then lst_checkdate(i).BackColor = BackColor_Error
                    If (BackColor_int And 2) > 0 Then lst_m30_code(i).BackColor = BackColor_Error
                    If (BackColor_int And 4) > 0 Then lst_j23_isbn(i).BackColor = BackColor_Error
                    If (BackColor_int And 8) > 0 Then lst_j23_rname(i).BackColor = BackColor_Error
                    If (BackColor_int And 16) > 0 Then lst_m05_name(i).BackColor = BackColor_Error
                    If (BackColor_int And 32) > 0 Then lst_m31_name(i).BackColor = BackColor_Error
                    If (BackColor_int And 64) > 0 Then lst_status(i).BackColor = BackColor_Error
                Else
                    ' Any other field count shows the row as bad data in the first column.
                    lst_checkdate(i).Text = "異常データ"
                    lst_checkdate(i).BackColor = BackColor_Error
                End If
            Else
            End If

        Next
    End Sub

    ''' <summary>
    ''' Always returns to the top; the scrollbar appears only when more lines are loaded than fit in
    ''' one page.
    ''' </summary>
    Private Sub ResList_Disp()

        ResListDataD = 0
        If ResListDataN > ResListMax Then
            Me.VScrlBar_ResList.Visible = True
            Me.VScrlBar_ResList.SmallChange() = 1 'スクロールバーの小移動量
            Me.VScrlBar_ResList.LargeChange() = ResListMax  'スクロールバーの大移動量
            Me.VScrlBar_ResList.Minimum() = 0 'スクロールバーのレンジ　最小値　0
            Me.VScrlBar_ResList.Maximum() = ResListDataN - 1 'スクロールバーのレンジ　最大値
        Else
            Me.VScrlBar_ResList.Visible = False
        End If
        ResList_DispPage()

    End Sub

    ''' <summary>
    ''' Skips empty lines and lines starting with "#", and stops with a message at 16000 lines; the
    ''' Finally closes the reader even if reading throws.
    ''' </summary>
    Private Sub ResList_Read(ByVal fn As String)

        Dim s As String
        Dim sr As New StreamReader(fn)
        ResListDataN = 0
        Try
        Do While sr.Peek() > -1
            s = sr.ReadLine()
            If s.Length = 0 OrElse s.Substring(0, 1) = "#" Then
            Else
                If ResListDataN >= ResListDataMax Then
                    MsgBox(ResListDataMax.ToString & "行をこえる部分は表示できません。")
                    Exit Do
                End If
                ResListData(ResListDataN) = s
                ResListDataN = ResListDataN + 1
            End If
        Loop
        Finally
            sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Needed before filling a row, because ResList_DispPage only sets error colors and never
    ''' restores the normal one.
    ''' </summary>
    Private Sub ResList_Clear1(ByVal i As Integer)

        lst_checkdate(i).Text = ""
        lst_checkdate(i).BackColor = BackColor_Normal
        lst_m30_code(i).Text = ""
        lst_m30_code(i).BackColor = BackColor_Normal
        lst_j23_isbn(i).Text = ""
        lst_j23_isbn(i).BackColor = BackColor_Normal
        lst_j23_rname(i).Text = ""
        lst_j23_rname(i).BackColor = BackColor_Normal
        lst_m05_name(i).Text = ""
        lst_m05_name(i).BackColor = BackColor_Normal
        lst_m31_name(i).Text = ""
        lst_m31_name(i).BackColor = BackColor_Normal
        lst_status(i).Text = ""
        lst_status(i).BackColor = BackColor_Normal

    End Sub

    ''' <summary>
    ''' Blanks all stored lines, resets the count and hides the scrollbar.
    ''' </summary>
    Private Sub ResList_Clear()
        For i As Integer = 1 To ResListMax
            Call ResList_Clear1(i)
        Next
        For i As Integer = 0 To ResListDataMax

            ResListData(i) = ""
        Next
        ResListDataN = 0
        Me.VScrlBar_ResList.Visible = False
    End Sub

    ''' <summary>
    ''' Builds the 30 x 7 label grid inside pnl_ResList. Each cell copies the size of its header
    ''' label l_*, so columns line up with the headers, with one-pixel gaps.
    ''' </summary>
    Private Sub MakeDispListarea()
        Dim dispN As Integer
        Dim dispT As Integer
        Dim dispL As Integer
        Dim l As Label

        For dispN = 1 To ResListMax
            dispL = 1
            ' With a header height of 12, row 3 starts at 1 + 13*2 = 27.
            dispT = 1 + (l_checkdate.Height + 1) * (dispN - 1)

            l = New Label
            lst_checkdate(dispN) = l
            l.Size = l_checkdate.Size
            l.Location = New Point(dispL, dispT)
            l.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(l)
            dispL += 1 + l_checkdate.Width

            l = New Label
            lst_m30_code(dispN) = l
            l.Size = l_m30_code.Size
            l.Location = New Point(dispL, dispT)
            l.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(l)
            dispL += 1 + l_m30_code.Width

            l = New Label
            lst_j23_isbn(dispN) = l
            l.Size = l_j23_isbn.Size
            l.Location = New Point(dispL, dispT)
            l.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(l)
            dispL += 1 + l_j23_isbn.Width

            l = New Label
            lst_j23_rname(dispN) = l
            l.Size = l_j23_rname.Size
            l.Location = New Point(dispL, dispT)
            l.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(l)
            dispL += 1 + l_j23_rname.Width

            l = New Label
            lst_m05_name(dispN) = l
            l.Size = l_m05_name.Size
            l.Location = New Point(dispL, dispT)
            l.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(l)
            dispL += 1 + l_m05_name.Width

            l = New Label
            lst_m31_name(dispN) = l
            l.Size = l_m31_name.Size
            l.Location = New Point(dispL, dispT)
            l.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(l)
            dispL += 1 + l_m31_name.Width

            l = New Label
            lst_status(dispN) = l
            l.Size = l_status.Size
            l.Location = New Point(dispL, dispT)
            l.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(l)

        Next
        ' Sizes the panel to the bottom of the last row, and sizes the scrollbar to match.
        pnl_ResList.Height = lst_m30_code(ResListMax).Location.Y + lst_m30_code(ResListMax).Height + 1
        Me.VScrlBar_ResList.Height = pnl_ResList.Height
    End Sub

    Private Sub Init2()
        Call MakeDispListarea()
    End Sub

    Public Sub New(ByRef ParentFrm As Sys400_01)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        pFrm = ParentFrm
        ' Must run after InitializeComponent, because the grid copies sizes from designer labels
        ' and adds to pnl_ResList.
        Call Init2()
    End Sub

    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

#Region "ReadTxtLog"
    ''' <summary>
    ''' Processes the file line by line, with a check date that carries over. A line holding a/b/c
    ''' sets the date used by the following entries. A line the parent accepts as ISBN is skipped. A
    ''' line with two tokens of digits or X passes the non-ISBN token as the code, and is skipped if
    ''' neither token is an ISBN. Any other line is passed whole as the code.
    ''' </summary>
    Private Sub Read_CheckFile(ByVal fn As String)
        Dim s As String
        Dim d_day As Integer
        Dim d_checkdate_str As String = ""
        Dim d_checkdate_ok As Boolean

        Dim e1 As String
        Dim e2 As String

        Dim m1 As Match
        Dim m2 As Match

        Dim d_month As Integer

        Dim m30_code_Pattern As String = "(\d+)/(\d+)/(\d+)"

        Dim m30_code_reg As New Regex(m30_code_Pattern, RegexOptions.IgnoreCase)

        Dim t1 As String
        Dim t2 As String
        Dim con As SqlConnection = Nothing

        Dim SR As StreamReader
        Dim WR1 As StreamWriter = Nothing
        Dim WR2 As StreamWriter = Nothing

        Dim d_year As Integer

        ' For C:\d\list.txt this gives C:\d\list_登録.txt and C:\d\list_失敗.txt; existing copies are
        ' deleted and recreated.
        e1 = System.IO.Path.GetDirectoryName(fn) & "\" & _
             System.IO.Path.GetFileNameWithoutExtension(fn) & "_登録" & _
             System.IO.Path.GetExtension(fn)
        e2 = System.IO.Path.GetDirectoryName(fn) & "\" & _
             System.IO.Path.GetFileNameWithoutExtension(fn) & "_失敗" & _
             System.IO.Path.GetExtension(fn)


        SR = New StreamReader(fn)
        Try
        If System.IO.File.Exists(e1) Then
            System.IO.File.Delete(e1)
        End If
        If System.IO.File.Exists(e2) Then
            System.IO.File.Delete(e2)
        End If
        WR1 = New StreamWriter(e1, False)
        WR2 = New StreamWriter(e2, False)


        ' One connection is shared by every entry of the file.
        con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        con.Open()
        d_checkdate_str = ""


        Do While SR.Peek() > -1

            t1 = SR.ReadLine()
            ' Tabs and commas become single spaces, so "123,\t456" becomes "123 456" before the
            ' two-token match.
            t2 = Regex.Replace(t1.Replace(ControlChars.Tab, " ").Replace(",", " "), " +", " ")
            m1 = Regex.Match(t2, "(\d+)/(\d+)/(\d+)")
            m2 = Regex.Match(t2, "([0-9X]+) ([0-9X]+)")

            If t1.Length > 0 Then '何かある
                If t1.Substring(0, 1) = "#" Then 'コメント
                    If t1.Length > 18 Then
                        s = t1.Substring(1, 14) & "..."
                    Else
                        s = t1.Substring(1)
                    End If
                Else
                    If m1.Success Then ' /が入っている→点検日時
                        d_checkdate_ok = True
                        d_year = CInt(m1.Groups(1).Value)
                        d_month = CInt(m1.Groups(2).Value)
                        d_day = CInt(m1.Groups(3).Value)
                        ' The flag is reset here and set True if any part is out of range; True
                        ' clears the date string.
                        d_checkdate_ok = False

                        ' A month of 13 or a year below 1800 leaves an empty date for the
                        ' following entries; day 31 is accepted for any month.
                        If (d_year < 1800) Or (2100 < d_year) Then d_checkdate_ok = True
                        If (d_month < 1) Or (12 < d_month) Then d_checkdate_ok = True
                        If (d_day < 1) Or (31 < d_day) Then d_checkdate_ok = True

                        If d_checkdate_ok = True Then
                            d_checkdate_str = ""
                        Else
                            ' Built from integers, so leading zeros are dropped: "05" becomes "5".
                            d_checkdate_str = d_year.ToString & "/" & _
                                              d_month.ToString & "/" & _
                                              d_day.ToString

                        End If
                    ElseIf pFrm.is_ISBN(t1, pFrm.lst_isbn10_w, pFrm.lst_isbn13_w, pFrm.lst_isbnrd_w) Then
                        'isbn,isbnrd
                    Else 'm30_code,isbn

                        If m2.Success Then 'isbn m30_code
                            If pFrm.is_ISBN(m2.Groups(1).Value, pFrm.lst_isbn10_w, pFrm.lst_isbn13_w, pFrm.lst_isbnrd_w) Then
                                '１つ目がISBN
                                GoCheck_m30_code(con, WR1, WR2, d_checkdate_str, m2.Groups(2).Value, pFrm.lst_isbnrd_w)
                            Else
                                If pFrm.is_ISBN(m2.Groups(2).Value, pFrm.lst_isbn10_w, pFrm.lst_isbn13_w, pFrm.lst_isbnrd_w) Then
                                    '２つ目がISBN
                                    GoCheck_m30_code(con, WR1, WR2, d_checkdate_str, m2.Groups(1).Value, pFrm.lst_isbnrd_w)
                                Else
                                    'それ以外
                                End If
                            End If
                        Else
                            'm30_code,isbn でない→蔵書番号
                            GoCheck_m30_code(con, WR1, WR2, d_checkdate_str, t1, pFrm.lst_isbnrd_w)
                        End If
                    End If
                End If
            End If
        Loop

        Finally
            ' Runs even if a line throws, closing the connection, both writers and the reader.
            If con IsNot Nothing Then
                con.Close()
                con.Dispose()
            End If
            If WR2 IsNot Nothing Then WR2.Close()
            If WR1 IsNot Nothing Then WR1.Close()
            SR.Close()
        End Try

    End Sub
#End Region

#Region "GoCheck_m30_code"
    ''' <summary>
    ''' The order of calls matters. The date is checked and stored on the parent before the lookup.
    ''' CheckData and Update run only when the lookup filled bf_m30_code. The parent's
    ''' lst_backcolors_w then decides which file the entry goes to, and the database log is written
    ''' last.
    ''' </summary>
    Private Sub GoCheck_m30_code(ByRef SQL_Con As SqlConnection, ByRef wr1 As StreamWriter, ByRef wr2 As StreamWriter, ByVal checkdate As String, ByVal m30_code As String, ByRef isbnrd As String)

        '点検日のチェック
        pFrm.Check_m30_code_CheckDate(SQL_Con, checkdate)
        pFrm.lst_checkdate_w = checkdate
        pFrm.lst_m30_code_w = m30_code

        '蔵書検索
        pFrm.Check_m30_code_ReadData(SQL_Con, m30_code)

        If pFrm.bf_m30_code.Length > 0 Then
            '蔵書の登録
            pFrm.Check_m30_code_CheckData()
            pFrm.Check_m30_code_Update(SQL_Con, m30_code, pFrm.lst_isbnrd_w, checkdate)
        Else
            pFrm.lst_isbn_w = "" : pFrm.lst_m05_name_w = "" : pFrm.lst_m31_name_w = "" : pFrm.lst_status_w = ""
            ' Bit 8 is the mask ResList_DispPage uses to highlight the name column, which is where
            ' the not-found message is placed.
            pFrm.lst_backcolors_w = 8
            pFrm.lst_j23_rname_w = "該当する蔵書番号がありません。"
        End If

        'エラーのとき
        If pFrm.lst_backcolors_w = 0 Then
            ' A mask of 0 means no column in error, so the entry goes to the "_登録" file; any set
            ' bit sends it to "_失敗".
            CountOk += 1
            pFrm.Check_m30_code_WriteStreamLog(wr1)
        Else
            CountNg += 1
            pFrm.Check_m30_code_WriteStreamLog(wr2)
        End If

        CountAll += 1

        pFrm.Check_m30_code_WriteLog(SQL_Con)

    End Sub
#End Region

    ''' <summary>
    ''' Re-enables the parent before closing; Closing does the same for other ways of closing.
    ''' </summary>
    Private Sub bt_return_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_return.Click
        pFrm.Enabled = True
        Me.Close()
    End Sub

    Private Sub MyBase_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        pFrm.Enabled = True
    End Sub

    ''' <summary>
    ''' Disabling the parent makes this form behave modally, even though it is shown normally.
    ''' </summary>
    Private Sub Sys400_01_ListAll_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pFrm.Enabled = False
    End Sub

    ''' <summary>
    ''' Counters and the list are reset before the dialog opens, even if it is then cancelled. A
    ''' path containing "_失敗.txt" or "_登録.txt" is only displayed; any other file is checked first,
    ''' and then its failure list is shown.
    ''' </summary>
    Private Sub bt_SaveFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SaveFolder.Click

        Dim ListFileName As String

        OpenFileDialog_CheckFile.InitialDirectory = ChFilePath

        pnl_Res.Visible = False
        CountAll = 0
        CountOk = 0
        CountNg = 0
        Call ResList_Clear()
        If OpenFileDialog_CheckFile.ShowDialog() = DialogResult.OK Then

            l_CheckFileName.Text = OpenFileDialog_CheckFile.FileName

            If InStr(OpenFileDialog_CheckFile.FileName, "_失敗.txt") > 0 Then
                GroupBox3.Text = "失敗した点検リスト"
                Call ResList_Read(OpenFileDialog_CheckFile.FileName)
                ResList_Disp()
            Else
                If InStr(OpenFileDialog_CheckFile.FileName, "_登録.txt") > 0 Then
                    GroupBox3.Text = "成功した点検リスト"
                    Call ResList_Read(OpenFileDialog_CheckFile.FileName)
                    ResList_Disp()
                Else
                    Call Read_CheckFile(OpenFileDialog_CheckFile.FileName)
                    l_CountAll.Text = CountAll.ToString() & "件 "
                    l_CountOk.Text = CountOk.ToString() & "件 "
                    l_CountNg.Text = CountNg.ToString() & "件 "
                    pnl_Res.Visible = True

                    ' Built the same way as e2 in Read_CheckFile, so it reads the failure file
                    ' that was just written.
                    ListFileName = System.IO.Path.GetDirectoryName(OpenFileDialog_CheckFile.FileName) & "\" & _
                        System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog_CheckFile.FileName) & "_失敗" & _
                        System.IO.Path.GetExtension(OpenFileDialog_CheckFile.FileName)
                    GroupBox3.Text = "失敗した点検リスト"
                    Call ResList_Read(ListFileName)
                    ResList_Disp()
                End If
            End If
        End If
    End Sub
End Class
