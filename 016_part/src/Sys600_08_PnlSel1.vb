' Edits one disposal-reason row of table m06_cause through a dialog tied to labels owned by the
' caller. The constructor stores those labels, and Init1 reads them to choose which buttons and
' radio buttons to show. Button1 deletes the row, Button2 inserts it if absent and then updates
' its name and valid flag, and Button3 only closes. Button1 and Button2 write their outcome back
' into the caller's labels before closing, which is how the caller's screen reflects the change.
' LbVd.Tag acts as the registered marker: zero or more means the row exists, and Button1 sets it
' to -1.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Drawing.Printing


Public Class Sys600_08_PnlSel1

    ''' <summary>
    ''' Text and Tag of these caller labels are read and written directly, so every change here
    ''' shows on the caller's screen.
    ''' </summary>
    Dim LbCd, LbNm, LbC1, LbC2, LbVd As System.Windows.Forms.Label
    ''' <summary>
    ''' Background put on caller labels after a delete or when the row is saved with rb_valid1.
    ''' </summary>
    Dim NonDataBackColor As Color
    ''' <summary>
    ''' Reads the label fields, so it must run after the constructor assigns them; CInt of a Nothing
    ''' Tag gives 0, which counts as registered.
    ''' </summary>
    Private Sub Init1()


        '------------------------------------
        ' 登録されている場合は、削除と修正を提示
        '------------------------------------
        If CInt(LbVd.Tag) >= 0 Then
            '------------------------------------
            ' NULLを0に置換（初回用）
            '------------------------------------
            If LbC1.Text.Length = 0 Then LbC1.Text = "0"
            ' Empty counts become "0" so the string tests below treat them as zero; this also
            ' writes "0" into the caller's labels.
            If LbC2.Text.Length = 0 Then LbC2.Text = "0"

            ' LbC1 is tested first, so when both counts are nonzero its message is shown; delete
            ' is offered only when both counts are "0".
            If LbC1.Text <> "0" Then
                Button1.Visible = False '削除ボタン不可
                Button2.Visible = True '修正ボタン可
                Button3.Visible = True '戻るボタン可
                d_m06_code.Text = LbCd.Text
                i_m06_name.Text = LbNm.Text
                l_help1.Text = "蔵書が存在するので削除できません。"
                pnl_help.Visible = True
                ' With books present the radio buttons are hidden but keep the stored state, so saving
                ' here keeps the current valid flag.
                If LbVd.Text = "0" Then
                    rb_valid0.Checked = True
                Else
                    rb_valid1.Checked = True
                End If
                ' Hiding the radio buttons keeps the flag fixed while books use this code.
                rb_valid0.Visible = False
                rb_valid1.Visible = False
            Else
                ' Reached only with LbC1 "0"; a nonzero LbC2 still blocks delete but allows
                ' renaming.
                If LbC2.Text <> "0" Then
                    Button1.Visible = False '削除ボタン不可
                    Button2.Visible = True '修正ボタン可
                    Button3.Visible = True '戻るボタン可
                    d_m06_code.Text = LbCd.Text
                    i_m06_name.Text = LbNm.Text

                    l_help1.Text = "除籍書が存在するので削除できません。"
                    pnl_help.Visible = True
                    rb_valid0.Checked = True '削除されないけど一応今のやつ出して。
                    If LbVd.Text = "0" Then
                        rb_valid0.Checked = True
                    Else
                        rb_valid1.Checked = True
                    End If
                    rb_valid0.Visible = False
                    rb_valid1.Visible = False
                Else
                    Button1.Visible = True '削除ボタン可
                    Button2.Visible = True '修正ボタン可
                    Button3.Visible = True '戻るボタン可
                    d_m06_code.Text = LbCd.Text
                    i_m06_name.Text = LbNm.Text
                    ' Any flag text other than "0" selects rb_valid1.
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
            '------------------------------------
            ' 登録されていない場合は、登録のみを提示
            '------------------------------------
            pnl_help.Visible = False
            ' Button2 is relabelled so the same handler performs the insert; this branch does not
            ' change Button1's visibility.
            Button2.Text = "登録"
            Button2.Visible = True '新規登録可
            Button3.Visible = True '戻る可
            d_m06_code.Text = LbCd.Text
            i_m06_name.Text = ""
            rb_valid0.Checked = True
            rb_valid0.Visible = True
            rb_valid1.Visible = True


        End If

    End Sub
    ''' <summary>
    ''' Labels are reference types, so the fields refer to the caller's objects whether passed ByRef
    ''' or ByVal; Init1 runs at once so the form opens in the right mode.
    ''' </summary>
    Public Sub New(ByRef Lcd As Label, ByRef Lnm As Label, ByRef Lc1 As Label, _
                            ByRef Lc2 As Label, ByVal Vld As Label, ByVal Bc As Color)
        InitializeComponent()

        '-------------------------
        'ﾒﾝﾊﾞｰと同期
        '-------------------------
        LbCd = Lcd
        LbNm = Lnm
        LbC1 = Lc1
        LbC2 = Lc2
        LbVd = Vld
        NonDataBackColor = Bc

        '-------------------------
        '初期処理
        '-------------------------
        Call Init1()
    End Sub

    ''' <summary>
    ''' Leaves the label fields and NonDataBackColor unset and does not call Init1.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Caller labels get the unregistered look before the database call; the counts are blanked, so
    ''' Init1 would later turn them into "0".
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        '------------------------------------
        ' 廃棄事由の削除
        '------------------------------------
        LbNm.Text = "未登録"
        LbNm.BackColor = NonDataBackColor

        LbC1.Text = ""
        LbC2.Text = ""
        '-------------------------
        'ＳＱＬ文作成（N:null)
        '-------------------------

        '2007年7月5日希望によりロジック修正
        '収書データ　廃棄 ＝ 0 以外のデータがなく＝つまり使ってなくて
        'かつ未使用であれば削除する
        '-------------------------
        'ＳＱＬ文作成（N:null)
        '-------------------------
        Dim strw As String = "DELETE FROM m06_cause WHERE m06_code=@code AND 0=(SELECT COUNT(*) FROM m30_collection WHERE m30_valid=0 AND m30_remove=@code )"

        '-----------------------
        'ＳＱＬコネクション
        '-----------------------
        Dim cn As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        ' The DELETE removes the row only when no m30_collection row with m30_valid=0 has
        ' m30_remove equal to this code; otherwise it affects zero rows without error.
        Dim cm As New SqlCommand(strw, cn)
        Try
            cn.Open()
            cm.Parameters.AddWithValue("@code", LbCd.Text)
            cm.ExecuteNonQuery()
            ' The affected-row count is not read, so -1 is set whenever the statement completes.
            LbVd.Tag = -1
        Finally
            ' Runs even when Open or the DELETE throws; the exception then propagates and Me.Close
            ' is skipped.
            cm.Dispose()
            cn.Close()
            cn.Dispose()
        End Try

        '-------------------------
        ' 画面を閉じる
        '-------------------------
        Me.Close()
    End Sub

    ''' <summary>
    ''' Counts rows for the code, inserts a blank row if there are none, then one UPDATE writes the
    ''' name and flag for both new and existing rows.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        '------------------------------------
        ' 廃棄事由のインサート/アップデート
        '------------------------------------
        Dim cn As SqlConnection
        Dim cm As SqlCommand
        Dim strw As String

        Dim name As String
        Dim valid As String
        ' The % type character makes this an Integer; it holds the existing row count.
        Dim c1%

        '-------------------------
        '前処理
        '-------------------------
        name = CvIMEv1.StrToZenkaku(i_m06_name.Text)


        ' One connection is opened before the Try and shared by the count, insert and update, then
        ' closed in Finally.
        cn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        cn.Open()
        Try

        '----------------------------
        'インプットエラーチェック
        '----------------------------
        If name.Length < 1 Then
            ' An empty name only warns; saving continues.
            MsgBox("廃棄事由の空欄はなるべくお避け下さい。")
        End If
        If name.Length > 40 Then
            MsgBox("廃棄事由は最大４０文字までです。" + vbCrLf + "４０文字を超える部分はカットされます。")
            ' Example: a 45-character name keeps characters 0 to 39 and the cut text goes back to
            ' the text box; the limit applies after the full-width conversion.
            name = name.Substring(0, 40)
            i_m06_name.Text = name
        End If


        '-------------------------
        ' insertの有無を調査
        '-------------------------
        '-------------------------
        '行数を調査
        'ＳＱＬ文作成
        '-------------------------
        strw = "SELECT COUNT(*) FROM m06_cause WHERE m06_code = @code"
        '-------------------------
        'コマンド実行
        '-------------------------
        cm = New SqlCommand(strw, cn)
        cm.Parameters.AddWithValue("@code", LbCd.Text)
        Dim rd As SqlDataReader
        ' COUNT(*) always yields one row, so Read and GetSqlInt32(0) need no empty check.
        rd = cm.ExecuteReader
        rd.Read()
        c1 = rd.GetSqlInt32(0).Value
        rd.Close()
        cm.Dispose()

        '-------------------------
        'insert?
        '-------------------------
        If c1 < 1 Then
            '-------------------------
            'ＳＱＬ文作成(insert)
            '-------------------------
            strw = "INSERT INTO m06_cause (m06_code,m06_name)VALUES(@code,'')"
            '-------------------------
            'コマンド実行
            '-------------------------
            cm = New SqlCommand(strw, cn)
            ' The blank name is overwritten by the UPDATE that follows.
            cm.Parameters.AddWithValue("@code", LbCd.Text)
            cm.ExecuteNonQuery()
            cm.Dispose()
        End If


        ' valid can only be "0" or "1", so concatenating it into the SQL gives m06_valid=0 or
        ' m06_valid=1.
        If rb_valid0.Checked = True Then
            valid = "0"
        Else
            valid = "1"
        End If
        '-------------------------
        'ＳＱＬ文作成(UPDATE)
        '-------------------------
        strw = "UPDATE m06_cause SET  m06_name=@name" + ",m06_valid=" + valid + " WHERE m06_code = @code"
        '-------------------------
        'コマンド実行
        '-------------------------
        cm = New SqlCommand(strw, cn)
        cm.Parameters.AddWithValue("@name", name)
        cm.Parameters.AddWithValue("@code", LbCd.Text)
        cm.ExecuteNonQuery()
        cm.Dispose()


        '-------------------------
        'アクセスポイントの更新
        '-------------------------
        LbNm.Tag = LbCd.Tag
        LbNm.Text = name
        LbVd.Text = valid
        LbVd.Tag = LbCd.Tag

        ' A valid row takes the code label's colour across name and counts; an invalid one gets
        ' NonDataBackColor.
        If rb_valid0.Checked = True Then
            LbNm.BackColor = LbCd.BackColor
            LbC1.BackColor = LbCd.BackColor
            LbC2.BackColor = LbCd.BackColor
        Else
            LbNm.BackColor = NonDataBackColor
            LbC1.BackColor = NonDataBackColor
            LbC2.BackColor = NonDataBackColor
        End If

        Finally
        '------------------------------------
        ' 後処理
        '------------------------------------
        cn.Close()
        ' An exception in the Try skips Me.Close below, leaving the dialog open.
        cn.Dispose()
        End Try
        '-------------------------
        ' 画面を閉じる
        '-------------------------
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without touching the database or the caller's labels.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        '-------------------------
        ' 画面を閉じる
        '-------------------------
        Me.Close()
    End Sub

End Class
