' Shows a grid of 500 donor codes split over ten tab pages of fifty rows each. Each row is filled
' from the m37_present table, plus per-code holding counts from m30_collection. The constructor
' builds the pages and label panels first, then calls ReadData_m37_present. That method resets
' every slot to unregistered, then overwrites slots through PresentLblSet, PresentLblSetC1 and
' PresentLblSetC2, which share one mapping from a code to a page and row and skip codes beyond
' 499. F12 or the menu item disposes the control.
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Sys600_10_Label

Partial Public Class Sys600_03
    Inherits System.Windows.Forms.UserControl

    ' *************************
    '     Class Constant
    ' *************************
    Const TabPageNN As Integer = 10           ' タブページの数です(XNN) 
    ''' <summary>
    ''' Codes map to pages in blocks of this size, so the ten pages hold codes 0 to 499.
    ''' </summary>
    Const TabPageInNN As Integer = 50         ' タブページ内表示数
    Const TabPageWH As Integer = 3            ' TabPage マージン(縦)
    Const TabPageWW As Integer = 3            ' TabPage マージン(横)

    ' *************************
    '     Class TabPageN
    ' *************************
    Dim TabPageN(TabPageNN) As TabPage
    ''' <summary>
    ''' Both arrays have eleven slots, 0 to TabPageNN; slot 0 is never filled, and pages are indexed
    ''' 1 to 10 to match the pageno the helpers compute.
    ''' </summary>
    Dim TabPageN_Pnl(TabPageNN) As Sys600_03_Pnl


    ' *************************
    '   m37_present
    ' *************************
    Private Sub PresentLblSet(ByVal i As Integer, ByVal nm As String, ByVal flg As Integer, ByVal valid As Integer)
        Dim pageno As Integer
        ' Code 123 gives page 123\50+1 = 3 and row 123 Mod 50 = 23; code 500 gives page 11 and is
        ' skipped below.
        pageno = i \ TabPageInNN + 1

        Dim cls As Integer
        cls = i Mod TabPageInNN

        ' In VB, Mod of a negative number is negative: code -1 gives page 1 and row -1, so the cls
        ' check is what keeps negative codes out.
        If cls >= 0 And 0 < pageno And pageno <= TabPageNN Then
            TabPageN_Pnl(pageno).LabelVd(cls).Text = valid.ToString()
            ' The name and count labels take the code from LabelCD's Tag, set when the page was
            ' built, so every label in a row carries that row's code.
            TabPageN_Pnl(pageno).LabelNm(cls).Tag = TabPageN_Pnl(pageno).LabelCD(cls).Tag
            TabPageN_Pnl(pageno).LabelC1(cls).Tag = TabPageN_Pnl(pageno).LabelCD(cls).Tag
            TabPageN_Pnl(pageno).LabelC2(cls).Tag = TabPageN_Pnl(pageno).LabelCD(cls).Tag
            ' Vd's Tag stays -1 for an unregistered slot and only gets the code in the registered
            ' branch below.
            TabPageN_Pnl(pageno).LabelVd(cls).Tag = -1

            ' A negative flg marks an empty slot; ReadData_m37_present passes -1 when clearing and
            ' 1 for each table row.
            If flg < 0 Then
                TabPageN_Pnl(pageno).LabelNm(cls).BackColor = TabPageN_Pnl(pageno).LabelCdData3.BackColor
                TabPageN_Pnl(pageno).LabelNm(cls).Text = "未登録"
            Else
                TabPageN_Pnl(pageno).LabelVd(cls).Tag = TabPageN_Pnl(pageno).LabelCD(cls).Tag
                ' valid 0 gives the name the code label's color; any other value gives it the
                ' LabelCdData3 color also used for unregistered slots.
                If valid = 0 Then
                    TabPageN_Pnl(pageno).LabelNm(cls).BackColor = TabPageN_Pnl(pageno).LabelCD(cls).BackColor
                Else
                    TabPageN_Pnl(pageno).LabelNm(cls).BackColor = TabPageN_Pnl(pageno).LabelCdData3.BackColor
                End If
                TabPageN_Pnl(pageno).LabelNm(cls).Text = nm
                ' Counts start at 0 so a code with no matching m30_collection rows shows 0; the
                ' count queries overwrite them afterwards.
                TabPageN_Pnl(pageno).LabelC1(cls).Text = "0"
                TabPageN_Pnl(pageno).LabelC2(cls).Text = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the first count column for code i, using the same page/row mapping as PresentLblSet.
    ''' </summary>
    Private Sub PresentLblSetC1(ByVal i As Integer, ByVal c As Integer)
        Dim pageno As Integer
        pageno = i \ TabPageInNN + 1

        Dim cls As Integer
        cls = i Mod TabPageInNN

        If cls >= 0 Then
            If 0 < pageno And pageno <= TabPageNN Then
                TabPageN_Pnl(pageno).LabelC1(cls).Text = c.ToString()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as PresentLblSetC1 but for the second count column; its only caller passes codes
    ''' already checked to be non-negative.
    ''' </summary>
    Private Sub PresentLblSetC2(ByVal i As Integer, ByVal c As Integer)
        Dim pageno As Integer
        pageno = i \ TabPageInNN + 1

        Dim cls As Integer
        cls = i Mod TabPageInNN

        If 0 < pageno And pageno <= TabPageNN Then
            TabPageN_Pnl(pageno).LabelC2(cls).Text = c.ToString()
        End If
    End Sub


    Private Sub ReadData_m37_present()
        Dim CMD As SqlClient.SqlCommand = Nothing
        Dim sql As String
        Dim Rd As SqlClient.SqlDataReader = Nothing
        Dim SCN As SqlClient.SqlConnection

        ' m37_present 登録クリア
        Dim lblclsNo As Integer
        ' Clears all 500 slots first, so codes absent from m37_present show as unregistered.
        For lblclsNo = 0 To TabPageNN * TabPageInNN - 1
            PresentLblSet(lblclsNo, "", -1, 1)
        Next

        ' コネクション作成・オープン
        SCN = New SqlClient.SqlConnection(DB_Sql_Cons)
        ' The Try starts before Open, so the Finally closes and disposes the connection whether
        ' opening or any query fails.
        Try
        SCN.Open()

        sql = "SELECT m37_code,m37_name,m37_valid FROM m37_present"
        CMD = New SqlClient.SqlCommand(sql, SCN)
        Rd = CMD.ExecuteReader()
        Dim nu As Integer
        Dim na As String
        Dim va As Integer
        While Rd.Read
            nu = CType(Rd.GetSqlInt16(0), Short)
            na = CType(Rd.GetSqlString(1), String)
            va = CType(Rd.GetSqlInt16(2), Short)
            PresentLblSet(nu, na, 1, va)
        End While
        Rd.Close()
        CMD.Dispose()

        ' m30_collection 登録
        sql = "SELECT m30_m37_code,COUNT(m30_m37_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove< 0 GROUP BY m30_m37_code"
        ' First count: rows with m30_valid=0 and a negative m30_remove, grouped per code; the help
        ' text calls these holdings that are not removed.
        CMD = New SqlClient.SqlCommand(sql, SCN)
        Rd = CMD.ExecuteReader()
        While Rd.Read
            Dim mno As Integer
            mno = CType(Rd.GetSqlInt16(0), Short)
            ' Negative codes are dropped here before reaching PresentLblSetC1.
            If mno >= 0 Then
                Dim no As Short
                Dim cn As Integer
                no = CType(Rd.GetSqlInt16(0), Short)
                ' COUNT yields an int, hence GetSqlInt32 for the second column.
                cn = CType(Rd.GetSqlInt32(1), Integer)

                PresentLblSetC1(no, cn)
            End If
        End While
        Rd.Close()
        CMD.Dispose()

        ' Same grouping with m30_remove zero or above, which the help text counts as removed
        ' holdings; these fill the second count column.
        sql = "SELECT m30_m37_code,COUNT(m30_m37_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove>=0 GROUP BY m30_m37_code"
        CMD = New SqlClient.SqlCommand(sql, SCN)
        Rd = CMD.ExecuteReader()
        While Rd.Read
            Dim mno As Integer
            mno = CType(Rd.GetSqlInt16(0), Short)
            If mno >= 0 Then
                Dim no As Short
                Dim cn As Integer
                no = CType(Rd.GetSqlInt16(0), Short)
                cn = CType(Rd.GetSqlInt32(1), Integer)

                PresentLblSetC2(no, cn)
            End If
        End While
        Rd.Close()
        CMD.Dispose()


        Finally
            ' Rd and CMD still hold the last reader and command, so these lines also clean up
            ' after an exception thrown mid-loop.
            If Rd IsNot Nothing Then Rd.Close()
            If CMD IsNot Nothing Then CMD.Dispose()
            SCN.Close()
            SCN.Dispose()
        End Try

    End Sub
    Private Function TabPageTextMk(ByVal n As Integer) As String
        ' The function's own name is the result buffer, built up by concatenation.
        TabPageTextMk = ""

        Dim ns As Integer
        Dim ne As Integer

        ' Page n covers codes (n-1)*50 to (n-1)*50+49. Page 3 gives "100 - 149" and page 1 gives
        ' "  0 -  49". Values under 100 are padded to three characters.
        ns = (n - 1) * TabPageInNN
        ' ne is the last code on the page, e.g. page 10 gives 450 to 499.
        ne = ns + (TabPageInNN - 1)
        If ns < 100 Then
            TabPageTextMk = TabPageTextMk & " "
            If ns < 10 Then TabPageTextMk = TabPageTextMk & " "
        End If
        TabPageTextMk = TabPageTextMk & ns.ToString()
        TabPageTextMk = TabPageTextMk & " - "
        If ne < 100 Then
            TabPageTextMk = TabPageTextMk & " "
            If ne < 10 Then TabPageTextMk = TabPageTextMk & " "
        End If
        TabPageTextMk = TabPageTextMk & ne.ToString()
    End Function

    Private Sub New_CreateTabPageWaku(ByVal n As Integer, ByRef TabPageX As TabPage, ByRef TabPageX_Pnl As Sys600_03_Pnl)
        ' ラベルのパネルの作成
        TabPageX_Pnl = New Sys600_03_Pnl(TabPageX.Width - TabPageWW - TabPageWW, TabPageInNN)
        TabPageX_Pnl.Location = New Point(TabPageWW, TabPageWH)
        TabPageX.Controls.Add(TabPageX_Pnl)

        ' ラベル セット
        Dim i As Integer
        ' The bound 49 equals TabPageInNN - 1, one pass per row.
        For i = 0 To 49
            TabPageX_Pnl.LabelCD(i).Text = CType((n - 1) * TabPageInNN + i, String) & " "
            ' Tags hold the absolute code, e.g. row 7 on page 2 is code 57; PresentLblSet later
            ' copies LabelCD's Tag to the other labels.
            TabPageX_Pnl.LabelCD(i).Tag = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelNm(i).Tag = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelC1(i).Tag = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelC2(i).Tag = (n - 1) * TabPageInNN + i
        Next

        ' TabPage サイズ調整
        TabPageX.Size = New Size(TabPageX_Pnl.Width + (TabPageWW * 2), TabPageX_Pnl.Height + (TabPageWH * 2))
    End Sub

    Private Sub New_CreateTabPage()
        ' 計算用
        Dim tw As Integer
        Dim th As Integer
        ' tw and th capture the space the TabControl adds around a page before pages are resized,
        ' so the control can be refitted afterwards.
        tw = TabControl1.Width - TabPage1.Width
        th = TabControl1.Height - TabPage1.Height

        ' (1)最初のTabPageの制御(1)
        Dim i As Integer
        i = 1
        ' Page 1 reuses the designer's TabPage1; pages 2 to 10 are created in the loop below.
        TabPageN(i) = TabPage1
        TabPageN(i).Text = TabPageTextMk(i)

        New_CreateTabPageWaku(1, TabPageN(i), TabPageN_Pnl(i))

        For i = 2 To TabPageNN
            TabPageN(i) = New TabPage
            TabPageN(i).Location = TabPage1.Location
            ' New pages copy TabPage1's size before their panel is built, because
            ' New_CreateTabPageWaku sizes the panel from the page width.
            TabPageN(i).Size = TabPage1.Size
            TabPageN(i).Name = "TabPage" & i.ToString()
            TabPageN(i).Text = TabPageTextMk(i)
            TabPageN(i).Location = TabPage1.Location
            TabControl1.Controls.Add(TabPageN(i))

            New_CreateTabPageWaku(i, TabPageN(i), TabPageN_Pnl(i))
        Next

        ' TabPage そのもののサイズ
        TabControl1.Size = New Size(TabPage1.Width + tw, TabPage1.Height + th)

        ' データの読み込み
        ReadData_m37_present()

        ' The tab control is shown only after every panel exists and the data is loaded.
        TabControl1.Visible = True

        ' カーソル リターン
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub InitHelp()
        ' The two indented lines describe the count columns filled by the first and second
        ' m30_collection queries.
        l_help1.Text = "寄贈者を「登録」「修正」「削除」します。削除は「所蔵が存在する場合（除籍データが残っている場合を含めて）」は削除できません。無効を指定してご利用ください。" & vbCrLf & _
                       "「無効」は入力時に指定できませんが「帳票などの表示の時」に出力されます。" & vbCrLf & _
                       "       蔵書数：現在有効な蔵書で除籍されていないもの" & vbCrLf & _
                       "       除籍数：現在有効な蔵書で除籍状態の図書"
    End Sub

    Public Sub New()
        InitializeComponent()

        ' Must follow InitializeComponent, since it uses TabControl1 and TabPage1.
        New_CreateTabPage()
        InitHelp()
    End Sub

    Private Sub Sys603Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys603Menu08.Click
        ' 所蔵一覧のメニューに戻す
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Other keys go to the base dialog-key handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F12 disposes the control like the menu item; returning True marks the key as handled.
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    Private Sub Sys600_03_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' バージョンをディスプレイ
        Me.Controls.Add(DebugVerDisp())
    End Sub

End Class
