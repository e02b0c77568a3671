' Shows the media master as up to 100 rows split over five tab pages of 20 rows each, with
' per-media counts of bibliographic records, held copies and withdrawn copies. The constructor
' runs Init2, which writes the help text and then calls New_CreateTabPage. That builds each page's
' Sys600_06_Pnl and seeds its rows, and only after every panel exists does ReadData_m15_media
' query the database and overwrite rows. Rows are addressed by a zero-based slot (media code minus
' one) that maps to page slot\20+1 and row slot Mod 20. The panel array is state shared by every
' label setter.
Imports System
Imports System.Array
Imports System.Text.RegularExpressions
Imports System.Text.UTF8Encoding

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Imports JboxV5R2_Main
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_ConstIO
Imports JboxV5R2_Lib


Public Class Sys600_06
    ''' <summary>
    ''' Five pages of 20 rows give 100 slots, matching MediaMax in ReadData_m15_media; TabPageWH and
    ''' TabPageWW are the vertical and horizontal gaps between a tab page and its panel.
    ''' </summary>
    Const TabPageNN = 5
    Const TabPageInNN = 20
    Const TabPageWH = 3
    Const TabPageWW = 3

    ''' <summary>
    ''' Upper bound TabPageNN gives indexes 0 to 5; only 1 to 5 are filled, so page numbers index
    ''' the arrays directly and index 0 stays Nothing.
    ''' </summary>
    Dim TabPageN(TabPageNN) As TabPage
    Dim TabPageN_Pnl(TabPageNN) As Sys600_06_Pnl

    ''' <summary>
    ''' Writes one row from a zero-based slot i: slot 45 goes to page 45\20+1 = 3, row 45 Mod 20 =
    ''' 5, while slot 100 computes page 6 and is ignored. Negative counts show as empty text. kb
    ''' works as the invalid flag: 0 shows 有効 in LabelCD's colour, a positive value shows 無効 in
    ''' LabelCdData3's colour, and a negative value only sets the name and status tags to -1,
    ''' leaving all text as it was.
    ''' </summary>
    Private Sub MediaLblSet(ByVal i As Integer, ByVal cd As String, ByVal nm As String, ByVal Sn As Integer, ByVal Zn As Integer, ByVal Jn As Integer, ByVal kb As Integer)
        Dim pn As Integer
        Dim sp As Integer
        Dim snstr As String = ""
        Dim znstr As String = ""
        Dim jnstr As String = ""
        If Sn >= 0 Then
            snstr = Sn.ToString
        End If
        If Zn >= 0 Then
            znstr = Zn.ToString
        End If
        If Jn >= 0 Then
            jnstr = Jn.ToString
        End If

        pn = (i \ TabPageInNN) + 1
        sp = i Mod TabPageInNN
        If 0 < pn And pn <= TabPageNN Then
            If kb < 0 Then                                           '蔵書数は０だがメディアは未登録なのでかき込まない
                TabPageN_Pnl(pn).LabelNm(sp).Tag = -1
                TabPageN_Pnl(pn).LabelKb(sp).Tag = -1
            Else
                TabPageN_Pnl(pn).LabelCD(sp).Text = cd
                TabPageN_Pnl(pn).LabelNm(sp).Text = nm

                TabPageN_Pnl(pn).LabelNm(sp).Tag = TabPageN_Pnl(pn).LabelCD(sp).Tag     '未使用
                TabPageN_Pnl(pn).LabelSn(sp).Text = snstr
                TabPageN_Pnl(pn).LabelZn(sp).Text = znstr
                TabPageN_Pnl(pn).LabelJn(sp).Text = jnstr
                If kb = 0 Then
                    TabPageN_Pnl(pn).LabelNm(sp).BackColor = TabPageN_Pnl(pn).LabelCD(sp).BackColor
                    TabPageN_Pnl(pn).LabelSn(sp).BackColor = TabPageN_Pnl(pn).LabelCD(sp).BackColor
                    TabPageN_Pnl(pn).LabelZn(sp).BackColor = TabPageN_Pnl(pn).LabelCD(sp).BackColor
                    TabPageN_Pnl(pn).LabelJn(sp).BackColor = TabPageN_Pnl(pn).LabelCD(sp).BackColor
                    TabPageN_Pnl(pn).LabelKb(sp).BackColor = TabPageN_Pnl(pn).LabelCD(sp).BackColor
                    TabPageN_Pnl(pn).LabelKb(sp).Text = "有効"
                Else
                    TabPageN_Pnl(pn).LabelNm(sp).BackColor = TabPageN_Pnl(pn).LabelCdData3.BackColor
                    TabPageN_Pnl(pn).LabelSn(sp).BackColor = TabPageN_Pnl(pn).LabelCdData3.BackColor
                    TabPageN_Pnl(pn).LabelZn(sp).BackColor = TabPageN_Pnl(pn).LabelCdData3.BackColor
                    TabPageN_Pnl(pn).LabelJn(sp).BackColor = TabPageN_Pnl(pn).LabelCdData3.BackColor
                    TabPageN_Pnl(pn).LabelKb(sp).BackColor = TabPageN_Pnl(pn).LabelCdData3.BackColor
                    TabPageN_Pnl(pn).LabelKb(sp).Text = "無効"
                End If
                ' Every label in the row takes LabelCD's tag, which New_CreateTabPageWaku set to
                ' the row's slot index, so any label identifies its row.
                TabPageN_Pnl(pn).LabelNm(sp).Tag = TabPageN_Pnl(pn).LabelCD(sp).Tag
                TabPageN_Pnl(pn).LabelSn(sp).Tag = TabPageN_Pnl(pn).LabelCD(sp).Tag
                TabPageN_Pnl(pn).LabelZn(sp).Tag = TabPageN_Pnl(pn).LabelCD(sp).Tag
                TabPageN_Pnl(pn).LabelJn(sp).Tag = TabPageN_Pnl(pn).LabelCD(sp).Tag
                TabPageN_Pnl(pn).LabelKb(sp).Tag = TabPageN_Pnl(pn).LabelCD(sp).Tag

            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike MediaLblSet, takes the one-based media code as read from the database: code 21 maps
    ''' to page 2, row 0. Codes of zero or below are skipped, and codes above 100 fall outside the
    ''' page range. Only the text changes; colours and tags stay as MediaLblSet left them.
    ''' </summary>
    Private Sub MediaLblSetSn(ByVal cd As Integer, ByVal Sn As Integer)
        Dim pn As Integer
        Dim sp As Integer
        Dim snstr As String = ""
        If Sn >= 0 Then
            snstr = Sn.ToString
        End If
        If cd > 0 Then
            pn = ((cd - 1) \ TabPageInNN) + 1
            sp = (cd - 1) Mod TabPageInNN
            If 0 < pn And pn <= TabPageNN Then
                TabPageN_Pnl(pn).LabelSn(sp).Text = snstr
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same code-to-row mapping as MediaLblSetSn, writing the held-copy column.
    ''' </summary>
    Private Sub MediaLblSetZn(ByVal cd As Integer, ByVal Zn As Integer)
        Dim pn As Integer
        Dim sp As Integer
        Dim znstr As String = ""
        If Zn >= 0 Then
            znstr = Zn.ToString
        End If
        If cd > 0 Then
            pn = ((cd - 1) \ TabPageInNN) + 1
            sp = (cd - 1) Mod TabPageInNN
            If 0 < pn And pn <= TabPageNN Then
                TabPageN_Pnl(pn).LabelZn(sp).Text = znstr
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same code-to-row mapping as MediaLblSetSn, writing the withdrawn-copy column.
    ''' </summary>
    Private Sub MediaLblSetJn(ByVal cd As Integer, ByVal Jn As Integer)
        Dim pn As Integer
        Dim sp As Integer
        Dim jnstr As String = ""
        If Jn >= 0 Then
            jnstr = Jn.ToString
        End If
        If cd > 0 Then
            pn = ((cd - 1) \ TabPageInNN) + 1
            sp = (cd - 1) Mod TabPageInNN
            If 0 < pn And pn <= TabPageNN Then
                TabPageN_Pnl(pn).LabelJn(sp).Text = jnstr
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs every panel built first, since each setter dereferences TabPageN_Pnl. On one
    ''' connection, in order: mark the name and status tags of all 100 rows as -1, write each
    ''' m15_media row at slot code-1, force row 1 to 図書 and valid, then fill the three count
    ''' columns. A media code missing from a count query keeps that column empty from the earlier
    ''' writes.
    ''' </summary>
    Private Sub ReadData_m15_media()
        Dim Sql As String
        Dim cm As SqlCommand = Nothing
        Dim rd As SqlDataReader = Nothing
        Dim s As SqlConnection
        Dim strM15Code As SqlInt16
        Dim strM15Name As SqlString
        Dim strM15InvalidFlg As SqlInt16
        Dim i As Integer
        Dim mcd As Integer
        Const MediaMax As Integer = 100

        With Me

            For i = 0 To MediaMax - 1
                MediaLblSet(i, "", "", -1, -1, -1, -1)
            Next

            s = New SqlConnection(DB_Sql_Cons)
            Try
            s.Open()
            Sql = "SELECT m15_code,m15_name,m15_invalidflg FROM m15_media"
            cm = New SqlCommand(Sql, s)

            rd = cm.ExecuteReader()
            While rd.Read()
                strM15Code = rd.GetSqlInt16(0)                          ' m15code
                ' Media code 1 lands in slot 0, the first row of page 1.
                mcd = strM15Code.Value - 1
                strM15Code = rd.GetSqlInt16(0)                          ' m15code
                strM15Name = rd.GetSqlString(1)                         ' m15_name
                strM15InvalidFlg = rd.GetSqlInt16(2)                    ' m15_inbalidflg
                MediaLblSet(mcd, strM15Code.ToString, strM15Name.Value, -1, -1, -1, strM15InvalidFlg.Value)
            End While
            rd.Close()
            cm.Dispose()

            ' Row 1 is fixed as 図書 and valid whatever m15_media holds for code 1, as the help text
            ' says it cannot be changed.
            MediaLblSet(0, "1", "図書", -1, -1, -1, 0)
            ' j23_book2 rows counted per media code fill the 書誌数 column.
            Sql = "SELECT j23_m15_code,COUNT(j23_m15_code) FROM j23_book2 GROUP by j23_m15_code"
            cm = New SqlCommand(Sql, s)
            rd = cm.ExecuteReader()
            While rd.Read()
                strM15Code = rd.GetSqlInt16(0)                          ' m15_code
                MediaLblSetSn(strM15Code.Value, rd.GetSqlInt32(1).Value)
            End While
            rd.Close()
            cm.Dispose()

            ' Copies with m30_valid=0 are split on the sign of m30_remove: negative counts as 蔵書数
            ' here, zero or more as 除籍数 in the next query.
            Sql = "SELECT m30_m15_code,COUNT(m30_m15_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove< 0 GROUP by m30_m15_code"
            cm = New SqlCommand(Sql, s)
            rd = cm.ExecuteReader()
            While rd.Read()
                strM15Code = rd.GetSqlInt16(0)                          ' m15_code
                MediaLblSetZn(strM15Code.Value, rd.GetSqlInt32(1).Value)
            End While
            rd.Close()
            cm.Dispose()
            Sql = "SELECT m30_m15_code,COUNT(m30_m15_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove>= 0 GROUP by m30_m15_code"
            cm = New SqlCommand(Sql, s)
            rd = cm.ExecuteReader()
            While rd.Read()
                strM15Code = rd.GetSqlInt16(0)                          ' m15_code
                MediaLblSetJn(strM15Code.Value, rd.GetSqlInt32(1).Value)
            End While
            rd.Close()
            cm.Dispose()

            Finally
                If rd IsNot Nothing Then rd.Close()
                If cm IsNot Nothing Then cm.Dispose()
                s.Close()
                s.Dispose()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Gives the tab caption for page n. With n=2 and ofs=1 it is " 21 -  40". Numbers under 100
    ''' are padded to three characters, so page 1 reads "  1 -  20".
    ''' </summary>
    Private Function TabPageTextMk(ByVal n As Integer, ofs As Integer) As String
        TabPageTextMk = ""
        Dim st As Integer
        Dim ed As Integer
        st = (n - 1) * TabPageInNN + ofs
        ed = st + TabPageInNN - 1

        ' No padding is added at 100 or more, so page 5 reads " 81 - 100".
        If st < 100 Then
            TabPageTextMk = TabPageTextMk & " "
            If st < 10 Then
                TabPageTextMk = TabPageTextMk & " "
            End If
        End If
        TabPageTextMk = TabPageTextMk & st.ToString & " - "
        If ed < 100 Then
            TabPageTextMk = TabPageTextMk & " "
            If ed < 10 Then
                TabPageTextMk = TabPageTextMk & " "
            End If
        End If
        TabPageTextMk = TabPageTextMk & ed.ToString

    End Function

    ''' <summary>
    ''' Builds one page's panel inside the margins and seeds its 20 rows. The caller passes the
    ''' array element TabPageN_Pnl(n) ByRef, so the MediaLblSet calls below already find the new
    ''' panel in the shared array. For n=2, row 3 gets tag 23 and shows code 24, marked 無効 until the
    ''' database read overwrites it. The page is then resized to wrap the panel.
    ''' </summary>
    Private Sub New_CreateTabPageWaku(ByVal n As Integer, ByRef TabPageX As TabPage, ByRef TabPageX_Pnl As Sys600_06_Pnl)
        Dim i2 As Integer
        Dim cd As Integer
        TabPageX_Pnl = New Sys600_06_Pnl(TabPageX.Width - TabPageWW - TabPageWW, 20)
        TabPageX_Pnl.Location = New Point(TabPageWW, TabPageWH)
        TabPageX.Controls.Add(TabPageX_Pnl)
        For i2 = 0 To 19                '20 / 1page

            TabPageX_Pnl.LabelCD(i2).Text = ""
            TabPageX_Pnl.LabelCD(i2).Tag = (n - 1) * TabPageInNN + i2
            cd = i2 + (n - 1) * TabPageInNN + 1
            MediaLblSet(cd - 1, cd.ToString, "", -1, -1, -1, 1)
        Next

        TabPageX.Size = New Size(TabPageX_Pnl.Width + (TabPageWW * 2), TabPageX_Pnl.Height + (TabPageWH * 2))

    End Sub


    ''' <summary>
    ''' W and H are the space the TabControl takes around its page, measured before any page is
    ''' resized, so the control can be grown to fit the resized TabPage1 afterwards. The designer's
    ''' TabPage1 becomes page 1, pages 2 to 5 are created, and the database is read only once every
    ''' panel exists.
    ''' </summary>
    Private Sub New_CreateTabPage()
        Dim W As Integer
        Dim H As Integer
        Dim n As Integer

        W = TabControl1.Width - TabPage1.Width
        H = TabControl1.Height - TabPage1.Height
        n = 1
        TabPageN(n) = TabPage1
        TabPageN(n).Text = TabPageTextMk(n, 1)
        New_CreateTabPageWaku(1, TabPageN(n), TabPageN_Pnl(n))
        For n = 2 To TabPageNN
            TabPageN(n) = New TabPage
            TabPageN(n).Location = TabPage1.Location
            TabPageN(n).Size = TabPage1.Size
            TabPageN(n).Name = "TabPage" + n.ToString
            TabPageN(n).Text = TabPageTextMk(n, 1)
            TabPageN(n).Location = TabPage1.Location
            TabControl1.Controls.Add(TabPageN(n))
            New_CreateTabPageWaku(n, TabPageN(n), TabPageN_Pnl(n))
        Next
        TabControl1.Size = New Size(TabPage1.Width + W, TabPage1.Height + H)
        Call ReadData_m15_media()
        TabControl1.Visible = True
        Cursor = Cursors.Default

    End Sub


    Private Sub DispGuide()
        l_help1.Text = "メディア名称を「登録」「修正」します。無効にすると貸し出し制限の設定が出来なくなります。" + vbCrLf
        l_help1.Text += "メディア名称は「１：図書」の名称／有効無効は変更できません。" + vbCrLf
        l_help1.Text += "       書誌数：現在有効な書誌数、過去に登録され既に利用されていない書誌データも含んでいます" + vbCrLf
        l_help1.Text += "       蔵書数：現在有効な蔵書で除籍されていないもの" + vbCrLf
        l_help1.Text += "       除籍数：現在有効な蔵書で除籍状態の図書"
    End Sub


    ''' <summary>
    ''' Called from the constructor after InitializeComponent, so the designer controls this uses
    ''' already exist.
    ''' </summary>
    Private Sub Init2()
        DispGuide()
        New_CreateTabPage()
    End Sub


    Public Sub New()
        MyBase.New()

        'この呼び出しはデザイナで必要です。
        InitializeComponent()

        '初期化は InitializeComponent() 呼び出しの後で追加してください。
        Call Init2()

    End Sub

    ''' <summary>
    ''' The menu item closes the screen by disposing it, as F12 does in ProcessDialogKey.
    ''' </summary>
    Private Sub Sys606Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys606Menu08.Click
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' F12 disposes the control and reports the key as handled. Every other key goes to the base
    ''' handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.F12
                Me.Dispose()

            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select

        Return True

    End Function

    Private Sub Sys600_06_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(DebugVerDisp())
    End Sub
End Class
