' Edits one m14_authuser row in a dialog opened by a caller that passes in its own display labels.
' The constructor stores those labels, and Init1 fills the form from them, choosing edit or new
' mode by LbVd.Tag. The delete button removes the row only when no m22_user row references its
' code, then marks the caller's labels as unregistered. The register button creates the row if it
' is missing, updates the name and four flags, and writes the saved values back into the caller's
' labels. Results reach the caller only through those shared Label objects and their Tag values,
' which the caller reads after the dialog closes.
Imports JboxV5R2_ConfigIO
Imports System.Data.SqlClient

Public Class Sys500_12_PnlSel1
    '   引き渡しデータ
    Dim LbCd As Label
    Dim LbNm As Label
    Dim LbGr As Label
    Dim LbSm As Label
    Dim LbUp As Label
    Dim LbUm As Label
    Dim LbC1 As Label
    Dim LbC2 As Label
    ''' <summary>
    ''' Its Tag selects edit or new mode in Init1; Button1 sets it to -1 and Button2 copies LbCd.Tag
    ''' into it.
    ''' </summary>
    Dim LbVd As Label
    ''' <summary>
    ''' Background given to the caller's labels when the row is deleted.
    ''' </summary>
    Dim NonDataBackColor As Color
    '   初期設定
    Private Sub Init1()
        ' A Tag of 0 or more means an existing record is being edited; a negative Tag means a new
        ' code, for which the name is blanked and default radio buttons are chosen.
        If CInt(LbVd.Tag) >= 0 Then         '   修正
            '   未入退館は登録出来ない
            '   前段で所属参照件数をＣｏｕｎｔ１に表示しているので
            '   エラーにする必要は無し
            If LbC1.Text.Length = 0 Then
                ' Blank counts become "0" so the comparisons against "0" below treat an unknown
                ' count as no references.
                LbC1.Text = "0"
            End If
            If LbC2.Text.Length = 0 Then
                LbC2.Text = "0"
            End If
            '   グループフラグ
            If LbGr.Text <> "個人" Then
                ' Each flag is restored by comparing the caller's label text with the exact
                ' strings Button2_Click writes; any other text, including blank, selects the
                ' second radio button of the pair.
                rb_groupflg1.Checked = True
            Else
                rb_groupflg0.Checked = True
            End If
            '   集計フラグ
            If LbSm.Text <> "する" Then
                rb_sumflg1.Checked = True
            Else
                rb_sumflg0.Checked = True
            End If
            '   更新フラグ
            If LbUp.Text <> "必要" Then
                rb_updflg1.Checked = True
            Else
                rb_updflg0.Checked = True
            End If
            '   表彰ポップアップフラグ
            If LbUm.Text <> "表示" Then
                rb_m19_1.Checked = True
            Else
                rb_m19_0.Checked = True
            End If
            ' Delete is offered only when both reference counts are "0". A nonzero count 1 hides
            ' it with the staff message; otherwise a nonzero count 2 hides it with the reference
            ' message.
            If LbC1.Text <> "0" Then
                '   ----------------------------------------------------------------------------
                '   m02_staffにＩＤが存在するので削除出来ない
                '   ----------------------------------------------------------------------------
                Button1.Visible = False                '   削除
                Button2.Visible = True                 '   登録
                Button3.Visible = True                 '   戻る
                d_m14_code.Text = LbCd.Text
                i_m14_name.Text = LbNm.Text
                l_help1.Text = "在籍者が存在するので削除できません。"
                pnl_help.Visible = True
            Else
                If LbC2.Text <> "0" Then
                    '   ----------------------------------------------------------------------------
                    '   m22_userにＩＤが存在するので削除出来ない
                    '   ----------------------------------------------------------------------------
                    Button1.Visible = False            '   削除
                    Button2.Visible = True             '   登録
                    Button3.Visible = True             '   戻る
                    d_m14_code.Text = LbCd.Text
                    i_m14_name.Text = LbNm.Text
                    l_help1.Text = "参照が存在するので削除できません。"
                    pnl_help.Visible = True
                Else
                    '   ----------------------------------------------------------------------------
                    '   m22_userにＩＤが存在しないので削除出来る
                    '   ----------------------------------------------------------------------------
                    Button1.Visible = True             '   削除
                    Button2.Visible = True             '   登録
                    Button3.Visible = True             '   戻る
                    d_m14_code.Text = LbCd.Text
                    i_m14_name.Text = LbNm.Text
                    pnl_help.Visible = False
                End If
            End If
        Else
            pnl_help.Visible = False                   '   表示
            Button2.Text = "登録"                      '   登録／修正
            Button2.Visible = True                     '   登録
            Button3.Visible = True                     '   戻る
            d_m14_code.Text = LbCd.Text                '   新規コード
            i_m14_name.Text = ""
            '   グループフラグ
            rb_groupflg0.Checked = True
            '   集計フラグ
            rb_sumflg0.Checked = True
            '   表彰ポップアップフラグ
            rb_m19_0.Checked = True
        End If
    End Sub

    '   コンストラクタ
    Public Sub New(ByRef Lcd As Label, ByRef Lnm As Label, ByRef Lgr As Label, ByRef Lsm As Label, ByRef Lup As Label, ByRef Lum As Label, ByRef Lc1 As Label, ByRef Lc2 As Label, ByVal Vld As Label, ByVal Bc As Color)
        '呼び出し元からのデータ引き渡し
        MyBase.New()
        InitializeComponent()
        ' These fields keep references to the caller's Label objects, so later edits here change
        ' what the caller displays; Init1 must run after these assignments because it reads them.
        LbCd = Lcd
        LbNm = Lnm
        LbGr = Lgr
        LbSm = Lsm
        LbUp = Lup
        LbUm = Lum
        LbC1 = Lc1
        LbC2 = Lc2
        LbVd = Vld
        NonDataBackColor = Bc
        Init1()
    End Sub
    ''' <summary>
    ''' Designer constructor: it leaves the label fields unset and does not call Init1.
    ''' </summary>
    Sub New()
        MyBase.New()

        'この呼び出しはデザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Resets the caller's labels to the unregistered look, then deletes the row and closes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '   Labelの表示
        LbNm.Text = "未登録"                       '   新規コード表示
        LbNm.BackColor = NonDataBackColor
        LbC1.Text = ""                             '   参照件数（未入／在籍）表示
        LbC2.Text = ""                             '   参照件数（未入／在籍）表示
        LbNm.BackColor = NonDataBackColor          '   背景色
        LbGr.BackColor = NonDataBackColor          '   背景色
        LbSm.BackColor = NonDataBackColor          '   背景色
        LbC1.BackColor = NonDataBackColor          '   背景色
        LbC2.BackColor = NonDataBackColor          '   背景色
        '   m22_userにＩＤが存在しない時のみ
        Dim cn As New SqlClient.SqlConnection(DB_Sql_Cons)
        Dim cm As SqlClient.SqlCommand
        Dim sqlstr1 As String
        Try
        cn.Open()
        ' The subquery makes the DELETE remove nothing when any m22_user row still points at this
        ' code; for example, one referencing user gives COUNT(*)=1, so the WHERE is false.
        sqlstr1 = "DELETE FROM m14_authuser WHERE m14_code=@code AND 0=(SELECT COUNT(*) FROM m22_user WHERE m22_m14_code=@code )"
        cm = New SqlClient.SqlCommand(sqlstr1, cn)
        cm.Parameters.AddWithValue("@code", LbCd.Text)
        cm.ExecuteNonQuery()
        cm.Dispose()
        ' A value of -1 makes a later Init1 treat this code as new.
        LbVd.Tag = -1                              '   データ更新
        cn.Close()
        Finally
            ' Finally disposes the connection even if Open or the DELETE throws; in that case the
            ' exception propagates and Close() below is skipped.
            cn.Dispose()
        End Try
        Close()
    End Sub

    ''' <summary>
    ''' Saves by inserting the row if it is missing and then updating it, so one UPDATE statement
    ''' serves both new and existing codes.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim cn As New SqlClient.SqlConnection(DB_Sql_Cons)     '   DB接続
        Dim cm As SqlClient.SqlCommand
        Dim dr As SqlDataReader
        Dim sqlstr1 As String
        Dim tmp_cnt As Integer
        Try
        cn.Open()
        Dim m14_groupflg As String                       '   団体区分
        Dim m14_sumflg As String                         '   集計フラグ
        Dim m14_updateflg As String                      '   更新フラグ
        Dim m14_m19_commendflg As String                 '   表彰フラグ
        Dim i_m14_nm As String
        '   名称
        i_m14_nm = CvIMEv1.StrToZenkaku(i_m14_name.Text)
        ' An empty name only triggers a warning; saving continues with the blank name.
        If i_m14_nm.Length < 1 Then
            MsgBox("名称の空欄はなるべくお避け下さい。")
            i_m14_name.Text = ""
        End If
        ' Names over 20 characters are cut; for example, a 25-character name keeps its first 20,
        ' and the text box shows the cut text.
        If i_m14_nm.Length > 20 Then
            MsgBox("名称は最大２０文字までです。" & vbCrLf & "２０文字を超える部分はカットされます。")
            i_m14_nm = i_m14_nm.Substring(0, 20)
            i_m14_name.Text = i_m14_nm
        End If
        sqlstr1 = "SELECT COUNT(*) FROM m14_authuser WHERE m14_code = @code"
        cm = New SqlClient.SqlCommand(sqlstr1, cn)
        cm.Parameters.AddWithValue("@code", LbCd.Text)
        dr = cm.ExecuteReader
        dr.Read()
        tmp_cnt = dr.GetSqlInt32(0).Value
        dr.Close()
        cm.Dispose()

        ' A placeholder row with an empty name is inserted when none exists, so the UPDATE below
        ' has a row to change.
        If tmp_cnt < 1 Then
            sqlstr1 = "INSERT INTO m14_authuser (m14_code,m14_name)VALUES(@code,'')"
            cm = New SqlClient.SqlCommand(sqlstr1, cn)
            cm.Parameters.AddWithValue("@code", LbCd.Text)
            cm.ExecuteNonQuery()
            cm.Dispose()
        End If
        '   団体区分
        If rb_groupflg0.Checked() Then
            ' The first radio button of each pair maps to "0", the second to "1".
            m14_groupflg = "0"
        Else
            m14_groupflg = "1"
        End If
        '   集計フラグ
        If rb_sumflg0.Checked() Then
            m14_sumflg = "0"
        Else
            m14_sumflg = "1"
        End If
        '   更新フラグ
        If rb_updflg0.Checked() Then
            m14_updateflg = "0"
        Else
            m14_updateflg = "1"
        End If
        '   表彰ポップアップフラグ
        If rb_m19_0.Checked() Then
            m14_m19_commendflg = "0"
        Else
            m14_m19_commendflg = "1"
        End If
        '   データ設定
        sqlstr1 = "UPDATE m14_authuser SET  " & _
                                            "m14_name=@name" & _
                                            ",m14_groupflg=" & m14_groupflg & _
                                            ",m14_sumflg=" & m14_sumflg & _
                                            ",m14_updateflg=" & m14_updateflg & _
                                            ",m14_m19_commendflg=" & m14_m19_commendflg & _
                                            " WHERE m14_code = @code"
        ' Flag values are concatenated straight into the SQL and can only be "0" or "1" from the
        ' branches above; the name and code are passed as parameters.
        cm = New SqlClient.SqlCommand(sqlstr1, cn)
        cm.Parameters.AddWithValue("@name", i_m14_nm)
        cm.Parameters.AddWithValue("@code", LbCd.Text)
        cm.ExecuteNonQuery()
        cm.Dispose()
        ' Copying LbCd.Tag into LbVd.Tag tells a later Init1 and the caller that the code now has
        ' data, provided that Tag is 0 or more.
        LbNm.Tag = LbCd.Tag                        '   データ更新／追加
        LbNm.Text = i_m14_nm
        LbVd.Tag = LbCd.Tag                        '   データがある
        If rb_groupflg0.Checked() Then
            ' These are the texts Init1 compares against, so reopening the dialog restores the
            ' same radio choices.
            LbGr.Text = "個人"                         '   制度種別表示
        Else
            LbGr.Text = "団体"                         '   制度種別表示
        End If
        If rb_sumflg0.Checked() Then
            LbSm.Text = "する"                         '   制度種別表示
        Else
            LbSm.Text = "しない"                       '   制度種別表示
        End If
        If rb_updflg0.Checked() Then
            LbUp.Text = "必要"                         '   更新フラグ表示
        Else
            LbUp.Text = "不要"                         '   更新フラグ表示
        End If
        If rb_m19_0.Checked() Then
            LbUm.Text = "表示"                         '   表彰ポップアップフラグ表示
        Else
            LbUm.Text = "非表示"                       '   表彰ポップアップフラグ表示
        End If

        ' Restores the data colour taken from the code label, undoing the NonDataBackColor set on
        ' delete.
        LbNm.BackColor = LbCd.BackColor            '   背景色
        LbGr.BackColor = LbCd.BackColor            '   背景色
        LbSm.BackColor = LbCd.BackColor            '   背景色
        LbUp.BackColor = LbCd.BackColor            '   背景色
        LbC1.BackColor = LbCd.BackColor            '   背景色
        LbC2.BackColor = LbCd.BackColor            '   背景色
        cn.Close()
        Finally
            cn.Dispose()
        End Try
        Close()
    End Sub

    ''' <summary>
    ''' Closes without touching the database or the caller's labels.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '   戻り
        Close()
    End Sub
End Class
