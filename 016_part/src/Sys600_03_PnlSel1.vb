' A popup form edits one m37_present row, chosen through caller-owned labels that hold the code,
' the name, two counts and a valid flag. The constructor stores those labels, and Init1 reads them
' to choose between a registration layout and an edit layout. In the edit layout, the delete
' button and the valid choice are hidden when either count is nonzero. Button1 deletes the row,
' Button2 inserts the row if it is missing and then updates its name and valid flag, and Button3
' just closes. Both writing handlers copy the outcome back into the caller's labels before
' closing, so the caller sees the change without rereading the database.
Imports System.Data.SqlClient

Public Class Sys600_03_PnlSel1

  Dim LbCd As Label
  Dim LbNm As Label
  ''' <summary>
  ''' LbC1 and LbC2 hold counts as text, and any value other than "0" blocks deletion.
  ''' </summary>
  Dim LbC1, LbC2 As Label         '削除処理可否制御用   ADD.110214
  ''' <summary>
  ''' LbVd.Text carries the valid flag, and LbVd.Tag tells Init1 whether the code already has a row;
  ''' a negative Tag means unregistered.
  ''' </summary>
  Dim LbVd As Label         '削除処理可否制御用   ADD.110214
  Dim NonDataBackColor As Color

  '''-- 初期処理 --
  Public Sub New(ByRef Lcd As Label, ByRef Lnm As Label, _
                 ByRef Lc1 As Label, ByRef Lc2 As Label, _
                 ByVal Vld As Label, ByVal Bc As Color)
    '
    ' この呼び出しは、Windows フォーム デザイナで必要です。
    '
    InitializeComponent()
    '
    LbCd = Lcd
    LbNm = Lnm
    LbC1 = Lc1     'ADD.110214
    LbC2 = Lc2     'ADD.110214
    LbVd = Vld     'ADD.110214
    NonDataBackColor = Bc  'DBの値がないときの背景色

    Init1()

  End Sub

  '-- 選択プルダウン初期設定 --
  Private Sub Init1()

    ' A Tag of zero or more selects the edit layout; a negative Tag, such as the one Button1 sets
    ' after deleting, selects the registration layout.
    If CInt(LbVd.Tag) >= 0 Then

      ' Blank counts, such as those Button1 leaves after a delete, are read as zero so the
      ' comparisons below behave.
      If LbC1.Text.Length = 0 Then LbC1.Text = "0"
      If LbC2.Text.Length = 0 Then LbC2.Text = "0"

      '- 所蔵なし -
      If LbC1.Text <> "0" Then

        'コマンドボタン制御
        Button1.Visible = False  '削除
        Button2.Visible = True
        Button3.Visible = True
        '選択中のコード、名称の表示
        d_m37_code.Text = LbCd.Text
        i_m37_name.Text = LbNm.Text

        'ヘルプメッセージ表示＆枠の表示
        l_help1.Text = "蔵書が存在するので削除できません。"
        pnl_help.Visible = True

        ' With holdings the valid buttons are hidden, so the stored valid flag is kept as it is
        ' and cannot be changed from here.
        If LbVd.Text = "0" Then
          rb_valid0.Checked = True
        Else
          rb_valid1.Checked = True
        End If
        rb_valid0.Visible = False
        rb_valid1.Visible = False

      Else

        '- 除籍なし -
        If LbC2.Text <> "0" Then

          'コマンドボタン制御
          Button1.Visible = False
          Button2.Visible = True
          Button3.Visible = True
          '選択中のコード、名称の表示
          d_m37_code.Text = LbCd.Text
          i_m37_name.Text = LbNm.Text
          'ヘルプメッセージ表示＆枠の表示
          l_help1.Text = "除籍書が存在するので削除できません。"
          pnl_help.Visible = True

          rb_valid0.Checked = True
          If LbVd.Text = "0" Then
             rb_valid0.Checked = True
          Else
             rb_valid1.Checked = True
          End If

          'コマンドボタン制御
          rb_valid0.Visible = False
          rb_valid1.Visible = False
        Else

          'コマンドボタン制御
          Button1.Visible = True
          Button2.Visible = True
          Button3.Visible = True
          '選択中のコード、名称の表示
          d_m37_code.Text = LbCd.Text
          i_m37_name.Text = LbNm.Text
          If LbVd.Text = "0" Then
             rb_valid0.Checked = True
          Else
             rb_valid1.Checked = True
          End If

          'コマンドボタン制御
          rb_valid0.Visible = True
          rb_valid1.Visible = True
          'ヘルプメッセージ非表示＆枠の非表示
          pnl_help.Visible = False

        End If
      End If
    Else

      pnl_help.Visible = False
      ' The registration layout relabels Button2 and starts with an empty name and the valid0
      ' choice.
      Button2.Text = "登録"
      Button2.Visible = True
      Button3.Visible = True
      d_m37_code.Text = LbCd.Text
      i_m37_name.Text = ""
      rb_valid0.Checked = True
      rb_valid0.Visible = True
      rb_valid1.Visible = True

    End If
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    '削除処理
    LbNm.Text = "未登録"
    LbNm.BackColor = NonDataBackColor
    LbC1.Text = ""    'ADD.110214
    LbC2.Text = ""    'ADD.110214

    Dim msc1 As SqlCommand
    Dim SqlCmd1 As String
    Dim SqlCn1 As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
    Try
      SqlCn1.Open()

      ' The subquery makes the delete conditional: the row is removed only when no m30_collection
      ' row with m30_valid=0 refers to this code, and otherwise zero rows are affected.
      SqlCmd1 = "DELETE FROM m37_present WHERE m37_code=@code AND 0=(SELECT COUNT(*) FROM m30_collection WHERE m30_valid=0 AND  m30_m37_code=@code )"
      msc1 = New SqlCommand(SqlCmd1, SqlCn1)
      msc1.Parameters.AddWithValue("@code", LbCd.Text)

      msc1.ExecuteNonQuery()
      msc1.Dispose()

      ' This marks the entry as unregistered, so the next Init1 on these labels takes the
      ' registration branch.
      LbVd.Tag = -1

    Finally
      SqlCn1.Close()
      SqlCn1.Dispose()
    End Try
    
      ' Close is reached only when no exception escapes the Try; the Finally closes the connection
      ' either way.
      Close()

  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

    '登録したとき、または選択プルダウンで選んだとき....

    Dim msc As SqlCommand
    Dim msd As SqlDataReader
    Dim SqlCmd As String

    Dim nRecCount As Integer
    Dim SqlCn As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
    Try
      SqlCn.Open()

      '名称のチェック
      Dim LbNmBuff1 As String
      ' An empty name only warns and is still saved, while a name over 20 characters is cut; for
      ' example, a 25-character name keeps its first 20.
      LbNmBuff1 = CvIMEv1.StrToZenkaku(i_m37_name.Text)
      If LbNmBuff1.Length < 1 Then
        MsgBox("名称の空欄はなるべくお避け下さい。", MsgBoxStyle.OkOnly, "寄贈者設定")
      End If
      If LbNmBuff1.Length > 20 Then
        MsgBox("名称は最大２０文字までです。" & vbCrLf & _
               "２０文字を超える部分はカットされます。", MsgBoxStyle.OkOnly, "寄贈者設定")
        LbNmBuff1 = LbNmBuff1.Substring(0, 20)
        i_m37_name.Text = LbNmBuff1
      End If

      '次のレコードを予約
      SqlCmd = "SELECT COUNT(*) FROM m37_present " & _
               "WHERE m37_code = @code"
      msc = New SqlCommand(SqlCmd, SqlCn)
      msc.Parameters.AddWithValue("@code", LbCd.Text)
      msd = msc.ExecuteReader()
        msd.Read()
        nRecCount = msd.GetSqlInt32(0).Value
        msd.Close()
      msc.Dispose()

      If nRecCount < 1 Then

        '新規レコードを追加
        SqlCmd = "INSERT INTO m37_present (m37_code,m37_name)" & _
                 "VALUES(@code,'')"
        msc = New SqlCommand(SqlCmd, SqlCn)
        msc.Parameters.AddWithValue("@code", LbCd.Text)
        msc.ExecuteNonQuery()
        msc.Dispose()

      End If

      Dim vld As String

      ' vld can only be "0" or "1", and it is the only value spliced into the SQL text rather than
      ' passed as a parameter.
      If rb_valid0.Checked = True Then
        vld = "0"
      Else
        vld = "1"
      End If

      ' Each save increments m37_syncflg along with writing the name and valid flag.
      SqlCmd = "UPDATE m37_present " & _
          "SET m37_syncflg=m37_syncflg+1,m37_name=@name," & _
          "m37_valid=" + vld + " " & _
          "WHERE m37_code = @code"
      msc = New SqlCommand(SqlCmd, SqlCn)
      msc.Parameters.AddWithValue("@name", LbNmBuff1)
      msc.Parameters.AddWithValue("@code", LbCd.Text)

      msc.ExecuteNonQuery()
      msc.Dispose()

      ' LbVd.Tag takes LbCd.Tag, and Init1 later reads it through CInt to choose the layout.
      LbNm.Tag = LbCd.Tag
      LbNm.Text = LbNmBuff1
      LbVd.Text = vld
      LbVd.Tag = LbCd.Tag    'ADD.110214

      ' Valid entries take the code label's back color, and invalid ones take the same no-data
      ' color used for unregistered entries.
      If rb_valid0.Checked = True Then
        LbNm.BackColor = LbCd.BackColor
      Else
        LbNm.BackColor = NonDataBackColor
      End If

    Finally
      SqlCn.Close()
      SqlCn.Dispose()
    End Try

      Close()

  End Sub

  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

    '戻るコマンドの処理
      Close()

  End Sub

End Class
