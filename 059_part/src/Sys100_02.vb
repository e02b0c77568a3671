''' <summary>
''' Windows Forms search panel that builds SQL WHERE fragments for records in j23 columns and hands
''' them to a shared Sys100_Res results form, which runs the query and is then shown in front. There
''' are two routes: a prefix match on an ISBN typed into i_isbn, or up to five condition rows, each
''' a CbKnd/CbKnj/TxKey/CbSmd set, whose fragments are joined and tidied by
''' Search_lib.JboxSearch_whr. SetFrms must run before any search or menu click, because Sys100ResW
''' and Frm1 are only set there. Each row's CbKnd selection switches the rest of that row on or off.
''' </summary>
Public Class Sys100_02

    Private PrFrm As Sys100 = Nothing
    Private Frm1 As Sys100_01 = Nothing
    Private Sys100ResW As Sys100_Res

    Private j23_search_flg As String

    Public j23_code_count As Integer
    Public j23_code_list() As Integer


    '検索実行（ISBN指定があった場合）
    Private Sub JboxSearch01()

        ' A value starting with "978" goes to the 13-digit column and anything else to the
        ' 10-digit one. For example, "9784" gives j23_isbn13 LIKE '9784%' and "4061" gives
        ' j23_isbn10 LIKE '4061%'. Single quotes are doubled so they stay inside the literal, and
        ' the trailing % makes it a prefix match.
        Dim i_isbn_W As String = i_isbn.Text
        Dim whr_W As String
        '--------------------------------------------------
        If Mid(i_isbn_W, 1, Len("978")) = "978" Then
            whr_W = "j23_isbn13 LIKE '" & i_isbn_W.Replace("'", "''") & "%' "
        Else
            whr_W = "j23_isbn10 LIKE '" & i_isbn_W.Replace("'", "''") & "%' "
        End If
        '突合せ処理
        Sys100ResW.JboxSearch(whr_W, 0)

        ' The results form is revealed and brought forward only after JboxSearch has been given
        ' the clause, and then SelectDisp(0) is called.
        Sys100ResW.Visible = True
        Sys100ResW.BringToFront()
        Sys100ResW.SelectDisp(0)

    End Sub

    '検索実行
    Private Sub JboxSearch02()
        Dim whr_W As String
        '--------------------------------------------------
        whr_W = ""

        ' Each row's fragment from JboxSearch0X gets a leading "AND", so the raw string always
        ' starts with AND. Search_lib.JboxSearch_whr receives this joined string and returns the
        ' clause that is used.
        whr_W = whr_W + "AND" + Sys100ResW.JboxSearch0X(Me.CbKnd1.SelectedIndex, Me.CbKnj1.SelectedIndex, Me.TxKey1.Text, Me.CbSmd1.SelectedIndex)
        whr_W = whr_W + "AND" + Sys100ResW.JboxSearch0X(Me.CbKnd2.SelectedIndex, Me.CbKnj2.SelectedIndex, Me.TxKey2.Text, Me.CbSmd2.SelectedIndex)
        whr_W = whr_W + "AND" + Sys100ResW.JboxSearch0X(Me.CbKnd3.SelectedIndex, Me.CbKnj3.SelectedIndex, Me.TxKey3.Text, Me.CbSmd3.SelectedIndex)
        whr_W = whr_W + "AND" + Sys100ResW.JboxSearch0X(Me.CbKnd4.SelectedIndex, Me.CbKnj4.SelectedIndex, Me.TxKey4.Text, Me.CbSmd4.SelectedIndex)
        whr_W = whr_W + "AND" + Sys100ResW.JboxSearch0X(Me.CbKnd5.SelectedIndex, Me.CbKnj5.SelectedIndex, Me.TxKey5.Text, Me.CbSmd5.SelectedIndex)

        whr_W = Search_lib.JboxSearch_whr(whr_W)

        '突合せ処理
        Sys100ResW.JboxSearch(whr_W, 0)

        ' JboxSearch always runs, but the results form is only shown when the returned clause is
        ' non-empty.
        If whr_W.Length > 0 Then
            Sys100ResW.Visible = True
            Sys100ResW.BringToFront()
            Sys100ResW.SelectDisp(0)
        End If

    End Sub

    '検索条件クリア
    Friend Sub ClearInput()
        ' Row 1 is reset to kind index 1, so it stays enabled. Rows 2 to 5 get -1, which their
        ' SelectedIndexChanged handlers treat as inactive.
        Me.CbKnd1.SelectedIndex = 1
        Me.CbKnj1.SelectedIndex = 0
        Me.TxKey1.Text = ""
        Me.CbSmd1.SelectedIndex = 0

        Me.CbKnd2.SelectedIndex = -1
        Me.CbKnj2.SelectedIndex = -1
        Me.TxKey2.Text = ""
        Me.CbSmd2.SelectedIndex = -1
        ' Disabling here is still needed when CbKnd2 was already -1, because then setting it again
        ' does not raise SelectedIndexChanged.
        Me.CbKnj2.Enabled = False
        Me.TxKey2.Enabled = False
        Me.CbSmd2.Enabled = False

        Me.CbKnd3.SelectedIndex = -1
        Me.CbKnj3.SelectedIndex = -1
        Me.TxKey3.Text = ""
        Me.CbSmd3.SelectedIndex = -1
        Me.CbKnj3.Enabled = False
        Me.TxKey3.Enabled = False
        Me.CbSmd3.Enabled = False


        Me.CbKnd4.SelectedIndex = -1
        Me.CbKnj4.SelectedIndex = -1
        Me.TxKey4.Text = ""
        Me.CbSmd4.SelectedIndex = -1
        Me.CbKnj4.Enabled = False
        Me.TxKey4.Enabled = False
        Me.CbSmd4.Enabled = False

        Me.CbKnd5.SelectedIndex = -1
        Me.CbKnj5.SelectedIndex = -1
        Me.TxKey5.Text = ""
        Me.CbSmd5.SelectedIndex = -1
        Me.CbKnj5.Enabled = False
        Me.TxKey5.Enabled = False
        Me.CbSmd5.Enabled = False

        Me.i_isbn.Text = ""

    End Sub

    '外部Form設定
    Public Sub SetFrms(ByRef Fr1 As Sys100_01, _
                       ByRef Sys100Res As Sys100_Res)

        ' The references stored here are used by the search routines (Sys100ResW) and by
        ' OpacMenu01 (Frm1).
        Frm1 = Fr1
        Sys100ResW = Sys100Res
    End Sub

    'Pr:親Form

    Public Sub New(ByVal Pr As Sys100)

        ' Windows フォーム デザイナでサポートされるために必要です。
        InitializeComponent()

        ' PrFrm is only set through this constructor, and the back menu item relies on it. The
        ' parameterless constructor leaves it Nothing.
        PrFrm = Pr

    End Sub

    Public Sub New()

        ' Windows フォーム デザイナでサポートされるために必要です。
        InitializeComponent()

    End Sub

    '表示click
    Private Sub OpacMenu01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacMenu01.Click
        Frm1.BringToFront()
    End Sub

    '表示click
    Private Sub OpacMenu02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacMenu02.Click

    End Sub

    '戻るボタンClick
    Private Sub Sys102Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys102Menu08.Click
        ' Disposing the parent Sys100 form is how the back action leaves this panel.
        PrFrm.Dispose()
    End Sub

    Private Sub Bt_Clr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Clr.Click
        '検索条件クリア
        ClearInput()
    End Sub

    ''' <summary>
    ''' The button ignores an empty ISBN box and clears the box after a search.
    ''' </summary>
    Private Sub Bt_GoISBN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_GoISBN.Click
        'ISBN検索
        If Me.i_isbn.Text.Length > 0 Then
            JboxSearch01()
            Me.i_isbn.Text = ""
        End If
    End Sub

    Private Sub i_isbn_KeyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_isbn.KeyPress
        '--------------------------------------------------
        If ex.KeyChar = vbCr Then
            ' Marking the key as handled keeps the TextBox from processing the Enter character
            ' itself. On this path an empty box still searches, giving j23_isbn10 LIKE '%'.
            ex.Handled = True 'MSに無効にするとイベント

            JboxSearch01()
            i_isbn.Text = ""
        End If

    End Sub

    Private Sub Bt_GoSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_GoSearch.Click
        '検索実行
        JboxSearch02()
    End Sub

    Private Sub CbKnd1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbKnd1.SelectedIndexChanged
        ' An index of 0 or -1 marks the row as unused, so its other inputs are disabled. An index
        ' of 1 or more enables them and defaults any unselected match combos to index 0, for
        ' example after ClearInput left them at -1.
        If Me.CbKnd1.SelectedIndex < 1 Then
            Me.CbKnj1.Enabled = False
            Me.TxKey1.Enabled = False
            Me.CbSmd1.Enabled = False
        Else
            Me.CbKnj1.Enabled = True
            Me.TxKey1.Enabled = True
            Me.CbSmd1.Enabled = True
            If Me.CbKnj1.SelectedIndex < 0 Then Me.CbKnj1.SelectedIndex = 0
            If Me.CbSmd1.SelectedIndex < 0 Then Me.CbSmd1.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' This is the same rule as row 1, applied to row 2.
    ''' </summary>
    Private Sub CbKnd2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbKnd2.SelectedIndexChanged
        If Me.CbKnd2.SelectedIndex < 1 Then
            Me.CbKnj2.Enabled = False
            Me.TxKey2.Enabled = False
            Me.CbSmd2.Enabled = False
        Else
            Me.CbKnj2.Enabled = True
            Me.TxKey2.Enabled = True
            Me.CbSmd2.Enabled = True
            If Me.CbKnj2.SelectedIndex < 0 Then Me.CbKnj2.SelectedIndex = 0
            If Me.CbSmd2.SelectedIndex < 0 Then Me.CbSmd2.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' This is the same rule as row 1, applied to row 3.
    ''' </summary>
    Private Sub CbKnd3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbKnd3.SelectedIndexChanged
        If Me.CbKnd3.SelectedIndex < 1 Then
            Me.CbKnj3.Enabled = False
            Me.TxKey3.Enabled = False
            Me.CbSmd3.Enabled = False
        Else
            Me.CbKnj3.Enabled = True
            Me.TxKey3.Enabled = True
            Me.CbSmd3.Enabled = True
            If Me.CbKnj3.SelectedIndex < 0 Then Me.CbKnj3.SelectedIndex = 0
            If Me.CbSmd3.SelectedIndex < 0 Then Me.CbSmd3.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' This is the same rule as row 1, applied to row 4.
    ''' </summary>
    Private Sub CbKnd4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbKnd4.SelectedIndexChanged
        If Me.CbKnd4.SelectedIndex < 1 Then
            Me.CbKnj4.Enabled = False
            Me.TxKey4.Enabled = False
            Me.CbSmd4.Enabled = False
        Else
            Me.CbKnj4.Enabled = True
            Me.TxKey4.Enabled = True
            Me.CbSmd4.Enabled = True
            If Me.CbKnj4.SelectedIndex < 0 Then Me.CbKnj4.SelectedIndex = 0
            If Me.CbSmd4.SelectedIndex < 0 Then Me.CbSmd4.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' This is the same rule as row 1, applied to row 5.
    ''' </summary>
    Private Sub CbKnd5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbKnd5.SelectedIndexChanged
        If Me.CbKnd5.SelectedIndex < 1 Then
            Me.CbKnj5.Enabled = False
            Me.TxKey5.Enabled = False
            Me.CbSmd5.Enabled = False
        Else
            Me.CbKnj5.Enabled = True
            Me.TxKey5.Enabled = True
            Me.CbSmd5.Enabled = True
            If Me.CbKnj5.SelectedIndex < 0 Then Me.CbKnj5.SelectedIndex = 0
            If Me.CbSmd5.SelectedIndex < 0 Then Me.CbSmd5.SelectedIndex = 0
        End If

    End Sub
End Class
