''' <summary>
''' Edits one media-category row of a caller's list: the caller passes in that row's six labels and
''' a background colour, the form loads the code, name and validity from those labels, and Save
''' writes them to the m15_media table. After saving, it updates the caller's labels and closes.
''' </summary>
Public Class Sys600_06_PnlSel1

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are the caller's own label objects, not copies, so writing to them changes the
    ''' caller's row directly.
    ''' </summary>
    Dim LbCd, LbNm, LbSn, LbZn, LbJn, LbKb As Label
    Dim NonDataBackColor As System.Drawing.Color


    ''' <summary>
    ''' Any validity text other than "有効" selects the second option.
    ''' </summary>
    Private Sub Init1()
        Me.Button2.Visible = True
        Me.Button3.Visible = True
        Me.d_m15_code.Text = Me.LbCd.Text
        Me.i_m15_name.Text = Me.LbNm.Text
        If (Me.LbKb.Text = "有効") Then
            Me.c_m15_invalidflg0.Checked = True
        Else
            Me.c_m15_invalidflg1.Checked = True
        End If
    End Sub


    ''' <summary>
    ''' The labels must be stored before Init1 runs, because Init1 reads them.
    ''' </summary>
    Sub New(ByRef Lcd As Label, ByRef Lnm As Label, ByRef Lsn As Label, ByRef Lzn As Label, ByRef Ljn As Label, ByRef Lkb As Label, ByVal Bc As System.Drawing.Color)

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Me.LbCd = Lcd
        Me.LbNm = Lnm
        Me.LbSn = Lsn
        Me.LbZn = Lzn
        Me.LbJn = Ljn
        Me.LbKb = Lkb

        Me.NonDataBackColor = Bc

        Init1()
    End Sub

    ''' <summary>
    ''' The labels stay unset here and Init1 is not called.
    ''' </summary>
    Sub New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub Button2_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim SQLStmt As String
        Dim honbanCon As System.Data.SqlClient.SqlConnection = Nothing
        Dim honbanCmd As System.Data.SqlClient.SqlCommand = Nothing
        Dim honbanDR As System.Data.SqlClient.SqlDataReader = Nothing
        Dim flg_no_data As Boolean = False
        Dim flg_work As String = "0"
        '有効フラグ設定
        If (c_m15_invalidflg0.Checked = True) Then
            flg_work = "0"
        Else
            flg_work = "1"
        End If
        Dim str_kori_hankaku As String
        'メディア区分名称
        str_kori_hankaku = CvIMEv1.StrToZenkaku(Me.i_m15_name.Text)
        ' For example, a 12-character converted name keeps only its first 9 characters.
        If (str_kori_hankaku.Length > 9) Then
            MsgBox("メディア区分名称は９文字以下です。文字が９文字に切り詰められました。", MsgBoxStyle.OkOnly, "メディア区分設定")
            str_kori_hankaku = Mid(str_kori_hankaku, 1, 9)
        End If
        'm15_media データの存在チェック

        honbanCon = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
            honbanCon.Open()

            SQLStmt = "SELECT COUNT(m15_code) FROM m15_media WHERE m15_code = @code"
            honbanCmd = New System.Data.SqlClient.SqlCommand(SQLStmt, honbanCon)
            honbanCmd.Parameters.AddWithValue("@code", Me.LbCd.Text)
            honbanDR = honbanCmd.ExecuteReader()
            honbanDR.Read()
            ' Despite its name, flg_no_data is True when a row with this code already exists.
            If (honbanDR.GetSqlInt32(0).Value > 0) Then
                flg_no_data = True
            End If
            honbanDR.Close()
            honbanCmd.Dispose()
            ' If the code has no row yet, a row is created so that the UPDATE below always has a
            ' target.
            If (flg_no_data = False) Then
                ' データなし
                SQLStmt = "INSERT INTO m15_media (m15_code,m15_invalidflg)VALUES(@code,1)"
                honbanCmd = New System.Data.SqlClient.SqlCommand(SQLStmt, honbanCon)
                honbanCmd.Parameters.AddWithValue("@code", Me.LbCd.Text)
                honbanCmd.ExecuteNonQuery()
                honbanCmd.Dispose()
            End If
            ' flg_work can only be "0" or "1", set above.
            SQLStmt = "UPDATE m15_media SET m15_invalidflg=" + flg_work + ",m15_name=@name WHERE m15_code = @code"
            honbanCmd = New System.Data.SqlClient.SqlCommand(SQLStmt, honbanCon)
            honbanCmd.Parameters.AddWithValue("@name", str_kori_hankaku)
            honbanCmd.Parameters.AddWithValue("@code", Me.LbCd.Text)
            honbanCmd.ExecuteNonQuery()
            honbanCmd.Dispose()
        Finally
            If honbanDR IsNot Nothing Then honbanDR.Close()
            If honbanCmd IsNot Nothing Then honbanCmd.Dispose()
            honbanCon.Close()
            honbanCon.Dispose()
        End Try
        ' The caller's labels are changed only after the database writes succeed. If a query
        ' throws, the exception leaves this handler and the form stays open.
        Me.LbNm.Text = str_kori_hankaku

        If (c_m15_invalidflg0.Checked = True) Then
            Me.LbKb.Text = "有効"
            '有効の場合、背景色をデータ行と同じにする
            Me.LbNm.BackColor = Me.LbCd.BackColor
            Me.LbSn.BackColor = Me.LbCd.BackColor
            Me.LbZn.BackColor = Me.LbCd.BackColor
            Me.LbJn.BackColor = Me.LbCd.BackColor
            Me.LbKb.BackColor = Me.LbCd.BackColor
        Else
            Me.LbKb.Text = "無効"
            '無効の場合、背景色をメニュー行と同じにする
            Me.LbNm.BackColor = Me.NonDataBackColor
            Me.LbSn.BackColor = Me.NonDataBackColor
            Me.LbZn.BackColor = Me.NonDataBackColor
            Me.LbJn.BackColor = Me.NonDataBackColor
            Me.LbKb.BackColor = Me.NonDataBackColor
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without writing anything to the database or to the caller's labels.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

End Class
