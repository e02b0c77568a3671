''' <summary>
''' Shows the disposal-reason codes 0 to 99 as a grid of labels spread over two tabs of fifty, with
''' each code's name, validity and two counts. The constructor builds the tabs and their panels,
''' then calls ReadData_m06_cause, which clears every slot and fills it from three queries on one
''' SQL Server connection. Every data write to a slot goes through a code number that is split into
''' a tab number and a row on that tab, and codes beyond the two tabs are dropped. F12 or the
''' Sys608Menu08 menu item disposes the form.
''' </summary>
Public Class Sys600_08

    'Ver32
    Private Sub HaikiLblSet(ByVal i As Integer, ByVal nm$, ByVal flg As Integer, ByVal valid As Integer)
        ' Fills one code's row. A negative flg marks the slot unregistered; otherwise the name is
        ' shown and both counts are reset to "0". A valid value of 0 takes the code label's
        ' colour, while any other valid value, or an unregistered slot, takes LabelCdData3's
        ' colour.
        Dim nn As Integer
        Dim ix As Integer
        ' Code 73 gives tab 73\50+1=2 and row 73 Mod 50=23. Code 100 gives tab 3, which the range
        ' check below skips.
        nn = i \ TabPageInNN + 1    'TabPage名
        ix = i Mod TabPageInNN      'Label名

        If 0 < nn And nn <= TabPageNN Then
            TabPageN_Pnl(nn).LabelVd(ix).Text = valid.ToString
            TabPageN_Pnl(nn).LabelNm(ix).Tag = TabPageN_Pnl(nn).LabelCD(ix).Tag
            TabPageN_Pnl(nn).LabelC1(ix).Tag = TabPageN_Pnl(nn).LabelCD(ix).Tag
            TabPageN_Pnl(nn).LabelC2(ix).Tag = TabPageN_Pnl(nn).LabelCD(ix).Tag
            ' LabelVd.Tag stays -1 for unregistered slots and is replaced by the code only when
            ' flg is not negative, so it tells registered codes apart from the rest.
            TabPageN_Pnl(nn).LabelVd(ix).Tag = -1  'コードを未登録としておく

            If flg < 0 Then
                'コードが無ければ未登録とする
                TabPageN_Pnl(nn).LabelNm(ix).BackColor = TabPageN_Pnl(nn).LabelCdData3.BackColor
                TabPageN_Pnl(nn).LabelC1(ix).BackColor = TabPageN_Pnl(nn).LabelCdData3.BackColor   'ver.36
                TabPageN_Pnl(nn).LabelC2(ix).BackColor = TabPageN_Pnl(nn).LabelCdData3.BackColor   'ver.36
                TabPageN_Pnl(nn).LabelNm(ix).Text = "未登録"
            Else
                TabPageN_Pnl(nn).LabelVd(ix).Tag = TabPageN_Pnl(nn).LabelCD(ix).Tag

                If valid = 0 Then   '***0520 20050521
                    TabPageN_Pnl(nn).LabelNm(ix).BackColor = TabPageN_Pnl(nn).LabelCD(ix).BackColor
                    TabPageN_Pnl(nn).LabelC1(ix).BackColor = TabPageN_Pnl(nn).LabelCD(ix).BackColor  'ver.36
                    TabPageN_Pnl(nn).LabelC2(ix).BackColor = TabPageN_Pnl(nn).LabelCD(ix).BackColor  'ver.36
                Else
                    TabPageN_Pnl(nn).LabelNm(ix).BackColor = TabPageN_Pnl(nn).LabelCdData3.BackColor
                    TabPageN_Pnl(nn).LabelC1(ix).BackColor = TabPageN_Pnl(nn).LabelCdData3.BackColor   'ver.36
                    TabPageN_Pnl(nn).LabelC2(ix).BackColor = TabPageN_Pnl(nn).LabelCdData3.BackColor   'ver.36
                End If

                TabPageN_Pnl(nn).LabelNm(ix).Text = nm$
                ' The counts are reset here so a registered code with no rows in the later count
                ' queries shows 0.
                TabPageN_Pnl(nn).LabelC1(ix).Text = "0"    'ver.36
                TabPageN_Pnl(nn).LabelC2(ix).Text = "0"    'ver.36
            End If
        End If
    End Sub

    '所蔵数計算(m30)
    Private Sub HaikiLblSetC1(ByVal i As Integer, ByVal c As Integer)
        ' Writes a count into the first count column of the code's row, using the same tab and row
        ' split as HaikiLblSet; codes outside the tabs are ignored.
        Dim nn As Integer
        Dim ix As Integer
        nn = i \ TabPageInNN + 1    'TabPage名
        ix = i Mod TabPageInNN      'Label名

        If 0 < nn And nn <= TabPageNN Then
            TabPageN_Pnl(nn).LabelC1(ix).Text = c.ToString
        End If
    End Sub

    '廃棄数計算(m31)@
    Private Sub HaikiLblSetC2(ByVal i As Integer, ByVal c As Integer)
        ' Writes a count into the second count column of the code's row, with the same split and
        ' range check as HaikiLblSetC1.
        Dim nn As Integer
        Dim ix As Integer
        nn = i \ TabPageInNN + 1    'TabPage名
        ix = i Mod TabPageInNN      'Label名

        If 0 < nn And nn <= TabPageNN Then
            TabPageN_Pnl(nn).LabelC2(ix).Text = c.ToString
        End If
    End Sub

    Private Sub ReadData_m06_cause()
        ' All 100 slots (two tabs of fifty) are first marked unregistered with valid 1, so codes
        ' missing from m06_cause show "未登録" in the unregistered colour.
        Dim i As Integer
        Const iMax As Integer = 50 * 2
        For i = 0 To iMax - 1
            HaikiLblSet(i, "", -1, 1)    'ver.32
        Next

        'SQLServerに接続する
        Dim objCon As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        Dim objCmd As System.Data.SqlClient.SqlCommand = Nothing
        Dim dr As System.Data.SqlClient.SqlDataReader = Nothing
        Try
        objCon.Open()

        'SQL文を書く
        Dim SQL$
        '廃棄事由名称
        SQL = "SELECT m06_code,m06_name,m06_valid FROM m06_cause WHERE m06_code>=0"

        'SqlCommandオブジェクトを作成する
        objCmd = New System.Data.SqlClient.SqlCommand(SQL, objCon)

        'SELECT文の実行
        dr = objCmd.ExecuteReader
        ' Each m06_cause row goes through HaikiLblSet with flg 1. Reading .Value on a null
        ' SqlInt16 or SqlString throws, so a null code, name or valid column aborts the load, and
        ' the Finally block still closes the connection.
        While dr.Read  'データフィールドの取得
            '対象テーブルのレコード数分ループする
            Dim lblCode As SqlTypes.SqlInt16
            lblCode = dr.GetSqlInt16(0)
            Dim lblName As SqlTypes.SqlString
            lblName = dr.GetSqlString(1)
            Dim lblValid As SqlTypes.SqlInt16
            lblValid = dr.GetSqlInt16(2)
            HaikiLblSet(lblCode.Value, lblName.Value, 1, lblValid.Value)
        End While
        dr.Close()
        objCmd.Dispose()

        '所蔵数計算(m30)
        SQL = "SELECT m30_remove,COUNT(m30_remove) FROM m30_collection WHERE m30_valid=0 AND m30_remove>=0 GROUP BY m30_remove"
        ' This pass must run after the m06_cause pass because HaikiLblSet resets both count texts
        ' to "0"; run earlier, its counts would be overwritten. It counts items with m30_valid 0,
        ' grouped by removal code.
        objCmd = New System.Data.SqlClient.SqlCommand(SQL, objCon)
        dr = objCmd.ExecuteReader
        While dr.Read  'データフィールドの取得
            '対象テーブルのレコード数分ループする
            Dim lblCode As SqlTypes.SqlInt16
            lblCode = dr.GetSqlInt16(0)
            If lblCode.Value >= 0 Then
                Dim lblName As SqlTypes.SqlInt32
                lblCode = dr.GetSqlInt16(0) : lblName = dr.GetSqlInt32(1)
                HaikiLblSetC1(lblCode.Value, lblName.Value)
            End If
        End While
        dr.Close()
        objCmd.Dispose()

        '廃棄数計算(m31)
        SQL = "SELECT m30_remove,COUNT(m30_remove) FROM m30_collection WHERE m30_valid=0 AND m30_remove>=0 GROUP BY m30_remove"
        objCmd = New System.Data.SqlClient.SqlCommand(SQL, objCon)
        dr = objCmd.ExecuteReader
        ' Each grouped row writes its count into the second count column; codes with no rows keep
        ' the "0" set earlier.
        While dr.Read  'データフィールドの取得
            '対象テーブルのレコード数分ループする
            Dim lblCode As SqlTypes.SqlInt16
            lblCode = dr.GetSqlInt16(0)
            If lblCode.Value >= 0 Then
                Dim lblName As SqlTypes.SqlInt32
                lblCode = dr.GetSqlInt16(0) : lblName = dr.GetSqlInt32(1)
                HaikiLblSetC2(lblCode.Value, lblName.Value)
            End If
        End While
        dr.Close()
        objCmd.Dispose()

        Finally
        ' Covers exit by exception: the reader and command assigned last are closed, and the
        ' connection is closed and disposed in every case.
        If dr IsNot Nothing Then dr.Close()
        If objCmd IsNot Nothing Then objCmd.Dispose()
        'コネクションのクローズ
        objCon.Close()
        objCon.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' TabPageNN times TabPageInNN gives the 100 slots that ReadData_m06_cause clears. TabPageWW
    ''' and TabPageWH are the margins between a tab and its panel.
    ''' </summary>
    Private Const TabPageNN As Integer = 2    'タブは2枚
    Private Const TabPageInNN As Integer = 50 'TabPage内のコード数
    Private Const TabPageWH As Integer = 3
    Private Const TabPageWW As Integer = 3
    ''' <summary>
    ''' Both arrays are used from index 1 to TabPageNN; index 0 stays empty.
    ''' </summary>
    Private TabPageN(TabPageNN) As TabPage
    Private TabPageN_Pnl(TabPageNN) As Sys600_08_Pnl

    Private Function TabPageTextMk(ByVal n As Integer) As String
        Dim s As String
        Dim i As Integer, i1 As Integer
        s = ""
        ' Tab n covers codes i to i1. n=1 gives "  0 -  49" and n=2 gives " 50 -  99". Values
        ' under 100 are padded to three characters.
        i = (n - 1) * TabPageInNN : i1 = i + TabPageInNN - 1
        ' Values of 100 or more get no padding, so a third tab would read "100 - 149".
        If i < 100 Then
            s = s & " "
            If i < 10 Then s = s & " "
        End If
        s = s & i.ToString & " - "
        If i1 < 100 Then
            s = s & " "
            If i1 < 10 Then s = s & " "
        End If
        s = s & i1.ToString
        Return s
    End Function

    'タブ内パネル生成処理
    Private Sub New_CreateTabPageWaku(ByVal n As Integer, ByRef TabPageX As TabPage, ByRef TabPageX_Pnl As Sys600_08_Pnl)
        Dim lblCode As Integer

        ' The panel is as wide as the tab less a margin on each side and is placed at the margin.
        ' The tab is then resized around the panel's final height.
        TabPageX_Pnl = New Sys600_08_Pnl(TabPageX.Width - TabPageWW - TabPageWW, TabPageInNN)
        TabPageX_Pnl.Location = New Point(TabPageWW, TabPageWH)
        TabPageX.Controls.Add(TabPageX_Pnl)

        'パネルのLabelタグ変更
        For i As Integer = 0 To TabPageInNN - 1
            ' Row i of tab n stands for code (n-1)*50+i, so row 5 of tab 2 is code 55. The same
            ' number goes into each label's Tag so the row can be traced back to its code.
            lblCode = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelCD(i).Text = lblCode.ToString & " "
            TabPageX_Pnl.LabelCD(i).Tag = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelNm(i).Tag = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelC1(i).Tag = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelC2(i).Tag = (n - 1) * TabPageInNN + i
        Next

        TabPageX.Size = New Size(TabPageX_Pnl.Width + TabPageWW * 2, TabPageX_Pnl.Height + TabPageWH * 2)
    End Sub

    'タブカードコントロール生成処理
    Private Sub New_CreateTabPage()
        Dim dw2 As Integer, dh2 As Integer
        ' These are captured before the first panel resizes TabPage1, so they hold the control's
        ' border and header sizes; the final resize of TabControl1 adds them back to the page
        ' size.
        dw2 = TabControl1.Width - TabPage1.Width
        dh2 = TabControl1.Height - TabPage1.Height
        '1番目のタブを作成
        Dim n As Integer = 1
        TabPageN(n) = TabPage1
        TabPageN(n).Text = TabPageTextMk(n)
        New_CreateTabPageWaku(1, TabPageN(n), TabPageN_Pnl(n))
        '2番目にタブを作成
        For n = 2 To TabPageNN
            ' Each added tab copies TabPage1's location and size, which the first panel has
            ' already set.
            TabPageN(n) = New TabPage()
            TabPageN(n).Location = TabPage1.Location
            TabPageN(n).Size = TabPage1.Size
            TabPageN(n).Name = "TabPage" + n.ToString
            TabPageN(n).Text = TabPageTextMk(n)
            TabPageN(n).Location = TabPage1.Location
            TabControl1.Controls.Add(TabPageN(n))
            New_CreateTabPageWaku(n, TabPageN(n), TabPageN_Pnl(n))
        Next
        TabControl1.Size = New Size(TabPage1.Width + dw2, TabPage1.Height + dh2)

        ' Data is loaded only after all panels exist, since HaikiLblSet writes into them. The
        ' control is shown and the cursor restored afterwards.
        ReadData_m06_cause()    'ver.32

        TabControl1.Visible = True
        Me.Cursor = Cursors.Default   'ver.31
    End Sub

    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        New_CreateTabPage()

        l_help1.Text = "廃棄事由を「登録」「修正」「削除」します。削除は「所蔵が存在する場合（廃棄データが残っている場合を含めて）」は削除できません。無効を指定してください。" & vbCrLf & "「無効」は入力時に指定できませんが「帳票などの表示の時」に出力されます。"
    End Sub

    Private Sub Sys608Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys608Menu08.Click
        Me.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Returning True after disposing stops F12 from being handled any further.
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        Else
            ' Other keys are passed to the base handler.
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    Private Sub Sys600_08_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(DebugVerDisp())
    End Sub
End Class
