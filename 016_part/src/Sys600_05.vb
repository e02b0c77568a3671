' Lets the user maintain shelves (m31_bookshelf rows), grouped by location (m05_location), as a
' tree with an edit panel. Read_m31_bookshelf loads the joined rows into parallel arrays indexed
' by row position. It also marks which shelf codes are taken and lists locations that have no
' shelves. Disp_m31_bookshelf_Tree builds the tree from those arrays, encoding each node's kind
' and array index in its Tag. Selecting a node fills the panel and the add/modify/delete buttons.
' After each database write the arrays are re-read, and the tree is rebuilt unless only a name or
' image changed.
Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib
Imports CvSelectFile
Imports CvIME

Public Class Sys600_05
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Number of loaded shelf rows, that is, the valid length of the *_list arrays; capped at
    ''' TreeMax.
    ''' </summary>
    Dim TreeCount As Integer = 0
    ''' <summary>
    ''' Number of valid entries in the *_Undeflist arrays, which hold locations that have no shelf
    ''' at all.
    ''' </summary>
    Dim TreeUndefCount As Integer = 0
    Const TreeMax As Integer = 1000
    ''' <summary>
    ''' Indexed by shelf code rather than row: 1 means the code is unused and 0 means some shelf in
    ''' any location already holds it, so codes are tracked across all locations.
    ''' </summary>
    Dim m31_code_free(TreeMax) As Integer
    Dim m05_code_list(TreeMax) As Integer   ' m31_m05_codeリスト
    Dim m31_code_list(TreeMax) As Integer   ' m31_codeリスト
    Dim m05_name_list(TreeMax) As String
    Dim m31_name_list(TreeMax) As String
    Dim m31_image_list(TreeMax) As String
    Dim m31_image_posx_list(TreeMax) As Integer
    Dim m31_image_posy_list(TreeMax) As Integer
    ''' <summary>
    ''' Child node for each row index, kept so BtnMod_Click can rename a node in place without
    ''' rebuilding the tree.
    ''' </summary>
    Dim TreeNode(TreeMax) As System.Windows.Forms.TreeNode
    Dim m05_code_Undeflist(TreeMax) As Integer
    Dim m05_name_Undeflist(TreeMax) As String

    Private Sub Read_m31_bookshelf()
        Dim cn As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim SqlStr As String
        Dim i05 As Integer
        Dim m05 As Integer

        ' Reset every code to free before the scan, so codes from deleted shelves become reusable.
        For i05 = 0 To TreeMax
            m31_code_free(i05) = 1  ' 未使用マーク
        Next
        cn = New SqlConnection(DB_Sql_Cons)
        cn.Open()

        ' The ORDER BY on location then shelf code keeps each location's shelves contiguous;
        ' Disp_m31_bookshelf_Tree depends on this to start a new parent node only when the
        ' location code changes.
        SqlStr = "SELECT m31_m05_code,m31_code,m05_name,m31_name,m31_image,m31_image_posx,m31_image_posy FROM m31_bookshelf JOIN m05_location ON m31_m05_code = m05_code ORDER BY m31_m05_code,m31_code"
        cmd = New SqlCommand(SqlStr, cn)
        dr = cmd.ExecuteReader()
        TreeCount = 0
        TreeUndefCount = 0
        While dr.Read()
            m05_code_list(TreeCount) = dr.GetSqlInt16(0).Value
            m31_code_list(TreeCount) = dr.GetSqlInt16(1).Value
            m05_name_list(TreeCount) = dr.GetSqlString(2).Value
            m31_name_list(TreeCount) = dr.GetSqlString(3).Value
            m31_image_list(TreeCount) = dr.GetSqlString(4).Value
            m31_image_posx_list(TreeCount) = dr.GetSqlInt32(5).Value
            m31_image_posy_list(TreeCount) = dr.GetSqlInt32(6).Value
            ' Only codes 0..TreeMax fit in m31_code_free; codes outside that range are loaded but
            ' never marked as used.
            If 0 <= m31_code_list(TreeCount) And m31_code_list(TreeCount) <= TreeMax Then
                m31_code_free(m31_code_list(TreeCount)) = 0     ' 使用中マークに変換
            End If
            TreeCount += 1
            ' Once TreeMax rows are read, the count stays at TreeMax, so any further rows are
            ' written into the last slot.
            If TreeCount > TreeMax Then
                TreeCount = TreeMax
            End If
        End While
        dr.Close()

        ' 未割当てを検出する
        SqlStr = "SELECT m05_code,m05_name FROM m05_location ORDER BY m05_code"
        cmd = New SqlCommand(SqlStr, cn)
        dr = cmd.ExecuteReader()
        While dr.Read()
            m05 = dr.GetSqlInt16(0).Value
            ' Linear search of the loaded rows. If no row matches, the For loop ends with i05 =
            ' TreeCount, which marks the location as unassigned. With TreeCount = 0 the loop never
            ' runs, i05 stays 0 = TreeCount, and every location is listed.
            For i05 = 0 To TreeCount - 1
                If m05 = m05_code_list(i05) Then
                    Exit For
                End If
            Next
            If i05 >= 0 And i05 = TreeCount Then
                m05_code_Undeflist(TreeUndefCount) = m05
                m05_name_Undeflist(TreeUndefCount) = dr.GetSqlString(1).Value
                TreeUndefCount += 1
                If TreeUndefCount > TreeMax Then
                    TreeUndefCount = TreeMax
                End If
            End If
        End While
        dr.Close()
        cn.Close()
        cn.Dispose()
    End Sub

    Private Sub Disp_m31_bookshelf_Tree()
        ' -1 acts as the "no location yet" value, so the first row always opens a parent node.
        Dim Prev_m05_code As Integer = -1
        Dim i05 As Integer
        Dim NodeOya As System.Windows.Forms.TreeNode = Nothing
        Dim NodeKo As System.Windows.Forms.TreeNode = Nothing

        TreeView1.Nodes.Clear() ' Treeｸﾘｱ
        For i05 = 0 To TreeCount - 1
            If Prev_m05_code <> m05_code_list(i05) Then     ' 排架場所の切り替わり検出＝親ノード作成
                Prev_m05_code = m05_code_list(i05)
                NodeOya = New System.Windows.Forms.TreeNode(m05_name_list(i05))
                ' Tag scheme: a location parent holds -(first row index + 1), for example row 0
                ' gives -1 and row 5 gives -6; a shelf child holds its row index (0 or more); an
                ' unassigned location holds -(index + 1 + TreeMax), for example index 0 gives
                ' -1001. TreeView1_AfterSelect decodes the kind from these ranges.
                NodeOya.Tag = -(i05 + 1)
                TreeView1.Nodes.Add(NodeOya)
            End If
            ' A shelf with an empty name still gets a visible placeholder label instead of a blank
            ' node.
            If m31_name_list(i05).Length > 0 Then
                NodeKo = New System.Windows.Forms.TreeNode(m31_name_list(i05))
            Else
                NodeKo = New System.Windows.Forms.TreeNode("（無名）")
            End If
            NodeKo.Tag = i05
            NodeOya.Nodes.Add(NodeKo)           ' 子ノード登録
            TreeNode(i05) = NodeKo              ' 子ノードのアドレスを控え(変更用)
        Next
        ' Unassigned locations are appended after all real locations, grey so they stand out, and
        ' have no children.
        For i05 = 0 To TreeUndefCount - 1
            NodeOya = New System.Windows.Forms.TreeNode(m05_name_Undeflist(i05) & "(未割当)")
            NodeOya.BackColor = Color.LightGray
            NodeOya.Tag = -(i05 + 1 + TreeMax)
            TreeView1.Nodes.Add(NodeOya)
        Next
    End Sub

    Private Sub Init_m31_bookshelf()
        Call Read_m31_bookshelf()
        Call Disp_m31_bookshelf_Tree()
    End Sub

    ''' <summary>
    ''' The tree is loaded at construction, so the database named by DB_Sql_Cons must be reachable
    ''' when the control is created.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Call Init_m31_bookshelf()

    End Sub

    Private Sub Sys605Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys605Menu08.Click
        ' Closing the screen disposes the whole user control; F12 in ProcessDialogKey does the
        ' same.
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Previously highlighted node, whose colours are restored on the next selection.
    ''' </summary>
    Dim old_select_node As System.Windows.Forms.TreeNode = Nothing
    ''' <summary>
    ''' Name and image shown at selection time; CheckMod compares against them to decide whether
    ''' Modify is offered.
    ''' </summary>
    Dim org_m31_name_Input As String
    Dim org_LbImageName As String
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim i As Integer
        Dim i05 As Integer
        i05 = e.Node.Tag
        If old_select_node IsNot Nothing Then
            i = old_select_node.Tag
            ' Restore colours by Tag range: below -TreeMax is an unassigned location (grey
            ' background), and the rest get the default background.
            If i < -TreeMax Then
                old_select_node.ForeColor = SystemColors.ControlText
                old_select_node.BackColor = Color.LightGray
            ElseIf i < 0 Then
                old_select_node.ForeColor = SystemColors.ControlText
                old_select_node.BackColor = SystemColors.ControlLightLight
            Else
                old_select_node.ForeColor = SystemColors.ControlText
                old_select_node.BackColor = SystemColors.ControlLightLight
            End If
        End If
        e.Node.ForeColor = Color.White
        e.Node.BackColor = Color.Black
        old_select_node = e.Node
        If i05 < -TreeMax Then
            ' Reverses the Tag encoding, for example -1001 gives index 0 in the unassigned lists.
            i = -(i05 + 1 + TreeMax)
            ' 未定義排架場所点灯
            Dsp_m05_name.Text = m05_name_Undeflist(i)
            m31_name_Input.Text = ""       ' 名称
            LbImageName.Text = ""    ' イメージ
            Dsp_m05_code.Text = m05_code_Undeflist(i).ToString
            Dsp_m31_code.Text = "-"
            ' Location nodes (assigned or not) only allow adding a shelf; the shelf code shows "-"
            ' because none exists yet.
            BtnAdd.Visible = True
            BtnMod.Visible = False
            BtnDel.Visible = False
        ElseIf i05 < 0 Then
            ' Reverses -(row + 1), giving the first row of this location, whose m05 code and name
            ' are shown.
            i = -(i05 + 1)
            ' 排架場所点灯
            Dsp_m05_name.Text = m05_name_list(i)
            m31_name_Input.Text = ""       ' 名称
            LbImageName.Text = ""    ' イメージ
            Dsp_m05_code.Text = m05_code_list(i).ToString
            Dsp_m31_code.Text = "-"
            BtnAdd.Visible = True
            BtnMod.Visible = False
            BtnDel.Visible = False
        Else
            i = i05
            Dsp_m05_name.Text = m05_name_list(i)
            m31_name_Input.Text = m31_name_list(i)       ' 名称
            LbImageName.Text = m31_image_list(i)    ' イメージ
            Dsp_m05_code.Text = m05_code_list(i).ToString
            Dsp_m31_code.Text = m31_code_list(i).ToString
            BtnAdd.Visible = False
            ' For a shelf node, Modify stays hidden until CheckMod sees an edit, and Delete takes
            ' Add's position on screen.
            BtnMod.Visible = False
            BtnDel.Location = BtnAdd.Location
            BtnDel.Visible = True
        End If
        ' Snapshot taken after the fields are filled, so the TextChanged events fired above (which
        ' call CheckMod) do not leave Modify visible.
        org_m31_name_Input = m31_name_Input.Text
        org_LbImageName = LbImageName.Text

        Call DispLabelImage()
    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        Dim cn As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim SqlStr As String
        Dim i As Integer

        ' Picks the lowest shelf code from 1 that no shelf in any location uses; for example, with
        ' codes 1, 2 and 4 taken the new shelf gets 3. Code 0 is never handed out. If every code
        ' is taken, nothing is inserted and only the reload below runs.
        For i = 1 To TreeMax
            If m31_code_free(i) = 1 Then    ' 未使用発見
                ' An empty name only triggers a warning; the insert still goes ahead.
                If m31_name_Input.Text.Length < 1 Then
                    MsgBox("排架場所名の空欄はなるべくお避け下さい。")
                End If
                If m31_name_Input.Text.Length > 30 Then
                    MsgBox("排架場所名は最大３０文字までです。" & vbCrLf & _
                           "３０文字を超える部分はカットされます。")
                    ' Names over 30 characters are cut to the first 30 both in the text box and in
                    ' the stored value.
                    m31_name_Input.Text = m31_name_Input.Text.Substring(0, 30)
                End If

                cn = New SqlConnection(DB_Sql_Cons)
                cn.Open()

                SqlStr = "INSERT INTO m31_bookshelf (m31_m05_code,m31_code,m31_name,m31_image,m31_image_posx,m31_image_posy) " & _
                                             "VALUES(@m05_code,@m31_code," & _
                                             "@m31_name,@m31_image,0,0" & _
                                             ")"
                cmd = New SqlCommand(SqlStr, cn)
                ' The location code comes from the panel as text, so the selected node must be a
                ' location node; image position is stored as 0,0.
                cmd.Parameters.AddWithValue("@m05_code", Dsp_m05_code.Text)
                cmd.Parameters.AddWithValue("@m31_code", i)
                cmd.Parameters.AddWithValue("@m31_name", m31_name_Input.Text)
                cmd.Parameters.AddWithValue("@m31_image", LbImageName.Text)
                cmd.ExecuteNonQuery()
                cmd.Dispose()

                cn.Close()
                cn.Dispose()

                Exit For
            End If
        Next

        ' A full reload and rebuild is needed because a new child node must appear and the
        ' free-code marks must change.
        Call Read_m31_bookshelf()
        Call Disp_m31_bookshelf_Tree()
    End Sub

    Private Sub BtnMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMod.Click
        Dim cn As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim SqlStr As String
        Dim i As Integer
        Dim i05 As Integer
        Dim i31 As Integer
        Dim s As String

        ' The length checks and truncation apply to the text after CvIMEv1.StrToZenkaku
        ' conversion, and that converted text is what gets stored.
        s = CvIMEv1.StrToZenkaku(m31_name_Input.Text)
        If s.Length < 1 Then
            MsgBox("排架場所名の空欄はなるべくお避け下さい。")
        End If
        If s.Length > 30 Then
            MsgBox("排架場所名は最大３０文字までです。" & vbCrLf & _
                   "３０文字を超える部分はカットされます。")
            s = s.Substring(0, 30)
            m31_name_Input.Text = s
        End If

        cn = New SqlConnection(DB_Sql_Cons)
        cn.Open()

        ' Saving resets the image position to 0,0 and increments m31_syncflg on the matched row.
        SqlStr = "UPDATE m31_bookshelf SET m31_name = @m31_name," & _
                    "m31_image=@m31_image,m31_image_posx=0,m31_image_posy=0," & _
                    "m31_syncflg=m31_syncflg+1 " & _
                    "WHERE m31_m05_code=@m05_code AND m31_code=@m31_code"
        cmd = New SqlCommand(SqlStr, cn)
        cmd.Parameters.AddWithValue("@m31_name", s)
        cmd.Parameters.AddWithValue("@m31_image", LbImageName.Text)
        cmd.Parameters.AddWithValue("@m05_code", Dsp_m05_code.Text)
        cmd.Parameters.AddWithValue("@m31_code", Dsp_m31_code.Text)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        cn.Close()
        cn.Dispose()

        ' Renames the existing tree node in place instead of rebuilding the tree, so the current
        ' selection and expansion survive. The re-read below keeps the same row order because the
        ' location and shelf codes did not change, so node Tags still match array indices.
        i05 = CInt(Dsp_m05_code.Text)
        i31 = CInt(Dsp_m31_code.Text)
        For i = 0 To TreeCount - 1
            If i05 = m05_code_list(i) And i31 = m31_code_list(i) Then     'keyマッチ
                TreeNode(i).Text = m31_name_Input.Text
                Exit For
            End If
        Next
        Call Read_m31_bookshelf()
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim cn As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim SqlStr As String
        Dim col_count As Integer
        Dim fl As Boolean

        cn = New SqlConnection(DB_Sql_Cons)
        cn.Open()

        ' 該当排架場所で所蔵があるかチェックする
        fl = False
        SqlStr = "SELECT count(*) FROM m30_collection " & _
                    "WHERE m30_m05_code=@m05_code AND m30_m31_code=@m31_code AND m30_valid=0"
        cmd = New SqlCommand(SqlStr, cn)
        cmd.Parameters.AddWithValue("@m05_code", Dsp_m05_code.Text)
        cmd.Parameters.AddWithValue("@m31_code", Dsp_m31_code.Text)
        dr = cmd.ExecuteReader()
        If dr.Read Then
            col_count = dr.GetSqlInt32(0).Value
            If col_count = 0 Then
                fl = True
            End If
        End If
        dr.Close()

        If fl Then
            SqlStr = "DELETE FROM " & _
                        " m31_bookshelf WHERE m31_m05_code=@m05_code AND m31_code=@m31_code"
            cmd = New SqlCommand(SqlStr, cn)
            cmd.Parameters.AddWithValue("@m05_code", Dsp_m05_code.Text)
            cmd.Parameters.AddWithValue("@m31_code", Dsp_m31_code.Text)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Else
            MsgBox("削除しようとした排架場所は蔵書データに使われています。")
        End If

        cn.Close()
        cn.Dispose()

        ' Rebuild after either outcome so the tree and the free-code marks match the table.
        Call Read_m31_bookshelf()
        Call Disp_m31_bookshelf_Tree()
    End Sub

    Private Sub DispLabelImage()
        Dim iimm As Image
        ' An empty or missing path, or a file that fails to load as an image, shows the MapDtNone
        ' overlay sized over MapDt instead of changing its background.
        If IO.File.Exists(LbImageName.Text) Then
            Try
                ' The image is decoded from an in-memory copy of the file bytes, so the file
                ' itself is not kept open by the Image object.
                iimm = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(LbImageName.Text)))
                ' The thumbnail is scaled to exactly MapDt's size, stretching it if the aspect
                ' ratios differ.
                MapDt.BackgroundImage = iimm.GetThumbnailImage(MapDt.Width, MapDt.Height, New Image.GetThumbnailImageAbort(AddressOf GetThumbnailImageAbort), System.IntPtr.Zero)
                MapDtNone.Visible = False
            Catch ex As Exception
                MapDtNone.Location = MapDt.Location
                MapDtNone.Size = MapDt.Size
                MapDtNone.Visible = True
            End Try
        Else
            MapDtNone.Location = MapDt.Location
            MapDtNone.Size = MapDt.Size
            MapDtNone.Visible = True
        End If
    End Sub
    Private Function GetThumbnailImageAbort() As Boolean
        ' Never asks GetThumbnailImage to stop early.
        Return False
    End Function


    Private Sub GetImageMAP()
        Dim w As System.Windows.Forms.Cursor
        Dim selectSeikyu As CvSelectImage
        Dim s As String

        w = System.Windows.Forms.Cursor.Current
        ' A wait cursor is set while the image chooser is built and shown.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        s = "排架場所画像選択"
        selectSeikyu = New CvSelectImage(s, Me.BackColor, _
                                          GetFrameDataPath_004(), "画像をダブルクリックして選んでください。")
        selectSeikyu.ShowDialog()
        ' Cancelling (empty SelectName) leaves the current image path unchanged. Otherwise the
        ' folder and file name are joined directly, so SelecPath must already end with a
        ' separator.
        If selectSeikyu.SelectName.Length > 0 Then
            LbImageName.Text = selectSeikyu.SelecPath & selectSeikyu.SelectName
            Call DispLabelImage()
        End If
        selectSeikyu.Dispose()
    End Sub

    Private Sub BtnImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImg.Click
        Call GetImageMAP()
        ' Runs after the chooser so choosing a different image can reveal Modify.
        Call CheckMod()
    End Sub

    Private Sub BtnImgClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImgClr.Click
        LbImageName.Text = ""    ' イメージ
        Call CheckMod()
    End Sub

    Private Sub CheckMod()
        ' Modify is offered only when the name or image differs from the values at selection time
        ' and Add is hidden, that is, when a shelf node is selected.
        If org_m31_name_Input = m31_name_Input.Text And org_LbImageName = LbImageName.Text Then
            BtnMod.Visible = False
        Else
            If BtnAdd.Visible = True Then
                BtnMod.Visible = False
            Else
                BtnMod.Visible = True
            End If
        End If
    End Sub

    Private Sub m31_name_Input_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m31_name_Input.TextChanged
        Call CheckMod()
    End Sub

    Private Sub LbImageName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbImageName.TextChanged
        ' The clear-image button is shown only while there is a path to clear.
        If LbImageName.Text.Length > 0 Then
            BtnImgClr.Visible = True
        Else
            BtnImgClr.Visible = False
        End If
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F12 closes the screen and returns True so the key is treated as handled; other keys keep
        ' default dialog handling.
        If keyData = Keys.F12 Then
            MyBase.Dispose()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    Private Sub Sys600_05_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the control returned by DebugVerDisp to this screen when it loads.
        Me.Controls.Add(DebugVerDisp())     ' ﾃﾞﾊﾞｯｸﾞ Verlabel
    End Sub
End Class
