' Edits one m03_resource record picked from a caller's list, working directly on the caller's row
' labels for code, name, category, two counts and validity flag. The constructor stores those
' labels and calls Init1, which reads them to fill the fields, radio buttons and button
' visibility. Button1 deletes the record when no valid m30_collection rows refer to it, Button2
' inserts the record if missing and then updates it, and Button3 just closes. Button1 and Button2
' write their results back into the caller's labels before closing, so the caller's display
' changes without a reload.
Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO
Imports CvIMEv1

Public Class Sys600_01_PnlSel1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Caller-owned labels of the selected row, read and rewritten in place: a nonzero C1 blocks
    ''' deletion as holdings, and a nonzero C2 blocks it as withdrawn books.
    ''' </summary>
    Dim LbCd As Label
    Dim LbNm As Label
    Dim LbKb As Label
    Dim LbC1 As Label
    Dim LbC2 As Label
    Dim LbVd As Label

    ''' <summary>
    ''' Back color given to the name and category labels when the row is shown as unregistered or
    ''' saved with validity 1.
    ''' </summary>
    Dim NonDataBackColor As System.Drawing.Color


    Sub Init1()
        ' Appending "0" lets an empty label parse as 0: "" becomes "0" (0), "0" becomes "00" (0),
        ' "1" becomes "10" (positive).
        If CInt(LbVd.Text + "0") <= 0 Then
            rb_valid0.Checked = True

            ' Empty counts are treated as zero, so a row with no counts reaches the deletable
            ' branch.
            If LbC1.Text.Length = 0 Then LbC1.Text = "0"
            If LbC2.Text.Length = 0 Then LbC2.Text = "0"


            If LbC1.Text <> "0" Then ''1:蔵書存在
                Button1.Visible = False
                Button2.Visible = True
                Button3.Visible = True
                d_m03_code.Text = LbCd.Text
                i_m03_name.Text = LbNm.Text
                i_m03_presentflag.Text = LbKb.Text
                l_help1.Text = "蔵書が存在するので削除できません。"
                pnl_help.Visible = True
                rb_valid0.Visible = False
                rb_valid1.Visible = False
            Else
                If LbC2.Text <> "0" Then ''2:除籍書存在
                    Button1.Visible = False
                    Button2.Visible = True
                    Button3.Visible = True
                    d_m03_code.Text = LbCd.Text
                    i_m03_name.Text = LbNm.Text
                    i_m03_presentflag.Text = LbKb.Text
                    l_help1.Text = "除籍書が存在するので削除できません。"
                    pnl_help.Visible = True
                    rb_valid0.Checked = True
                    rb_valid0.Visible = False
                    rb_valid1.Visible = False
                Else
                    Button1.Visible = True
                    Button2.Visible = True
                    Button3.Visible = True
                    d_m03_code.Text = LbCd.Text
                    i_m03_name.Text = LbNm.Text
                    i_m03_presentflag.Text = LbKb.Text
                    rb_valid0.Visible = True
                    rb_valid1.Visible = True
                    pnl_help.Visible = False
                End If
            End If

        Else
            ' A positive flag selects rb_valid1; a row named 未登録 gets a blank name and Button2
            ' relabelled 登録, and Button1 is only made visible for an existing name.
            rb_valid1.Checked = True
            pnl_help.Visible = False
            Button2.Visible = True
            Button3.Visible = True
            d_m03_code.Text = LbCd.Text
            If LbNm.Text = "未登録" Then
                Button2.Text = "登録"
                i_m03_name.Text = ""
            Else
                i_m03_name.Text = LbNm.Text
                Button1.Visible = True
            End If

            ' This branch takes the category from LbKb, and uses 受入 when LbKb is empty.
            If LbKb.Text.Length = 0 Then
                i_m03_presentflag.SelectedIndex = 0
            Else
                i_m03_presentflag.Text = LbKb.Text
            End If
            rb_valid0.Visible = True
            rb_valid1.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' The labels must be set before Init1 runs, since Init1 reads their Text.
    ''' </summary>
    Public Sub New( _
        ByRef Lcd As Label, _
        ByRef Lnm As Label, _
        ByRef Lkb As Label, _
        ByRef Lc1 As Label, _
        ByRef Lc2 As Label, _
        ByRef Vld As Label, _
        ByVal Bc As System.Drawing.Color)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        LbCd = Lcd
        LbNm = Lnm
        LbKb = Lkb
        LbC1 = Lc1
        LbC2 = Lc2
        LbVd = Vld
        NonDataBackColor = Bc

        Init1()
    End Sub

    ''' <summary>
    ''' Leaves the label fields unset and does not call Init1.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Holdings check and delete run as one conditional statement; zero affected rows is reported
    ''' as holdings existing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Sqlcon As New SqlConnection(DB_Sql_Cons)
        Dim SqlStr As String
        Dim SqlCmd As SqlCommand
        Dim Cnt As Integer

        Try
            Sqlcon.Open()

            '蔵書数検索<>0の場合、抹消せず（除籍データのみは可とする）
            Dim s0, s1, s2 As String
            s0 = "DELETE FROM m03_resource WHERE m03_code=@code"
            ' Only m30_collection rows with m30_valid=0 block deletion; rows with other m30_valid
            ' values do not.
            s1 = " AND 0=(SELECT COUNT(*) FROM m30_collection WHERE m30_valid=0 AND m30_m03_code=@code"
            s2 = " )"
            SqlStr = s0 + s1 + s2
            SqlCmd = New SqlCommand(SqlStr, Sqlcon)
            SqlCmd.Parameters.AddWithValue("@code", LbCd.Text)
            Cnt = SqlCmd.ExecuteNonQuery()
            SqlCmd.Dispose()
        Finally
            Sqlcon.Close()
            Sqlcon.Dispose()
        End Try

        ' On success the caller's row is reset to the unregistered look, and LbVd.Tag is set to -1
        ' for the caller to read.
        If Cnt > 0 Then
            LbNm.Text = "未登録"
            LbKb.Text = ""
            LbNm.BackColor = NonDataBackColor
            LbKb.BackColor = NonDataBackColor
            LbC1.Text = ""
            LbC2.Text = ""

            Me.LbVd.Tag = -1
        Else
            MsgBox("蔵書が存在するので削除できません。")
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Normalizes the name, ensures a row exists, updates it, then mirrors the saved values into
    ''' the caller's labels.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Sqlcon As New SqlConnection(DB_Sql_Cons)
        Dim Sqlcmd As SqlCommand
        Dim Sqldr As SqlDataReader = Nothing
        Dim A1 As Integer
        Dim SqlStr, NameStr As String
        Dim hBuf As String

        Try
            Sqlcon.Open()
            '名称入力
            '最大40字あまりの場合はカット処理
            NameStr = StrToZenkaku(i_m03_name.Text)
            ' An empty name only triggers a warning; saving continues.
            If NameStr.Length < 1 Then
                MsgBox("名称の空欄はなるべくお避け下さい。")
            End If
            If NameStr.Length > 40 Then
                MsgBox("名称は最大４０文字までです。" + vbCrLf + "４０文字を超える部分はカットされます。")
                ' A 45-character name is cut to its first 40 characters, and the field shows the
                ' cut text.
                NameStr = NameStr.Substring(0, 40)
                i_m03_name.Text = NameStr
            End If

            '有無チェック
            SqlStr = "SELECT COUNT(*) FROM m03_resource WHERE m03_code = @code"
            Sqlcmd = New SqlCommand(SqlStr, Sqlcon)
            Sqlcmd.Parameters.AddWithValue("@code", Me.LbCd.Text)
            Sqldr = Sqlcmd.ExecuteReader()

            Sqldr.Read()
            A1 = Sqldr.GetSqlInt32(0).Value
            Sqldr.Close()
            Sqlcmd.Dispose()

            '無い場合には空挿入
            If (A1 < 1) Then
                ' The placeholder row, with a blank name and category 0, lets the single UPDATE
                ' below serve both new and existing codes.
                SqlStr = "INSERT INTO m03_resource (m03_code,m03_name,m03_presentflag)VALUES(@code,'',0)"

                Sqlcmd = New SqlCommand(SqlStr, Sqlcon)
                Sqlcmd.Parameters.AddWithValue("@code", LbCd.Text)
                Sqlcmd.ExecuteNonQuery()
                Sqlcmd.Dispose()
            End If

            ' rb_valid0 maps to m03_valid 0 and rb_valid1 to 1; the same string is later written
            ' to LbVd.
            If Me.rb_valid0.Checked = True Then
                hBuf = "0"
            Else
                hBuf = "1"
            End If

            '更新
            SqlStr = "UPDATE m03_resource SET " + _
                " m03_name=@name" + _
                ",m03_presentflag=" + i_m03_presentflag.SelectedIndex.ToString + _
                ",m03_valid=" + hBuf + _
                " WHERE m03_code = @code"
            Sqlcmd = New SqlCommand(SqlStr, Sqlcon)
            Sqlcmd.Parameters.AddWithValue("@name", NameStr)
            Sqlcmd.Parameters.AddWithValue("@code", Me.LbCd.Text)
            Sqlcmd.ExecuteNonQuery()
            Sqlcmd.Dispose()

            '選択行、表示更新
            LbNm.Tag = LbCd.Tag
            LbKb.Tag = LbCd.Tag
            LbNm.Text = NameStr
            If i_m03_presentflag.SelectedIndex = 0 Then
                LbKb.Text = "受入"
            Else
                LbKb.Text = "寄贈"
            End If
            LbVd.Text = hBuf
            ' Validity 0 restores the code label's color; validity 1 uses NonDataBackColor.
            If Me.rb_valid0.Checked = True Then
                LbNm.BackColor = LbCd.BackColor
                LbKb.BackColor = LbCd.BackColor
            Else
                LbNm.BackColor = NonDataBackColor
                LbKb.BackColor = NonDataBackColor
            End If
        Finally
            ' On the normal path the reader is already closed; this closes it when an exception
            ' occurs between ExecuteReader and Close.
            If Sqldr IsNot Nothing Then Sqldr.Close()
            Sqlcon.Close()
            Sqlcon.Dispose()
        End Try

        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without changing the caller's labels.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

End Class
