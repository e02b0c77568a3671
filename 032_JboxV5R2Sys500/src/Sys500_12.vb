' Shows the group master table m14_authuser as a grid of two tab pages with 50 fixed rows each,
' covering group codes 0 to 99, along with per-group counts of users from m22_user. The
' constructor builds the pages first. New_CreateTabPage reuses the designer's TabPage1, adds the
' second page, and gives each page a Sys500_12_Pnl whose row labels carry their code in Tag. Only
' then does it run ReadData_m14_authuser, because GroupLblSet writes into those panels. The reader
' blanks every slot, fills one row per group and then overwrites the two count columns. F12 or the
' close menu item disposes the control.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient

Public Class Sys500_12
    Inherits System.Windows.Forms.UserControl
#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' Building the pages here also reads the database, so the grid is already filled when the
        ' control is created.
        New_CreateTabPage()

        l_help1.Text = "グループを「登録」「修正」「削除」します。" & _
         "削除は「在籍者が存在する場合（無効データが残っている場合を含めて）」は削除できません。" & _
         "無効を指定してください。" & vbCrLf & _
         "「無効」は入力時に指定できませんが「帳票などの表示の時」に出力されます。"
    End Sub

#End Region

#Region " TabControls構築 "
    '０始まりでグループは1始まり
    '０はグループ少数点なので使わない事にする
    Const TabPageNN As Integer = 2       '作成するタブページ数
    Const TabPageInNN As Integer = 50   'タブページ内への登録グループ(子tab)の個数
    ''' <summary>
    ''' These are the gaps between a tab page and its panel, applied on both sides: WH vertically
    ''' and WW horizontally.
    ''' </summary>
    Const TabPageWH As Integer = 3
    Const TabPageWW As Integer = 3

    ''' <summary>
    ''' An upper bound of TabPageNN gives three elements. Index 0 stays unused, so page n sits at
    ''' index n and matches the ipg = i \ 50 + 1 mapping below.
    ''' </summary>
    Private TabPageN(TabPageNN) As TabPage
    Private TabPageN_Pnl(TabPageNN) As Sys500_12_Pnl

    ''' <summary>
    ''' Fills the row for group code i. The page is i \ 50 + 1 and the row is i Mod 50, so code 73
    ''' lands on page 2, row 23. Codes below 0 or above 99 fall outside the test and are ignored. A
    ''' negative flg marks the slot as unregistered. Otherwise each flag becomes text, where 0
    ''' selects the first wording of its pair. valid chooses the row colour: 0 uses the code label's
    ''' colour, and any other value uses LabelCdData3's colour.
    ''' </summary>
    Private Sub GroupLblSet(ByVal i As Integer, ByVal nm As String, ByVal Gr As Integer, ByVal Sm As Integer, ByVal Up As Integer, ByVal Um As Integer, ByVal flg As Integer, ByVal valid As Integer)
        Dim ipg As Integer
        Dim iin As Integer
        ipg = (i \ TabPageInNN) + 1
        iin = i Mod TabPageInNN
        If 0 <= i And 0 < ipg And ipg <= TabPageNN Then
            TabPageN_Pnl(ipg).LabelVd(iin).Text = valid.ToString
            ' Each cell takes the Tag that New_CreateTabPageWaku gave the code label, so every
            ' cell of the row carries the row's code.
            TabPageN_Pnl(ipg).LabelNm(iin).Tag = TabPageN_Pnl(ipg).LabelCD(iin).Tag
            TabPageN_Pnl(ipg).LabelGr(iin).Tag = TabPageN_Pnl(ipg).LabelCD(iin).Tag
            TabPageN_Pnl(ipg).LabelSm(iin).Tag = TabPageN_Pnl(ipg).LabelCD(iin).Tag
            TabPageN_Pnl(ipg).LabelUp(iin).Tag = TabPageN_Pnl(ipg).LabelCD(iin).Tag
            TabPageN_Pnl(ipg).LabelUm(iin).Tag = TabPageN_Pnl(ipg).LabelCD(iin).Tag
            TabPageN_Pnl(ipg).LabelC1(iin).Tag = TabPageN_Pnl(ipg).LabelCD(iin).Tag
            TabPageN_Pnl(ipg).LabelC2(iin).Tag = TabPageN_Pnl(ipg).LabelCD(iin).Tag
            ' LabelVd.Tag stays -1 for unregistered slots and is replaced by the code only in the
            ' registered branch.
            TabPageN_Pnl(ipg).LabelVd(iin).Tag = -1

            If flg < 0 Then
                TabPageN_Pnl(ipg).LabelNm(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                TabPageN_Pnl(ipg).LabelGr(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                TabPageN_Pnl(ipg).LabelSm(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                TabPageN_Pnl(ipg).LabelUp(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                TabPageN_Pnl(ipg).LabelUm(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                TabPageN_Pnl(ipg).LabelC1(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                TabPageN_Pnl(ipg).LabelC2(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor

                ' The Um, C1 and C2 texts are not cleared in this branch, so they keep whatever
                ' they held before.
                TabPageN_Pnl(ipg).LabelNm(iin).Text = "未登録"
                TabPageN_Pnl(ipg).LabelGr(iin).Text = ""
                TabPageN_Pnl(ipg).LabelSm(iin).Text = ""
                TabPageN_Pnl(ipg).LabelUp(iin).Text = ""
            Else
                TabPageN_Pnl(ipg).LabelVd(iin).Tag = TabPageN_Pnl(ipg).LabelCD(iin).Tag
                If valid = 0 Then
                    TabPageN_Pnl(ipg).LabelNm(iin).BackColor = TabPageN_Pnl(ipg).LabelCD(iin).BackColor
                    TabPageN_Pnl(ipg).LabelGr(iin).BackColor = TabPageN_Pnl(ipg).LabelCD(iin).BackColor
                    TabPageN_Pnl(ipg).LabelSm(iin).BackColor = TabPageN_Pnl(ipg).LabelCD(iin).BackColor
                    TabPageN_Pnl(ipg).LabelUp(iin).BackColor = TabPageN_Pnl(ipg).LabelCD(iin).BackColor
                    TabPageN_Pnl(ipg).LabelUm(iin).BackColor = TabPageN_Pnl(ipg).LabelCD(iin).BackColor
                    TabPageN_Pnl(ipg).LabelC1(iin).BackColor = TabPageN_Pnl(ipg).LabelCD(iin).BackColor
                    TabPageN_Pnl(ipg).LabelC2(iin).BackColor = TabPageN_Pnl(ipg).LabelCD(iin).BackColor
                Else
                    TabPageN_Pnl(ipg).LabelNm(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                    TabPageN_Pnl(ipg).LabelGr(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                    TabPageN_Pnl(ipg).LabelSm(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                    TabPageN_Pnl(ipg).LabelUp(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                    TabPageN_Pnl(ipg).LabelUm(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                    TabPageN_Pnl(ipg).LabelC1(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                    TabPageN_Pnl(ipg).LabelC2(iin).BackColor = TabPageN_Pnl(ipg).LabelCdData3.BackColor
                End If

                TabPageN_Pnl(ipg).LabelNm(iin).Text = nm
                If Gr = 0 Then
                    TabPageN_Pnl(ipg).LabelGr(iin).Text = "個人"
                Else
                    TabPageN_Pnl(ipg).LabelGr(iin).Text = "団体"
                End If
                If Sm = 0 Then
                    TabPageN_Pnl(ipg).LabelSm(iin).Text = "する"
                Else
                    TabPageN_Pnl(ipg).LabelSm(iin).Text = "しない"
                End If
                If Up = 0 Then
                    TabPageN_Pnl(ipg).LabelUp(iin).Text = "必要"
                Else
                    TabPageN_Pnl(ipg).LabelUp(iin).Text = "不要"
                End If
                If Um = 0 Then
                    TabPageN_Pnl(ipg).LabelUm(iin).Text = "表示"
                Else
                    TabPageN_Pnl(ipg).LabelUm(iin).Text = "非表示"
                End If
                ' Both counts start at 0 here. GroupLblSetC1 and GroupLblSetC2 overwrite them only
                ' for groups that have matching users, so this call has to come before those.
                TabPageN_Pnl(ipg).LabelC1(iin).Text = "0"
                TabPageN_Pnl(ipg).LabelC2(iin).Text = "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the count of current, valid users into column C1 for code i. There is no i &gt;= 0
    ''' test here, so the caller skips negative codes itself.
    ''' </summary>
    Private Sub GroupLblSetC1(ByVal i As Integer, ByVal c As Integer)
        Dim ipg As Integer
        Dim iin As Integer
        ipg = (i \ TabPageInNN) + 1
        iin = i Mod TabPageInNN
        If 0 < ipg And ipg <= TabPageNN Then
            TabPageN_Pnl(ipg).LabelC1(iin).Text = c.ToString
        End If
    End Sub
    ''' <summary>
    ''' Writes the count of all other users of group i into column C2, with the same page and row
    ''' mapping as GroupLblSet.
    ''' </summary>
    Private Sub GroupLblSetC2(ByVal i As Integer, ByVal c As Integer)
        Dim ipg As Integer
        Dim iin As Integer
        ipg = (i \ TabPageInNN) + 1
        iin = i Mod TabPageInNN
        If 0 < ipg And ipg <= TabPageNN Then
            TabPageN_Pnl(ipg).LabelC2(iin).Text = c.ToString
        End If
    End Sub
    ''' <summary>
    ''' Fills the grid in three passes over one connection: the group rows, then the C1 counts, then
    ''' the C2 counts. The order matters, because every group row resets its counts to 0.
    ''' </summary>
    Private Sub ReadData_m14_authuser()
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand = Nothing
        Dim myReader As SqlDataReader = Nothing
        Dim mySQL As String
        Dim m14_code As SqlTypes.SqlInt16
        Dim m14_name As SqlTypes.SqlString
        Dim m14_groupflg As SqlTypes.SqlInt16
        Dim m14_sumflg As SqlTypes.SqlInt16
        Dim m14_updateflg As SqlTypes.SqlInt16
        Dim m14_m19_commendflg As SqlTypes.SqlInt16
        Dim m22_m14_code As SqlTypes.SqlInt16
        Dim m22_sum As SqlTypes.SqlInt32
        Dim i As Integer
        Dim iMax As Integer = 100
        ' Every slot is first shown as unregistered (flg -1, valid 1), so codes missing from the
        ' table do not keep old text. The value 100 equals 2 pages × 50 rows.
        For i = 0 To iMax - 1
            GroupLblSet(i, "", 0, 0, 0, 0, -1, 1)
        Next i

        'DB接続

        myConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        myConnection.Open()

        mySQL = "SELECT m14_code,m14_name,m14_groupflg,m14_sumflg,m14_updateflg,m14_m19_commendflg " & _
               "FROM m14_authuser " & _
               "ORDER BY m14_code"
        myCommand = New SqlCommand(mySQL, myConnection)
        myReader = myCommand.ExecuteReader()

        While myReader.Read() = True
            m14_code = myReader.GetSqlInt16(0)
            m14_name = myReader.GetSqlString(1)
            m14_groupflg = myReader.GetSqlInt16(2)
            m14_sumflg = myReader.GetSqlInt16(3)
            m14_updateflg = myReader.GetSqlInt16(4)
            m14_m19_commendflg = myReader.GetSqlInt16(5)
            ' Each stored group is passed as registered (flg 1) with valid 0. So every row read
            ' here gets the code label's colour and LabelVd text "0".
            GroupLblSet(m14_code.Value, m14_name.Value, m14_groupflg.Value, m14_sumflg.Value, m14_updateflg.Value, m14_m19_commendflg.Value, 1, 0)
        End While

        myReader.Close()
        myCommand.Dispose()

        'C1 保護者に登録されている有効生徒数
        mySQL = "SELECT m22_m14_code,COUNT(m22_m14_code) " & _
                "FROM m22_user " & _
                "WHERE m22_validflg=0 AND m22_graduationflg=0 " & _
                "GROUP BY m22_m14_code"
        myCommand = New SqlCommand(mySQL, myConnection)
        myReader = myCommand.ExecuteReader()
        While myReader.Read() = True
            m22_m14_code = myReader.GetSqlInt16(0)
            ' Negative codes are skipped here. A code of 100 or more is dropped by the range test
            ' in GroupLblSetC1.
            If m22_m14_code.Value >= 0 Then
                m22_sum = myReader.GetSqlInt32(1)
                GroupLblSetC1(myReader.GetSqlInt16(0).Value, m22_sum.Value)
            End If
        End While
        myReader.Close()
        myCommand.Dispose()

        'C2 保護者に登録されている在籍＋無効生徒数
        mySQL = "SELECT m22_m14_code,COUNT(m22_m14_code) " & _
                "FROM m22_user " & _
                "WHERE NOT( m22_validflg=0 AND m22_graduationflg=0 ) " & _
                "GROUP BY m22_m14_code"
        ' Counts the complement of the C1 filter: any user whose valid flag or graduation flag is
        ' not zero, grouped by code.
        myCommand = New SqlCommand(mySQL, myConnection)
        myReader = myCommand.ExecuteReader()
        While myReader.Read() = True
            m22_m14_code = myReader.GetSqlInt16(0)
            If m22_m14_code.Value >= 0 Then
                m22_sum = myReader.GetSqlInt32(1)
                GroupLblSetC2(myReader.GetSqlInt16(0).Value, m22_sum.Value)
            End If
        End While
        myReader.Close()
        myCommand.Dispose()

        'クローズ
        myConnection.Close()
        Finally
            ' Releases the reader, command and connection even when a query throws. On the normal
            ' path they were already closed above.
            If myReader IsNot Nothing Then myReader.Close()
            If myCommand IsNot Nothing Then myCommand.Dispose()
            myConnection.Dispose()
        End Try

    End Sub
    Private Function TabPageTextMk(ByVal n As Integer) As String
        Dim ss As String
        Dim st As Integer
        Dim ed As Integer
        ss = ""
        ' Builds the tab caption from the code range. Page 1 gives "  0 -  49" and page 2 gives
        ' " 50 -  99". Numbers under 100 are padded to three characters.
        st = (n - 1) * TabPageInNN
        ed = st + (TabPageInNN - 1)
        ' Codes of 100 or more get no padding.
        If st < 100 Then
            ss &= " "
            If st < 10 Then
                ss &= " "
            End If
        End If
        ss = ss & st.ToString & " - "
        If ed < 100 Then
            ss &= " "
            If ed < 10 Then
                ss &= " "
            End If
        End If
        ss &= ed.ToString
        TabPageTextMk = ss
    End Function
    ''' <summary>
    ''' Builds the row panel for page n and returns it through the ByRef argument, which writes it
    ''' into TabPageN_Pnl(n). The panel is as wide as the page minus TabPageWW on each side, and it
    ''' is placed TabPageWW in from the left and TabPageWH down from the top.
    ''' </summary>
    Private Sub New_CreateTabPageWaku(ByVal n As Integer, ByRef TabPageX As TabPage, ByRef TabPageX_Pnl As Sys500_12_Pnl)
        Dim i As Integer

        TabPageX_Pnl = New Sys500_12_Pnl(TabPageX.Width - (TabPageWW + TabPageWW), TabPageInNN)
        TabPageX_Pnl.Location = New Point(TabPageWW, TabPageWH)
        TabPageX.Controls.Add(TabPageX_Pnl)

        For i = 0 To TabPageInNN - 1 ' 49
            ' The code text gets a trailing space. The Tag holds the integer code that GroupLblSet
            ' later copies to the row's other cells. For example, page 2 with i = 0 gives code 50.
            TabPageX_Pnl.LabelCD(i).Text = ((n - 1) * TabPageInNN + i).ToString + " "
            TabPageX_Pnl.LabelCD(i).Tag = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelNm(i).Tag = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelUp(i).Tag = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelC1(i).Tag = (n - 1) * TabPageInNN + i
            TabPageX_Pnl.LabelC2(i).Tag = (n - 1) * TabPageInNN + i
        Next i
        ' The page is resized to the panel plus the gaps on both sides, so its height follows the
        ' 50 rows instead of the designer size.
        TabPageX.Size = New Size(TabPageX_Pnl.Width + TabPageWW + TabPageWW, TabPageX_Pnl.Height + TabPageWH + TabPageWH)
    End Sub
    Private Sub New_CreateTabPage()
        Dim awp As Integer 'All width puls
        Dim ahp As Integer 'All Height puls
        Dim n As Integer 'ページのナンバー

        ' These differences are taken before any page is resized, so they hold the space the tab
        ' control needs beyond its page. They are used at the end to fit the control around the
        ' resized TabPage1.
        awp = TabControl1.Width - TabPage1.Width
        ahp = TabControl1.Height - TabPage1.Height


        n = 1
        TabPageN(n) = TabPage1
        TabPageN(n).Text = TabPageTextMk(n)

        New_CreateTabPageWaku(1, TabPageN(n), TabPageN_Pnl(n))

        ' Each added page copies TabPage1's position and size before its own panel resizes it.
        For n = 2 To TabPageNN
            TabPageN(n) = New TabPage
            TabPageN(n).Location = TabPage1.Location
            TabPageN(n).Size = TabPage1.Size
            TabPageN(n).Name = "TabPage" + n.ToString
            TabPageN(n).Text = TabPageTextMk(n)
            TabPageN(n).Location = TabPage1.Location
            TabControl1.Controls.Add(TabPageN(n))
            New_CreateTabPageWaku(n, TabPageN(n), TabPageN_Pnl(n))
        Next n

        ' TabPage1 now has its panel-driven size, so the control grows by the same amount.
        TabControl1.Size = New Size(TabPage1.Width + awp, TabPage1.Height + ahp)


        ' Data is read only after every page has its panel, because GroupLblSet indexes
        ' TabPageN_Pnl directly.
        ReadData_m14_authuser()

        TabControl1.Visible = True
        Me.Cursor = System.Windows.Forms.Cursors.Default


    End Sub

#End Region

    ''' <summary>
    ''' Closing the screen disposes the whole control.
    ''' </summary>
    Private Sub Sys512Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys512Menu08.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' F12 disposes the control just as the close menu item does. It returns True so the key counts
    ''' as handled, and every other key goes to the base handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    ''' <summary>
    ''' Opens the named help page through the shared help window helper.
    ''' </summary>
    Private Sub bt_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Help.Click
        JboxV5R2_Help.HelpWinOpen("m5_sikyu_t02.html")
    End Sub
End Class
