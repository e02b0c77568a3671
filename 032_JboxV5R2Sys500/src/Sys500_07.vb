' Builds a working list of users from the m22_user table and shows it in a fixed grid of labels
' with a scrollbar. The list lives in parallel 1-based arrays (index 0 unused), with UserCount as
' the number of live entries. Rows get into the list in two ways: MakeWh turns the filter controls
' into a WHERE clause that UsrAddList_Where runs, or UsrAddlist_Code2 looks up one typed code.
' Rows are added through UsrAddList_Add1, or blanked by UsrAddList_Del1 and squeezed out by
' UsrAddList_Compress, and DispUsrListData then repaints the visible window. The constructor runs
' Init2, which must lay out the grid through Make_Pnls before anything is displayed.
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib
Imports CvIMEv1
Imports System.Data.SqlClient

Partial Public Class Sys500_07
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Years used in the "m22_update equals April 1 of year N" filter; Setup_EntranceDay overwrites
    ''' all three from today's date during Init2, so these initial values are replaced before any
    ''' query runs.
    ''' </summary>
    Private EntranceDay1_yyyy As Integer = 1798
    Private EntranceDay2_yyyy As Integer = 2100
    Private EntranceDay3_yyyy As Integer = 2100

    ''' <summary>
    ''' Number of visible data rows; Make_Pnls recomputes it from the panel height, and every row
    ''' array is sized 0..DispCountMax with slot 0 left empty.
    ''' </summary>
    Private DispCountMax As Integer = 10
    ''' <summary>
    ''' Pixel gap between cells and around the panel edge, also added into every row pitch and
    ''' column step.
    ''' </summary>
    Private WakuWh As Integer = 1

    ''' <summary>
    ''' One array per grid column, indexed by visible row 1..DispCountMax; entry a of every array
    ''' belongs to the same screen row.
    ''' </summary>
    Private ButtonB() As Button
    Private LabelCd() As Label
    Private LabelNm() As Label
    Private LabelCl() As Label
    Private LabelSx() As Label
    Private LabelGr() As Label
    Private LabelVl() As Label
    Private LabelAu() As Label
    Private LabelIn() As Label


    ''' <summary>
    ''' Places header Ti at (x,y) and stacks DispCountMax buttons of the header's size below it, one
    ''' pitch (h+WakuWh) apart. Because x is ByRef and advanced at the end, successive calls lay
    ''' columns left to right. Example: y=1, h=20, WakuWh=1 puts row 3 at y=1+21*3=64.
    ''' </summary>
    Private Sub Make_PnlsButton(ByRef pnl As Panel, ByRef x As Integer, ByRef y As Integer, _
           ByRef h As Integer, ByRef Ti As Label, ByRef Bt() As Button, ByRef ww As Integer)
        ' ReDim gives slots 0..DispCountMax; slot 0 stays Nothing and the loop starts at 1.
        ReDim Bt(DispCountMax)
        Dim a, w As Integer
        If ww = 0 Then
            w = Ti.Width
        Else
            ' A nonzero ww is a right edge, so the column stretches to fill it: ww=600, x=500
            ' gives w=99, which leaves one gap before the edge.
            w = ww - x - WakuWh
            Ti.Width = w
        End If

        Ti.Location = New Point(x, y)
        Ti.Height = h
        For a = 1 To DispCountMax
            Bt(a) = New Button
            Bt(a).Size = Ti.Size
            Bt(a).Location = New Point(x, y + (h + WakuWh) * a)
            Bt(a).Text = "削除"
            ' The row number in Tag lets the shared bt_Del_Click handler tell which row was
            ' pressed.
            Bt(a).Tag = a
            Bt(a).BackColor = SystemColors.Control
            pnl.Controls.Add(Bt(a))
            AddHandler Bt(a).Click, AddressOf bt_Del_Click
        Next
        x += (w + WakuWh)
    End Sub


    ''' <summary>
    ''' Same layout as Make_PnlsButton, but with plain labels coloured like BcBk1; the same ByRef x
    ''' advance chains the columns.
    ''' </summary>
    Private Sub Make_Pnls_Label(ByRef pnl As Panel, ByRef x As Integer, ByRef y As Integer, _
            ByRef h As Integer, ByRef Ti As Label, ByRef Lb() As Label, ByRef ww As Integer)
        ReDim Lb(DispCountMax)
        Dim a, w As Integer
        If ww = 0 Then
            w = Ti.Width
        Else
            w = ww - x - WakuWh
            Ti.Width = w
        End If

        Ti.Location = New Point(x, y)
        Ti.Height = h
        For a = 1 To DispCountMax
            Lb(a) = New Label
            Lb(a).Size = Ti.Size
            Lb(a).Location = New Point(x, y + (h + WakuWh) * a)
            Lb(a).BackColor = BcBk1.BackColor
            pnl.Controls.Add(Lb(a))
        Next
        x += (w + WakuWh)
    End Sub

    Private Sub Make_Pnls()

        ' Rows that fit, minus one for the header row. Example: panel height 232, LblTiCd.Height
        ' 20, WakuWh 1 gives 231\21=11, minus 1 = 10 data rows.
        DispCountMax = (Pnl_UserList.Height - WakuWh) \ (LblTiCd.Height + WakuWh) - 1

        Dim wx As Integer = WakuWh
        Dim wy As Integer = WakuWh
        Dim wh As Integer = LblTiBt.Height
        Make_PnlsButton(Pnl_UserList, wx, wy, wh, LblTiBt, ButtonB, 0)
        Make_Pnls_Label(Pnl_UserList, wx, wy, wh, LblTiCd, LabelCd, 0)
        Make_Pnls_Label(Pnl_UserList, wx, wy, wh, LblTiNm, LabelNm, 0)
        Make_Pnls_Label(Pnl_UserList, wx, wy, wh, LblTiCl, LabelCl, 0)
        Make_Pnls_Label(Pnl_UserList, wx, wy, wh, LblTiSx, LabelSx, 0)
        Make_Pnls_Label(Pnl_UserList, wx, wy, wh, LblTiGr, LabelGr, 0)
        Make_Pnls_Label(Pnl_UserList, wx, wy, wh, LblTiVl, LabelVl, 0)
        Make_Pnls_Label(Pnl_UserList, wx, wy, wh, LblTiAu, LabelAu, 0)
        ' The last column gets a right edge at the start of the scrollbar panel, so the info
        ' column fills the remaining width.
        Make_Pnls_Label(Pnl_UserList, wx, wy, wh, LblTiIn, LabelIn, Pnl_UserList.Width - Pnl_VScrll_UserData.Width)
        ' Shrinks the panel to exactly the header plus the data rows, so no partial row is left:
        ' with wy=1, wh=20 and 10 rows, 1+21*11=232.
        Pnl_UserList.Height = wy + (wh + WakuWh) * (DispCountMax + 1)

        Pnl_VScrll_UserData.BackColor = Me.BackColor
        Pnl_VScrll_UserData.Width = VScrll_UserData.Width
        Pnl_VScrll_UserData.Height = Pnl_UserList.Height
        Pnl_VScrll_UserData.Location = New Point(Pnl_UserList.Width - Pnl_VScrll_UserData.Width, 0)
        ' The scrollbar starts below the header row so its track lines up with the data rows only.
        VScrll_UserData.Height = Pnl_VScrll_UserData.Height - (LblTiBt.Height + WakuWh + WakuWh)
        VScrll_UserData.Location = New Point(Pnl_VScrll_UserData.Location.X, LblTiBt.Height + WakuWh + WakuWh)
        ' It stays hidden until DispUsrListData finds more entries than rows.
        VScrll_UserData.Visible = False
    End Sub

    ''' <summary>
    ''' Codes 1 and 2 give male/female text; 0 and any other value show as unknown, which matches
    ''' the cb_Sex order decoded by Get_code_sex_index.
    ''' </summary>
    Private Function str_m02_sex(ByVal m02_sex As Integer) As String
        If m02_sex = 1 Then
            Return "男"
        ElseIf m02_sex = 2 Then
            Return "女"
        Else
            Return "不明"
        End If
    End Function

    ''' <summary>
    ''' Only 0 counts as enrolled; any other value shows dashes, whereas the cb_Graduation filter's
    ''' second choice matches only flag value 1.
    ''' </summary>
    Private Function str_m22_graduationflg(ByVal m22_graduationflg As Integer) As String
        If m22_graduationflg = 0 Then
            Return "在学"
        Else
            Return "－－"
        End If
    End Function

    ''' <summary>
    ''' Only 0 counts as valid; every other value shows as invalid.
    ''' </summary>
    Private Function str_m22_validflg(ByVal m22_validflg As Integer) As String
        If m22_validflg = 0 Then
            Return "有効"
        Else
            Return "無効"
        End If
    End Function

    ''' <summary>
    ''' Re-entrancy guard held while a scroll event is handled; bt_Del_Click also ignores clicks
    ''' while it is set.
    ''' </summary>
    Dim ScrlBar_Active As Boolean = False

    Private Sub VScrl_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles VScrll_UserData.Scroll
        If ScrlBar_Active = False Then
            ScrlBar_Active = True
            ' The cases with no statements do nothing in VB, so only EndScroll repaints. The
            ' scrollbar has already moved Value, so the list is redrawn once when the user
            ' finishes scrolling.
            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    DispUsrListData()
            End Select
            ScrlBar_Active = False
        End If
    End Sub

    ''' <summary>
    ''' Value is the list index shown in the first row, so row a shows entry a+Value-1. Example:
    ''' Value=5, 10 rows, UserCount=12 shows entries 5..14, and rows 9 and 10 are blanked.
    ''' </summary>
    Private Sub DispUsrListData()
        Dim DispUsr As Integer
        ' The scrollbar appears once there are at least as many entries as rows, and Maximum
        ' tracks UserCount. A shorter list resets to the top and hides it.
        If DispCountMax <= UserCount Then
            If VScrll_UserData.Visible = False Then VScrll_UserData.Visible = True
            If VScrll_UserData.Maximum <> UserCount Then VScrll_UserData.Maximum = UserCount
        Else
            VScrll_UserData.Value = 1
            VScrll_UserData.Visible = False
        End If
        ' Clamps Value into 1..UserCount after deletions have shortened the list.
        If VScrll_UserData.Value > UserCount Then VScrll_UserData.Value = UserCount
        If VScrll_UserData.Value < 1 Then VScrll_UserData.Value = 1

        For a As Integer = 1 To DispCountMax
            DispUsr = a + VScrll_UserData.Value - 1
            If DispUsr <= UserCount Then
                LabelCd(a).Text = UsrCod(DispUsr)                               '利用者番号 【１】番目・・
                LabelNm(a).Text = UsrNam(DispUsr)                               '利用者名称
                LabelCl(a).Text = Get_ClassNameNumber(UsrM01(DispUsr), UsrM02(DispUsr), UsrNum(DispUsr))    '年組番号
                LabelSx(a).Text = str_m02_sex(UsrSex(DispUsr))
                LabelGr(a).Text = str_m22_graduationflg(UsrGrd(DispUsr))
                LabelVl(a).Text = str_m22_validflg(UsrVld(DispUsr))
                LabelAu(a).Text = Get_m14_name(UsrM14(DispUsr))
                LabelIn(a).Text = UsrInf(DispUsr)
            Else
                LabelCd(a).Text = ""
                LabelNm(a).Text = ""
                LabelCl(a).Text = ""
                LabelSx(a).Text = ""
                LabelGr(a).Text = ""
                LabelVl(a).Text = ""
                LabelAu(a).Text = ""
                LabelIn(a).Text = ""
            End If
        Next
        ' Shows the total number of list entries, not just the visible ones.
        l_UserCount.Text = UserCount.ToString & "名"
    End Sub

    ''' <summary>
    ''' Cap on list entries; arrays are declared 0..UserMaxCount, so slots 1..2000 hold data.
    ''' </summary>
    Const UserMaxCount As Integer = 2000                                                            '最大利用者数
    Dim UserCount As Integer = 0

    Dim UsrCod(UserMaxCount) As String                                             '利用者番号
    Dim UsrNam(UserMaxCount) As String                                             '利用者名称
    Dim UsrM01(UserMaxCount) As Integer                                        '学年
    Dim UsrM02(UserMaxCount) As Integer                                        'クラス
    Dim UsrNum(UserMaxCount) As Integer                                        '出席番号
    Dim UsrNmy(UserMaxCount) As String                                              'yomi
    Dim UsrSex(UserMaxCount) As Integer                                        '性別
    Dim UsrGrd(UserMaxCount) As Integer                                        '在籍区分
    Dim UsrVld(UserMaxCount) As Integer                                        '有効障害区分
    Dim UsrM14(UserMaxCount) As Integer    '利用者グループ
    Dim UsrInf(UserMaxCount) As String                                             '備考

    ''' <summary>
    ''' Appends one row unless its code is already listed, in which case it returns False
    ''' (UsrAddlist_Code2 uses this for its message). It returns True both when the row is stored
    ''' and when the list is already at UserMaxCount and nothing is stored. The linear scan makes
    ''' each add cost O(UserCount).
    ''' </summary>
    Private Function UsrAddList_Add1(ByVal Ucod As String, _
                    ByVal Unam As String, _
                    ByVal Um01 As Integer, _
                    ByVal Um02 As Integer, _
                    ByVal Unum As Integer, _
                    ByVal Usex As Integer, _
                    ByVal Ugrd As Integer, _
                    ByVal Uvld As Integer, _
                    ByVal Um14 As Integer, _
                    ByVal Uinf As String, _
                    ByVal Uupd As DateTime, _
                    ByVal Unmy As String _
                    ) As Boolean
        For a As Integer = 1 To UserCount
            If UsrCod(a) = Ucod Then
                Return False
            End If
        Next


        If UserCount < UserMaxCount Then
            UserCount += 1
            UsrCod(UserCount) = Ucod                                             '利用者番号 【１】番目・・
            UsrNam(UserCount) = Unam                                             '利用者名称
            UsrNmy(UserCount) = Unmy
            UsrM01(UserCount) = Um01
            UsrM02(UserCount) = Um02
            UsrNum(UserCount) = Unum
            UsrSex(UserCount) = Usex
            UsrGrd(UserCount) = Ugrd
            UsrVld(UserCount) = Uvld
            UsrM14(UserCount) = Um14
            ' With the checkbox on, the update year and month are prefixed into the stored info
            ' (an update in April of year Y gives "Y/04:" plus the info). Toggling it later does
            ' not change rows already added.
            If cb_With_m22_update.Checked Then
                UsrInf(UserCount) = Uupd.ToString("yyyy/MM") & ":" & Uinf        '最終更新日付 
            Else
                UsrInf(UserCount) = Uinf
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Blanks only the code of the first match, leaving a hole; callers must run
    ''' UsrAddList_Compress before displaying, or an empty-code row would appear. Since
    ''' UsrAddList_Add1 rejects duplicate codes, at most one entry matches anyway.
    ''' </summary>
    Private Sub UsrAddList_Del1(ByVal Ucod As String)
        For a As Integer = 1 To UserCount
            If UsrCod(a) = Ucod Then
                UsrCod(a) = ""
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Stable in-place compaction: b is the next write slot, and rows with a nonblank code are
    ''' copied down. Example: codes A,"",C gives A at 1, C copied from 3 to 2, and UserCount=2.
    ''' Stale data past UserCount is left in place and is ignored.
    ''' </summary>
    Private Sub UsrAddList_Compress()
        Dim a, b As Integer
        b = 1
        For a = 1 To UserCount
            If UsrCod(a) <> "" Then
                If a > b Then
                    UsrCod(b) = UsrCod(a)
                    UsrNam(b) = UsrNam(a)
                    UsrM01(b) = UsrM01(a)
                    UsrM02(b) = UsrM02(a)
                    UsrNum(b) = UsrNum(a)
                    UsrNmy(b) = UsrNmy(a)
                    UsrSex(b) = UsrSex(a)
                    UsrGrd(b) = UsrGrd(a)
                    UsrVld(b) = UsrVld(a)
                    UsrM14(b) = UsrM14(a)
                    UsrInf(b) = UsrInf(a)
                End If
                b += 1
            End If
        Next
        UserCount = b - 1
    End Sub

    ''' <summary>
    ''' Wh is either empty or already starts with WHERE, as MakeWh and UsrAddlist_Code build it.
    ''' With md "Add" each matching row is appended; any other md blanks the matching codes in the
    ''' list. Only the list changes, because the table is only read.
    ''' </summary>
    Private Sub UsrAddList_Where(ByVal Wh As String, ByVal md As String)
        Dim GrWh As String = ""
        Dim SqCn As New SqlConnection(DB_Sql_Cons)
        Try
        SqCn.Open()
        ' Radio buttons share a group, so at most one year applies. With none checked there is no
        ' year condition. Unlike UsrAddlist_Code2, cb_NoCheckEntranceDay is not consulted here.
        If rb_EntranceDay1.Checked Then
            GrWh = " (m22_update='" & EntranceDay1_yyyy.ToString & "/04/01 00:00:00" & "')"
        End If
        If rb_EntranceDay2.Checked Then
            GrWh = " (m22_update='" & EntranceDay2_yyyy.ToString & "/04/01 00:00:00" & "')"
        End If
        If rb_EntranceDay3.Checked Then
            GrWh = " (m22_update='" & EntranceDay3_yyyy.ToString & "/04/01 00:00:00" & "')"
        End If
        ' Joins with AND when a WHERE already exists, otherwise starts one, so the year condition
        ' works with or without other filters.
        If GrWh.Length > 0 Then
            If Wh.Length > 0 Then
                Wh = Wh & " AND " & GrWh
            Else
                Wh = " WHERE " & GrWh
            End If
        End If
        Dim SqlCmd As String = "SELECT " &
        "m22_code" &
        ",m22_name" &
        ",m22_m01_code" &
        ",m22_m02_code" &
        ",m22_number" &
        ",m22_sex" &
        ",m22_graduationflg" &
        ",m22_validflg" &
        ",m22_m14_code" &
        ",m22_info" &
        ",m22_update" &
        ",m22_namey" &
        " FROM m22_user " &
        Wh
        Dim SqCom As New SqlCommand(SqlCmd, SqCn)
        Dim hReader As SqlDataReader
        hReader = SqCom.ExecuteReader
        Dim RecCnt As Integer = 0
        Dim EOFhR As Boolean = False
        While hReader.Read
            If md = "Add" Then
                ' The column ordinals follow the SELECT list above. A NULL in any column makes
                ' .Value throw SqlNullValueException, which ends the read, while Finally still
                ' disposes the connection.
                UsrAddList_Add1(hReader.GetSqlString(0).Value, hReader.GetSqlString(1).Value, _
                        hReader.GetSqlInt16(2).Value, hReader.GetSqlInt16(3).Value, hReader.GetSqlInt16(4).Value, _
                        hReader.GetSqlInt16(5).Value, hReader.GetSqlInt16(6).Value, hReader.GetSqlInt16(7).Value, _
                        hReader.GetSqlInt16(8).Value, hReader.GetSqlString(9).Value, hReader.GetSqlDateTime(10).Value, _
                        hReader.GetSqlString(11).Value)
            Else '"Del"
                UsrAddList_Del1(hReader.GetSqlString(0).Value)
            End If
        End While
        hReader.Close()
        SqCom.Dispose()
        SqCn.Close()
        Finally
        ' Dispose runs even when Open, the query or a read throws.
        SqCn.Dispose()
        End Try

        ' Only deletions leave holes, so compaction is needed only then, after the connection is
        ' released.
        If md <> "Add" Then     '"Del"
            UsrAddList_Compress()
        End If
    End Sub

    Private Sub UsrAddlist_Code(ByVal Cd As String)
        ' Exact-code lookup: the code goes through StrChkUserCode and single quotes are doubled
        ' before it is embedded. UsrAddList_Where then adds the year filter.
        UsrAddList_Where("WHERE m22_code='" & Replace(StrChkUserCode(Cd, 20), "'", "''") & "'", "Add")
        DispUsrListData()
    End Sub

    ''' <summary>
    ''' Two-step lookup for a typed code. The first query, without a year condition, tells "code not
    ''' used" apart from "used but in another year" and supplies the update year for that message.
    ''' The second query repeats the lookup with the year condition and adds the row. All messages
    ''' go to l_EntranceDayError, which callers hide beforehand.
    ''' </summary>
    Private Sub UsrAddlist_Code2(ByVal Cd As String)
        Dim EntranceDayTxt As String = ""
        Dim SqCn As New SqlConnection(DB_Sql_Cons)
        Try
        SqCn.Open()
        Dim CnCd As String = StrChkUserCode(Cd, 20)
        Dim SqlCmd As String = "SELECT " &
        "m22_code" &
        ",m22_name" &
        ",m22_m01_code" &
        ",m22_m02_code" &
        ",m22_number" &
        ",m22_sex" &
        ",m22_graduationflg" &
        ",m22_validflg" &
        ",m22_m14_code" &
        ",m22_info" &
        ",m22_update" &
        ",m22_namey" &
        " FROM m22_user" &
        " WHERE m22_code=@m22_code"

        Dim M01 As Integer
        Dim Kaku As String = ""
        Dim SqCom As New SqlCommand(SqlCmd, SqCn)
        ' The normalized code is bound as a parameter, and the same CnCd is reused in the second
        ' query so both look for the same key.
        SqCom.Parameters.AddWithValue("@m22_code", CnCd)
        Dim hRd As SqlDataReader = SqCom.ExecuteReader
        If hRd.Read Then
            M01 = hRd.GetSqlInt16(2).Value
            Dim Updt As DateTime = hRd.GetSqlDateTime(10).Value
            Kaku = Wareki(Updt.Year)
        Else
            ' The -2 sentinel makes the M01 >= 0 test skip the second query when the code was not
            ' found.
            M01 = -2
            l_EntranceDayError.Text = "利用者番号「" & Cd & "」は使われていません。"
            l_EntranceDayError.Visible = True
        End If
        hRd.Close()
        SqCom.Dispose()
        If M01 >= 0 Then

            ' The checkbox drops the year condition, so any existing code can be added regardless
            ' of its update date.
            If cb_NoCheckEntranceDay.Checked Then
                EntranceDayTxt = ""
            Else
                If rb_EntranceDay1.Checked Then
                    EntranceDayTxt = " (m22_update='" & EntranceDay1_yyyy.ToString & "/04/01 00:00:00" & "')"
                End If
                If rb_EntranceDay2.Checked Then
                    EntranceDayTxt = " (m22_update='" & EntranceDay2_yyyy.ToString & "/04/01 00:00:00" & "')"
                End If
                If rb_EntranceDay3.Checked Then
                    EntranceDayTxt = " (m22_update='" & EntranceDay3_yyyy.ToString & "/04/01 00:00:00" & "')"
                End If
            End If
            If EntranceDayTxt.Length > 0 Then
                ' The base query already ends in a WHERE on the code, so the year condition is
                ' joined with AND.
                SqlCmd = SqlCmd & " AND " & EntranceDayTxt
            End If
            ' A fresh command is needed because the first was disposed, and parameters belong to
            ' each command instance.
            SqCom = New SqlCommand(SqlCmd, SqCn)
            SqCom.Parameters.AddWithValue("@m22_code", CnCd)
            Dim hReader As SqlDataReader = SqCom.ExecuteReader
            If hReader.Read Then
                If Not UsrAddList_Add1(hReader.GetSqlString(0).Value, hReader.GetSqlString(1).Value, _
                            hReader.GetSqlInt16(2).Value, hReader.GetSqlInt16(3).Value, hReader.GetSqlInt16(4).Value, _
                            hReader.GetSqlInt16(5).Value, hReader.GetSqlInt16(6).Value, hReader.GetSqlInt16(7).Value, _
                            hReader.GetSqlInt16(8).Value, hReader.GetSqlString(9).Value, hReader.GetSqlDateTime(10).Value, _
                            hReader.GetSqlString(11).Value) Then
                    l_EntranceDayError.Text = "利用者番号「" & Cd & "」は既にリストアップされています。"
                    l_EntranceDayError.Visible = True
                End If
            Else
                ' The code exists but did not match the chosen year; Kaku, built from the row's
                ' update year in the first query, tells the user which year it is registered in.
                l_EntranceDayError.Text = "利用者番号「" & Cd & "」の登録は「" & Kaku & "年度」です。"
                l_EntranceDayError.Visible = True
            End If
            hReader.Close()
            SqCom.Dispose()
        End If
        SqCn.Close()
        Finally
        SqCn.Dispose()
        End Try
        ' Repaints after every attempt so the count label and rows reflect any addition.
        DispUsrListData()
    End Sub


    ''' <summary>
    ''' Enter with non-empty text adds that code, then clears and refocuses the box so codes can be
    ''' entered one after another. Empty text leaves the key unhandled.
    ''' </summary>
    Private Sub UsrCodeInput_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles UsrCodeInput.KeyDown
        If e.KeyCode = Keys.Enter Then
            l_EntranceDayError.Visible = False
            If UsrCodeInput.Text.Length > 0 Then
                UsrAddlist_Code2(UsrCodeInput.Text)
                e.Handled = True
                UsrCodeInput.Text = ""
                UsrCodeInput.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Item order matters: index 0 (empty) means "no condition" in MakeWh, and indexes 1..3 are
    ''' decoded by Get_code_sex_index.
    ''' </summary>
    Private Sub Setup_m22_sex()
        cb_Sex.Items.Clear()
        cb_Sex.Items.Add("")
        cb_Sex.Items.Add("不明")
        cb_Sex.Items.Add("男")
        cb_Sex.Items.Add("女")
        cb_Sex.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Index 0 means no condition; 1 and 2 map through Get_code_vld_index to flag values 0 and 1.
    ''' </summary>
    Private Sub Setup_m22_vld()
        cb_Valid.Items.Clear()
        cb_Valid.Items.Add("")
        cb_Valid.Items.Add("有効")
        cb_Valid.Items.Add("無効")
        cb_Valid.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Index 0 means no condition; 1 and 2 map through Get_code_grd_index to flag values 0 and 1.
    ''' </summary>
    Private Sub Setup_m22_grd()
        cb_Graduation.Items.Clear()
        cb_Graduation.Items.Add("")
        cb_Graduation.Items.Add("在学")
        cb_Graduation.Items.Add("在学でない")
        cb_Graduation.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Combo index to m22_sex code: 1 gives 0 (unknown), 2 gives 1, 3 gives 2. Anything else,
    ''' including 0, gives -1, but MakeWh only calls this for indexes above 0.
    ''' </summary>
    Private Function Get_code_sex_index(ByVal Idx As Integer) As Integer
        If Idx = 1 Then
            Return 0
        ElseIf Idx = 2 Then
            Return 1
        ElseIf Idx = 3 Then
            Return 2
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Combo index 1 gives flag 0 (valid) and 2 gives flag 1, matching str_m22_validflg.
    ''' </summary>
    Private Function Get_code_vld_index(ByVal Idx As Integer) As Integer
        If Idx = 1 Then
            Return 0
        ElseIf Idx = 2 Then
            Return 1
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Combo index 1 gives flag 0 (enrolled) and 2 gives flag 1.
    ''' </summary>
    Private Function Get_code_grd_index(ByVal Idx As Integer) As Integer
        If Idx = 1 Then
            Return 0
        ElseIf Idx = 2 Then
            Return 1
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' The year is counted from April, so January to March belong to the previous year. Day1 is the
    ''' next year, Day2 the current one and Day3 the previous one. Example: February of year Y gives
    ''' a current year of Y-1, so Day1=Y, Day2=Y-1, Day3=Y-2; in April of Y they are Y+1, Y and Y-1.
    ''' </summary>
    Private Sub Setup_EntranceDay()
        Dim aWk As DateTime = Today
        Dim Ye, mM As Integer
        Ye = aWk.Year
        mM = aWk.Month
        If mM < 4 Then
            Ye -= 1
        End If

        Ye += 1
        EntranceDay1_yyyy = Ye
        Ye -= 1
        EntranceDay2_yyyy = Ye
        Ye -= 1
        EntranceDay3_yyyy = Ye

        rb_EntranceDay3.Text = "登録年度は" & Wareki(EntranceDay3_yyyy) & "年度(" & EntranceDay3_yyyy.ToString & "/04)"
        rb_EntranceDay2.Text = "登録年度は" & Wareki(EntranceDay2_yyyy) & "年度(" & EntranceDay2_yyyy.ToString & "/04)"
        rb_EntranceDay1.Text = "登録年度は" & Wareki(EntranceDay1_yyyy) & "年度(" & EntranceDay1_yyyy.ToString & "/04)"
    End Sub

    ''' <summary>
    ''' The four table reads share one connection. Make_Pnls must come before anything calls
    ''' DispUsrListData because it allocates the row arrays, and Setup_EntranceDay replaces the
    ''' placeholder years before the first query.
    ''' </summary>
    Private Sub Init2()
        Dim SqCn As New SqlConnection(DB_Sql_Cons)
        SqCn.Open()
        Read_m01_grade(SqCn)
        Read_m02_class(SqCn)
        Read_m22_user_Count(SqCn)
        Read_m14_authuser(SqCn)
        SqCn.Close()
        SqCn.Dispose()

        Make_Pnls()

        SetupSelect_m01_grade(cb_m01)
        SetupSelect_m02_class(cb_m01, cb_m02)
        SetupSelect_m14_code(cb_m14)

        Setup_m22_sex()
        Setup_m22_vld()
        Setup_m22_grd()

        Setup_EntranceDay()
        ' The file-output button is shown only when the configured debug mode equals this exact
        ' code.
        If ConfigVar.RunDebugMode = "5219" Then bt_FileOut.Visible = True
    End Sub

    Public Sub New()
        InitializeComponent()
        Init2()
    End Sub

    Private Sub Sys507Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys507Menu08.Click
        ' Disposing the control removes it from its host; F12 in ProcessDialogKey does the same.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The first condition gets the WHERE prefix and later ones are joined with AND. This is the
    ''' form UsrAddList_Where checks for when it adds its year condition.
    ''' </summary>
    Private Sub WhAdd(ByRef wh As String, ByRef Cn As String)
        If wh.Length < 1 Then
            wh = "WHERE " & Cn
        Else
            wh &= " AND " & Cn
        End If
    End Sub
    ''' <summary>
    ''' Each filled-in control adds one condition. Code and reading bounds are inclusive string
    ''' comparisons, text values have their single quotes doubled, and index 0 in any combo means no
    ''' condition. An empty result selects every row.
    ''' </summary>
    Private Function MakeWh() As String
        Dim Whx As String = ""
        Dim w As Integer
        If UsrCodeInMin.Text.Length > 0 Then
            WhAdd(Whx, "m22_code >= '" & Replace(StrChkUserCode(UsrCodeInMin.Text, 20), "'", "''") & "'")
        End If
        If UsrCodeInMax.Text.Length > 0 Then
            WhAdd(Whx, "m22_code <= '" & Replace(StrChkUserCode(UsrCodeInMax.Text, 20), "'", "''") & "'")
        End If
        If UsrNameyInMin.Text.Length > 0 Then
            WhAdd(Whx, "m22_namey >= '" & Replace(StrToZenkaku(UsrNameyInMin.Text), "'", "''") & "'")
        End If
        If UsrNameyInMax.Text.Length > 0 Then
            WhAdd(Whx, "m22_namey <= '" & Replace(StrToZenkaku(UsrNameyInMax.Text), "'", "''") & "'")
        End If
        If cb_m01.SelectedIndex > 0 Then
            w = Get_m01_code(cb_m01.Text)
            WhAdd(Whx, "m22_m01_code = " & w.ToString)
        End If
        If cb_m02.SelectedIndex > 0 Then
            w = Get_m02_code(cb_m02.Text)
            WhAdd(Whx, "m22_m02_code = " & w.ToString)
        End If
        If i_m22_number.Text.Length > 0 Then
            ' Val yields 0 when the converted text has no leading number, so such input filters on
            ' number 0.
            WhAdd(Whx, "m22_number = " & Val(Cnv_Number(i_m22_number.Text)).ToString)
        End If
        If cb_m14.SelectedIndex > 0 Then
            w = Get_m14_code(cb_m14.Text)
            WhAdd(Whx, "m22_m14_code = " & w.ToString)
        End If
        If cb_Sex.SelectedIndex > 0 Then
            w = Get_code_sex_index(cb_Sex.SelectedIndex)
            WhAdd(Whx, "m22_sex = " & w.ToString)
        End If
        If cb_Valid.SelectedIndex > 0 Then
            w = Get_code_vld_index(cb_Valid.SelectedIndex)
            WhAdd(Whx, "m22_validflg = " & w.ToString)
        End If
        If cb_Graduation.SelectedIndex > 0 Then
            w = Get_code_grd_index(cb_Graduation.SelectedIndex)
            WhAdd(Whx, "m22_graduationflg = " & w.ToString)
        End If
        If i_m22_info.Text.Length > 0 Then
            ' The surrounding % wildcards make this a substring match on the info text.
            WhAdd(Whx, "m22_info LIKE'%" & Replace(StrToZenkaku(i_m22_info.Text), "'", "''") & "%'")
        End If

        Return Whx
    End Function

    ''' <summary>
    ''' Adds every row matching the filters and the chosen year, skipping codes already listed.
    ''' </summary>
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        l_EntranceDayError.Visible = False
        Dim Whx As String = MakeWh()
        UsrAddList_Where(Whx, "Add")
        DispUsrListData()
    End Sub

    ''' <summary>
    ''' Removes matching rows from the list only; nothing is deleted from the table.
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        l_EntranceDayError.Visible = False
        Dim Whx As String = MakeWh()
        UsrAddList_Where(Whx, "Del")
        DispUsrListData()
    End Sub

    ''' <summary>
    ''' Maps the pressed row to a list index through the scroll offset: with Value=5, row 3 is entry
    ''' 7. The range check makes buttons on blank rows do nothing.
    ''' </summary>
    Private Sub bt_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ScrlBar_Active Then Return
        Dim bt As Button = CType(sender, Button)
        Dim a, dsp As Integer
        a = CInt(bt.Tag)
        dsp = a + VScrll_UserData.Value - 1
        If dsp > 0 And dsp <= UserCount Then
            UsrAddList_Del1(UsrCod(dsp))
            UsrAddList_Compress()
            DispUsrListData()
        End If
    End Sub

    Private Sub BtnClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClr.Click
        l_EntranceDayError.Visible = False
        ' Resetting the count is enough because every reader loops 1..UserCount; old array
        ' contents are overwritten by later adds.
        UserCount = 0
        DispUsrListData()
    End Sub


    Private Sub bt_ModGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ModGo.Click
        ' Passes the whole code array with UserCount, and the current info filter text, to the
        ' modal editor; the list is not reloaded after it closes.
        Dim md As New Sys500_07_Mod(UsrCod, UserCount, i_m22_info.Text)
        md.ShowDialog()
        md.Dispose()
    End Sub

    ''' <summary>
    ''' F12 closes the control; returning True stops further handling of the key.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Resets every filter input, selects the current year (Day2) and turns off the update prefix;
    ''' the list itself is left unchanged.
    ''' </summary>
    Private Sub bt_ClearCond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ClearCond.Click
        l_EntranceDayError.Visible = False
        UsrCodeInMin.Text = ""
        UsrCodeInMax.Text = ""
        cb_m14.SelectedIndex = 0
        cb_m01.SelectedIndex = 0
        cb_m02.SelectedIndex = 0
        i_m22_number.Text = ""
        UsrMakeDayS.Text = ""
        UsrMakeDayE.Text = ""
        UsrModDayS.Text = ""
        UsrModDayE.Text = ""
        i_m22_info.Text = ""
        UsrNameyInMin.Text = ""
        UsrNameyInMax.Text = ""
        cb_Graduation.SelectedIndex = 0
        cb_Valid.SelectedIndex = 0
        cb_Sex.SelectedIndex = 0
        rb_EntranceDay2.Checked = True
        cb_With_m22_update.Checked = False
    End Sub

    Private Sub bt_FileOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_FileOut.Click
        ' The path is relative to the startup folder and the file is overwritten each time; code
        ' page 932 is Shift_JIS.
        Dim f As String = Application.StartupPath & "\..\UserData\AutoBackup\UserData.csv"
        Try
            Using sw As New System.IO.StreamWriter(f, False, System.Text.Encoding.GetEncoding(932))
            Dim RecCount As Integer
            sw.WriteLine("利用者コード,年,クラス,出席番号,性別,名前,利用者ヨミ,利用者グループ")
            For RecCount = 1 To UserCount
                ' The header names eight columns; the last field joins the enrolment text, the
                ' validity text and the info with colons.
                sw.WriteLine(UsrCod(RecCount) & "," & _
                            Get_m01_name(UsrM01(RecCount)) & "," & _
                            Get_m02_name(UsrM02(RecCount)) & "," & _
                            UsrNum(RecCount).ToString & "," & _
                            str_m02_sex(UsrSex(RecCount)) & "," & _
                            UsrNam(RecCount) & "," & _
                            UsrNmy(RecCount) & "," & _
                            Get_m14_name(UsrM14(RecCount)) & "," & _
                            str_m22_graduationflg(UsrGrd(RecCount)) & ":" & _
                            str_m22_validflg(UsrVld(RecCount)) & ":" & _
                            UsrInf(RecCount))
            Next
            End Using
        Catch ex As Exception
            ' Any failure, including the file being locked by another program, ends in this one
            ' message.
            MsgBox("ファイルの作成に失敗しました。ファイルを開いている時は閉じてください。", MsgBoxStyle.Critical, "利用者ファイル出力")
        End Try
    End Sub

    Private Sub cb_m01_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_m01.SelectedIndexChanged
        ' Runs the class combo setup again with the new grade selection, so the class choices
        ' follow the grade.
        SetupSelect_m02_class(cb_m01, cb_m02)
    End Sub

End Class
