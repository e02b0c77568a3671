' Implements a user search dialog: typing text and pressing the search button loads matching rows
' from m22_user into fixed-size parallel arrays, and a scrollable grid of label rows shows code,
' name and a grade/class/number string built from the m01_grade and m02_class lookups. The
' constructor reads both lookup tables and builds the label grid once. Each search refills the
' arrays, and DispUsrListData repaints the visible window starting at the scrollbar value.
' Double-clicking a filled row stores its code in UserCode and closes the form, so the caller
' reads UserCode after the dialog returns.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient


Public Class Sys500_08_Srch

#Region "#### フィールド宣言 ###########################################"

    ''' <summary>
    ''' Stays "" unless a filled row is double-clicked, so an empty value means the dialog was
    ''' closed without a choice.
    ''' </summary>
    Friend UserCode As String = ""
    Dim DispCountMax As Integer = 10, WakuWh As Integer = 1
    ''' <summary>
    ''' One label per visible row for each column, indexed 1 to DispCountMax; slot 0 is never
    ''' created.
    ''' </summary>
    Dim LabelCd() As Label, LabelNm() As Label, LabelCl() As Label
    Dim ScrlBar_Active As Boolean = False
    Const UserMaxCount As Integer = 2000
    ''' <summary>
    ''' Parallel user arrays filled from index 1 to UserCount; slot 0 stays empty, and rows past
    ''' 2000 are dropped.
    ''' </summary>
    Dim UserCount As Integer = 0, UsrCod(UserMaxCount) As String, UsrNam(UserMaxCount) As String
    Dim UsrM01(UserMaxCount) As Integer, UsrM02(UserMaxCount) As Integer, UsrNum(UserMaxCount) As Integer
    ''' <summary>
    ''' Lookup tables loaded once at startup; slot 0 holds code -1 and an empty name, and lookups
    ''' scan from 1.
    ''' </summary>
    Dim lc_m01_code() As Integer, lc_m01_name() As String, lc_m01_NMAX As Integer = 0
    Dim lc_m02_code() As Integer, lc_m02_name() As String, lc_m02_NMAX As Integer = 0

    ''' <summary>
    ''' Set only after the constructor has built the label grid, so label events raised during setup
    ''' are ignored.
    ''' </summary>
    Dim InitFin As Boolean = False

#End Region

    ''' <summary>
    ''' Linear scan of the grade lookup; an unknown code returns "" so the grade part is left out of
    ''' the class text.
    ''' </summary>
    Private Function str_m01_name(ByVal m01_code As Integer) As String
        Dim i As Integer
        For i = 1 To lc_m01_NMAX
            If lc_m01_code(i) = m01_code Then
                Return (lc_m01_name(i))
            End If
        Next
        Return ("")
    End Function

    Private Function str_m02_name(ByVal m02_code As Integer) As String
        Dim i As Integer
        For i = 1 To lc_m02_NMAX
            If lc_m02_code(i) = m02_code Then
                Return (lc_m02_name(i))
            End If
        Next
        Return ("")
    End Function

    ''' <summary>
    ''' Builds the class text from its parts, skipping each empty or zero part. Grade names "1年" and
    ''' "1" both become "1年" because the trailing 年 is trimmed and then added back. For example,
    ''' grade "1年", class "A" and number 5 give "1年A組5番".
    ''' </summary>
    Private Function Get_ClassName(ByVal m01_code As Integer, ByVal m02_code As Integer, ByVal m02_number As Integer) As String
        Dim S1 As String, S2 As String, S3 As String

        S1 = str_m01_name(m01_code)
        S1 = S1.TrimEnd("年"c)
        S2 = str_m02_name(m02_code)
        S3 = ""
        If S1.Length > 0 Then
            S3 = S3 & S1 & "年"
        End If
        If S2.Length > 0 Then
            S3 = S3 & S2 & "組"
        End If
        If m02_number > 0 Then
            S3 = S3 & m02_number.ToString & "番"
        End If

        Return (S3)
    End Function

    ''' <summary>
    ''' Builds one column of DispCountMax labels under the title label Ti, and moves x right past
    ''' the column so the next call starts beside it. When ww is 0, the title's own width is used.
    ''' Otherwise the column stretches to ww; for example, ww 483 at x 200 gives a width of 282.
    ''' </summary>
    Private Sub Make_Pnls_Label(ByRef pnl As Panel, ByRef x As Integer, ByRef y As Integer, ByRef h As Integer, ByRef Ti As Label, ByRef Lb() As Label, ByRef ww As Integer)
        Dim i, w As Integer

        ReDim Lb(DispCountMax)
        If (ww = 0) Then
            w = Ti.Width()
        Else
            w = ww - x - WakuWh
            Ti.Width = w
        End If
        Ti.Location = New Point(x, y)
        Ti.Height = h
        For i = 1 To DispCountMax
            Lb(i) = New Label()
            Lb(i).Size = Ti.Size()
            Lb(i).Location = New Point(x, y + (h + WakuWh) * i)
            Lb(i).BackColor = BcBk1.BackColor()
            ' The tag holds the row number, which the mouse handlers add to the scroll offset to
            ' find the user index.
            Lb(i).Tag = i
            pnl.Controls.Add(Lb(i))
            AddHandler Lb(i).MouseMove, AddressOf Me.Lbl_MouseMove
            AddHandler Lb(i).MouseLeave, AddressOf Me.Lbl_MouseLeave
            AddHandler Lb(i).DoubleClick, AddressOf Me.lbl_DoubleClick
        Next
        x = x + w + WakuWh
    End Sub

    Private Sub Lbl_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim i As Integer, i1 As Integer, Lbl1 As Label
        If Not InitFin Then
            Exit Sub
        End If
        Lbl1 = CType(sender, Label)
        i = CType(Lbl1.Tag, Integer)
        ' The scrollbar value is the user index shown in row 1, so row i shows user i + Value - 1.
        i1 = i + VScrll_UserData.Value - 1
        If (i1 <= UserCount) AndAlso (UsrCod(i1).Length > 0) Then
            Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub Lbl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Cursor = Cursors.Default
    End Sub

    Private Sub lbl_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer, i1 As Integer, Lbl1 As Label
        If Not InitFin Then
            Exit Sub
        End If
        Lbl1 = CType(sender, Label)
        i = CType(Lbl1.Tag, Integer)
        i1 = i + VScrll_UserData.Value - 1
        ' Only rows that hold a user react; blank rows past the end of the results do nothing.
        If (i1 <= UserCount) AndAlso (UsrCod(i1).Length > 0) Then
            UserCode = UsrCod(i1)
            Me.Close()
        End If
    End Sub

    Private Sub Make_Pnls()
        Dim i As Integer, w2 As Integer, w3 As Integer

        'ラベルPanel作成
        DispCountMax = (Pnl_UserList.Height - WakuWh) \ (LblTiCd.Height + WakuWh) - 1

        'リスト選択ラベル作成
        w2 = WakuWh
        w3 = WakuWh
        i = LblTiCd.Height()
        ' The last column is given the panel width minus the scrollbar strip, so it fills up to
        ' the scrollbar.
        Make_Pnls_Label(Pnl_UserList, w2, w3, i, LblTiCd, LabelCd, 0)
        Make_Pnls_Label(Pnl_UserList, w2, w3, i, LblTiNm, LabelNm, 0)
        Make_Pnls_Label(Pnl_UserList, w2, w3, i, LblTiCl, LabelCl, Pnl_UserList.Width - Pnl_VScrll_UserData.Width())
        ' Shrinks the panel to fit the title row and the data rows exactly. The y argument is not
        ' changed by Make_Pnls_Label, so w3 is still WakuWh here.
        Pnl_UserList.Height = w3 + (i + WakuWh) * (DispCountMax + 1)

        'スクロールバーサイズ
        Pnl_VScrll_UserData.BackColor = Me.BackColor
        Pnl_VScrll_UserData.Width = VScrll_UserData.Width
        Pnl_VScrll_UserData.Height = Pnl_UserList.Height
        Pnl_VScrll_UserData.Location = New Point(Pnl_UserList.Width - Pnl_VScrll_UserData.Width, 0)
        ' The scrollbar starts below the title row, so it lines up with the data rows only.
        VScrll_UserData.Height = Pnl_VScrll_UserData.Height - (LblTiCd.Height + WakuWh + WakuWh)
        VScrll_UserData.Location = New Point(Pnl_VScrll_UserData.Location.X(), LblTiCd.Height + WakuWh + WakuWh)

        VScrll_UserData.Visible = False

    End Sub

    Private Sub VScrl_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrll_UserData.Scroll

        ' Re-entry guard, so that a repaint inside the handler cannot start another repaint.
        If ScrlBar_Active Then Exit Sub
        ScrlBar_Active = True
        Select Case e.Type
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.ThumbPosition
            ' Only EndScroll repaints the list; the empty cases let the other scroll steps pass
            ' without redrawing.
            Case ScrollEventType.EndScroll
                DispUsrListData()
        End Select
        ScrlBar_Active = False
    End Sub

    Private Sub DispUsrListData()
        Dim i1 As Integer, i2 As Integer

        ' The scrollbar is shown only when the results fill every row. Its Maximum is the user
        ' count and its Value is the first user shown.
        If DispCountMax <= UserCount Then
            If VScrll_UserData.Visible = False Then
                VScrll_UserData.Visible = True
            End If
            If VScrll_UserData.Maximum <> UserCount Then
                VScrll_UserData.Maximum = UserCount
            End If
        Else
            VScrll_UserData.Value = 1
            VScrll_UserData.Visible = False
        End If
        ' Clamps the offset into 1..UserCount so a shorter new result never starts beyond its end.
        If VScrll_UserData.Value > UserCount Then
            VScrll_UserData.Value = UserCount
        End If
        If VScrll_UserData.Value < 1 Then
            VScrll_UserData.Value = 1
        End If
        For i1 = 1 To DispCountMax
            i2 = i1 + VScrll_UserData.Value - 1
            ' Rows past the last user are blanked, which also clears text left over from an
            ' earlier, longer search.
            If i2 <= UserCount Then
                LabelCd(i1).Text = UsrCod(i2)
                LabelNm(i1).Text = UsrNam(i2)
                LabelCl(i1).Text = Get_ClassName(UsrM01(i2), UsrM02(i2), UsrNum(i2))
            Else
                LabelCd(i1).Text = ""
                LabelNm(i1).Text = ""
                LabelCl(i1).Text = ""
            End If
        Next i1
    End Sub

    Private Sub Read_m01_grade(ByRef SQL_Con As SqlConnection)
        Dim S As String, i As Integer
        Dim SQLcmd As SqlCommand, SQL_RD As SqlDataReader

        ' Counts the rows first so the arrays can be sized before the second query fills them.
        S = "SELECT count(m01_code) FROM m01_grade WHERE m01_validflg=0"
        SQLcmd = New SqlCommand(S, SQL_Con)
        SQL_RD = SQLcmd.ExecuteReader

        If SQL_RD.Read() Then
            lc_m01_NMAX = SQL_RD.GetSqlInt32(0).Value
        Else
            lc_m01_NMAX = 0
        End If
        SQL_RD.Close()
        SQLcmd.Dispose()

        ReDim lc_m01_code(lc_m01_NMAX)
        ReDim lc_m01_name(lc_m01_NMAX)

        S = "SELECT m01_code,m01_name,m01_impnum FROM m01_grade WHERE m01_validflg=0 ORDER BY m01_code"
        SQLcmd = New SqlCommand(S, SQL_Con)
        SQL_RD = SQLcmd.ExecuteReader

        lc_m01_code(0) = -1
        lc_m01_name(0) = ""
        i = 0
        While SQL_RD.Read()
            i += 1
            ' The code column is read as a 16-bit value and widened to Integer for the lookup.
            lc_m01_code(i) = SQL_RD.GetSqlInt16(0).Value
            lc_m01_name(i) = SQL_RD.GetSqlString(1).Value

        End While

        SQL_RD.Close()
        SQLcmd.Dispose()
    End Sub

    Private Sub Read_m02_class(ByRef SQL_Con As SqlConnection)
        Dim S As String, i As Integer
        Dim SQLcmd As SqlCommand, SQL_RD As SqlDataReader

        S = "SELECT count(m02_code) FROM m02_class WHERE m02_valid=0"
        SQLcmd = New SqlCommand(S, SQL_Con)
        SQL_RD = SQLcmd.ExecuteReader

        If SQL_RD.Read() Then
            lc_m02_NMAX = SQL_RD.GetSqlInt32(0).Value
        Else
            lc_m02_NMAX = 0
        End If
        SQL_RD.Close()
        SQLcmd.Dispose()

        ReDim lc_m02_code(lc_m02_NMAX)
        ReDim lc_m02_name(lc_m02_NMAX)

        S = "SELECT m02_code,m02_name FROM m02_class WHERE m02_valid=0 ORDER BY m02_code"
        SQLcmd = New SqlCommand(S, SQL_Con)
        SQL_RD = SQLcmd.ExecuteReader

        lc_m02_code(0) = -1
        lc_m02_name(0) = ""
        i = 0
        While SQL_RD.Read()
            i += 1
            lc_m02_code(i) = SQL_RD.GetSqlInt16(0).Value
            lc_m02_name(i) = SQL_RD.GetSqlString(1).Value
        End While

        SQL_RD.Close()
        SQLcmd.Dispose()
    End Sub

    Private Sub Init2()
        Dim i As Integer
        Dim SQL_Con As SqlConnection

        ' Every slot starts as "" so the Length checks in the label handlers never meet Nothing.
        For i = 0 To UserMaxCount
            UsrCod(i) = ""
            UsrNam(i) = ""
            UsrM01(i) = 0
            UsrM02(i) = 0
            UsrNum(i) = 0
        Next
        ' Both lookup tables share one connection, which the Finally block closes even if a read
        ' fails.
        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
            SQL_Con.Open()
            Read_m01_grade(SQL_Con)
            Read_m02_class(SQL_Con)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
        Make_Pnls()
    End Sub

    'Windows フォーム デザイナが必要としています。
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
        InitFin = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub UsrAddList_Add1(ByVal Ucod As String, ByVal Unam As String, ByVal Um01 As Integer, ByVal Um02 As Integer, ByVal Unum As Integer)
        If (UserCount < UserMaxCount) Then
            UserCount += 1
            UsrCod(UserCount) = Ucod
            UsrNam(UserCount) = Unam
            UsrM01(UserCount) = Um01
            UsrM02(UserCount) = Um02
            UsrNum(UserCount) = Unum
        End If
    End Sub

    Private Sub bt_UsrCodeSearch_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles bt_UsrCodeSearch.Click
        Dim S As String
        Dim SQL_Con As SqlConnection
        Dim SQL_CMD As SqlCommand
        Dim SQL_RD As SqlDataReader

        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        SQL_Con.Open()
        ' Resetting the count discards the previous results. Older entries left in the arrays stay
        ' hidden because display stops at UserCount.
        UserCount = 0
        S = "SELECT m22_code,m22_name,m22_m01_code,m22_m02_code,m22_number " & _
            "FROM m22_user WHERE ( m22_name LIKE '%' + @name + '%' ) " & _
            "OR ( m22_namey LIKE '%' + @namey + '%' )"
        SQL_CMD = New SqlCommand(S, SQL_Con)
        ' The same converted search text is matched as a substring against both name columns
        ' through parameters, so the user's text is never spliced into the SQL string.
        SQL_CMD.Parameters.Add("@name", SqlDbType.NVarChar).Value = CvIMEv1.StrToZenkaku(SearchStr.Text)
        SQL_CMD.Parameters.Add("@namey", SqlDbType.NVarChar).Value = CvIMEv1.StrToZenkaku(SearchStr.Text)
        SQL_RD = SQL_CMD.ExecuteReader()
        Try
        While SQL_RD.Read()
            UsrAddList_Add1(SQL_RD.GetSqlString(0).Value, SQL_RD.GetSqlString(1).Value, _
                            SQL_RD.GetSqlInt16(2).Value, SQL_RD.GetSqlInt16(3).Value, _
                            SQL_RD.GetSqlInt16(4).Value)
        End While
        Finally
        SQL_RD.Close()
        End Try
        SQL_CMD.Dispose()
        Finally
        SQL_Con.Close()
        SQL_Con.Dispose()
        End Try
        ' Repaints from the current scroll offset, clamped to the new result size.
        DispUsrListData()

    End Sub

End Class
