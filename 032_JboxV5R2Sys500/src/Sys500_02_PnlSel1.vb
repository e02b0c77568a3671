Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO

''' <summary>
''' クラス名称の登録・修正・削除（Sys500_02 の一覧から開く）
''' </summary>
Public Class Sys500_02_PnlSel1
    ''' <summary>
    ''' These are labels of the row picked in the caller's list. LbCd.Tag holds the class code as an
    ''' integer. LbVd.Tag is 0 or more for a registered class and -1 otherwise. LbC1 and LbC2 hold
    ''' counts as text.
    ''' </summary>
    Dim LbCd, LbNm, LbC1, LbC2, LbVd As Label
    Dim NonDataBackColor As Color

    Private Sub Init1()
        ' A Tag of 0 or more marks a registered class; Button1 sets -1 after a delete.
        If CInt(LbVd.Tag) >= 0 Then
            ' Empty counts become "0" so the "<> 0" tests below treat them as zero rather than as
            ' a nonzero value.
            If LbC1.Text.Length = 0 Then LbC1.Text = "0"
            If LbC2.Text.Length = 0 Then LbC2.Text = "0"
            Button2.Visible = True
            Button3.Visible = True
            d_m02_code.Text = LbCd.Text
            i_m02_name.Text = LbNm.Text
            ' "0" in LbVd.Text means valid and anything else invalid, the same values Button2
            ' writes from st_valid.
            If LbVd.Text = "0" Then
                rb_valid0.Checked = True
            Else
                rb_valid1.Checked = True
            End If
            ' Delete is offered only when both counts are "0". The enrolled count is tested first,
            ' so it decides the help text when both are nonzero.
            If LbC1.Text <> "0" Then
                '在籍者があるので　削除不可（無効は指定できる）
                Button1.Visible = False
                l_help1.Text = "在籍者が存在するので削除できません。無効を指定してください。"
                pnl_help.Visible = True
            ElseIf LbC2.Text <> "0" Then
                '無効データが残っているので　削除不可
                Button1.Visible = False
                l_help1.Text = "無効データが残っているので削除できません。無効を指定してください。"
                pnl_help.Visible = True
            Else
                Button1.Visible = True
                pnl_help.Visible = False
            End If
        Else
            '対象がない　登録のみ
            pnl_help.Visible = False
            Button2.Text = "登録"
            Button2.Visible = True
            Button3.Visible = True
            d_m02_code.Text = LbCd.Text
            i_m02_name.Text = ""
            rb_valid0.Checked = True
        End If
    End Sub

    Public Sub New(ByRef Lcd As Label, ByRef Lnm As Label, ByRef Lc1 As Label, ByRef Lc2 As Label, _
                   ByVal Vld As Label, ByVal Bc As Color)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' The caller's labels are kept as references; Button1 and Button2 write results straight
        ' back into them.
        LbCd = Lcd
        ' Init1 runs last because it reads these fields.
        LbNm = Lnm
        LbC1 = Lc1
        LbC2 = Lc2
        LbVd = Vld
        NonDataBackColor = Bc
        Init1()
    End Sub

    ''' <summary>
    ''' This constructor leaves the label fields unset and does not call Init1.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    '削除
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim cn As SqlConnection = New SqlConnection(DB_Sql_Cons)
        Dim cm As SqlCommand
        Dim sql As String
        Dim n As Integer

        cn.Open()
        ' The row goes only while no m22_user row (valid or not) is in the class.
        sql = "DELETE FROM m02_class" & _
              " WHERE m02_code=@code" & _
              " AND 0=(SELECT COUNT(*) FROM m22_user WHERE m22_m02_code=@code)"
        cm = New SqlCommand(sql, cn)
        ' The key comes from LbCd.Tag, not from the displayed LbCd.Text.
        cm.Parameters.AddWithValue("@code", CInt(LbCd.Tag))
        n = cm.ExecuteNonQuery()
        cm.Dispose()
        cn.Close()
        cn.Dispose()

        ' ExecuteNonQuery gives 0 both when the subquery finds users and when no m02_class row has
        ' that code; either way the row labels stay as they were.
        If n < 1 Then
            MsgBox("在籍者が存在するので削除できません。")
            Exit Sub
        End If

        ' The row is reset to the unregistered look. LbVd.Tag = -1 and Text "1" make the next
        ' Init1 on this row take the register-only branch.
        LbNm.Text = "未登録"
        LbNm.BackColor = NonDataBackColor
        LbC1.BackColor = NonDataBackColor
        LbC2.BackColor = NonDataBackColor
        LbC1.Text = ""
        LbC2.Text = ""
        LbVd.Text = "1"
        LbVd.Tag = -1

        Me.Close()
    End Sub

    '登録・修正
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim cn As SqlConnection = New SqlConnection(DB_Sql_Cons)
        Dim cm As SqlCommand
        Dim sql As String
        Dim cnt As Integer
        Dim Str_m02_name As String
        Dim st_valid As Integer

        ' The name is converted to full width before the length checks, so the 40-character limit
        ' counts converted characters.
        Str_m02_name = CvIMEv1.StrToZenkaku(i_m02_name.Text)
        ' An empty name only draws a warning; the save still goes ahead with an empty name.
        If Str_m02_name.Length < 1 Then
            MsgBox("名称の空欄はなるべくお避け下さい。")
        End If
        ' For example, a 45-character name keeps its first 40 characters, and the box shows the
        ' cut text too.
        If Str_m02_name.Length > 40 Then
            MsgBox("名称は最大４０文字までです。" & vbNewLine & _
                   "４０文字を超える部分はカットされます。")
            Str_m02_name = Str_m02_name.Substring(0, 40)
            i_m02_name.Text = Str_m02_name
        End If
        If rb_valid0.Checked = True Then
            st_valid = 0 '有効
        Else
            st_valid = 1 '無効
        End If

        cn.Open()
        ' The count decides between INSERT and UPDATE, since the panel also opens for codes with
        ' no row yet (Tag -1).
        sql = "SELECT COUNT(*) FROM m02_class WHERE m02_code=@code"
        cm = New SqlCommand(sql, cn)
        cm.Parameters.AddWithValue("@code", CInt(LbCd.Tag))
        cnt = CInt(cm.ExecuteScalar())
        cm.Dispose()

        If cnt < 1 Then
            sql = "INSERT INTO m02_class (m02_code,m02_name,m02_valid) VALUES(@code,@name,@valid)"
        Else
            ' Only an update stamps m02_updtime and increments m02_syncflg; the insert sets just
            ' code, name and valid.
            sql = "UPDATE m02_class SET m02_name=@name,m02_valid=@valid,m02_updtime=GETDATE(),m02_syncflg=m02_syncflg+1 WHERE m02_code=@code"
        End If
        cm = New SqlCommand(sql, cn)
        cm.Parameters.AddWithValue("@code", CInt(LbCd.Tag))
        cm.Parameters.AddWithValue("@name", Str_m02_name)
        cm.Parameters.AddWithValue("@valid", st_valid)
        cm.ExecuteNonQuery()
        cm.Dispose()
        cn.Close()
        cn.Dispose()

        '選択行、表示更新
        LbNm.Tag = LbCd.Tag
        ' LbVd.Tag takes the code so that reopening this row treats the class as registered.
        LbNm.Text = Str_m02_name
        LbVd.Text = st_valid.ToString()
        LbVd.Tag = LbCd.Tag
        ' A newly inserted class has no members, so both counts start at "0". An update keeps the
        ' counts shown.
        If cnt < 1 Then
            LbC1.Text = "0"
            LbC2.Text = "0"
        End If
        ' Valid rows take the code label's colour; invalid rows get NonDataBackColor, the same
        ' colour as unregistered rows.
        If st_valid = 0 Then
            LbNm.BackColor = LbCd.BackColor
            LbC1.BackColor = LbCd.BackColor
            LbC2.BackColor = LbCd.BackColor
        Else
            LbNm.BackColor = NonDataBackColor
            LbC1.BackColor = NonDataBackColor
            LbC2.BackColor = NonDataBackColor
        End If

        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

End Class
