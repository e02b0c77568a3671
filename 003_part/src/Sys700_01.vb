Imports SoltatroV5R2_ConfigIO
Imports CvIMEv1
Imports SoltatroV5R2_Config
Imports System.Data.SqlClient
Imports System.Drawing.Printing

''' <summary>
''' User control that edits the single library-settings row of m13_library. Read_m13 copies the row
''' into the input controls and keeps a snapshot in the b_ fields. Each control's events record a
''' length or character message in its e_ field and call CheckGrp, which compares the controls with
''' the snapshot and enables Sys701Menu01 only when something differs. Update_m13_library writes the
''' controls back, and the row is then read again so the snapshot matches what was saved.
''' </summary>
Public Class Sys700_01
    Inherits UserControl

    ''' <summary>
    ''' Set to True by CheckChgGrp when any control differs from the snapshot, and copied into
    ''' Sys701Menu01.Enabled by CheckGrp. CheckChgGrp only ever raises it, so CheckGrp clears it
    ''' before each comparison.
    ''' </summary>
    Friend b_ChkGrp As Boolean  ''条件チェック用グループ
    ''' <summary>
    ''' Gate for CheckGrp: while False it does nothing. Read_m13 clears it before filling the
    ''' controls, so the TextChanged and SelectedIndexChanged events raised by loading do not
    ''' compare against a snapshot that is not yet taken, and sets it again afterwards. It also
    ''' stops i_m13_name_TextChanged from overwriting the loaded reading field.
    ''' </summary>
    Friend b_ChkFlgGrp As Boolean  ''条件チェック用グループフラグ
    ''' <summary>
    ''' Snapshot of every editable value as it stood right after the last load. It is taken in
    ''' Read_m13 and compared field by field in CheckChgGrp; nothing else writes it.
    ''' </summary>
    Friend b_m13_code As String
    Friend b_m13_password As String
    Friend b_m13_m12_code As String
    Friend b_m13_m12_seg_cd As String
    Friend b_m13_name As String
    Friend b_m13_namey As String
    Friend b_m13_libname As String
    Friend b_m13_keepmonth As String
    Friend b_m13_netflg As Boolean
    Friend b_m13_satflg As Boolean
    Friend b_m13_satflg2 As Boolean
    Friend b_m13_sunflg As Boolean
    Friend b_m13_sunflg2 As Boolean
    Friend b_m13_newbook As String
    Friend b_m13_delayday As String
    Friend b_m13_takebook As String
    Friend b_m13_comup1 As String
    Friend b_m13_comdn1 As String
    Friend b_m13_comup2 As String
    Friend b_m13_comdn2 As String
    ''' <summary>
    ''' Filled from the combo's SelectedItem, a two-character string such as " 5", which VB converts
    ''' implicitly to the Integer 5; CheckChgGrp converts the current item the same way with CInt.
    ''' </summary>
    Friend b_m13_equipflg01 As Integer
    Friend b_m13_equipflg12 As Integer
    Friend b_m13_equipflg13 As Integer
    Friend b_m13_equipflg11b As Integer
    Friend b_m13_equipflg11m As Integer
    ''' <summary>
    ''' Working copies of the bar back-color and text-color codes. No control holds them. They are
    ''' set by Read_m13 and by the color dialog, compared with the snapshot, and concatenated
    ''' directly into the UPDATE.
    ''' </summary>
    Friend i_m13_equipflg11b_w As Integer
    Friend i_m13_equipflg11m_w As Integer
    ''' <summary>
    ''' Display name and RGB resolved from m09_color for the two working codes, used only by
    ''' DispBarColor. The dialog path replaces the back name and both colors.
    ''' </summary>
    Friend m13_equipflg11_BackName As String = ""
    Friend m13_equipflg11_MojiName As String = ""
    Friend m13_equipflg11_BackColor As New Color
    Friend m13_equipflg11_MojiColor As New Color
    Friend b_m13_userflg01 As Integer
    Friend b_m13_userflg02 As Integer
    Friend b_m13_userflg03 As Integer

    ''図書館基本情報 パラメータ
    Private e_InputError As String = ""
    ''' <summary>
    ''' Per-field validation messages, one for each checked input. Each is emptied and then set by
    ''' its own TextCheck routine; an empty string means the field currently passes. CheckValGrp
    ''' joins the non-empty ones for display.
    ''' </summary>
    Private e_m13_code As String = ""
    Private e_m13_password As String = ""
    Private e_m13_m12_code As String = ""
    Private e_m13_m12_seg_cd As String = ""
    Private e_m13_keepmonth As String = ""
    Private e_m13_name As String = ""
    Private e_m13_namey As String = ""
    Private e_m13_libname As String = ""
    Private e_m13_newbook As String = ""
    Private e_m13_delayday As String = ""
    Private e_m13_takebook As String = ""
    Private e_m13_comup1 As String = ""
    Private e_m13_comdn1 As String = ""
    Private e_m13_comup2 As String = ""
    Private e_m13_comdn2 As String = ""

    ''図書館基本情報取得
    Private Sub Read_m13()

        ' Read_m13 loads the first row returned by SELECT * FROM m13_library into the controls,
        ' then takes the snapshot, resolves the two bar colors and finally enables and runs the
        ' checks. The constructor calls it, and the update handler calls it again after a
        ' successful save.
        Dim m13_cn As SqlClient.SqlConnection = Nothing
        Dim m13_cmd As SqlClient.SqlCommand = Nothing
        Dim m13_dr As SqlClient.SqlDataReader = Nothing
        Dim m13_strSQL As String

        ' Clearing both flags before any control is touched makes every event handler fired by the
        ' assignments below skip CheckGrp.
        b_ChkGrp = False
        b_ChkFlgGrp = False

        m13_cn = New SqlClient.SqlConnection(DB_Sql_Cons)
        Try
        m13_cn.Open()

        m13_strSQL = "SELECT * FROM m13_library"

        m13_cmd = New SqlClient.SqlCommand(m13_strSQL, m13_cn)

        m13_dr = m13_cmd.ExecuteReader

        ' Only one row is read; if the table ever held more, the rest would be ignored here, while
        ' the UPDATE would still change all of them.
        If m13_dr.HasRows AndAlso m13_dr.Read Then

            i_m13_code.Text = m13_dr.GetSqlString(m13_dr.GetOrdinal("m13_code")).ToString
            i_m13_password.Text = m13_dr.GetSqlString(m13_dr.GetOrdinal("m13_password")).ToString
            i_m13_m12_code.Text = m13_dr.GetSqlInt32(m13_dr.GetOrdinal("m13_m12_code")).ToString
            i_m13_m12_seg_cd.Text = m13_dr.GetSqlInt32(m13_dr.GetOrdinal("m13_m12_seg_cd")).ToString
            i_m13_name.Text = m13_dr.GetSqlString(m13_dr.GetOrdinal("m13_name")).ToString
            i_m13_namey.Text = m13_dr.GetSqlString(m13_dr.GetOrdinal("m13_namey")).ToString
            i_m13_libname.Text = m13_dr.GetSqlString(m13_dr.GetOrdinal("m13_libname")).ToString
            i_m13_keepmonth.Text = m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_keepmonth")).ToString

            ' Flag columns are smallints that count as checked only when the value is exactly 1.
            ' For example, a stored 2 loads as unchecked and is saved back as 0.
            i_m13_netflg.Checked = (m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_netflg")).ToString = "1")
            i_m13_satflg.Checked = (m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_satflg")).ToString = "1")
            i_m13_sunflg.Checked = (m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_sunflg")).ToString = "1")
            i_m13_satflg2.Checked = (m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_satflg2")).ToString = "1")
            i_m13_sunflg2.Checked = (m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_sunflg2")).ToString = "1")
            i_m13_newbook.Text = m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_newbook")).ToString
            i_m13_delayday.Text = m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_delayday")).ToString
            i_m13_takebook.Text = m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_takebook")).ToString
            i_m13_comup1.Text = m13_dr.GetSqlString(m13_dr.GetOrdinal("m13_comup1")).ToString
            i_m13_comdn1.Text = m13_dr.GetSqlString(m13_dr.GetOrdinal("m13_comdn1")).ToString
            i_m13_comup2.Text = m13_dr.GetSqlString(m13_dr.GetOrdinal("m13_comup2")).ToString
            i_m13_comdn2.Text = m13_dr.GetSqlString(m13_dr.GetOrdinal("m13_comdn2")).ToString
            ' The format right-aligns the value in two characters, so 5 becomes " 5" and 12
            ' becomes "12". The combo's items must be strings in that padded form for this
            ' SelectedItem assignment to match one of them.
            i_m13_equipflg01.SelectedItem = String.Format("{0,2:#0}", m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_equipflg01")).Value)
            ' The stored value is used directly as the list position, so it must lie between 0 and
            ' the item count minus 1; a value outside that range makes the SelectedIndex setter
            ' throw.
            i_m13_equipflg12.SelectedIndex = m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_equipflg12")).Value
            i_m13_equipflg13.SelectedIndex = m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_equipflg13")).Value
            ' Only the raw codes are kept here. They are turned into names and colors after the
            ' reader's connection is closed, because GetBarColorRGB_m09_code opens a connection of
            ' its own.
            i_m13_equipflg11b_w = m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_equipflg11")).Value
            i_m13_equipflg11m_w = m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_equipflg11m")).Value
            i_m13_userflg01.SelectedItem = String.Format("{0,2:#0}", m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_userflg01")).Value)
            i_m13_userflg02.SelectedIndex = m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_userflg02")).Value
            i_m13_userflg03.SelectedIndex = m13_dr.GetSqlInt16(m13_dr.GetOrdinal("m13_userflg03")).Value

        Else
            ' The table is empty: a row is inserted with a blank m13_code, the connection is
            ' released, and Read_m13 runs again to load that new row. The outer call then exits
            ' without taking a snapshot, because the recursive call has already done all the
            ' remaining steps.
            m13_dr.Close()
            ' Only m13_code is named in the insert, so every other column of the new row takes
            ' whatever the table itself supplies.
            m13_cmd = New SqlClient.SqlCommand("INSERT INTO m13_library (m13_code)" & "values('')", m13_cn)
            m13_cmd.ExecuteNonQuery()
            m13_cmd.Dispose()
            m13_cn.Close()
            m13_cn.Dispose()
            Read_m13()
            Exit Sub
        End If

        ' The snapshot is taken from the controls rather than from the reader, so it holds exactly
        ' the strings and indexes that CheckChgGrp will later compare, such as the text "0" for a
        ' zero smallint.
        b_m13_code = i_m13_code.Text
        b_m13_password = i_m13_password.Text
        b_m13_m12_code = i_m13_m12_code.Text
        b_m13_m12_seg_cd = i_m13_m12_seg_cd.Text
        b_m13_name = i_m13_name.Text
        b_m13_namey = i_m13_namey.Text
        b_m13_libname = i_m13_libname.Text
        b_m13_keepmonth = i_m13_keepmonth.Text
        b_m13_netflg = i_m13_netflg.Checked
        b_m13_satflg = i_m13_satflg.Checked
        b_m13_satflg2 = i_m13_satflg2.Checked
        b_m13_sunflg = i_m13_sunflg.Checked
        b_m13_sunflg2 = i_m13_sunflg2.Checked
        b_m13_newbook = i_m13_newbook.Text
        b_m13_delayday = i_m13_delayday.Text
        b_m13_takebook = i_m13_takebook.Text
        b_m13_comup1 = i_m13_comup1.Text
        b_m13_comdn1 = i_m13_comdn1.Text
        b_m13_comup2 = i_m13_comup2.Text
        b_m13_comdn2 = i_m13_comdn2.Text
        ' Implicit conversion of the selected string, for example " 5" to 5. The same conversion
        ' is repeated with CInt in CheckChgGrp, so an unchanged selection compares equal.
        b_m13_equipflg01 = i_m13_equipflg01.SelectedItem
        b_m13_equipflg12 = i_m13_equipflg12.SelectedIndex
        b_m13_equipflg13 = i_m13_equipflg13.SelectedIndex
        b_m13_equipflg11b = i_m13_equipflg11b_w
        b_m13_equipflg11m = i_m13_equipflg11m_w
        b_m13_userflg01 = i_m13_userflg01.SelectedItem
        b_m13_userflg02 = i_m13_userflg02.SelectedIndex
        b_m13_userflg03 = i_m13_userflg03.SelectedIndex

        m13_dr.Close()
        m13_cn.Close()
        m13_cn.Dispose()
        Finally
            ' The Finally also runs on the empty-table path after Exit Sub, and after the explicit
            ' closes above.
            If m13_dr IsNot Nothing Then m13_dr.Close()
            m13_cn.Dispose()
        End Try

        ' Each lookup falls back to an empty name and white when its code has no matching
        ' m09_color row.
        GetBarColorRGB_m09_code(i_m13_equipflg11b_w, m13_equipflg11_BackName, m13_equipflg11_BackColor)
        GetBarColorRGB_m09_code(i_m13_equipflg11m_w, m13_equipflg11_MojiName, m13_equipflg11_MojiColor)

        DispBarColor()

        ' With the gate open, this first CheckGrp finds no differences, so the update button ends
        ' up disabled right after every load.
        b_ChkFlgGrp = True
        CheckGrp()
    End Sub

    ''' <summary>
    ''' Shows the bar sample: the back color's name as the text, painted with the selected back and
    ''' text colors.
    ''' </summary>
    Private Sub DispBarColor()
        i_m13_equipflg11.Text = m13_equipflg11_BackName
        i_m13_equipflg11.BackColor = m13_equipflg11_BackColor
        i_m13_equipflg11.ForeColor = m13_equipflg11_MojiColor
    End Sub

    Private Sub GetBarColorRGB_m09_code(ByVal ColorCode As Integer, ByRef ColorName As String, ByRef ColorRGB As Color)

        ' The outputs are reset first, so a code with no matching row returns an empty name and
        ' white.
        ColorName = ""
        ColorRGB = Color.FromArgb(255, 255, 255)

        Dim m09_cn As SqlClient.SqlConnection
        Dim m09_cmd As SqlClient.SqlCommand
        Dim m09_dr As SqlClient.SqlDataReader

        Dim m09_strSQL As String

        m09_cn = New SqlClient.SqlConnection(DB_Sql_Cons)
        m09_cn.Open()

        ' Only colors whose m09_colorflg2 is 1 or 2 are accepted. ColorCode is an Integer, so its
        ' ToString is plain digits.
        m09_strSQL = "SELECT m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue FROM m09_color WHERE (m09_colorflg2=1 OR m09_colorflg2=2) AND m09_code=" & ColorCode.ToString

        '' SQL実行オブジェクト設定
        m09_cmd = New SqlClient.SqlCommand(m09_strSQL, m09_cn)

        '' SQL実行
        m09_dr = m09_cmd.ExecuteReader

        '' データ取得処理
        If m09_dr.HasRows Then
            If m09_dr.Read Then
                ' The columns are read by position in the SELECT list: 1 is the name and 2 to 4
                ' are the red, green and blue values.
                ColorName = m09_dr.GetSqlString(1).ToString
                ' Each smallint goes through CByte, so a stored component outside 0 to 255 raises
                ' an OverflowException instead of producing a color.
                ColorRGB = Color.FromArgb(CByte(m09_dr.GetSqlInt16(2).Value), CByte(m09_dr.GetSqlInt16(3).Value), CByte(m09_dr.GetSqlInt16(4).Value))
            End If
        End If
        m09_dr.Close()
        m09_cn.Close()
        m09_cn.Dispose()
    End Sub

    Sub New()
        ' Read_m13 fills controls that InitializeComponent creates, so it must come after it.
        MyBase.New()
        InitializeComponent()
        Read_m13()
    End Sub

    ''図書館情報の更新
    Private Function Update_m13_library() As Boolean
        ' Update_m13_library writes every control back to m13_library. It returns True on success.
        ' On any failure it returns False after showing the exception message, and the caller then
        ' skips the reload.
        Dim m13_cn As SqlClient.SqlConnection = Nothing
        Dim m13_cmd As SqlClient.SqlCommand = Nothing
        Dim m13_dr As SqlClient.SqlDataReader = Nothing

        Dim m13_strSQL As String

        ''図書館基本情報
        m13_strSQL = "UPDATE m13_library SET " & _
                     "m13_code=@m13_code" & _
                     ",m13_password=@m13_password" & _
                     ",m13_m12_code=@m13_m12_code" & _
                     ",m13_m12_seg_cd=@m13_m12_seg_cd" & vbCrLf & _
                     ",m13_name=@m13_name" & vbCrLf & _
                     ",m13_namey=@m13_namey" & vbCrLf & _
                     ",m13_libname=@m13_libname" & vbCrLf & _
                     ",m13_keepmonth=@m13_keepmonth"
        ' Each checkbox becomes a literal 1 or 0, the same encoding Read_m13 expects when it tests
        ' for exactly 1.
        If i_m13_netflg.Checked Then
            m13_strSQL = m13_strSQL & ",m13_netflg=1"
        Else
            m13_strSQL = m13_strSQL & ",m13_netflg=0"
        End If
        If i_m13_satflg.Checked Then
            m13_strSQL = m13_strSQL & ",m13_satflg=1"
        Else
            m13_strSQL = m13_strSQL & ",m13_satflg=0"
        End If
        If i_m13_sunflg.Checked Then
            m13_strSQL = m13_strSQL & ",m13_sunflg=1"
        Else
            m13_strSQL = m13_strSQL & ",m13_sunflg=0"
        End If
        If i_m13_satflg2.Checked Then
            m13_strSQL = m13_strSQL & ",m13_satflg2=1"
        Else
            m13_strSQL = m13_strSQL & ",m13_satflg2=0"
        End If
        If i_m13_sunflg2.Checked Then
            m13_strSQL = m13_strSQL & ",m13_sunflg2=1"
        Else
            m13_strSQL = m13_strSQL & ",m13_sunflg2=0"
        End If

        ' The vbCrLf pieces only add whitespace to the SQL text and do not change its meaning.
        m13_strSQL = m13_strSQL & ",m13_newbook=@m13_newbook" & _
                                  ",m13_delayday=@m13_delayday" & _
                                  ",m13_takebook=@m13_takebook" & _
                                  ",m13_comup1=@m13_comup1" & vbCrLf & _
                                  ",m13_comdn1=@m13_comdn1" & vbCrLf & _
                                  ",m13_comup2=@m13_comup2" & vbCrLf & _
                                  ",m13_comdn2=@m13_comdn2" & vbCrLf & _
                                  ",m13_equipflg01=@m13_equipflg01" & _
                                  ",m13_equipflg12=" & i_m13_equipflg12.SelectedIndex.ToString & _
                                  ",m13_equipflg13=" & i_m13_equipflg13.SelectedIndex.ToString & _
                                  ",m13_equipflg11=" & i_m13_equipflg11b_w.ToString & _
                                  ",m13_equipflg11m=" & i_m13_equipflg11m_w.ToString & _
                                  ",m13_userflg01=@m13_userflg01" & _
                                  ",m13_userflg02=" & i_m13_userflg02.SelectedIndex.ToString & _
                                  ",m13_userflg03=" & i_m13_userflg03.SelectedIndex.ToString

        m13_cn = New SqlClient.SqlConnection(DB_Sql_Cons)
        Try
        m13_cn.Open()

        m13_cmd = New SqlClient.SqlCommand(m13_strSQL, m13_cn)
        ' All values are passed as the raw text of their controls. For numeric columns such as
        ' m13_m12_code or m13_keepmonth, the server converts the text, and any text it cannot
        ' convert raises an error that the Catch below reports.
        m13_cmd.Parameters.AddWithValue("@m13_code", i_m13_code.Text)
        m13_cmd.Parameters.AddWithValue("@m13_password", i_m13_password.Text)
        m13_cmd.Parameters.AddWithValue("@m13_m12_code", i_m13_m12_code.Text)
        m13_cmd.Parameters.AddWithValue("@m13_m12_seg_cd", i_m13_m12_seg_cd.Text)
        m13_cmd.Parameters.AddWithValue("@m13_name", i_m13_name.Text)
        m13_cmd.Parameters.AddWithValue("@m13_namey", i_m13_namey.Text)
        m13_cmd.Parameters.AddWithValue("@m13_libname", i_m13_libname.Text)
        m13_cmd.Parameters.AddWithValue("@m13_keepmonth", i_m13_keepmonth.Text)
        m13_cmd.Parameters.AddWithValue("@m13_newbook", i_m13_newbook.Text)
        m13_cmd.Parameters.AddWithValue("@m13_delayday", i_m13_delayday.Text)
        m13_cmd.Parameters.AddWithValue("@m13_takebook", i_m13_takebook.Text)
        m13_cmd.Parameters.AddWithValue("@m13_comup1", i_m13_comup1.Text)
        m13_cmd.Parameters.AddWithValue("@m13_comdn1", i_m13_comdn1.Text)
        m13_cmd.Parameters.AddWithValue("@m13_comup2", i_m13_comup2.Text)
        m13_cmd.Parameters.AddWithValue("@m13_comdn2", i_m13_comdn2.Text)
        ' The combo's text is sent as shown, for example " 5", and its conversion to the column's
        ' type is left to the server.
        m13_cmd.Parameters.AddWithValue("@m13_equipflg01", i_m13_equipflg01.Text)
        m13_cmd.Parameters.AddWithValue("@m13_userflg01", i_m13_userflg01.Text)

        m13_cmd.ExecuteNonQuery()

        m13_cmd.Dispose()
        m13_cn.Close()
        m13_cn.Dispose()

        Update_m13_library = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "図書館マスタ更新")
            Update_m13_library = False
        Finally
            If m13_cmd IsNot Nothing Then m13_cmd.Dispose()
            m13_cn.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' The button is disabled at once, so a second click cannot start another update. The password
    ''' box must equal LibPassword.MakePassword applied to the code box, or nothing is written. On
    ''' success, Read_m13 retakes the snapshot. In every path the button stays disabled until a
    ''' later change event runs CheckGrp.
    ''' </summary>
    Private Sub Sys701Menu01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys701Menu01.Click
        Sys701Menu01.Enabled = False

        If i_m13_password.Text = LibPassword.MakePassword(i_m13_code.Text) Then
            If Update_m13_library() Then
                MsgBox("データを更新しました。", MsgBoxStyle.OkOnly, "図書館マスタ更新")
                Read_m13()
            End If
        Else
            MsgBox("「図書館コード」または「パスワード」が正しくありません。", MsgBoxStyle.OkOnly, "図書館マスタ更新")
        End If

    End Sub

    ''' <summary>
    ''' Sys701Menu01 is enabled only when CheckGrp found unsaved differences, so the discard
    ''' confirmation appears only in that case. Disposing the control removes it from its parent.
    ''' </summary>
    Private Sub Sys701Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys701Menu08.Click
        Dim res As DialogResult

        If Sys701Menu01.Enabled = True Then
            res = System.Windows.Forms.MessageBox.Show("修正を破棄してメニューに戻りますか？", "図書館マスタ", MessageBoxButtons.YesNo)

            If res <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
        End If

        Me.Dispose()

        Exit Sub
    End Sub

    ''' <summary>
    ''' The calendar editor is placed as a child of this control and brought to the front, over the
    ''' inputs.
    ''' </summary>
    Private Sub b_EditCalender_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_EditCalender.Click
        Dim Form03 As New Sys700_01_Calendar

        Me.Controls.Add(Form03)
        Form03.BringToFront()
    End Sub

    ''' <summary>
    ''' Opens the bar-color picker modally and passes it the current back and text codes and the
    ''' text from i_m13_libname. Results are taken over only when the dialog reports a change
    ''' through ModFlg; cancelling leaves the codes and the display untouched.
    ''' </summary>
    Private Sub b_ChageColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_ChageColor.Click
        Dim Form03 As New SelectBarColor( _
                           i_m13_equipflg11b_w, _
                           i_m13_equipflg11m_w, _
                           i_m13_libname.Text)

        Form03.BackCode = i_m13_equipflg11b_w
        Form03.MojiCode = i_m13_equipflg11m_w

        Form03.ShowInTaskbar = False
        Form03.StartPosition = FormStartPosition.CenterParent
        Form03.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow

        Form03.ShowDialog()

        ''///  子が更新を行っていれば更新する
        If Form03.ModFlg Then
            ' The new codes feed both the UPDATE and the comparison in CheckChgGrp, so picking a
            ' different color enables the update button.
            i_m13_equipflg11b_w = Form03.BackCode
            i_m13_equipflg11m_w = Form03.MojiCode

            m13_equipflg11_BackName = Form03.BackName
            m13_equipflg11_BackColor = Form03.BackRGB
            m13_equipflg11_MojiColor = Form03.MojiRGB
            DispBarColor()

            ' CheckGrp compares the new codes with the snapshot, so choosing the same colors again
            ' leaves the button disabled.
            CheckGrp()
        End If

        Form03.Dispose()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A hand cursor is shown over each clickable button, and the default cursor is restored when
    ''' the mouse leaves it or moves over the control's own surface.
    ''' </summary>
    Private Sub MyBase_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MyBase.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub Sys701Menu01_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sys701Menu01.MouseMove
        MyBase.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub Sys701Menu01_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys701Menu01.MouseLeave
        MyBase.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub Sys701Menu08_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sys701Menu08.MouseMove
        MyBase.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub Sys701Menu08_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys701Menu08.MouseLeave
        MyBase.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub b_EditCalender_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_EditCalender.MouseMove
        MyBase.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub b_EditCalender_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_EditCalender.MouseLeave
        MyBase.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub b_ChageColor_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_ChageColor.MouseMove
        MyBase.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub b_ChageColor_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_ChageColor.MouseLeave
        MyBase.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' CheckChgGrp sets b_ChkGrp to True if any control differs from its snapshot, and never sets
    ''' it back to False. Text fields are compared as strings, so "05" against a stored "5" counts
    ''' as a change. CInt of an empty combo selection (Nothing) gives 0.
    ''' </summary>
    Private Sub CheckChgGrp()
        If b_m13_code <> i_m13_code.Text Then b_ChkGrp = True
        If b_m13_password <> i_m13_password.Text Then b_ChkGrp = True
        If b_m13_m12_code <> i_m13_m12_code.Text Then b_ChkGrp = True
        If b_m13_m12_seg_cd <> i_m13_m12_seg_cd.Text Then b_ChkGrp = True
        If b_m13_name <> i_m13_name.Text Then b_ChkGrp = True
        If b_m13_namey <> i_m13_namey.Text Then b_ChkGrp = True
        If b_m13_libname <> i_m13_libname.Text Then b_ChkGrp = True
        If b_m13_keepmonth <> i_m13_keepmonth.Text Then b_ChkGrp = True
        If b_m13_netflg <> i_m13_netflg.Checked Then b_ChkGrp = True
        If b_m13_satflg <> i_m13_satflg.Checked Then b_ChkGrp = True
        If b_m13_sunflg <> i_m13_sunflg.Checked Then b_ChkGrp = True
        If b_m13_satflg2 <> i_m13_satflg2.Checked Then b_ChkGrp = True
        If b_m13_sunflg2 <> i_m13_sunflg2.Checked Then b_ChkGrp = True
        If b_m13_newbook <> i_m13_newbook.Text Then b_ChkGrp = True
        If b_m13_delayday <> i_m13_delayday.Text Then b_ChkGrp = True
        If b_m13_takebook <> i_m13_takebook.Text Then b_ChkGrp = True
        If b_m13_comup1 <> i_m13_comup1.Text Then b_ChkGrp = True
        If b_m13_comdn1 <> i_m13_comdn1.Text Then b_ChkGrp = True
        If b_m13_comup2 <> i_m13_comup2.Text Then b_ChkGrp = True
        If b_m13_comdn2 <> i_m13_comdn2.Text Then b_ChkGrp = True
        If b_m13_equipflg01 <> CInt(i_m13_equipflg01.SelectedItem) Then b_ChkGrp = True
        If b_m13_equipflg12 <> i_m13_equipflg12.SelectedIndex Then b_ChkGrp = True
        If b_m13_equipflg13 <> i_m13_equipflg13.SelectedIndex Then b_ChkGrp = True
        If b_m13_equipflg11b <> i_m13_equipflg11b_w Then b_ChkGrp = True
        If b_m13_equipflg11m <> i_m13_equipflg11m_w Then b_ChkGrp = True
        If b_m13_userflg01 <> CInt(i_m13_userflg01.SelectedItem) Then b_ChkGrp = True
        If b_m13_userflg02 <> i_m13_userflg02.SelectedIndex Then b_ChkGrp = True
        If b_m13_userflg03 <> i_m13_userflg03.SelectedIndex Then b_ChkGrp = True
    End Sub

    ''' <summary>
    ''' CheckValGrp joins the non-empty messages in a fixed order, one per line. If any exist it
    ''' shows the error panel and beeps; otherwise it hides the panel. The messages are only
    ''' displayed and do not affect whether the update button is enabled.
    ''' </summary>
    Private Sub CheckValGrp()
        Dim w_str As String = ""
        If e_InputError.Length > 0 Then w_str = w_str & e_InputError & vbCrLf
        If e_m13_code.Length > 0 Then w_str = w_str & e_m13_code & vbCrLf
        If e_m13_password.Length > 0 Then w_str = w_str & e_m13_password & vbCrLf
        If e_m13_m12_code.Length > 0 Then w_str = w_str & e_m13_m12_code & vbCrLf
        If e_m13_m12_seg_cd.Length > 0 Then w_str = w_str & e_m13_m12_seg_cd & vbCrLf
        If e_m13_keepmonth.Length > 0 Then w_str = w_str & e_m13_keepmonth & vbCrLf
        If e_m13_name.Length > 0 Then w_str = w_str & e_m13_name & vbCrLf
        If e_m13_namey.Length > 0 Then w_str = w_str & e_m13_namey & vbCrLf
        If e_m13_libname.Length > 0 Then w_str = w_str & e_m13_libname & vbCrLf
        If e_m13_newbook.Length > 0 Then w_str = w_str & e_m13_newbook & vbCrLf
        If e_m13_delayday.Length > 0 Then w_str = w_str & e_m13_delayday & vbCrLf
        If e_m13_takebook.Length > 0 Then w_str = w_str & e_m13_takebook & vbCrLf
        If e_m13_comup1.Length > 0 Then w_str = w_str & e_m13_comup1 & vbCrLf
        If e_m13_comdn1.Length > 0 Then w_str = w_str & e_m13_comdn1 & vbCrLf
        If e_m13_comup2.Length > 0 Then w_str = w_str & e_m13_comup2 & vbCrLf
        If e_m13_comdn2.Length > 0 Then w_str = w_str & e_m13_comdn2 & vbCrLf
        If w_str.Length > 0 Then
            ''エラー表示
            ErrorMsg.Visible = True
            ErrorMsgWaku.Visible = True
            ErrorMsg.Text = w_str
            Beep()
        Else
            ''エラー消去
            ErrorMsgWaku.Visible = False
            ErrorMsg.Visible = False
            ErrorMsg.Text = ""
        End If
        ' Clearing e_InputError here limits a rejected-key message to a single display.
        e_InputError = ""
    End Sub

    ''' <summary>
    ''' Every change handler funnels into CheckGrp. It does nothing until Read_m13 has taken the
    ''' snapshot, then recomputes the changed flag from scratch and refreshes the error display.
    ''' </summary>
    Private Sub CheckGrp()
        If b_ChkFlgGrp = True Then
            b_ChkGrp = False
            CheckChgGrp()     ''条件チェック用データの更新

            CheckValGrp()     ''エラー表示

            Sys701Menu01.Enabled = b_ChkGrp     ''更新ボタンの活性化
            ' Lets the new button state and error panel repaint immediately, while still inside
            ' the triggering event.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub


    ''-----------条件チェックロジック--------------

    Private Sub i_m13_code_TextCheck(ByVal nxt As Integer)
        ' The nxt argument is the number of characters about to be added: KeyPress passes 1 when a
        ' key would exceed the limit, so the message appears even though the key is cancelled and
        ' the text never changes. Only the length is checked here; the digit rule lives in the
        ' KeyPress handler.
        e_m13_code = ""

        ' An empty box has length 0, which is less than 8, so a blank code always shows the range
        ' message.
        If i_m13_code.Text.Length + nxt < 8 Then
            e_m13_code = "図書館コードは８～１２桁の数字です。"
        End If
        If 12 < i_m13_code.Text.Length + nxt Then
            e_m13_code = "図書館コードは８～１２桁の数字です。"
        End If
    End Sub

    Private Sub i_m13_code_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_code.TextChanged
        i_m13_code_TextCheck(0)

        CheckGrp()
    End Sub

    ''' <summary>
    ''' Backspace is always allowed. A character accepted by Chk_Number is kept unless it would make
    ''' a 13th character; any other character is cancelled and reported through e_InputError.
    ''' Because the key is cancelled, TextChanged does not fire, so this handler runs the checks
    ''' itself.
    ''' </summary>
    Private Sub m13_code_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_code.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If Chk_Number(e.KeyChar) Then
            ' For example, with 12 characters already typed, 12 + 1 = 13 is more than 12, so the
            ' key is dropped and TextCheck(1) records the range message.
            If 12 < i_m13_code.Text.Length + 1 Then
                e.Handled = True    ''入力キャンセル
                i_m13_code_TextCheck(1)
                CheckGrp()          ''条件チェック＆エラー表示
            End If
        Else
            e.Handled = True    ''入力キャンセル
            e_InputError = "数字以外は入力できません。"
            i_m13_code_TextCheck(0)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    ''' <summary>
    ''' Leaving the box runs the check again, which also clears any one-shot message from an earlier
    ''' rejected key.
    ''' </summary>
    Private Sub m13_code_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_code.Leave
        i_m13_code_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    ''' <summary>
    ''' The password must be 8 to 20 characters long. As with the code, blank counts as too short,
    ''' and characters are filtered at KeyPress by Chk_AlpNum.
    ''' </summary>
    Private Sub i_m13_password_TextCheck(ByVal nxt As Integer)
        e_m13_password = ""

        If i_m13_password.Text.Length + nxt < 8 Then
            e_m13_password = "パスワードは８～２０桁の英数字です。"
        End If
        If 20 < i_m13_password.Text.Length + nxt Then
            e_m13_password = "パスワードは８～２０桁の英数字です。"
        End If
    End Sub

    Private Sub i_m13_password_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_password.TextChanged
        i_m13_password_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_password_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_password.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If Chk_AlpNum(e.KeyChar) Then
            ' For example, a 21st character gives 20 + 1 = 21, so the key is cancelled and the
            ' message is recorded.
            If 20 < i_m13_password.Text.Length + 1 Then
                e.Handled = True    ''入力キャンセル
                i_m13_password_TextCheck(1)
                CheckGrp()          ''条件チェック＆エラー表示
            End If
        Else
            e.Handled = True    ''入力キャンセル
            e_InputError = "英数字以外は入力できません。"
            i_m13_password_TextCheck(0)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_password_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_password.Leave
        i_m13_password_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_m12_code_TextCheck(ByVal nxt As Integer)
        ' Only an upper limit of 8 characters is checked, so an empty region code raises no
        ' message here.
        e_m13_m12_code = ""
        If 8 < i_m13_m12_code.Text.Length + nxt Then
            e_m13_m12_code = "地域コードは８桁以下の数字です。"
        End If
    End Sub

    Private Sub i_m13_m12_code_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_m12_code.TextChanged
        i_m13_m12_code_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_m12_code_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_m12_code.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If Chk_Number(e.KeyChar) Then
            If 8 < i_m13_m12_code.Text.Length + 1 Then
                e.Handled = True    ''入力キャンセル
                i_m13_m12_code_TextCheck(1)
                CheckGrp()          ''条件チェック＆エラー表示
            End If
        Else
            e.Handled = True    ''入力キャンセル
            e_InputError = "数字以外は入力できません。"
            i_m13_m12_code_TextCheck(0)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_m12_code_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_m12_code.Leave
        i_m13_m12_code_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_m12_seg_cd_TextCheck(ByVal nxt As Integer)
        ' The same rule as the region code: at most 8 characters, and empty is accepted.
        e_m13_m12_seg_cd = ""
        If 8 < i_m13_m12_seg_cd.Text.Length + nxt Then
            e_m13_m12_seg_cd = "地域分類コードは８桁以下の数字です。"
        End If
    End Sub

    Private Sub i_m13_m12_seg_cd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_m12_seg_cd.TextChanged
        i_m13_m12_seg_cd_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_m12_seg_cd_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_m12_seg_cd.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If Chk_Number(e.KeyChar) Then
            If 8 < i_m13_m12_seg_cd.Text.Length + 1 Then
                e.Handled = True    ''入力キャンセル
                i_m13_m12_seg_cd_TextCheck(1)
                CheckGrp()          ''条件チェック＆エラー表示
            End If
        Else
            e.Handled = True    ''入力キャンセル
            e_InputError = "数字以外は入力できません。"
            i_m13_m12_seg_cd_TextCheck(0)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_m12_seg_cd_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_m12_seg_cd.Leave
        i_m13_m12_seg_cd_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_keepmonth_TextCheck(ByVal nxt As Integer)
        ' At most 3 characters, for example up to 999; empty is accepted by this check.
        e_m13_keepmonth = ""
        If 3 < i_m13_keepmonth.Text.Length + nxt Then
            e_m13_keepmonth = "データ保持月は３桁以下の数字です。"
        End If
    End Sub

    Private Sub i_m13_keepmonth_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_keepmonth.TextChanged
        i_m13_keepmonth_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_keepmonth_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_keepmonth.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If Chk_Number(e.KeyChar) Then
            If 3 < i_m13_keepmonth.Text.Length + 1 Then
                e.Handled = True    ''入力キャンセル
                i_m13_keepmonth_TextCheck(1)
                CheckGrp()          ''条件チェック＆エラー表示
            End If
        Else
            e.Handled = True    ''入力キャンセル
            e_InputError = "数字以外は入力できません。"
            i_m13_keepmonth_TextCheck(0)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_keepmonth_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_keepmonth.Leave
        i_m13_keepmonth_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    ''' <summary>
    ''' Checkbox changes need no validation, only the change comparison that turns the update button
    ''' on or off.
    ''' </summary>
    Private Sub i_m13_netflg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_netflg.CheckedChanged
        CheckGrp()
    End Sub

    Private Sub i_m13_name_TextCheck(ByVal nxt As Integer)
        ' Only the length is limited, to 40 characters, and no characters are filtered for this
        ' field.
        e_m13_name = ""
        If 40 < i_m13_name.Text.Length + nxt Then
            e_m13_name = "図書館名は４０文字以下です。超過文字は更新時に切り捨てられます。"
        End If
    End Sub

    Private Sub i_m13_name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_name.TextChanged
        i_m13_name_TextCheck(0)

        CheckGrp()

        ' Once loading is finished, every edit to the name regenerates the reading field through
        ' uConvKataKana, replacing anything typed there by hand; that assignment raises the
        ' reading's own TextChanged and its checks. The gate keeps the stored reading intact while
        ' Read_m13 fills the name.
        If b_ChkFlgGrp = True Then
            i_m13_namey.Text = uConvKataKana(i_m13_name.Text)
        End If
    End Sub

    Private Sub m13_name_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_name.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        ' Unlike the numeric boxes, any character is accepted here; only a 41st character is
        ' refused.
        If 40 < i_m13_name.Text.Length + 1 Then
            e.Handled = True    ''入力キャンセル
            i_m13_name_TextCheck(1)
            CheckGrp()          ''条件チェック＆エラー表示
        End If
    End Sub

    Private Sub m13_name_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_name.Leave
        i_m13_name_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_namey_TextCheck(ByVal nxt As Integer)
        e_m13_namey = ""
        ' The reading is limited to 40 characters and its keys are not filtered.
        If 40 < i_m13_namey.Text.Length + nxt Then
            e_m13_namey = "図書館名ヨミは４０文字以下です。超過文字は更新時に切り捨てられます。"
        End If
    End Sub

    Private Sub i_m13_namey_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_namey.TextChanged
        i_m13_namey_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_namey_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_namey.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If 40 < i_m13_namey.Text.Length + 1 Then
            e.Handled = True    ''入力キャンセル
            i_m13_namey_TextCheck(1)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_namey_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_namey.Leave
        i_m13_namey_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_libname_TextCheck(ByVal nxt As Integer)
        e_m13_libname = ""
        ' The barcode name follows the same 40-character rule as the library name, with no
        ' character filtering.
        If 40 < i_m13_libname.Text.Length + nxt Then
            e_m13_libname = "バーコード名は４０文字以下です。超過文字は更新時に切り捨てられます。"
        End If
    End Sub

    Private Sub i_m13_libname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_libname.TextChanged
        i_m13_libname_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_libname_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_libname.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If 40 < i_m13_libname.Text.Length + 1 Then
            e.Handled = True    ''入力キャンセル
            i_m13_libname_TextCheck(1)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_libname_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_libname.Leave
        i_m13_libname_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_satflg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_satflg.CheckedChanged
        CheckGrp()
    End Sub
    Private Sub i_m13_sunflg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_sunflg.CheckedChanged
        CheckGrp()
    End Sub
    Private Sub i_m13_satflg2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_satflg2.CheckedChanged
        CheckGrp()
    End Sub
    Private Sub i_m13_sunflg2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_sunflg2.CheckedChanged
        CheckGrp()
    End Sub


    Private Sub i_m13_newbook_TextCheck(ByVal nxt As Integer)
        e_m13_newbook = ""
        ' Numeric field of at most 3 digits, checked the same way as m13_keepmonth.
        If 3 < i_m13_newbook.Text.Length + nxt Then
            e_m13_newbook = "新着本期間は３桁以下の数字です。"
        End If
    End Sub

    Private Sub i_m13_newbook_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_newbook.TextChanged
        i_m13_newbook_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_newbook_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_newbook.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If Chk_Number(e.KeyChar) Then
            If 3 < i_m13_newbook.Text.Length + 1 Then
                e.Handled = True    ''入力キャンセル
                i_m13_newbook_TextCheck(1)
                CheckGrp()          ''条件チェック＆エラー表示
            End If
        Else
            e.Handled = True    ''入力キャンセル
            e_InputError = "数字以外は入力できません。"
            i_m13_newbook_TextCheck(0)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_newbook_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_newbook.Leave
        i_m13_newbook_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_delayday_TextCheck(ByVal nxt As Integer)
        e_m13_delayday = ""
        ' Numeric field of at most 3 digits, with empty accepted by the length check.
        If 3 < i_m13_delayday.Text.Length + nxt Then
            e_m13_delayday = "長期延滞日数は３桁以下の数字です。"
        End If
    End Sub

    Private Sub i_m13_delayday_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_delayday.TextChanged
        i_m13_delayday_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_delayday_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_delayday.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If Chk_Number(e.KeyChar) Then
            If 3 < i_m13_delayday.Text.Length + 1 Then
                e.Handled = True    ''入力キャンセル
                i_m13_delayday_TextCheck(1)
                CheckGrp()          ''条件チェック＆エラー表示
            End If
        Else
            e.Handled = True    ''入力キャンセル
            e_InputError = "数字以外は入力できません。"
            i_m13_delayday_TextCheck(0)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_delayday_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_delayday.Leave
        i_m13_delayday_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_takebook_TextCheck(ByVal nxt As Integer)
        e_m13_takebook = ""
        ' Numeric field of at most 3 digits, handled by the same KeyPress pattern as the other
        ' numeric boxes.
        If 3 < i_m13_takebook.Text.Length + nxt Then
            e_m13_takebook = "予約取置日数は３桁以下の数字です。"
        End If
    End Sub

    Private Sub i_m13_takebook_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_takebook.TextChanged
        i_m13_takebook_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_takebook_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_takebook.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If Chk_Number(e.KeyChar) Then
            If 3 < i_m13_takebook.Text.Length + 1 Then
                e.Handled = True    ''入力キャンセル
                i_m13_takebook_TextCheck(1)
                CheckGrp()          ''条件チェック＆エラー表示
            End If
        Else
            e.Handled = True    ''入力キャンセル
            e_InputError = "数字以外は入力できません。"
            i_m13_takebook_TextCheck(0)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_takebook_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_takebook.Leave
        i_m13_takebook_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_comup1_TextCheck(ByVal nxt As Integer)
        e_m13_comup1 = ""
        ' Free-text line of at most 80 characters; any character is accepted and only the 81st key
        ' is refused.
        If 80 < i_m13_comup1.Text.Length + nxt Then
            e_m13_comup1 = "予約お知らせ状（１行目）は８０文字以下です。超過文字は更新時に切り捨てられます。"
        End If
    End Sub

    Private Sub i_m13_comup1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_comup1.TextChanged
        i_m13_comup1_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_comup1_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_comup1.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If 80 < i_m13_comup1.Text.Length + 1 Then
            e.Handled = True    ''入力キャンセル
            i_m13_comup1_TextCheck(1)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_comup1_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_comup1.Leave
        i_m13_comup1_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_comdn1_TextCheck(ByVal nxt As Integer)
        e_m13_comdn1 = ""
        ' Same 80-character rule as the first reservation notice line.
        If 80 < i_m13_comdn1.Text.Length + nxt Then
            e_m13_comdn1 = "予約お知らせ状（２行目）は８０文字以下です。超過文字は更新時に切り捨てられます。"
        End If
    End Sub

    Private Sub i_m13_comdn1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_comdn1.TextChanged
        i_m13_comdn1_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_comdn1_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_comdn1.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If 80 < i_m13_comdn1.Text.Length + 1 Then
            e.Handled = True    ''入力キャンセル
            i_m13_comdn1_TextCheck(1)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_comdn1_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_comdn1.Leave
        i_m13_comdn1_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_comup2_TextCheck(ByVal nxt As Integer)
        e_m13_comup2 = ""
        ' Same 80-character rule, applied to the first overdue notice line.
        If 80 < i_m13_comup2.Text.Length + nxt Then
            e_m13_comup2 = "延滞お知らせ状（１行目）は８０文字以下です。超過文字は更新時に切り捨てられます。"
        End If
    End Sub

    Private Sub i_m13_comup2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_comup2.TextChanged
        i_m13_comup2_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_comup2_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_comup2.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If 80 < i_m13_comup2.Text.Length + 1 Then
            e.Handled = True    ''入力キャンセル
            i_m13_comup2_TextCheck(1)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_comup2_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_comup2.Leave
        i_m13_comup2_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    Private Sub i_m13_comdn2_TextCheck(ByVal nxt As Integer)
        e_m13_comdn2 = ""
        ' Same 80-character rule, applied to the second overdue notice line.
        If 80 < i_m13_comdn2.Text.Length + nxt Then
            e_m13_comdn2 = "延滞お知らせ状（２行目）は８０文字以下です。超過文字は更新時に切り捨てられます。"
        End If
    End Sub

    Private Sub i_m13_comdn2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_comdn2.TextChanged
        i_m13_comdn2_TextCheck(0)

        CheckGrp()
    End Sub

    Private Sub m13_comdn2_keyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m13_comdn2.KeyPress

        If e.KeyChar = vbBack Then
            '' ＢＳならスルーして終わり
            Exit Sub
        End If
        If 80 < i_m13_comdn2.Text.Length + 1 Then
            e.Handled = True    ''入力キャンセル
            i_m13_comdn2_TextCheck(1)
            CheckGrp()          ''条件チェック＆エラー表示
        End If

    End Sub

    Private Sub m13_comdn2_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_comdn2.Leave
        i_m13_comdn2_TextCheck(0)

        CheckGrp()          ''条件チェック＆エラー表示
    End Sub

    ''' <summary>
    ''' Despite the CheckedChanged names, these handlers are attached to the combos'
    ''' SelectedIndexChanged events, and they only rerun the change comparison.
    ''' </summary>
    Private Sub i_m13_equipflg01_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_equipflg01.SelectedIndexChanged
        CheckGrp()
    End Sub
    Private Sub i_m13_equipflg12_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_equipflg12.SelectedIndexChanged
        CheckGrp()
    End Sub
    Private Sub i_m13_equipflg13_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_equipflg13.SelectedIndexChanged
        CheckGrp()
    End Sub
    Private Sub i_m13_userflg01_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_userflg01.SelectedIndexChanged
        CheckGrp()
    End Sub
    Private Sub i_m13_userflg02_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_userflg02.SelectedIndexChanged
        CheckGrp()
    End Sub
    Private Sub i_m13_userflg03_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m13_userflg03.SelectedIndexChanged
        CheckGrp()
    End Sub


    ''' <summary>
    ''' Adds two m41_menu rows under group 7 (codes 7 and 8) and two m42_opemenu rows that link m18
    ''' code 1 to them with the valid flag set. Each insert has its own Try with an empty Catch, so
    ''' a failure in one, such as a row that already exists, is ignored and the others still run. A
    ''' failure while opening the connection is outside these blocks and is not caught here.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim SQL_cm As SqlClient.SqlCommand
        Dim SQL_cn As SqlClient.SqlConnection = Nothing

        SQL_cm = Nothing

        SQL_cn = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_cn.Open()

        Try
            SQL_cm = New SqlClient.SqlCommand( _
                    "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name,m41_programid)" & _
                    "VALUES(7,7,'データバックアップ','')", SQL_cn)

            SQL_cm.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        Try
            SQL_cm = New SqlClient.SqlCommand( _
                    "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name,m41_programid)" & _
                    "VALUES(7,8,'データリストア','')", SQL_cn)

            SQL_cm.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        Try
            SQL_cm = New SqlClient.SqlCommand( _
                    "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg)" & _
                    "VALUES(1,7,7,1)", SQL_cn)

            SQL_cm.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        Try
            SQL_cm = New SqlClient.SqlCommand( _
                    "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg)" & _
                    "VALUES(1,7,8,1)", SQL_cn)

            SQL_cm.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        SQL_cn.Close()
        SQL_cn.Dispose()

    End Sub

    Private Sub Bt_IDPW_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_IDPW_Edit.Click
        ' Toggles whether the code and password can be edited. In the editable state they take the
        ' same background as i_m13_name; in the locked state they are shaded light sky blue.
        If i_m13_code.ReadOnly = True Then
            i_m13_code.ReadOnly = False
            i_m13_password.ReadOnly = False
            i_m13_code.BackColor = i_m13_name.BackColor
            i_m13_password.BackColor = i_m13_name.BackColor
        Else
            i_m13_code.ReadOnly = True
            i_m13_password.ReadOnly = True
            i_m13_code.BackColor = Color.LightSkyBlue
            i_m13_password.BackColor = Color.LightSkyBlue
        End If
    End Sub

    ' **************************************************************************************
    ' *  F12キーで　終了
    ' **************************************************************************************
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' F12 closes the control at once, like the back button but without the confirmation for
        ' unsaved changes. Returning True marks the key as handled, so it is not processed
        ' further.
        If keyData = Keys.F12 Then
            Me.Dispose()

            Return True
        End If

        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
