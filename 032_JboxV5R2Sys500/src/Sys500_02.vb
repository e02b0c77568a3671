' A form that shows slots 0 to 199 across four tab pages, each page holding a Sys500_02_Pnl built
' for 50 rows, and fills each slot from SQL Server with a class name, a valid flag and two member
' counts. The constructor first creates the pages and panels, then reads the data, so the panels
' exist before any label is written. ClassLblSet, ClassLblSetC1 and ClassLblSetC2 map a slot
' number to a page and a row by dividing by 50. Per-row state lives in the panels' label Text and
' Tag values. F12 or a menu item disposes the form.
Partial Public Class Sys500_02

#Region " for個別ソース "  'Initialiaze /dispose /perform_XXX

    Private Const TabPageNN As Integer = 4
    Private Const TabPageInNN As Integer = 50
    Private Const TabPageWH As Integer = 3   '枠からの幅
    Private Const TabPageWW As Integer = 3   '枠からの幅
    ''' <summary>
    ''' Indexed by page number 1 to TabPageNN, so each array is declared one larger than the page
    ''' count.
    ''' </summary>
    Private TabPageN(TabPageNN) As TabPage
    Private TabPageN_Pnl(TabPageNN) As Sys500_02_Pnl

    ''' <summary>
    ''' Maps slot i to page b = i \ 50 + 1 and row a = i Mod 50. For example, 123 gives page 3, row
    ''' 23. Slots below 0 or at 200 and above are ignored. A negative flg marks the row
    ''' unregistered. Otherwise, valid 0 takes LabelCD's background and any other value takes
    ''' LabelCdData3's background.
    ''' </summary>
    Private Sub ClassLblSet(ByVal i As Integer, ByVal nm As String, ByVal flg As Integer, ByVal valid As Integer)
        'i:データの順番
        Dim a, b As Integer
        b = i \ TabPageInNN + 1
        a = i Mod TabPageInNN
        If (0 <= i And 0 < b And b <= TabPageNN) Then
            TabPageN_Pnl(b).LabelVd(a).Text = valid.ToString()
            TabPageN_Pnl(b).LabelNm(a).Tag = TabPageN_Pnl(b).LabelCD(a).Tag
            TabPageN_Pnl(b).LabelC1(a).Tag = TabPageN_Pnl(b).LabelCD(a).Tag
            TabPageN_Pnl(b).LabelC2(a).Tag = TabPageN_Pnl(b).LabelCD(a).Tag
            ' -1 stays only for unregistered rows; the registered branch overwrites it with the
            ' slot number held in LabelCD's Tag.
            TabPageN_Pnl(b).LabelVd(a).Tag = -1
            If flg < 0 Then
                TabPageN_Pnl(b).LabelNm(a).BackColor = TabPageN_Pnl(b).LabelCdData3.BackColor
                TabPageN_Pnl(b).LabelC1(a).BackColor = TabPageN_Pnl(b).LabelCdData3.BackColor
                TabPageN_Pnl(b).LabelC2(a).BackColor = TabPageN_Pnl(b).LabelCdData3.BackColor
                TabPageN_Pnl(b).LabelNm(a).Text = "未登録"
            Else
                TabPageN_Pnl(b).LabelVd(a).Tag = TabPageN_Pnl(b).LabelCD(a).Tag
                If valid = 0 Then
                    TabPageN_Pnl(b).LabelNm(a).BackColor = TabPageN_Pnl(b).LabelCD(a).BackColor
                    TabPageN_Pnl(b).LabelC1(a).BackColor = TabPageN_Pnl(b).LabelCD(a).BackColor
                    TabPageN_Pnl(b).LabelC2(a).BackColor = TabPageN_Pnl(b).LabelCD(a).BackColor
                Else
                    TabPageN_Pnl(b).LabelNm(a).BackColor = TabPageN_Pnl(b).LabelCdData3.BackColor
                    TabPageN_Pnl(b).LabelC1(a).BackColor = TabPageN_Pnl(b).LabelCdData3.BackColor
                    TabPageN_Pnl(b).LabelC2(a).BackColor = TabPageN_Pnl(b).LabelCdData3.BackColor
                End If
                TabPageN_Pnl(b).LabelNm(a).Text = nm
                ' Counts reset to "0" here, so a class that no later count query returns still
                ' shows zero.
                TabPageN_Pnl(b).LabelC1(a).Text = "0"
                TabPageN_Pnl(b).LabelC2(a).Text = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks only the upper page bound, so callers must pass non-negative codes.
    ''' </summary>
    Private Sub ClassLblSetC1(ByVal i As Integer, ByVal c As Integer)
        Dim a, b As Integer
        b = i \ TabPageInNN + 1
        a = i Mod TabPageInNN
        If (0 < b And b <= TabPageNN) Then
            TabPageN_Pnl(b).LabelC1(a).Text = c.ToString()
        End If
    End Sub

    Private Sub ClassLblSetC2(ByVal i As Integer, ByVal c As Integer)
        Dim a, b As Integer
        b = i \ TabPageInNN + 1
        a = i Mod TabPageInNN
        If (0 < b And b <= TabPageNN) Then
            TabPageN_Pnl(b).LabelC2(a).Text = c.ToString()
        End If
    End Sub

    Private Sub ReadData_m02_class()
        Dim sqlstr As String
        Dim mcn As SqlClient.SqlConnection
        Dim mcm As System.Data.SqlClient.SqlCommand = Nothing
        Dim mdr As SqlClient.SqlDataReader = Nothing
        Dim i, rcnt As Integer
        Dim m02_code As System.Data.SqlTypes.SqlInt16
        Dim m02_valid As System.Data.SqlTypes.SqlInt16
        Dim m02_name As System.Data.SqlTypes.SqlString

        Dim CLnm As String
        Dim CCD, CV As Short
        Dim CL1, CL2 As Integer

        ' 200 equals 4 pages of 50, so every slot starts as unregistered. Any code missing from
        ' m02_class keeps that state after the read.
        rcnt = 200
        For i = 0 To rcnt - 1
            ClassLblSet(i, "", -1, 1)
        Next i

        'SqlServerへ接続
        mcn = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        ' The Finally block releases the reader, command and connection even if a query throws
        ' midway.
        Try
        mcn.Open()

        'データリーダー(mdr)を構成
        sqlstr = "SELECT m02_code,m02_name,m02_valid FROM m02_class ORDER BY m02_code"
        mcm = New SqlClient.SqlCommand(sqlstr, mcn)

        mdr = mcm.ExecuteReader()   ' SqlDataReaderを実行
        Do While mdr.Read()
            ' The class code is used directly as the slot number; codes outside 0 to 199 are
            ' dropped by ClassLblSet's bounds check.
            m02_code = mdr.GetSqlInt16(0) : CCD = m02_code.Value
            m02_name = mdr.GetSqlString(1) : CLnm = m02_name.Value
            m02_valid = mdr.GetSqlInt16(2) : CV = m02_valid.Value
            ' A flg of 1 marks the row registered.
            Call ClassLblSet(CCD, CLnm, 1, CV)
        Loop
        mdr.Close()
        mcm.Dispose()

        'メンバー数
        Dim m23_m02_code As System.Data.SqlTypes.SqlInt16
        Dim cmCount As System.Data.SqlTypes.SqlInt32

        'データリーダー(mdr)を構成
        sqlstr = "SELECT m22_m02_code,COUNT(m22_m02_code) FROM m22_user WHERE m22_validflg=0 AND m22_graduationflg=0 GROUP BY m22_m02_code"
        ' Counts active members per class, meaning rows with both flags at 0. The counts go to the
        ' C1 column.
        mcm = New SqlClient.SqlCommand(sqlstr, mcn)

        mdr = mcm.ExecuteReader()   ' SqlDataReaderを実行
        With Me
            Do While mdr.Read()
                m23_m02_code = mdr.GetSqlInt16(0)
                ' Negative class codes are skipped here because ClassLblSetC1 does not reject them
                ' itself.
                If m23_m02_code.Value >= 0 Then
                    CCD = mdr.GetSqlInt16(0).Value : cmCount = mdr.GetSqlInt32(1) : CL1 = cmCount.Value
                    .ClassLblSetC1(CCD, CL1)
                End If
            Loop
        End With
        mdr.Close()
        mcm.Dispose()

        '卒業生数
        'データリーダー(mdr)を構成
        sqlstr = "SELECT m22_m02_code,COUNT(m22_m02_code) FROM m22_user WHERE NOT( m22_validflg=0 AND m22_graduationflg=0 ) GROUP BY m22_m02_code"
        ' Counts the complementary rows, where either flag is non-zero, per class into the C2
        ' column.
        mcm = New SqlClient.SqlCommand(sqlstr, mcn)

        mdr = mcm.ExecuteReader()   ' SqlDataReaderを実行
        With Me
            Do While mdr.Read()
                m23_m02_code = mdr.GetSqlInt16(0)
                If m23_m02_code.Value >= 0 Then
                    CCD = mdr.GetSqlInt16(0).Value : cmCount = mdr.GetSqlInt32(1) : CL2 = cmCount.Value
                    .ClassLblSetC2(CCD, CL2)
                End If
            Loop
        End With
        mdr.Close()
        mcm.Dispose()

        mcn.Close()
        Finally
            If mdr IsNot Nothing Then mdr.Close()
            If mcm IsNot Nothing Then mcm.Dispose()
            mcn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the page caption from slot range s to e, each left-padded with spaces to three
    ''' characters. For example, page 1 gives "  0 -  49" and page 3 gives "100 - 149".
    ''' </summary>
    Private Function TabPageTextMk(ByVal n As Integer) As String
        Dim s, e As Integer
        TabPageTextMk = ""
        s = (n - 1) * TabPageInNN
        e = s + (TabPageInNN - 1)
        If s < 10 Then
            TabPageTextMk = TabPageTextMk & " "
        End If
        If s < 100 Then
            TabPageTextMk = TabPageTextMk & " "
        End If
        TabPageTextMk = TabPageTextMk & s.ToString & " - "
        If e < 10 Then
            TabPageTextMk = TabPageTextMk & " "
        End If
        If e < 100 Then
            TabPageTextMk = TabPageTextMk & " "
        End If
        TabPageTextMk = TabPageTextMk & e.ToString
    End Function

    Private Sub New_CreateTabPageWaku(ByVal n As Integer, ByRef TabPageX As TabPage, ByRef TabPageX_Pnl As Sys500_02_Pnl)
        Dim i As Integer
        ' The panel is inset by TabPageWW on each side and positioned at that margin.
        TabPageX_Pnl = New Sys500_02_Pnl(JboxV5R2_ConfigIO.DB_Sql_Cons, TabPageX.Width - TabPageWW - TabPageWW, TabPageInNN)
        With TabPageX_Pnl
            .Location = New Point(TabPageWW, TabPageWH)
        End With
        TabPageX.Controls.Add(TabPageX_Pnl)
        For i = 0 To TabPageInNN - 1
            ' Each row's code label shows its slot number. The same number goes into the Tag of
            ' the code, name and two count labels, which ClassLblSet later copies into other Tags.
            TabPageX_Pnl.LabelCD(i).Text = ((n - 1) * TabPageInNN + i).ToString() & " "
            TabPageX_Pnl.LabelCD(i).Tag = ((n - 1) * TabPageInNN + i)
            TabPageX_Pnl.LabelNm(i).Tag = ((n - 1) * TabPageInNN + i)
            TabPageX_Pnl.LabelC1(i).Tag = ((n - 1) * TabPageInNN + i)
            TabPageX_Pnl.LabelC2(i).Tag = ((n - 1) * TabPageInNN + i)
        Next i

        With TabPageX
            ' The page is resized to wrap the panel plus the margins, so page size follows the
            ' panel's own height.
            .Size = New Size(TabPageX_Pnl.Width + (TabPageWW * 2), TabPageX_Pnl.Height + (TabPageWH * 2))
        End With
    End Sub

    Private Sub New_CreateTabPage()
        Dim d1, d2, i As Integer

        ' d1 and d2 capture the tab control's border around a page before the page is resized, so
        ' that border can be kept when the control is resized to fit.
        d1 = TabControl1.Width - TabPage1.Width
        d2 = TabControl1.Height - TabPage1.Height
        i = 1
        ' Page 1 is the designer's page. Pages 2 to 4 are created here and copy its location and
        ' size.
        TabPageN(i) = TabPage1
        TabPageN(i).Text = TabPageTextMk(i)
        Call New_CreateTabPageWaku(1, TabPageN(i), TabPageN_Pnl(i))
        For i = 2 To TabPageNN
            TabPageN(i) = New TabPage
            TabPageN(i).Location = TabPage1.Location
            TabPageN(i).Size = TabPage1.Size
            TabPageN(i).Name = "TabPage" & i.ToString()
            TabPageN(i).Text = TabPageTextMk(i)
            TabPageN(i).Location = TabPage1.Location
            TabControl1.Controls.Add(TabPageN(i))
            Call New_CreateTabPageWaku(i, TabPageN(i), TabPageN_Pnl(i))
        Next i
        With TabControl1
            .Size = New Size(TabPage1.Width + d1, TabPage1.Height + d2)
        End With

        ' The data read runs only after all four panels exist, because the label setters index
        ' TabPageN_Pnl directly.
        Call ReadData_m02_class()

        TabControl1.Visible = True

        '砂時計から元に戻す
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Designer components must be initialized before New_CreateTabPage, which reads TabControl1
    ''' and TabPage1.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()


        '初期設定

        Call New_CreateTabPage()
        l_help1.Text = "クラス名称を「登録」「修正」「削除」します。削除は「在籍者が存在する場合（無効データが残っている場合を含めて）」は削除できません。無効を指定してください。" & vbCrLf & _
                 "「無効」は入力時に指定できませんが「帳票などの表示の時」に出力されます。"

    End Sub

#End Region

    Private Sub Sys602Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys602Menu08.Click
        ' Closes the form by disposing it.
        Me.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.F12
                ' Returning True marks F12 as handled after the form is disposed; every other key
                ' goes to the base handling.
                Me.Dispose()
                Return True
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select
    End Function
End Class
