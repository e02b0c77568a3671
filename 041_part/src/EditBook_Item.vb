''' <summary>
''' Lets the user edit up to five item rows, each holding three names, their readings and an m36
''' combo box choice, and saves them as one set keyed by j23_code. The Integer constructor runs
''' init2, which copies the values held in the m27_* members into the five rows of text boxes and
''' fills each row's combo box. While the user edits, changing a name box recomputes its reading box
''' through uConvKataKana, and the writer buttons open EditBook_WriterSelect on one row's writer
''' boxes. bt_ItemMod_Click replaces every stored m27_item row for j23_code inside one transaction.
''' It deletes them all, then inserts one row per slot whose first name box is not empty.
''' </summary>
Public Class EditBook_Item

    ''' <summary>
    ''' Loads one row of the form. Each w_ argument is a control and the i_ argument after it is the
    ''' value it receives. The six text boxes are filled in name-then-reading pairs, then the row's
    ''' combo box and its stored name go to Setup_Select1_m36_writerdiv.
    ''' </summary>
    Private Sub Setup_InputArea1(ByVal w_m27_bname As System.Windows.Forms.TextBox, ByVal i_m27_bname As String, _
                        ByVal w_m27_bnamey As System.Windows.Forms.TextBox, ByVal i_m27_bnamey As String, _
                        ByVal w_m27_fname As System.Windows.Forms.TextBox, ByVal i_m27_fname As String, _
                        ByVal w_m27_fnamey As System.Windows.Forms.TextBox, ByVal i_m27_fnamey As String, _
                        ByVal w_m27_wname As System.Windows.Forms.TextBox, ByVal i_m27_wname As String, _
                        ByVal w_m27_wnamey As System.Windows.Forms.TextBox, ByVal i_m27_wnamey As String, _
                        ByRef w_m36 As System.Windows.Forms.ComboBox, ByVal w_name As String)

        ' The name must be set before its reading, and the same holds for all three pairs.
        ' Assigning a new name fires the row's TextChanged handler, which overwrites the reading
        ' box with uConvKataKana output, and the next line then puts back the stored reading.
        ' Swapping the lines would leave the computed reading on screen instead of the saved one.
        w_m27_bname.Text = i_m27_bname
        w_m27_bnamey.Text = i_m27_bnamey
        w_m27_fname.Text = i_m27_fname
        w_m27_fnamey.Text = i_m27_fnamey
        w_m27_wname.Text = i_m27_wname
        w_m27_wnamey.Text = i_m27_wnamey

        ' The combo box is passed ByRef, so Setup_Select1_m36_writerdiv can replace the control
        ' reference as well as fill it. w_name is the stored value handed along with it.
        Setup_Select1_m36_writerdiv(w_m36, w_name)
    End Sub

    ''' <summary>
    ''' Fills the five input rows from the members m27_*1 through m27_*5. The digit in each control
    ''' and member name is the row number, the same number bt_ItemMod_Click later writes as
    ''' m27_line.
    ''' </summary>
    Private Sub Setup_InputArea()

        ' Each call pairs controls and members with the same suffix. A mismatched suffix here
        ' would show one row's data in another row, and saving would then store it under the wrong
        ' line.
        Call Setup_InputArea1(i_m27_bname1, m27_bname1, i_m27_bnamey1, m27_bnamey1, _
                              i_m27_fname1, m27_fname1, i_m27_fnamey1, m27_fnamey1, _
                              i_m27_wname1, m27_wname1, i_m27_wnamey1, m27_wnamey1, i_m27_m36_code1, m27_m36_name1)

        Call Setup_InputArea1(i_m27_bname2, m27_bname2, i_m27_bnamey2, m27_bnamey2, _
                              i_m27_fname2, m27_fname2, i_m27_fnamey2, m27_fnamey2, _
                              i_m27_wname2, m27_wname2, i_m27_wnamey2, m27_wnamey2, i_m27_m36_code2, m27_m36_name2)

        Call Setup_InputArea1(i_m27_bname3, m27_bname3, i_m27_bnamey3, m27_bnamey3, _
                              i_m27_fname3, m27_fname3, i_m27_fnamey3, m27_fnamey3, _
                              i_m27_wname3, m27_wname3, i_m27_wnamey3, m27_wnamey3, i_m27_m36_code3, m27_m36_name3)

        Call Setup_InputArea1(i_m27_bname4, m27_bname4, i_m27_bnamey4, m27_bnamey4, _
                              i_m27_fname4, m27_fname4, i_m27_fnamey4, m27_fnamey4, _
                              i_m27_wname4, m27_wname4, i_m27_wnamey4, m27_wnamey4, i_m27_m36_code4, m27_m36_name4)

        Call Setup_InputArea1(i_m27_bname5, m27_bname5, i_m27_bnamey5, m27_bnamey5, _
                              i_m27_fname5, m27_fname5, i_m27_fnamey5, m27_fnamey5, _
                              i_m27_wname5, m27_wname5, i_m27_wnamey5, m27_wnamey5, i_m27_m36_code5, m27_m36_name5)

    End Sub

    '*****************************************************
    '　サブルーチン：初期処理
    '*****************************************************
    Private Sub init2()

        ' Only the Integer constructor calls init2, so only that path shows stored values in the
        ' rows.
        Call Setup_InputArea()

    End Sub


#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' init2 must run after InitializeComponent, because the text boxes and combo boxes it fills
    ''' are only created there.
    ''' </summary>
    Public Sub New(ByVal w_j23_code As Integer)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加
        Call init2()

    End Sub

    ''' <summary>
    ''' Builds the controls without calling init2. The rows therefore keep what InitializeComponent
    ''' set, and no combo box is filled through Setup_Select1_m36_writerdiv.
    ''' </summary>
    Public Sub New(ByVal dummy As Boolean)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Each of the fifteen TextChanged handlers keeps one reading box in step with its name box.
    ''' Any change to the name replaces the whole reading with uConvKataKana of the full name text,
    ''' so a reading typed by hand is lost on the next name edit. The handlers also fire when code
    ''' assigns a new name, including during Setup_InputArea1.
    ''' </summary>
    Private Sub i_m27_bname1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_bname1.TextChanged
        i_m27_bnamey1.Text = uConvKataKana(i_m27_bname1.Text)
    End Sub


    Private Sub i_m27_fname1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_fname1.TextChanged
        i_m27_fnamey1.Text = uConvKataKana(i_m27_fname1.Text)
    End Sub

    ''' <summary>
    ''' Fires on assignments from code as well as typing, so whatever sets i_m27_wname1 to a new
    ''' value also resets i_m27_wnamey1.
    ''' </summary>
    Private Sub i_m27_wname1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_wname1.TextChanged
        i_m27_wnamey1.Text = uConvKataKana(i_m27_wname1.Text)
    End Sub

    Private Sub i_m27_bname2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_bname2.TextChanged
        i_m27_bnamey2.Text = uConvKataKana(i_m27_bname2.Text)
    End Sub

    Private Sub i_m27_fname2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_fname2.TextChanged
        i_m27_fnamey2.Text = uConvKataKana(i_m27_fname2.Text)
    End Sub

    Private Sub i_m27_wname2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_wname2.TextChanged
        i_m27_wnamey2.Text = uConvKataKana(i_m27_wname2.Text)
    End Sub

    Private Sub i_m27_bname3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_bname3.TextChanged
        i_m27_bnamey3.Text = uConvKataKana(i_m27_bname3.Text)
    End Sub

    Private Sub i_m27_fname3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_fname3.TextChanged
        i_m27_fnamey3.Text = uConvKataKana(i_m27_fname3.Text)
    End Sub

    Private Sub i_m27_wname3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_wname3.TextChanged
        i_m27_wnamey3.Text = uConvKataKana(i_m27_wname3.Text)
    End Sub

    Private Sub i_m27_bname4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_bname4.TextChanged
        i_m27_bnamey4.Text = uConvKataKana(i_m27_bname4.Text)
    End Sub

    Private Sub i_m27_fname4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_fname4.TextChanged
        i_m27_fnamey4.Text = uConvKataKana(i_m27_fname4.Text)
    End Sub

    Private Sub i_m27_wname4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_wname4.TextChanged
        i_m27_wnamey4.Text = uConvKataKana(i_m27_wname4.Text)
    End Sub

    Private Sub i_m27_bname5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_bname5.TextChanged
        i_m27_bnamey5.Text = uConvKataKana(i_m27_bname5.Text)
    End Sub

    Private Sub i_m27_fname5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_fname5.TextChanged
        i_m27_fnamey5.Text = uConvKataKana(i_m27_fname5.Text)
    End Sub

    Private Sub i_m27_wname5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m27_wname5.TextChanged
        i_m27_wnamey5.Text = uConvKataKana(i_m27_wname5.Text)
    End Sub

    ''' <summary>
    ''' Opens the writer selection dialog modally for row 1, handing it the row's writer name and
    ''' reading boxes. ShowDialog blocks until the dialog closes, and Using disposes it afterwards.
    ''' The other four buttons do the same for their own rows.
    ''' </summary>
    Private Sub bt_SelWriter1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelWriter1.Click
        Using w As New EditBook_WriterSelect(i_m27_wname1, i_m27_wnamey1) : w.ShowDialog() : End Using
    End Sub
    Private Sub bt_SelWriter2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelWriter2.Click
        Using w As New EditBook_WriterSelect(i_m27_wname2, i_m27_wnamey2) : w.ShowDialog() : End Using
    End Sub
    Private Sub bt_SelWriter3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelWriter3.Click
        Using w As New EditBook_WriterSelect(i_m27_wname3, i_m27_wnamey3) : w.ShowDialog() : End Using
    End Sub
    Private Sub bt_SelWriter4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelWriter4.Click
        Using w As New EditBook_WriterSelect(i_m27_wname4, i_m27_wnamey4) : w.ShowDialog() : End Using
    End Sub
    Private Sub bt_SelWriter5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelWriter5.Click
        Using w As New EditBook_WriterSelect(i_m27_wname5, i_m27_wnamey5) : w.ShowDialog() : End Using
    End Sub

    ''' <summary>
    ''' Closes the form without saving; nothing reaches the database unless bt_ItemMod_Click runs.
    ''' </summary>
    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_ItemMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ItemMod.Click

        ' Every command below is created with both this connection and the transaction. SqlClient
        ' requires this while a local transaction is open on the connection.
        Dim SqlConnection1 As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim SqlCommand1 As SqlClient.SqlCommand


        Dim Sql As String

        ' Opening and beginning the transaction happen before the Try, so a failure there
        ' propagates without passing through the Catch.
        SqlConnection1.Open()
        Dim SqlTransaction1 As SqlClient.SqlTransaction = SqlConnection1.BeginTransaction()
        Try

        ' All existing rows for j23_code go first. Old rows with the same m27_line are gone before
        ' the inserts run, and a row left empty on screen disappears from the table.
        Sql = "DELETE FROM m27_item WHERE m27_j23_code=@j23_code"

        ' The SqlCommand1 variable is reused throughout; each command is disposed before the
        ' variable points at the next one.
        SqlCommand1 = New SqlClient.SqlCommand(Sql, SqlConnection1, SqlTransaction1)
        SqlCommand1.Parameters.AddWithValue("@j23_code", j23_code)
        SqlCommand1.ExecuteNonQuery()
        SqlCommand1.Dispose()

        ' A row is saved only when its first name box has text, so a row with only the other names
        ' or readings filled is dropped. Its line number is the literal 1, matching the row's
        ' controls.
        If i_m27_bname1.Text.Length > 0 Then
            Sql = "INSERT INTO m27_item (m27_j23_code,m27_line,m27_bname,m27_bnamey,m27_fname,m27_fnamey,m27_wname,m27_wnamey,m27_m36_code,m27_bnameykey,m27_fnameykey,m27_wnameykey)VALUES(" _
                & "@j23_code,1" _
                & ",@bname,@bnamey" _
                & ",@fname,@fnamey" _
                & ",@wname,@wnamey" _
                & ",@m36_code" _
                & ",@bnameykey,@fnameykey,@wnameykey)"

            SqlCommand1 = New SqlClient.SqlCommand(Sql, SqlConnection1, SqlTransaction1)
            SqlCommand1.Parameters.AddWithValue("@j23_code", j23_code)
            ' Each name and reading goes through StrToZenkakuL with 180 as its second argument.
            ' Appending an empty string turns a Nothing result into an empty string, so the
            ' parameter never carries Nothing.
            SqlCommand1.Parameters.AddWithValue("@bname", StrToZenkakuL(i_m27_bname1.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@bnamey", StrToZenkakuL(i_m27_bnamey1.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@fname", StrToZenkakuL(i_m27_fname1.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@fnamey", StrToZenkakuL(i_m27_fnamey1.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@wname", StrToZenkakuL(i_m27_wname1.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@wnamey", StrToZenkakuL(i_m27_wnamey1.Text, 180) & "")
            ' The stored code comes from code_m36_writerdiv applied to the combo box's display
            ' text, not from a selected index or value.
            SqlCommand1.Parameters.AddWithValue("@m36_code", code_m36_writerdiv(i_m27_m36_code1.Text))
            ' The three search keys are built from the reading boxes, not the name boxes, through
            ' CnvSrchKeyL with 230. A reading edited by hand therefore changes the stored key.
            SqlCommand1.Parameters.AddWithValue("@bnameykey", CnvSrchKeyL(i_m27_bnamey1.Text, 230) & "")
            SqlCommand1.Parameters.AddWithValue("@fnameykey", CnvSrchKeyL(i_m27_fnamey1.Text, 230) & "")
            SqlCommand1.Parameters.AddWithValue("@wnameykey", CnvSrchKeyL(i_m27_wnamey1.Text, 230) & "")
            SqlCommand1.ExecuteNonQuery()
            SqlCommand1.Dispose()
        End If


        ' Rows 2 to 5 repeat the row 1 insert with their own controls and line numbers 2 to 5. Any
        ' change to the column list or the conversions must be made in all five blocks.
        If i_m27_bname2.Text.Length > 0 Then
            Sql = "INSERT INTO m27_item (m27_j23_code,m27_line,m27_bname,m27_bnamey,m27_fname,m27_fnamey,m27_wname,m27_wnamey,m27_m36_code,m27_bnameykey,m27_fnameykey,m27_wnameykey)VALUES(" _
                & "@j23_code,2" _
                & ",@bname,@bnamey" _
                & ",@fname,@fnamey" _
                & ",@wname,@wnamey" _
                & ",@m36_code" _
                & ",@bnameykey,@fnameykey,@wnameykey)"

            SqlCommand1 = New SqlClient.SqlCommand(Sql, SqlConnection1, SqlTransaction1)
            SqlCommand1.Parameters.AddWithValue("@j23_code", j23_code)
            SqlCommand1.Parameters.AddWithValue("@bname", StrToZenkakuL(i_m27_bname2.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@bnamey", StrToZenkakuL(i_m27_bnamey2.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@fname", StrToZenkakuL(i_m27_fname2.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@fnamey", StrToZenkakuL(i_m27_fnamey2.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@wname", StrToZenkakuL(i_m27_wname2.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@wnamey", StrToZenkakuL(i_m27_wnamey2.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@m36_code", code_m36_writerdiv(i_m27_m36_code2.Text))
            SqlCommand1.Parameters.AddWithValue("@bnameykey", CnvSrchKeyL(i_m27_bnamey2.Text, 230) & "")
            SqlCommand1.Parameters.AddWithValue("@fnameykey", CnvSrchKeyL(i_m27_fnamey2.Text, 230) & "")
            SqlCommand1.Parameters.AddWithValue("@wnameykey", CnvSrchKeyL(i_m27_wnamey2.Text, 230) & "")
            SqlCommand1.ExecuteNonQuery()
            SqlCommand1.Dispose()
        End If

        If i_m27_bname3.Text.Length > 0 Then
            Sql = "INSERT INTO m27_item (m27_j23_code,m27_line,m27_bname,m27_bnamey,m27_fname,m27_fnamey,m27_wname,m27_wnamey,m27_m36_code,m27_bnameykey,m27_fnameykey,m27_wnameykey)VALUES(" _
                & "@j23_code,3" _
                & ",@bname,@bnamey" _
                & ",@fname,@fnamey" _
                & ",@wname,@wnamey" _
                & ",@m36_code" _
                & ",@bnameykey,@fnameykey,@wnameykey)"

            SqlCommand1 = New SqlClient.SqlCommand(Sql, SqlConnection1, SqlTransaction1)
            SqlCommand1.Parameters.AddWithValue("@j23_code", j23_code)
            SqlCommand1.Parameters.AddWithValue("@bname", StrToZenkakuL(i_m27_bname3.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@bnamey", StrToZenkakuL(i_m27_bnamey3.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@fname", StrToZenkakuL(i_m27_fname3.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@fnamey", StrToZenkakuL(i_m27_fnamey3.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@wname", StrToZenkakuL(i_m27_wname3.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@wnamey", StrToZenkakuL(i_m27_wnamey3.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@m36_code", code_m36_writerdiv(i_m27_m36_code3.Text))
            SqlCommand1.Parameters.AddWithValue("@bnameykey", CnvSrchKeyL(i_m27_bnamey3.Text, 230) & "")
            SqlCommand1.Parameters.AddWithValue("@fnameykey", CnvSrchKeyL(i_m27_fnamey3.Text, 230) & "")
            SqlCommand1.Parameters.AddWithValue("@wnameykey", CnvSrchKeyL(i_m27_wnamey3.Text, 230) & "")
            SqlCommand1.ExecuteNonQuery()
            SqlCommand1.Dispose()
        End If

        If i_m27_bname4.Text.Length > 0 Then
            Sql = "INSERT INTO m27_item (m27_j23_code,m27_line,m27_bname,m27_bnamey,m27_fname,m27_fnamey,m27_wname,m27_wnamey,m27_m36_code,m27_bnameykey,m27_fnameykey,m27_wnameykey)VALUES(" _
                & "@j23_code,4" _
                & ",@bname,@bnamey" _
                & ",@fname,@fnamey" _
                & ",@wname,@wnamey" _
                & ",@m36_code" _
                & ",@bnameykey,@fnameykey,@wnameykey)"

            SqlCommand1 = New SqlClient.SqlCommand(Sql, SqlConnection1, SqlTransaction1)
            SqlCommand1.Parameters.AddWithValue("@j23_code", j23_code)
            SqlCommand1.Parameters.AddWithValue("@bname", StrToZenkakuL(i_m27_bname4.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@bnamey", StrToZenkakuL(i_m27_bnamey4.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@fname", StrToZenkakuL(i_m27_fname4.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@fnamey", StrToZenkakuL(i_m27_fnamey4.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@wname", StrToZenkakuL(i_m27_wname4.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@wnamey", StrToZenkakuL(i_m27_wnamey4.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@m36_code", code_m36_writerdiv(i_m27_m36_code4.Text))
            SqlCommand1.Parameters.AddWithValue("@bnameykey", CnvSrchKeyL(i_m27_bnamey4.Text, 230) & "")
            SqlCommand1.Parameters.AddWithValue("@fnameykey", CnvSrchKeyL(i_m27_fnamey4.Text, 230) & "")
            SqlCommand1.Parameters.AddWithValue("@wnameykey", CnvSrchKeyL(i_m27_wnamey4.Text, 230) & "")
            SqlCommand1.ExecuteNonQuery()
            SqlCommand1.Dispose()
        End If

        If i_m27_bname5.Text.Length > 0 Then
            Sql = "INSERT INTO m27_item (m27_j23_code,m27_line,m27_bname,m27_bnamey,m27_fname,m27_fnamey,m27_wname,m27_wnamey,m27_m36_code,m27_bnameykey,m27_fnameykey,m27_wnameykey)VALUES(" _
                & "@j23_code,5" _
                & ",@bname,@bnamey" _
                & ",@fname,@fnamey" _
                & ",@wname,@wnamey" _
                & ",@m36_code" _
                & ",@bnameykey,@fnameykey,@wnameykey)"

            SqlCommand1 = New SqlClient.SqlCommand(Sql, SqlConnection1, SqlTransaction1)
            SqlCommand1.Parameters.AddWithValue("@j23_code", j23_code)
            SqlCommand1.Parameters.AddWithValue("@bname", StrToZenkakuL(i_m27_bname5.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@bnamey", StrToZenkakuL(i_m27_bnamey5.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@fname", StrToZenkakuL(i_m27_fname5.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@fnamey", StrToZenkakuL(i_m27_fnamey5.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@wname", StrToZenkakuL(i_m27_wname5.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@wnamey", StrToZenkakuL(i_m27_wnamey5.Text, 180) & "")
            SqlCommand1.Parameters.AddWithValue("@m36_code", code_m36_writerdiv(i_m27_m36_code5.Text))
            SqlCommand1.Parameters.AddWithValue("@bnameykey", CnvSrchKeyL(i_m27_bnamey5.Text, 230) & "")
            SqlCommand1.Parameters.AddWithValue("@fnameykey", CnvSrchKeyL(i_m27_fnamey5.Text, 230) & "")
            SqlCommand1.Parameters.AddWithValue("@wnameykey", CnvSrchKeyL(i_m27_wnamey5.Text, 230) & "")
            SqlCommand1.ExecuteNonQuery()
            SqlCommand1.Dispose()
        End If

        ' Commit is reached only after the delete and every insert have succeeded. If any
        ' statement throws, the delete is not committed either, so the old rows remain.
        SqlTransaction1.Commit()
        Catch
            ' On failure the connection is disposed and the exception is rethrown unchanged, so
            ' the caller sees the original error. Because nothing was committed, closing the
            ' connection undoes the pending delete and inserts.
            SqlConnection1.Dispose()
            Throw
        End Try

        ' Reached only after a successful commit; the failure path has already disposed the
        ' connection in the Catch.
        SqlConnection1.Close()
        SqlConnection1.Dispose()

    End Sub

End Class
