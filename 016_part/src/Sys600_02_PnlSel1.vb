' A dialog that edits one m04_receive record. The caller passes in its own code, name, count and
' validity labels, so the dialog both reads its starting state from them and writes its results
' back into them. The constructor stores those labels and calls Init1, which picks the visible
' buttons, the help text and the validity options from the validity label's Tag and the two
' counts. Button1 deletes the row, Button2 inserts the row if it is missing and then updates its
' name and validity, and Button3 closes the dialog with no other effect.
Option Strict On

Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO

Public Class Sys600_02_PnlSel1
    ''' <summary>
    ''' These labels belong to the calling form, so changes written here are what the caller sees
    ''' after the dialog closes. LbVd.Text holds "0" for valid and "1" for invalid, and LbVd.Tag is
    ''' -1 once a delete has run.
    ''' </summary>
    Dim LbCd, LbNm, LbC1, LbC2, LbVd As Label
    Dim NonDataBackColor As Color
    Private Sub Init1()
        l_help2.Text = ""
        If CInt(LbVd.Tag) >= 0 Then
            '対象があるので　削除　修正
            If LbC1.Text.Length = 0 Then LbC1.Text = "0"
            If LbC2.Text.Length = 0 Then LbC2.Text = "0"
            ' LbC1 is tested before LbC2, so when both counts are nonzero, the LbC1 message is the
            ' one shown.
            If LbC1.Text <> "0" Then
                '本数があるので　削除不可
                Button1.Visible = False
                Button2.Visible = True
                Button3.Visible = True
                d_m04_code.Text = LbCd.Text
                i_m04_name.Text = LbNm.Text
                l_help1.Text = "蔵書が存在するので削除できません。"
                l_help2.Text = "蔵書が存在するので無効化できません。"
                pnl_help.Visible = True
                ' Validity keeps the stored flag and is hidden, so saving with books present
                ' cannot change m04_valid.
                If LbVd.Text = "0" Then
                    rb_valid0.Checked = True
                Else
                    rb_valid1.Checked = True
                End If
                rb_valid0.Visible = False
                rb_valid1.Visible = False
            Else
                '除籍済み書籍があれば 削除不可
                If LbC2.Text <> "0" Then
                    '本数があるので　削除不可
                    Button1.Visible = False
                    Button2.Visible = True
                    Button3.Visible = True
                    d_m04_code.Text = LbCd.Text
                    i_m04_name.Text = LbNm.Text
                    l_help1.Text = "除籍書が存在するので削除できません。"
                    l_help2.Text = "蔵書が存在するので無効化できません。"
                    pnl_help.Visible = True
                    rb_valid0.Checked = True
                    If LbVd.Text = "0" Then
                        rb_valid0.Checked = True
                    Else
                        rb_valid1.Checked = True
                    End If
                    rb_valid0.Visible = False
                    rb_valid1.Visible = False
                Else
                    ' Both counts are "0" here, so delete, save and the validity choice are all
                    ' offered.
                    Button1.Visible = True
                    Button2.Visible = True
                    Button3.Visible = True
                    d_m04_code.Text = LbCd.Text
                    i_m04_name.Text = LbNm.Text
                    If LbVd.Text = "0" Then
                        rb_valid0.Checked = True
                    Else
                        rb_valid1.Checked = True
                    End If
                    rb_valid0.Visible = True
                    rb_valid1.Visible = True
                    pnl_help.Visible = False
                End If
            End If
        Else
            '対象がない　登録のみ
            pnl_help.Visible = False
            ' A new record reuses Button2 under the register caption, with an empty name and
            ' validity preset to valid.
            Button2.Text = "登録"
            Button2.Visible = True
            Button3.Visible = True
            d_m04_code.Text = LbCd.Text
            i_m04_name.Text = ""
            rb_valid0.Checked = True
            rb_valid0.Visible = True
            rb_valid1.Visible = True
        End If
    End Sub
    '
    Public Sub New(ByRef Lcd As Label, ByRef Lnm As Label, ByRef Lc1 As Label, ByRef Lc2 As Label, _
                   ByVal Vld As Label, ByVal Bc As Color)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        LbCd = Lcd
        LbNm = Lnm
        LbC1 = Lc1
        LbC2 = Lc2
        LbVd = Vld
        NonDataBackColor = Bc
        ' Init1 dereferences the stored labels, so it has to run after they are assigned.
        Init1()
    End Sub

    ''' <summary>
    ''' This constructor skips the label assignments and Init1, so the fields stay Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The labels are set to the unregistered state before the DELETE runs, whatever row count
        ' it returns.
        LbNm.Text = "未登録"
        LbNm.BackColor = NonDataBackColor
        LbC1.Text = ""
        LbC2.Text = ""
        Dim cn As SqlConnection = New SqlConnection(DB_Sql_Cons)
        Try
        cn.Open()

        Dim sql As String
        Dim cm As SqlCommand

        ' The row is removed only when no m30_collection row with m30_valid=0 references the code.
        ' Otherwise zero rows are affected and no error is raised.
        sql = "DELETE FROM m04_receive" & _
              " WHERE m04_code=@code" & _
              " AND 0=(SELECT COUNT(*) FROM m30_collection WHERE m30_valid=0 AND " & _
              " m30_m04_code=@code )"

        cm = New SqlCommand(sql, cn)
        cm.Parameters.AddWithValue("@code", LbCd.Text)
        cm.ExecuteNonQuery()
        cm.Dispose()
        ' Tag -1 makes Init1 take its registration-only branch the next time the dialog is built
        ' from these labels.
        LbVd.Tag = -1

        cn.Close()
        Finally
        cn.Dispose()
        End Try

        Me.Close()

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim cn As SqlConnection = New SqlConnection(DB_Sql_Cons)
        Try
        cn.Open()
        Dim cm As SqlCommand
        Dim dr As SqlDataReader
        Dim sql As String


        '修正時にm04_receiveが無ければ追加
        Dim cnt As Integer
        Dim Str_m04_name As String

        ' The name is converted to full-width before the empty check and the 40-character limit,
        ' so both apply to the converted text. An empty name only triggers a warning and is still
        ' saved.
        Str_m04_name = CvIMEv1.StrToZenkaku(i_m04_name.Text)
        If Str_m04_name.Length < 1 Then
            MsgBox("名称の空欄はなるべくお避け下さい。")
        End If
        ' The converted name is cut, and the UPDATE reads the converted name; e.g. 45 characters keep
        ' the first 40.
        If Str_m04_name.Length > 40 Then
            MsgBox("名称は最大４０文字までです。" & vbNewLine & _
                   "４０文字を超える部分はカットされます。")
            Str_m04_name = Str_m04_name.Substring(0, 40)
        End If
        ' Counting first guarantees a row exists, so the UPDATE below always has a row to hit. For
        ' a missing code, a row with an empty name is inserted and then filled in.
        sql = "SELECT COUNT(*) FROM m04_receive WHERE m04_code = @code"
        cm = New SqlCommand(sql, cn)
        cm.Parameters.AddWithValue("@code", LbCd.Text)
        dr = cm.ExecuteReader
        dr.Read()
        cnt = dr.GetSqlInt32(0).Value
        dr.Close()
        cm.Dispose()


        If cnt < 1 Then
            '追加
            sql = "INSERT INTO m04_receive (m04_code,m04_name)" & _
                "VALUES(@code,'')"
            cm = New SqlCommand(sql, cn)
            cm.Parameters.AddWithValue("@code", LbCd.Text)
            cm.ExecuteNonQuery()
            cm.Dispose()
        End If

        '有効か無効か
        Dim st_valid As String
        ' st_valid can only be "0" or "1", and it is concatenated directly into the UPDATE text.
        If rb_valid0.Checked = True Then
            st_valid = "0" '有効
        Else
            st_valid = "1" '無効
        End If

        '---------------------------------------------------------------
        '有効区分カラムを更新
        '---------------------------------------------------------------
        sql = "UPDATE m04_receive SET " & _
         " m04_name=@name" & _
         ",m04_valid=" & st_valid & _
         " WHERE m04_code = @code"

        cm = New SqlCommand(sql, cn)
        cm.Parameters.AddWithValue("@name", Str_m04_name)
        cm.Parameters.AddWithValue("@code", LbCd.Text)
        cm.ExecuteNonQuery()
        cm.Dispose()
        ' The name and validity labels take the code label's Tag, and LbVd.Text takes the saved
        ' flag.
        LbNm.Tag = LbCd.Tag
        LbNm.Text = Str_m04_name
        LbVd.Text = st_valid
        LbVd.Tag = LbCd.Tag

        ' A valid record gets the code label's background, and an invalid one gets the caller's
        ' NonDataBackColor.
        If rb_valid0.Checked = True Then
            LbNm.BackColor = LbCd.BackColor
        Else
            LbNm.BackColor = NonDataBackColor
        End If
        cn.Close()
        Finally
        cn.Dispose()
        End Try

        Me.Close()
    End Sub
    ''' <summary>
    ''' Closes without touching the database or the caller's labels.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

End Class
