Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Public Class Sys600_01

#Region " Windows フォーム デザイナによって生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Tabs are built and the database is read inside the constructor, so a connection failure
        ' throws from New.
        New_CreateTabPage()
        InitHelp()
    End Sub

#End Region

    ''' <summary>
    ''' Ten tabs of fifty rows cap the displayable codes at 0 to 499; the last two constants are
    ''' pixel margins around each panel.
    ''' </summary>
    Private Const TabPageNN As Integer = 10
    Private Const TabPageInNN As Integer = 50
    Private Const TabPageWH As Integer = 3
    Private Const TabPageWW As Integer = 3

    ''' <summary>
    ''' Both arrays have upper bound 10 and are used from index 1, matching tab numbers computed as
    ''' i \ 50 + 1, so slot 0 stays empty.
    ''' </summary>
    Private TabPageN(TabPageNN) As TabPage
    Private TabPageN_Pnl(TabPageNN) As Sys600_01_Pnl

#Region "ラベル設定"
    ''' <summary>
    ''' Fills one row for code i: validity number, name, kind text and background colour. Every
    ''' label in the row receives the code as its Tag. Valid 0 uses LabelCD's background and any
    ''' other value uses LabelCdData3's.
    ''' </summary>
    Private Sub ZaigenLblSet(ByVal i As Integer, _
      ByVal nm As String, ByVal kb As Integer, ByVal valid As Integer)
        Dim tbn As Integer
        Dim n As Integer
        ' Code i goes to tab i \ 50 + 1 and row i Mod 50; code 137 lands on tab 3, row 37. Codes
        ' of 500 or more give a tab above 10 and are skipped, and so are negative codes.
        tbn = i \ TabPageInNN + 1
        n = i Mod TabPageInNN
        If (0 <= i) And (0 < tbn) And (tbn <= TabPageNN) Then
            '旧バージョンでは、一度、無効にした財源に、新しいデータが入った場合
            '新データも消えた。
            TabPageN_Pnl(tbn).LabelVd(n).Text = valid.ToString
            '以下修正格納。
            TabPageN_Pnl(tbn).LabelNm(n).Tag = TabPageN_Pnl(tbn).LabelCD(n).Tag
            TabPageN_Pnl(tbn).LabelKb(n).Tag = TabPageN_Pnl(tbn).LabelCD(n).Tag
            TabPageN_Pnl(tbn).LabelC1(n).Tag = TabPageN_Pnl(tbn).LabelCD(n).Tag
            TabPageN_Pnl(tbn).LabelC2(n).Tag = TabPageN_Pnl(tbn).LabelCD(n).Tag
            ' Vd's Tag stays -1 only for unregistered slots; a registered row overwrites it with
            ' the code below, so -1 tells the two apart.
            TabPageN_Pnl(tbn).LabelVd(n).Tag = -1
            ' A negative kb marks an empty slot, which the 500-slot reset uses to clear every row
            ' before the table is read.
            If kb < 0 Then
                TabPageN_Pnl(tbn).LabelNm(n).BackColor = TabPageN_Pnl(tbn).LabelCdData3.BackColor
                TabPageN_Pnl(tbn).LabelKb(n).BackColor = TabPageN_Pnl(tbn).LabelCdData3.BackColor
                TabPageN_Pnl(tbn).LabelNm(n).Text = "未登録"
                TabPageN_Pnl(tbn).LabelKb(n).Text = ""
            Else
                TabPageN_Pnl(tbn).LabelVd(n).Tag = TabPageN_Pnl(tbn).LabelCD(n).Tag
                '無効の場合は黒
                If valid = 0 Then
                    TabPageN_Pnl(tbn).LabelNm(n).BackColor = TabPageN_Pnl(tbn).LabelCD(n).BackColor
                    TabPageN_Pnl(tbn).LabelKb(n).BackColor = TabPageN_Pnl(tbn).LabelCD(n).BackColor
                Else
                    TabPageN_Pnl(tbn).LabelNm(n).BackColor = TabPageN_Pnl(tbn).LabelCdData3.BackColor
                    TabPageN_Pnl(tbn).LabelKb(n).BackColor = TabPageN_Pnl(tbn).LabelCdData3.BackColor
                End If
                TabPageN_Pnl(tbn).LabelNm(n).Text = nm
                ' Kind 0 shows one label text and any other non-negative kind shows the other.
                If kb = 0 Then
                    TabPageN_Pnl(tbn).LabelKb(n).Text = "受入"
                Else
                    TabPageN_Pnl(tbn).LabelKb(n).Text = "寄贈"
                End If
                ' Counts start at "0" here, so this call must run before ZaigenLblSetC1/C2 or it
                ' wipes their totals.
                TabPageN_Pnl(tbn).LabelC1(n).Text = "0"
                TabPageN_Pnl(tbn).LabelC2(n).Text = "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes a held-item count into column C1 of code i's row, using the same tab and row mapping
    ''' as ZaigenLblSet. Only the tab range is checked, so callers drop negative codes.
    ''' </summary>
    Private Sub ZaigenLblSetC1(ByVal i As Integer, ByVal c As Integer)
        Dim tbn As Integer
        Dim n As Integer
        tbn = i \ TabPageInNN + 1
        n = i Mod TabPageInNN
        If (0 < tbn) And (tbn <= TabPageNN) Then
            TabPageN_Pnl(tbn).LabelC1(n).Text = c.ToString
        End If
    End Sub
    ''' <summary>
    ''' Same as ZaigenLblSetC1 but for column C2, the removed-item count.
    ''' </summary>
    Private Sub ZaigenLblSetC2(ByVal i As Integer, ByVal c As Integer)
        Dim tbn As Integer
        Dim n As Integer
        tbn = i \ TabPageInNN + 1
        n = i Mod TabPageInNN
        If (0 < tbn) And (tbn <= TabPageNN) Then
            TabPageN_Pnl(tbn).LabelC2(n).Text = c.ToString
        End If
    End Sub
#End Region

#Region "ReadData"
    ''' <summary>
    ''' Runs three queries in a fixed order on one connection: the resource master, then the two
    ''' per-code counts.
    ''' </summary>
    Private Sub ReadData_m03_resource()
        Dim sqlcmd As SqlCommand
        Dim i As Integer
        Const maxc As Integer = 500

        Dim m03_code As SqlInt16
        Dim m03_name As SqlString
        Dim m03_preflag As SqlInt16
        Dim m03_valid As SqlInt16

        Dim n As SqlInt16

        Dim sqlconn As SqlConnection
        Dim sqldr As SqlDataReader
        Dim sqlstr As String

        '財源データ配列を初期化する
        For i = 0 To maxc - 1 Step 1
            ZaigenLblSet(i, "", -1, 1)
        Next
        sqlconn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        'データベースへの接続を開く
        sqlconn.Open()
        'データリーダを作成し、SQL文を実行する
        '
        sqlstr = "SELECT m03_code,m03_name,m03_presentflag,m03_valid FROM m03_resource"
        sqlcmd = New SqlCommand(sqlstr, sqlconn)
        sqldr = sqlcmd.ExecuteReader()

        ' If a code appears twice, the later row overwrites the earlier one; codes outside 0 to
        ' 499 are ignored by ZaigenLblSet.
        While sqldr.Read() = True

            m03_code = sqldr.GetSqlInt16(0)
            '入力値を読込
            m03_name = sqldr.GetSqlString(1)
            m03_preflag = sqldr.GetSqlInt16(2)
            m03_valid = sqldr.GetSqlInt16(3)
            ' A NULL in any column throws on .Value.
            ZaigenLblSet(m03_code.Value, m03_name.Value, m03_preflag.Value, m03_valid.Value)
        End While
        'データリーダーを閉じる
        sqldr.Close()
        ' 処理に使用したコマンドを終了する
        sqlcmd.Dispose()
        '集計を表示する
        sqlstr = "SELECT m30_m03_code,COUNT(m30_m03_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove< 0 GROUP BY m30_m03_code"
        ' Counts valid items (m30_valid = 0) with a negative m30_remove per resource code. The
        ' help text describes this count as holdings not removed from the collection.
        sqlcmd = New SqlCommand(sqlstr, sqlconn)
        sqldr = sqlcmd.ExecuteReader()
        While sqldr.Read() = True
            ' Negative codes are skipped here because ZaigenLblSetC1 checks only the upper tab
            ' range; code -1 would give tab 1 and row -1.
            n = sqldr.GetSqlInt16(0)
            ' 未登録（削除済みの場合対策
            If n.Value >= 0 Then
                '有効な物のみ表示
                ZaigenLblSetC1(sqldr.GetSqlInt16(0).Value, sqldr.GetSqlInt32(1).Value)
            End If
        End While
        'データリーダーを閉じる
        sqldr.Close()
        ' 処理に使用したコマンドを終了する
        sqlcmd.Dispose()
        '除籍
        sqlstr = "SELECT m30_m03_code,COUNT(m30_m03_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove>=0 GROUP BY m30_m03_code"
        ' Same grouping, but for items with m30_remove of zero or more, which go to the
        ' removed-count column.
        sqlcmd = New SqlCommand(sqlstr, sqlconn)
        sqldr = sqlcmd.ExecuteReader()
        While sqldr.Read() = True
            n = sqldr.GetSqlInt16(0)
            '有効な物のみ表示　未登録（削除済みの場合対策
            If n.Value >= 0 Then
                ZaigenLblSetC2(sqldr.GetSqlInt16(0).Value, sqldr.GetSqlInt32(1).Value)
            End If
        End While
        'データリーダーを閉じる
        sqldr.Close()
        ' 処理に使用したコマンドを終了する
        sqlcmd.Dispose()
        '
        'データベース接続を閉じる
        sqlconn.Close()
        Finally
        ' Runs on success and on failure alike, so the connection is released before any exception
        ' leaves New.
        If sqldr IsNot Nothing Then sqldr.Close()
        ' 処理に使用した接続を破棄する
        sqlconn.Dispose()
        End Try
    End Sub
#End Region

#Region "TabPage作成"

    ''' <summary>
    ''' Pads both ends of tab n's code range to three characters with leading spaces; n = 10 gives
    ''' "450 - 499".
    ''' </summary>
    Private Function TabPageTextMk(ByVal n As Integer) As String
        Dim a As Integer
        Dim b As Integer
        Dim c As String
        c = ""
        ' a and b are the first and last code on tab n; n = 3 gives "100 - 149", n = 1 gives "  0
        ' -  49".
        a = (n - 1) * TabPageInNN
        b = (a + TabPageInNN - 1)
        If a < 100 Then
            c = c & " "
            If a < 10 Then
                c = c & " "
            End If
        End If
        c = c & a.ToString & " - "
        If b < 100 Then
            c = c & " "
            If b < 10 Then
                c = c & " "
            End If
        End If
        c = c & b.ToString
        TabPageTextMk = c
    End Function

    ''' <summary>
    ''' Builds one tab's 50-row panel and labels each row with its code. The tab and panel are
    ''' passed ByRef, so the caller's array slots receive the new panel.
    ''' </summary>
    Private Sub New_CreateTabPageWaku(ByVal n As Integer, ByRef TabPageX As TabPage, ByRef TabPageX_Pnl As Sys600_01_Pnl)
        Dim i As Integer

        ' The panel fills the tab minus a 3-pixel margin on each side, and the tab is then resized
        ' to fit the panel plus those margins.
        TabPageX_Pnl = New Sys600_01_Pnl(TabPageX.Width - TabPageWW - TabPageWW, TabPageInNN)
        TabPageX_Pnl.Location = New Point(TabPageWW, TabPageWH)

        TabPageX.Controls.Add(TabPageX_Pnl)

        For i = 0 To TabPageInNN - 1
            ' The integer code goes into Tag; ZaigenLblSet copies it to the other labels in the
            ' row.
            TabPageX_Pnl.LabelCD(i).Text = ((n - 1) * TabPageInNN + i).ToString & " "
            ' Text carries a trailing space for display, while Tag keeps the plain integer for the
            ' other labels to copy.
            TabPageX_Pnl.LabelCD(i).Tag = (n - 1) * TabPageInNN + i
        Next
        TabPageX.Size = New Size(TabPageX_Pnl.Width + TabPageWW + TabPageWW, TabPageX_Pnl.Height + TabPageWH + TabPageWH)
    End Sub

    ''' <summary>
    ''' Reuses the designer's TabPage1 as tab 1, then adds nine more tabs with the same position and
    ''' starting size. The TabControl is resized around the resized first page, and only then is the
    ''' data read.
    ''' </summary>
    Private Sub New_CreateTabPage()
        Dim TabControl1XF, TabControl1YF As Integer
        Dim n As Integer
        '
        TabControl1XF = TabControl1.Width - TabPage1.Width
        TabControl1YF = TabControl1.Height - TabPage1.Height

        n = 1
        '
        TabPageN(n) = TabPage1
        TabPageN(n).Text = TabPageTextMk(n)

        New_CreateTabPageWaku(1, TabPageN(n), TabPageN_Pnl(n))

        For n = 2 To TabPageNN
            TabPageN(n) = New TabPage()
            TabPageN(n).Location = TabPage1.Location
            TabPageN(n).Size = TabPage1.Size

            TabPageN(n).Name = "TabPage" + n.ToString
            TabPageN(n).Text = TabPageTextMk(n)
            TabPageN(n).Location = TabPage1.Location
            TabControl1.Controls.Add(TabPageN(n))
            New_CreateTabPageWaku(n, TabPageN(n), TabPageN_Pnl(n))
        Next
        ' TabPage1 has already been resized to fit its panel here, and every tab has the same
        ' panel size.
        TabControl1.Size = New Size(TabPage1.Width + TabControl1XF, TabPage1.Height + TabControl1YF)
        '
        ReadData_m03_resource()
        TabControl1.Visible = True
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub
#End Region

#Region "初期化"

    ''' <summary>
    ''' Help text explains registration, why a resource with holdings cannot be deleted, and what
    ''' the two count columns mean.
    ''' </summary>
    Private Sub InitHelp()
        l_help1.Text = "財源を「登録」「修正」「削除」します。" & _
        "削除は「所蔵が存在する場合（除籍データが残っている場合を含めて）」は削除できません。" & _
        "無効を指定してご利用ください。" & vbCrLf & _
        "「無効」は入力時に指定できませんが「帳票などの表示の時」に出力されます。" & vbCrLf & _
        "       蔵書数：現在有効な蔵書で除籍されていないもの" & vbCrLf & _
        "       除籍数：現在有効な蔵書で除籍状態の図書"
    End Sub

#End Region

#Region "ESCキーの代用"
    ''' <summary>
    ''' Closes the form by disposing it, the same action as F12.
    ''' </summary>
    Private Sub Sys601Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys601Menu08.Click
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' F12 is caught before normal dialog-key handling and disposes the form.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F12 Then
            MyBase.Dispose()
            Return True
        End If
        ' Keys other than F12 are passed to the base class.
        Return MyBase.ProcessDialogKey(keyData)
    End Function


#End Region

    Private Sub Sys600_01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the control returned by JboxV5R2_ConfigIO.DebugVerDisp to the form when it loads.
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
    End Sub
End Class
