' A dialog that edits one row of m05_location for a caller who owns a set of labels holding its
' code, name, two counts and valid flag. The constructor keeps those labels and calls Init1, which
' picks the buttons and controls to show from the flag label's Tag and the counts. Button2 inserts
' the row if it is missing and then saves the name and valid flag. Button1 deletes the row. Both
' buttons write the result back into the caller's labels and close the form.
Option Strict Off
Option Explicit On
Partial Class Sys600_04_PnlSel1

    ''' <summary>
    ''' The caller's labels. The dialog reads its starting values from them and writes results back,
    ''' so the caller's display changes without a reload.
    ''' </summary>
    Private LbCd, LbNm, LbC1, LbC2, LbVd As Label
    Dim NonDataBackColor As Color

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByRef Lcd As Label, ByRef Lnm As Label, ByRef Lc1 As Label, ByRef Lc2 As Label, ByVal Vld As Label, ByVal Bc As Color)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The labels must be stored before Init1 runs, because Init1 reads their Text and Tag.
        LbCd = Lcd : LbNm = Lnm : LbC1 = Lc1 : LbC2 = Lc2 : LbVd = Vld : NonDataBackColor = Bc
        Init1()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The caller's labels are reset to the unregistered state before the delete runs.
        LbNm.Text = "未登録" : LbNm.BackColor = NonDataBackColor : LbC1.Text = "" : LbC2.Text = "" '未登録
        Using SQLcon As New SqlClient.SqlConnection(DB_Sql_Cons)
        SQLcon.Open()

        Dim strSQL As String
        ' 2:在庫取引あり
        strSQL = "DELETE FROM m05_location WHERE m05_code=@code AND 0=(SELECT COUNT(*) FROM m30_collection WHERE m30_valid=0 AND  m30_m05_code=@code )"
        Dim cmd As New SqlClient.SqlCommand(strSQL, SQLcon) : cmd.Parameters.AddWithValue("@code", LbCd.Text) : cmd.ExecuteNonQuery() : cmd.Dispose()
        ''** 2011/06/09 ValueMemberの変更（点滅処理の副作用により）後の所蔵視点切替に必要
        LbVd.Tag = -1

        SQLcon.Close() : SQLcon.Dispose() : Close() '画面を閉じる（ｻｲｽﾞ変更）
        End Using
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Using SQLcon As New SqlClient.SqlConnection(DB_Sql_Cons)
        SQLcon.Open()
        Dim cmd As SqlClient.SqlCommand, DR As SqlClient.SqlDataReader, strSQL As String
        ' The full-width form goes to the caller's label and to the database.
        Dim wSTR As String = CvIMEv1.StrToZenkaku(i_m05_name.Text)
        ' An empty name only brings up a warning; the save still goes ahead.
        If i_m05_name.Text.Length < 1 Then
            MsgBox("名称の空欄はなるべくお避け下さい。")
        End If
        ''*** 2012/03/14 Ver5011
        If i_m05_name.Text.Length > 40 Then
            MsgBox("名称は最大４０文字までです。" & vbCrLf & "４０文字を超える部分はカットされます。")
            ' Keeps the first 40 characters, so a 45-character name loses its last 5.
            i_m05_name.Text = i_m05_name.Text.Substring(0, 40)
            ' The conversion is run again so the stored and displayed name matches the cut text.
            wSTR = CvIMEv1.StrToZenkaku(i_m05_name.Text)
        End If
        '((未登録の場合)) ｺｰﾄﾞ登録
        Dim wCNT As Integer
        strSQL = "SELECT COUNT(*) FROM m05_location WHERE m05_code = @code"
        cmd = New SqlClient.SqlCommand(strSQL, SQLcon) : cmd.Parameters.AddWithValue("@code", LbCd.Text)
        DR = cmd.ExecuteReader()
        Try
            ' COUNT(*) always returns exactly one row, so a single Read is enough.
            DR.Read() : wCNT = DR.GetSqlInt32(0).Value
        Finally
            DR.Close() : cmd.Dispose()
        End Try
        ' A missing code first gets a row with an empty name, so the UPDATE below always has a row
        ' to change.
        If wCNT < 1 Then
            strSQL = "INSERT INTO m05_location (m05_code,m05_name)" & _
                     "VALUES(@code,'')"
            cmd = New SqlClient.SqlCommand(strSQL, SQLcon) : cmd.Parameters.AddWithValue("@code", LbCd.Text) : cmd.ExecuteNonQuery() : cmd.Dispose()
        End If

        Dim w_m05_valid As String '※String
        ' Only "0" or "1" can result here, which is why the value can be joined straight into the
        ' SQL text.
        If rb_valid0.Checked = True Then : w_m05_valid = "0" : Else : w_m05_valid = "1" : End If '有効or無効

        ' m05_syncflg goes up by one on every save.
        strSQL = "UPDATE m05_location SET m05_syncflg=m05_syncflg+1,m05_name=@name" & _
                 ",m05_valid=" & w_m05_valid & _
                 " WHERE m05_code = @code"
        cmd = New SqlClient.SqlCommand(strSQL, SQLcon)
        cmd.Parameters.AddWithValue("@name", wSTR) : cmd.Parameters.AddWithValue("@code", LbCd.Text)
        cmd.ExecuteNonQuery() : cmd.Dispose()
        ' The flag label's Tag takes the code label's Tag, which Init1 reads as a sign that the
        ' row is registered.
        LbNm.Tag = LbCd.Tag : LbNm.Text = wSTR : LbVd.Text = w_m05_valid : LbVd.Tag = LbCd.Tag
        ' A valid row is shown in the code label's colour; an invalid one uses the colour passed
        ' to the constructor.
        If rb_valid0.Checked = True Then '有効
            LbNm.BackColor = LbCd.BackColor : LbC1.BackColor = LbCd.BackColor : LbC2.BackColor = LbCd.BackColor
        Else
            LbNm.BackColor = NonDataBackColor : LbC1.BackColor = NonDataBackColor : LbC2.BackColor = NonDataBackColor
        End If
        SQLcon.Close() : SQLcon.Dispose() : Close() '画面を閉じる
        End Using
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Close() '画面を閉じる
    End Sub

    Private Sub Init1()
        ' A negative Tag, as set by Button1, means the code is not registered.
        If CInt(LbVd.Tag) >= 0 Then '有効取引あり
            ' Blank counts become "0" so the comparisons below see a number.
            If LbC1.Text.Length = 0 Then LbC1.Text = "0"
            If LbC2.Text.Length = 0 Then LbC2.Text = "0"
            ' When the first count is non-zero, deletion is hidden and the help panel says why.
            If LbC1.Text <> "0" Then '蔵書存在時
                Button1.Visible = False : Button2.Visible = True : Button3.Visible = True
                d_m05_code.Text = LbCd.Text : i_m05_name.Text = LbNm.Text

                l_help1.Text = "蔵書が存在するので削除できません。" : pnl_help.Visible = True
                ' With books present, the stored flag is kept and hidden, so saving cannot change it.
                If LbVd.Text = "0" Then : rb_valid0.Checked = True : Else : rb_valid1.Checked = True : End If
                rb_valid0.Visible = False : rb_valid1.Visible = False
            ElseIf LbC2.Text <> "0" Then '除籍書のみ存在時
                Button1.Visible = False : Button2.Visible = True : Button3.Visible = True
                d_m05_code.Text = LbCd.Text : i_m05_name.Text = LbNm.Text

                l_help1.Text = "除籍書が存在するので削除できません。" : pnl_help.Visible = True
                rb_valid0.Checked = True
                If LbVd.Text = "0" Then : rb_valid0.Checked = True : Else : rb_valid1.Checked = True : End If
                rb_valid0.Visible = False : rb_valid1.Visible = False

            Else '蔵書取引なしの場合
                ' With both counts at "0", delete is offered and the flag can be edited.
                Button1.Visible = True : Button2.Visible = True : Button3.Visible = True
                d_m05_code.Text = LbCd.Text : i_m05_name.Text = LbNm.Text
                If LbVd.Text = "0" Then : rb_valid0.Checked = True : Else : rb_valid1.Checked = True : End If
                rb_valid0.Visible = True : rb_valid1.Visible = True
                pnl_help.Visible = False '警告非表示
            End If
        Else '未登録 0:非表示 
            ' An unregistered code starts with an empty name and the valid option selected.
            pnl_help.Visible = False : Button2.Text = "登録" : Button2.Visible = True : Button3.Visible = True
            d_m05_code.Text = LbCd.Text : i_m05_name.Text = ""
            rb_valid0.Checked = True : rb_valid0.Visible = True : rb_valid1.Visible = True
        End If
    End Sub

End Class
