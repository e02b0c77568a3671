' Shows location codes 0 to 499 as ten tab pages of fifty rows each, filling each row with its
' name, valid state, count of held items and count of removed items. The constructor builds the
' pages and places one Sys600_04_Pnl on each, then reads the database. Each code reaches its row
' by page = code \ 50 + 1 and row = code Mod 50. Every row is first reset to the unregistered
' state, then the location table marks registered rows and sets their counts to 0, and two count
' queries overwrite those zeros, so the reads must run in that order after the panels exist.
Option Explicit On
Option Strict On

Imports JboxV5R2_ConstIO.Lay_Ctl

Public Class Sys600_04
    Inherits System.Windows.Forms.UserControl
    'タブページ作成
    Const TabPageNN As Integer = 10         'タブページの数
    ''' <summary>
    ''' Rows per page; with TabPageNN this gives 500 codes, 0 to 499, the same number ArrayMax
    ''' resets in the reader.
    ''' </summary>
    Const TabPageInNN As Integer = 50       'タブページ内の数
    ''' <summary>
    ''' Margin between a tab page's edge and its panel; TabPageWH is the vertical margin and
    ''' TabPageWW the horizontal one, each applied on both sides.
    ''' </summary>
    Const TabPageWH As Integer = 3          'タブページ　枠の幅　高さ
    Const TabPageWW As Integer = 3          'タブページ　枠の幅　高さ

#Region "タブページコントロール配列定義"
    ''' <summary>
    ''' Sized TabPageNN + 1, so slots 1 to 10 hold pages and slot 0 stays unused, matching page
    ''' numbers that start at 1.
    ''' </summary>
    Dim TabPageN(TabPageNN) As TabPage
    Dim TabPageN_Pnl(TabPageNN) As Sys600_04_Pnl
#End Region
#Region "ラベル配列　制御関数"

    '場所　ラベル配列を処理　i 配列番号　nm 表示文字列　flg 登録フラグ　valid 有効区分
    Private Sub UkeireLblSet(ByVal i As Integer, ByVal nm As String, ByVal flg As Integer, ByVal valid As Integer)
        Dim tpn As Integer                          'タブページ番号
        Dim tin As Integer                          'タブページ内詳細番号

        ' Code 123 gives page 3 (123 \ 50 + 1) and row 23 (123 Mod 50), the page whose tab reads
        ' "100 - 149".
        tpn = i \ TabPageInNN + 1                   'タブページ番号
        tin = i Mod TabPageInNN                     'タブページ内詳細番号

        ' Codes from 500 up fall past page 10 and are skipped, and so are negative codes.
        If 0 <= i And 0 < tpn And tpn <= TabPageNN Then          'タブページの範囲か

            ' LabelVd shows the valid value passed in even for unregistered rows, where the reset
            ' loop passes 1.
            TabPageN_Pnl(tpn).LabelVd(tin).Text = valid.ToString
            TabPageN_Pnl(tpn).LabelNm(tin).Tag = TabPageN_Pnl(tpn).LabelCD(tin).Tag
            TabPageN_Pnl(tpn).LabelC1(tin).Tag = TabPageN_Pnl(tpn).LabelCD(tin).Tag
            TabPageN_Pnl(tpn).LabelC2(tin).Tag = TabPageN_Pnl(tpn).LabelCD(tin).Tag
            ' LabelVd's Tag stays -1 for unregistered rows and becomes the code only when flg is 0
            ' or more, so the Tag tells registered rows from empty slots.
            TabPageN_Pnl(tpn).LabelVd(tin).Tag = -1

            ' Negative flg marks an empty slot: it gets the LabelCdData3 colour and the 未登録 text,
            ' and its count labels are not touched.
            If flg < 0 Then
                TabPageN_Pnl(tpn).LabelNm(tin).BackColor = TabPageN_Pnl(tpn).LabelCdData3.BackColor    '未登録色
                TabPageN_Pnl(tpn).LabelNm(tin).Text = "未登録"
            Else
                TabPageN_Pnl(tpn).LabelVd(tin).Tag = TabPageN_Pnl(tpn).LabelCD(tin).Tag
                ' valid 0 means usable; any other value gets the same colour as unregistered rows.
                If valid = 0 Then
                    TabPageN_Pnl(tpn).LabelNm(tin).BackColor = TabPageN_Pnl(tpn).LabelCD(tin).BackColor     '有効色
                Else
                    TabPageN_Pnl(tpn).LabelNm(tin).BackColor = TabPageN_Pnl(tpn).LabelCdData3.BackColor     '無効色
                End If
                TabPageN_Pnl(tpn).LabelNm(tin).Text = nm
                ' Counts start at 0 and change only for codes returned by the count queries, so a
                ' location with no items shows 0.
                TabPageN_Pnl(tpn).LabelC1(tin).Text = "0"
                TabPageN_Pnl(tpn).LabelC2(tin).Text = "0"
            End If
        End If
    End Sub                    'ラベル配列を処理

    '場所　ラベル配列　蔵書数　配列の値を変更するだけ（内容は別に設定する）
    Private Sub PresentLblSetC1(ByVal i As Integer, ByVal c As Integer)
        Dim tpn As Integer                          'タブページ番号
        Dim tin As Integer                          'タブページ内詳細番号

        ' Callers pass only codes of zero or more, since the reader skips negative codes; codes of
        ' 500 or more fail the page test and are ignored.
        tpn = i \ TabPageInNN + 1                   'タブページ番号
        tin = i Mod TabPageInNN                     'タブページ内詳細番号

        If 0 < tpn And tpn <= TabPageNN Then          'タブページの範囲か
            TabPageN_Pnl(tpn).LabelC1(tin).Text = c.ToString
        End If
    End Sub        'ラベル配列　蔵書数

    '場所　ラベル配列　除籍数　配列の値を変更するだけ（内容は別に設定する）
    Private Sub PresentLblSetC2(ByVal i As Integer, ByVal c As Integer)
        Dim tpn As Integer                          'タブページ番号
        Dim tin As Integer                          'タブページ内詳細番号

        ' Same mapping and caller rule as PresentLblSetC1, writing the removed count instead.
        tpn = i \ TabPageInNN + 1                   'タブページ番号
        tin = i Mod TabPageInNN                     'タブページ内詳細番号

        If 0 < tpn And tpn <= TabPageNN Then          'タブページの範囲か
            TabPageN_Pnl(tpn).LabelC2(tin).Text = c.ToString
        End If
    End Sub                

#End Region
#Region "場所コードテーブル（m05_location)"

    '場所　データベース読込
    Private Sub ReadData_m05_location()

        Dim cmd As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader
        Dim str As String
        Dim cn As SqlClient.SqlConnection
        Dim m05_codeSint16 As SqlTypes.SqlInt16          'マスターコード
        Dim m05_nm As SqlTypes.SqlString                 'マスター名
        Dim m05_valid As SqlTypes.SqlInt16               '有効区分
        Dim m30_c1 As SqlTypes.SqlInt32                  '蔵書数
        Dim m30_c2 As SqlTypes.SqlInt32                  '除籍数
        Dim m05_codeI As Integer                        '値渡し用
        Dim m05_nmS As String
        Dim i As Integer

        ' Equals TabPageNN * TabPageInNN, so every row on every page is reset.
        Const ArrayMax As Integer = 500               '最大数を定義する定数
        For i = 0 To ArrayMax - 1
            ' flg -1 and valid 1 make each row read 未登録 until the location table registers it.
            UkeireLblSet(i, "", -1, 1)
        Next i

        '場所マスターデータベース読込
        cn = New SqlClient.SqlConnection(DB_Sql_Cons)
        ' One connection serves all three queries in turn; each reader is closed before the next
        ' command runs, and Finally closes the connection even when a query throws.
        Try
        cn.Open()
        str = "SELECT m05_code,m05_name,m05_valid FROM m05_location"
        cmd = New SqlClient.SqlCommand(str, cn)
        rd = cmd.ExecuteReader()
        Do While rd.Read()
            m05_codeSint16 = rd.GetSqlInt16(0)      'コード
            m05_codeI = CInt(m05_codeSint16.Value)  'コード
            m05_nm = rd.GetSqlString(1)             '名称
            m05_nmS = m05_nm.Value            '名称
            m05_valid = rd.GetSqlInt16(2)           '有効区分

            ' flg 1 registers the row and zeroes its counts, which the two queries below then
            ' fill.
            Call UkeireLblSet(m05_codeI, m05_nmS, 1, CInt(m05_valid.Value))
        Loop
        rd.Close()
        cmd.Dispose()

        '場所毎　蔵書数を読込
        str = "SELECT m30_m05_code,COUNT(m30_m05_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove< 0 GROUP BY m30_m05_code"
        ' Counts valid items (m30_valid = 0) whose m30_remove is negative, grouped by location;
        ' these are the held, not removed, items.
        cmd = New SqlClient.SqlCommand(str, cn)
        rd = cmd.ExecuteReader()
        Do While rd.Read()
            m05_codeSint16 = rd.GetSqlInt16(0)            'コード
            ' Skipping negative codes keeps PresentLblSetC1 from getting a negative index.
            If m05_codeSint16.Value >= 0 Then '未定義の値でなければ
                m05_codeI = CInt(m05_codeSint16.Value)    'コード
                m30_c1 = rd.GetSqlInt32(1)          '数
                Call PresentLblSetC1(m05_codeI, m30_c1.Value)
            End If
        Loop
        rd.Close()
        cmd.Dispose()

        '場所毎      除籍数を読込
        str = "SELECT m30_m05_code,COUNT(m30_m05_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove>=0 GROUP BY m30_m05_code"
        ' Same grouping for m30_remove of 0 or more, giving the removed count; the two queries
        ' split the valid items by the sign of that value.
        cmd = New SqlClient.SqlCommand(str, cn)
        rd = cmd.ExecuteReader()
        Do While rd.Read()
            m05_codeSint16 = rd.GetSqlInt16(0)            'コード
            If m05_codeSint16.Value >= 0 Then '未定義の値でなければ
                m05_codeI = CInt(m05_codeSint16.Value)    'コード
                m30_c2 = rd.GetSqlInt32(1)          '数
                Call PresentLblSetC2(m05_codeI, m30_c2.Value)
            End If
        Loop
        rd.Close()
        cmd.Dispose()

        Finally
        cn.Close()
        cn.Dispose()
        End Try

    End Sub      '場所データベース読込

#End Region
#Region "初期表示作成"

    'タブページの表示名を作成する
    Private Function TabPageTextMk(ByVal n As Integer) As String
        Dim s, e As Integer
        Dim retv As String

        retv = ""       'タブページの名称

        ' Page 10 gives s = 450 and e = 499, both three digits, so no padding is added and the
        ' text reads "450 - 499".
        s = (n - 1) * TabPageInNN       '開始番号
        e = s + TabPageInNN - 1         '終了番号
        ' Values are padded to three characters; page 1 reads "  0 -  49" and page 2 reads " 50 -
        '  99".
        If s < 100 Then
            retv = retv & " "
            If s < 10 Then retv = retv & " "
        End If
        retv = retv & s.ToString & " - "
        If e < 100 Then
            retv = retv & " "
            If e < 10 Then retv = retv & " "
        End If
        retv = retv & e.ToString
        TabPageTextMk = retv       'タブページの名称

    End Function

    '１タブページへ枠の貼り付け
    Private Sub New_CreateTabPageWaku(ByVal n As Integer, ByRef TabPageX As TabPage, ByRef TabPageX_Pnl As Sys600_04_Pnl)
        Dim s As Integer                        '開始番号
        Dim i As Integer

        ' Panel width is the page width less TabPageWW on both sides; the second argument passes
        ' the row count.
        TabPageX_Pnl = New Sys600_04_Pnl((TabPageX.Width - TabPageWW - TabPageWW), TabPageInNN)
        TabPageX_Pnl.Location = New Point(TabPageWW, TabPageWH)
        TabPageX.Controls.Add(TabPageX_Pnl)

        For i = 0 To TabPageInNN - 1
            With TabPageX_Pnl
                ' s and the Tags hold the absolute code, e.g. page 2 row 3 is code 53;
                ' UkeireLblSet later copies LabelCD's Tag onto the other labels.
                s = (n - 1) * TabPageInNN + i
                .LabelCD(i).Text = s.ToString & " "
                .LabelCD(i).Tag = (n - 1) * TabPageInNN + i
                .LabelNm(i).Tag = (n - 1) * TabPageInNN + i
                .LabelC1(i).Tag = (n - 1) * TabPageInNN + i
                .LabelC2(i).Tag = (n - 1) * TabPageInNN + i
            End With
        Next i
        ' The page is then resized to wrap the panel with the margins on both sides, so its final
        ' size follows the panel rather than the designer size.
        TabPageX.Size = New Size(TabPageX_Pnl.Width + (2 * TabPageWW), _
                         TabPageX_Pnl.Height + (2 * TabPageWH))
    End Sub

    'タブページ作成
    Private Sub New_CreateTabPage()
        Dim wdlt As Integer
        Dim hedlt As Integer
        Dim n As Integer        'タブページ番号

        '幅、高さの差分を求める
        wdlt = TabControl1.Width - TabPage1.Width
        hedlt = TabControl1.Height - TabPage1.Height

        '最初のページの作成
        n = 1
        ' Page 1 reuses the designer's TabPage1; only pages 2 to 10 are created in the loop.
        TabPageN(n) = TabPage1
        TabPageN(n).Text = TabPageTextMk(n)
        Call New_CreateTabPageWaku(1, TabPageN(n), TabPageN_Pnl(n))

        '２番目のタブページ以降の作成
        For n = 2 To TabPageNN
            TabPageN(n) = New TabPage

            TabPageN(n).Location = TabPage1.Location
            ' TabPage1 has already been resized to fit its panel, so later pages start at that
            ' size.
            TabPageN(n).Size = TabPage1.Size
            TabPageN(n).Name = "TabPage" & n.ToString

            TabPageN(n).Text = TabPageTextMk(n)

            TabPageN(n).Location = TabPage1.Location
            TabControl1.Controls.Add(TabPageN(n))

            Call New_CreateTabPageWaku(n, TabPageN(n), TabPageN_Pnl(n))

        Next n


        ' Resized after all pages exist, from the page size plus the saved differences.
        TabControl1.Size = New Size(TabPage1.Width + wdlt, TabPage1.Height + hedlt)

        ' Must follow page creation, because the label setters index TabPageN_Pnl for every page.
        ReadData_m05_location()

        TabControl1.Visible = True        '最初のタブページ
        Me.Cursor = System.Windows.Forms.Cursors.Default


    End Sub

#End Region
#Region "画面に表示する文"
    Private Sub InitHelp()

        'ヘルプ（お知らせ）
        Me.l_help1.Text = "場所を「登録」「修正」「削除」します。削除は「所蔵が存在する場合（除籍データが残っている場合を含めて）」は削除できません。無効を指定してご利用ください。" & vbCrLf & _
                          "「無効」は入力時に指定できませんが「帳票などの表示の時」に出力されます。" & vbCrLf & vbCrLf & _
                          "       蔵書数：現在有効な蔵書で除籍されていないもの" & vbCrLf & _
                          "       除籍数：現在有効な蔵書で除籍状態の図書"

    End Sub

#End Region

    ''' <summary>
    ''' New_CreateTabPage uses TabControl1 and TabPage1, which InitializeComponent creates, so it
    ''' must run after that call.
    ''' </summary>
    Public Sub New()
        ' Visual Basic フォームデザイナーでは、このメソッドを要求します。
        InitializeComponent()
        ' Visual Basic フォームデザイナーが必要としているものです。この行を InitializeComponent() の呼び出しの下に
        ' 追加してください。
        'タブページ作成
        Call New_CreateTabPage()          '蔵書以外の５０づつのタブを作成する
        Call InitHelp()
    End Sub

    Private Sub Sys604Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys604Menu08.Click
        ' Disposes the control itself; F12 in ProcessDialogKey does the same.
        Me.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F12 is consumed by returning True; every other key keeps the base handling.
        Select Case keyData
            Case Keys.F12
                Me.Dispose()
                Return True
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select
    End Function

    '**************************************************************
    '**  名称  : Sys600_04_Load
    '**  機能  : デバッグバージョン表示処理 V2.0.1
    '**  入力  : sender , e
    '**  出力  : なし
    '**  備考  : なし
    '**************************************************************
    Private Sub Sys600_04_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the control returned by DebugVerDisp to this control's own controls when it loads.
        Me.Controls.Add(DebugVerDisp())
    End Sub

End Class
