''' <summary>
''' Lets the user pick a record from the m22_user table. A name search, narrowed by up to ten
''' m22_m14_code values read from m18 settings, fills in-memory arrays, and twelve label rows with a
''' vertical scrollbar page through them. The constructor that takes a TextBox builds the label
''' grid, loads the filter values and focuses the search box. Enter or the search button then runs
''' Search_m22 followed by Disp_m22_user_List2(0), and scrolling redraws from the scrollbar value.
''' Double-clicking a filled row writes its m22_code into the caller's TextBox, sets SearchUser_flg
''' and closes the form, so the caller can test the flag to see whether a pick was made.
''' </summary>
Public Class JboxV5R2_SelectUser

    ''' <summary>
    ''' The caller's TextBox that receives the selected m22_code; it is set only by the constructor
    ''' that takes it.
    ''' </summary>
    Dim l_m22_code As System.Windows.Forms.TextBox = Nothing
    ''' <summary>
    ''' Becomes True only when a row is double-clicked and its code is copied out; closing with the
    ''' button does not set it.
    ''' </summary>
    Public SearchUser_flg As Boolean = False

    ''' <summary>
    ''' Arrays declared with this bound have indexes 0 to 1000, but Search_m22 fills at most indexes
    ''' 0 to 999 and drops any further rows.
    ''' </summary>
    Friend Const ListLogMax As Integer = 1000
    Friend LlD01(ListLogMax) As String
    Friend LlD02(ListLogMax) As String
    Friend LlD03(ListLogMax) As String

    ''' <summary>
    ''' Number of rows currently held in LlD01..LlD03; reset to zero at each search.
    ''' </summary>
    Friend ListLogN As Integer = 0

    ''' <summary>
    ''' The label arrays use indexes 1 to 12 only; index 0 is never assigned.
    ''' </summary>
    Friend Const ListDispMax As Integer = 12
    Private LbD01(ListDispMax) As System.Windows.Forms.Label
    Private LbD02(ListDispMax) As System.Windows.Forms.Label
    Private LbD03(ListDispMax) As System.Windows.Forms.Label
    Private LbDBk(ListDispMax) As System.Windows.Forms.Label

    ''' <summary>
    ''' Two alternating row colours taken from LblBk1 and LblBk2, indexed by parity.
    ''' </summary>
    Private LblBkClr(1) As System.Drawing.Color

    ''' <summary>
    ''' Filter codes loaded by getm18_searchm22_m01_grade; a value of zero or less leaves that slot
    ''' out of the search.
    ''' </summary>
    Private m18_searchm22_01 As Integer = 0
    Private m18_searchm22_02 As Integer = 0
    Private m18_searchm22_03 As Integer = 0
    Private m18_searchm22_04 As Integer = 0
    Private m18_searchm22_05 As Integer = 0
    Private m18_searchm22_06 As Integer = 0
    Private m18_searchm22_07 As Integer = 0
    Private m18_searchm22_08 As Integer = 0
    Private m18_searchm22_09 As Integer = 0
    Private m18_searchm22_10 As Integer = 0

    ''' <summary>
    ''' Clamped data index currently shown in the top row.
    ''' </summary>
    Private m22_user_ListStart As Integer = 0
    '***T_m22_user検索処理***
    Private Sub Search_m22(ByVal SearchKey As String)

        ' Builds and runs the user query, stores rows into the list arrays, then sizes the
        ' scrollbar. It does not redraw the labels, so callers follow it with Disp_m22_user_List2.
        ' With no Catch, a database error propagates after the Finally block closes everything,
        ' and the scrollbar code after it does not run.
        Dim sqlcom As System.Data.SqlClient.SqlCommand
        Dim sqldr As System.Data.SqlClient.SqlDataReader

        Dim WkSrchSql As String
        Dim WkSrchKey As String, WkSrchKeyTitle As String
        ' Starts with an underscore so the first " OR" can be stripped later by one Replace; a
        ' length above 1 means at least one filter was added.
        Dim WkSrchSql_multi As String = "_"

        Dim sqlconm As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        sqlconm.Open()

        WkSrchSql = "SELECT m22_code,m22_m01_code,m22_m02_code,m22_number,m22_sex,m22_name" _
            & " FROM m22_user WHERE m22_validflg=0 AND m22_graduationflg=0 "

        ' Only the converted key is used. If it comes back empty, no name condition is added and
        ' every valid, non-graduated user is listed.
        WkSrchKey = CvIMEv1.CnvSrchKey(SearchKey)

        If WkSrchKey.Length > 0 Then
            ' Matches either m22_name or m22_namey; the key is passed as a parameter wrapped in %
            ' so it matches anywhere in the text.
            WkSrchKeyTitle = " AND( m22_name LIKE @SrchKey OR m22_namey LIKE @SrchKey)"
            WkSrchSql += WkSrchKeyTitle

        End If


        If m18_searchm22_01 > 0 Then
            WkSrchSql_multi += " OR m22_m14_code=" + m18_searchm22_01.ToString
        End If
        If m18_searchm22_02 > 0 Then
            WkSrchSql_multi += " OR m22_m14_code=" + m18_searchm22_02.ToString
        End If
        If m18_searchm22_03 > 0 Then
            WkSrchSql_multi += " OR m22_m14_code=" + m18_searchm22_03.ToString
        End If
        If m18_searchm22_04 > 0 Then
            WkSrchSql_multi += " OR m22_m14_code=" + m18_searchm22_04.ToString
        End If
        If m18_searchm22_05 > 0 Then
            WkSrchSql_multi += " OR m22_m14_code=" + m18_searchm22_05.ToString
        End If
        If m18_searchm22_06 > 0 Then
            WkSrchSql_multi += " OR m22_m14_code=" + m18_searchm22_06.ToString
        End If
        If m18_searchm22_07 > 0 Then
            WkSrchSql_multi += " OR m22_m14_code=" + m18_searchm22_07.ToString
        End If
        If m18_searchm22_08 > 0 Then
            WkSrchSql_multi += " OR m22_m14_code=" + m18_searchm22_08.ToString
        End If
        If m18_searchm22_09 > 0 Then
            WkSrchSql_multi += " OR m22_m14_code=" + m18_searchm22_09.ToString
        End If
        If m18_searchm22_10 > 0 Then
            WkSrchSql_multi += " OR m22_m14_code=" + m18_searchm22_10.ToString
        End If

        If WkSrchSql_multi.Length > 1 Then
            ' Example: filters 3 and 5 give "_ OR m22_m14_code=3 OR m22_m14_code=5", which becomes
            ' " AND (m22_m14_code=3 OR m22_m14_code=5)". The codes are integers, so they are
            ' appended without quoting.
            WkSrchSql += " AND (" + WkSrchSql_multi.Replace("_ OR ", "") + ")"
        End If


        WkSrchSql += " ORDER BY m22_namey,m22_m01_code,m22_m02_code,m22_number"

        sqlcom = New System.Data.SqlClient.SqlCommand(WkSrchSql, sqlconm)
        If WkSrchKey.Length > 0 Then
            sqlcom.Parameters.AddWithValue("@SrchKey", "%" + WkSrchKey + "%")
        End If
        sqldr = sqlcom.ExecuteReader

        ' Rows past the limit are still read to the end but not stored.
        ListLogN = 0
        While sqldr.Read
            If ListLogN < ListLogMax Then
                ' Column 0 is m22_code and column 5 is m22_name. Columns 1 to 3 are read as Int16
                ' and combined into one display string.
                LlD01(ListLogN) = sqldr.GetSqlString(0).Value
                LlD02(ListLogN) = sqldr.GetSqlString(5).Value
                LlD03(ListLogN) = JboxV5R2_Lib.Get_ClassNameNumber(sqldr.GetSqlInt16(1).Value, sqldr.GetSqlInt16(2).Value, sqldr.GetSqlInt16(3).Value)
                ListLogN += 1
            End If
        End While

        Finally
        If sqldr IsNot Nothing Then sqldr.Close()
        If sqlcom IsNot Nothing Then sqlcom.Dispose()
        sqlconm.Close()
        sqlconm.Dispose()
        End Try

        ' With more rows than fit, Maximum is the last index and LargeChange is one page, so the
        ' highest value the user can reach is ListLogN - 12. For example, 30 rows give Maximum 29
        ' and a top row of at most 18, showing rows 18 to 29.
        If ListLogN > ListDispMax Then
            VScrollBarData.Maximum = ListLogN - 1
            VScrollBarData.LargeChange = ListDispMax
            VScrollBarData.Value = 0
            VScrollBarData.Enabled = True
        Else
            VScrollBarData.Enabled = False
        End If

    End Sub

    '***リスト表示***
    Private Sub Disp_m22_user_List2(ByVal ListStart As Integer)

        ' Fills the twelve label rows from the arrays, starting at ListStart clamped to
        ' 0..ListLogN-12. With fewer than twelve rows the clamp yields 0; for example, 5 rows fill
        ' label rows 1 to 5 and hide rows 6 to 12.
        Dim WkBkCol As Color
        Dim WkIdx As Integer
        m22_user_ListStart = ListStart
        If m22_user_ListStart > (ListLogN - ListDispMax) Then
            m22_user_ListStart = ListLogN - ListDispMax
        End If
        If m22_user_ListStart < 0 Then
            m22_user_ListStart = 0
        End If

        For ListCount As Integer = 1 To ListDispMax
            WkIdx = m22_user_ListStart + ListCount - 1
            ' The colour follows the data index rather than the label row, so stripes move with
            ' the data when scrolling. For start 0, row 1 has index 0 and takes LblBkClr(1),
            ' matching the colour InitPnlList gave it.
            WkBkCol = LblBkClr((WkIdx + 1) Mod 2)
            LbD01(ListCount).BackColor = WkBkCol
            LbD02(ListCount).BackColor = WkBkCol
            LbD03(ListCount).BackColor = WkBkCol


            If WkIdx < ListLogN Then

                LbD01(ListCount).Visible = True
                LbD01(ListCount).Text = LlD01(WkIdx)

                LbD02(ListCount).Visible = True
                LbD02(ListCount).Text = LlD02(WkIdx)

                LbD03(ListCount).Visible = True
                LbD03(ListCount).Text = LlD03(WkIdx)
                LbDBk(ListCount).Visible = True


            Else
                LbD01(ListCount).Visible = False
                ' The code label's text is cleared because lb_BblClick uses its length to tell
                ' whether a row holds data.
                LbD01(ListCount).Text = ""
                LbD02(ListCount).Visible = False
                LbD03(ListCount).Visible = False
                LbDBk(ListCount).Visible = False
            End If
        Next
    End Sub

    'ListDisp用スクロールバーキー処理
    Private ScrlBar_Active As Boolean = False
    ''' <summary>
    ''' The flag stops a nested Scroll event from re-entering while one is being handled. Only
    ''' EndScroll redraws, so the list updates once a drag or click finishes rather than while the
    ''' thumb moves.
    ''' </summary>
    Private Sub VScrl_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBarData.Scroll

        If (ScrlBar_Active = False) Then
            ScrlBar_Active = True

            Select Case e.Type
                Case Windows.Forms.ScrollEventType.LargeDecrement
                Case Windows.Forms.ScrollEventType.LargeIncrement
                Case Windows.Forms.ScrollEventType.SmallDecrement
                Case Windows.Forms.ScrollEventType.SmallIncrement

                Case Windows.Forms.ScrollEventType.ThumbPosition

                Case Windows.Forms.ScrollEventType.EndScroll
                    Disp_m22_user_List2(VScrollBarData.Value)
            End Select

            ScrlBar_Active = False
        End If

    End Sub

    ''' <summary>
    ''' Reads the ten filter codes for the current menu code from m18 and loads grade and class data
    ''' through the shared library, all on one connection opened and closed here.
    ''' </summary>
    Private Sub getm18_searchm22_m01_grade()
        Dim sqlconm As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        sqlconm.Open()

        '****m18_学年
        m18_searchm22_01 = SystemVarStruct.Read_m18_authoperate_int16(sqlconm, SystemVarStruct.menu_m18_code, "m18_searchm22_01")
        m18_searchm22_02 = SystemVarStruct.Read_m18_authoperate_int16(sqlconm, SystemVarStruct.menu_m18_code, "m18_searchm22_02")
        m18_searchm22_03 = SystemVarStruct.Read_m18_authoperate_int16(sqlconm, SystemVarStruct.menu_m18_code, "m18_searchm22_03")
        m18_searchm22_04 = SystemVarStruct.Read_m18_authoperate_int16(sqlconm, SystemVarStruct.menu_m18_code, "m18_searchm22_04")
        m18_searchm22_05 = SystemVarStruct.Read_m18_authoperate_int16(sqlconm, SystemVarStruct.menu_m18_code, "m18_searchm22_05")
        m18_searchm22_06 = SystemVarStruct.Read_m18_authoperate_int16(sqlconm, SystemVarStruct.menu_m18_code, "m18_searchm22_06")
        m18_searchm22_07 = SystemVarStruct.Read_m18_authoperate_int16(sqlconm, SystemVarStruct.menu_m18_code, "m18_searchm22_07")
        m18_searchm22_08 = SystemVarStruct.Read_m18_authoperate_int16(sqlconm, SystemVarStruct.menu_m18_code, "m18_searchm22_08")
        m18_searchm22_09 = SystemVarStruct.Read_m18_authoperate_int16(sqlconm, SystemVarStruct.menu_m18_code, "m18_searchm22_09")
        m18_searchm22_10 = SystemVarStruct.Read_m18_authoperate_int16(sqlconm, SystemVarStruct.menu_m18_code, "m18_searchm22_10")

        Call JboxV5R2_Lib.Read_m01_grade(sqlconm)
        '****m02_クラス
        Call JboxV5R2_Lib.Read_m02_class(sqlconm)



        sqlconm.Close()
        sqlconm.Dispose()

    End Sub


    ''' <summary>
    ''' 画面初期表示時の表示処理
    ''' </summary>
    Private Sub InitPnlList()

        ' Lays out the header labels and the data panel, then creates four labels per row: code,
        ' name, class and a full-width background. Column widths follow the header labels, and
        ' LbT02 stretches to fill the width left over.
        With PnlData
            .Width = PnlList.Width - VScrollBarData.Width - 3
        End With

        Dim fx1 As Integer
        Dim fy2 As Integer
        Dim ix As Integer = 1
        Dim iy As Integer = 1
        Dim SclBrTrgtWdth As Integer = 0

        fx1 = 1
        fy2 = 1

        SclBrTrgtWdth = 0
        LbT02.Width = PnlData.Width - SclBrTrgtWdth - (LbT01.Width + 1) - (LbT03.Width + 1)

        LbT01.Location = New Point(ix, iy)
        ix += LbT01.Width + 1

        LbT02.Location = New Point(ix, iy)
        ix += LbT02.Width + 1

        LbT03.Location = New Point(ix, iy)
        ix += LbT03.Width + 1

        fy2 += LbT01.Height + 1

        PnlData.Location = New Point(fx1, fy2)
        ' Each row takes the label height plus one pixel of spacing, so the panel holds exactly
        ' ListDispMax rows.
        PnlData.Height = (LblBk1.Height + 1) * ListDispMax
        PnlList.Height = fy2 + (LblBk1.Height + 1) * ListDispMax + 1

        VScrollBarData.Location = New Point(PnlData.Width + fx1 + 1, fy2)
        VScrollBarData.Height = PnlData.Height
        VScrollBarData.Enabled = False


        ScrBlnk.Size = New Size(VScrollBarData.Width, LbT01.Height)
        ScrBlnk.Location = New Point(VScrollBarData.Location.X, 1)

        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor

        Dim WkBkCol As Color

        For ListCount As Integer = 1 To ListDispMax
            WkBkCol = LblBkClr(ListCount Mod 2)
            '利用者番号用
            Dim lb As New System.Windows.Forms.Label
            lb.Visible = False
            ' Tag holds the row number, 1 to 12, which lb_BblClick uses to find that row's code
            ' label.
            lb.Tag = ListCount
            lb.BackColor = WkBkCol
            lb.Size = New Size(LbT01.Width, LblBk1.Height)
            lb.Location = New Point(LbT01.Location.X - 1, (LblBk1.Height + 1) * (ListCount - 1))
            LbD01(ListCount) = lb
            PnlData.Controls.Add(lb)
            AddHandler lb.DoubleClick, AddressOf lb_BblClick

            '利用者名用
            lb = New System.Windows.Forms.Label
            lb.Visible = False
            lb.Tag = ListCount
            lb.BackColor = WkBkCol
            lb.Size = New Size(LbT02.Width, LblBk1.Height)
            lb.Location = New Point(LbT02.Location.X - 1, (LblBk1.Height + 1) * (ListCount - 1))
            LbD02(ListCount) = lb
            PnlData.Controls.Add(lb)
            AddHandler lb.DoubleClick, AddressOf lb_BblClick

            '年組番ヨミ用
            lb = New System.Windows.Forms.Label
            lb.Visible = False
            lb.Tag = ListCount
            lb.BackColor = WkBkCol
            lb.Size = New Size(LbT03.Width, LblBk1.Height)
            lb.Location = New Point(LbT03.Location.X - 1, (LblBk1.Height + 1) * (ListCount - 1))
            LbD03(ListCount) = lb
            PnlData.Controls.Add(lb)
            AddHandler lb.DoubleClick, AddressOf lb_BblClick

            '背景用
            lb = New System.Windows.Forms.Label
            lb.Visible = False
            lb.Tag = ListCount
            lb.BackColor = PnlList.BackColor
            lb.Size = New Size(PnlData.Width, LblBk1.Height + 1)
            lb.Location = New Point(LbT01.Location.X - 1, (LblBk1.Height + 1) * (ListCount - 1))
            LbDBk(ListCount) = lb
            PnlData.Controls.Add(lb)

        Next
    End Sub

    ''' <summary>
    ''' Reads the row number from the clicked label's Tag and acts only if that row's code label has
    ''' text.
    ''' </summary>
    Private Sub lb_BblClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim num As Integer
        Dim lb As System.Windows.Forms.Label = sender
        num = lb.Tag
        If LbD01(num).Text.Length > 0 Then
            l_m22_code.Text = LbD01(num).Text
            SearchUser_flg = True
            Me.Close()
        End If

    End Sub


    ''' <summary>
    ''' InitPnlList must run before any search, since Search_m22 and Disp_m22_user_List2 use the
    ''' label arrays and scrollbar it sets up. The filter codes are loaded before the user can start
    ''' a search.
    ''' </summary>
    Public Sub New(ByVal lbl_m22_code As System.Windows.Forms.TextBox)

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()
        ' InitializeComponentを呼び出しの後で初期化を追加します。
        l_m22_code = lbl_m22_code


        '****pnllistコントロール初期表示用
        InitPnlList()


        '****m18_学年・クラス
        getm18_searchm22_m01_grade()

        'i_SearchKey:フォーカスセット
        Me.i_SearchKey.Focus()

    End Sub

    ''' <summary>
    ''' Only initializes the designer controls; it does not build the label rows, load filters or
    ''' set a target TextBox.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Enter runs a search and shows results from the top; marking the key handled stops the
    ''' TextBox from processing it further.
    ''' </summary>
    Private Sub i_SearchKey_keyPress(ByVal sender As System.Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_SearchKey.KeyPress
        If (ex.KeyChar = vbCr) Then
            ex.Handled = True
            Call Search_m22(Me.i_SearchKey.Text)
            Call Disp_m22_user_List2(0)
        End If
    End Sub

    Private Sub bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the same search and redisplay as pressing Enter in the search box.
    ''' </summary>
    Private Sub bt_SearchKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SearchKey.Click
        Call Search_m22(Me.i_SearchKey.Text)
        Call Disp_m22_user_List2(0)
    End Sub
End Class
