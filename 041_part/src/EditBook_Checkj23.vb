''' <summary>
''' Validates and normalizes the text fields of one bibliographic record during single-item
''' acceptance editing, with one function per field. Each function follows the same path. It passes
''' the ByRef field through a JboxV5R2_Lib helper: TexttoName for names, readings, notes and
''' publication year, and TexttoText for NDC, pages, volume, size, edition and price. It then
''' compares the helper's result with that field's maximum length, and either reports the overrun or
''' writes the normalized value back. A caller therefore gets either False with its variable
''' untouched, or True with the variable replaced. No state is shared, so the functions can be
''' called in any order.
''' </summary>
Public Module EditBook_Checkj23

    ''' <summary>
    ''' Accepts the holding name when its normalized form is at most 180 characters, so 180 passes
    ''' and 181 returns False. Setting the function name to False at the start is what makes each
    ''' Exit Function below report failure.
    ''' </summary>
    Public Function Checkj23_rname(ByRef in_rname As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_rname As String   : 蔵書名
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_rname = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_rname)
        ' The limit is applied to the normalized buffer rather than the raw input, so anything the
        ' helper strips does not count toward the 180.
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 180 Then
            ' When mf is False no message appears, so a caller can validate silently and still act
            ' on the False result.
            If (mf = True) Then MsgBox("蔵書名が１８０文字をこえています。")
            ' Leaving here returns the False set at the top, before the ByRef argument has been
            ' touched.
            Exit Function
        End If


        ' Writing back only after the length check means a rejected value stays in the caller's
        ' variable exactly as typed.
        in_rname = buf

        Return True
    End Function

    ''' <summary>
    ''' Reading of the holding name, with the same 180-character ceiling as Checkj23_rname. An entry
    ''' that normalizes to 175 characters passes, and the caller receives those 175 characters in
    ''' place of its input.
    ''' </summary>
    Public Function Checkj23_rnamey(ByRef in_rnamey As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_rnamey As String   : 蔵書名ヨミ
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_rnamey = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_rnamey)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 180 Then
            If (mf = True) Then MsgBox("蔵書名ヨミが１８０文字をこえています。")
            Exit Function
        End If

        in_rnamey = buf

        Return True
    End Function

    ''' <summary>
    ''' Title check, 180 characters after TexttoName. On failure in_bname is left as entered and the
    ''' result is False whether or not a message was shown.
    ''' </summary>
    Public Function Checkj23_bname(ByRef in_bname As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_bname As String   : 書名
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_bname = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_bname)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 180 Then
            If (mf = True) Then MsgBox("書名１８０文字をこえています。")
            Exit Function
        End If

        in_bname = buf

        Return True
    End Function

    ''' <summary>
    ''' Title reading, also capped at 180 normalized characters. Success replaces in_bnamey with the
    ''' normalized string, and failure leaves it unchanged.
    ''' </summary>
    Public Function Checkj23_bnamey(ByRef in_bnamey As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_bnamey As String   : 書名ヨミ
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_bnamey = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_bnamey)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 180 Then
            If (mf = True) Then MsgBox("書名ヨミが１８０文字をこえています。")
            Exit Function
        End If

        in_bnamey = buf

        Return True
    End Function

    ''' <summary>
    ''' Alternative title reading, held to the same 180-character rule as the other title fields.
    ''' </summary>
    Public Function Checkj23_bnamey2(ByRef in_bnamey2 As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_bnamey2 As String   : 書名ヨミ候補（誤読候補）
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_bnamey2 = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_bnamey2)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 180 Then
            If (mf = True) Then MsgBox("書名ヨミ候補（誤読候補が１８０文字をこえています。")
            Exit Function
        End If

        in_bnamey2 = buf

        Return True
    End Function

    ''' <summary>
    ''' Publisher names get a tighter ceiling of 90 normalized characters: 90 passes and 91 fails.
    ''' </summary>
    Public Function Checkj23_pname(ByRef in_pname As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_pname As String   : 出版社
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_pname = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_pname)
        ' The length is measured after normalization, so the 90-character test sees the value that
        ' would be written back, not what was typed.
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 90 Then
            If (mf = True) Then MsgBox("出版社が９０文字をこえています。")
            Exit Function
        End If

        in_pname = buf

        Return True
    End Function

    ''' <summary>
    ''' Publisher reading, with the 90-character limit of Checkj23_pname.
    ''' </summary>
    Public Function Checkj23_pnamey(ByRef in_pnamey As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_pnamey As String   : 出版社ヨミ
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_pnamey = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_pnamey)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 90 Then
            If (mf = True) Then MsgBox("出版社ヨミが９０文字をこえています。")
            Exit Function
        End If

        in_pnamey = buf

        Return True
    End Function

    ''' <summary>
    ''' Distributor name, capped at 90 normalized characters with the same return and write-back
    ''' rules as the publisher check.
    ''' </summary>
    Public Function Checkj23_sname(ByRef in_sname As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_sname As String   : 発売者
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_sname = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_sname)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 90 Then
            If (mf = True) Then MsgBox("発売者が９０文字をこえています。")
            Exit Function
        End If

        in_sname = buf

        Return True
    End Function

    ''' <summary>
    ''' Distributor reading, 90-character limit.
    ''' </summary>
    Public Function Checkj23_snamey(ByRef in_snamey As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_snamey As String   : 発売者ヨミ
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_snamey = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_snamey)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 90 Then
            If (mf = True) Then MsgBox("発売者ヨミが９０文字をこえています。")
            Exit Function
        End If

        in_snamey = buf

        Return True
    End Function

    ''' <summary>
    ''' Series titles have a 140-character limit, between the 180 for titles and the 90 for
    ''' publishers. An entry that normalizes to 141 characters returns False and keeps its original
    ''' text.
    ''' </summary>
    Public Function Checkj23_nname(ByRef in_nname As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_nname As String   : 双書名
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_nname = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_nname)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 140 Then
            If (mf = True) Then MsgBox("双書名が１４０文字をこえています。")
            Exit Function
        End If

        in_nname = buf

        Return True
    End Function

    ''' <summary>
    ''' Series title reading, 140 characters like Checkj23_nname.
    ''' </summary>
    Public Function Checkj23_nnamey(ByRef in_nnamey As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_nnamey As String   : 双書名ヨミ
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_nnamey = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_nnamey)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 140 Then
            If (mf = True) Then MsgBox("双書名ヨミが１４０文字をこえています。")
            Exit Function
        End If

        in_nnamey = buf

        Return True
    End Function

    ''' <summary>
    ''' The subseries title drops to 90 normalized characters, below the 140 allowed for the main
    ''' series.
    ''' </summary>
    Public Function Checkj23_nname2(ByRef in_nname2 As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_nname2 As String   : 下位の双書名
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_nname2 = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_nname2)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 90 Then
            If (mf = True) Then MsgBox("下位の双書名が９０文字をこえています。")
            Exit Function
        End If

        in_nname2 = buf

        Return True
    End Function

    ''' <summary>
    ''' Subseries reading, 90 characters.
    ''' </summary>
    Public Function Checkj23_nnamey2(ByRef in_nnamey2 As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_nnamey2 As String   : 下位の双書名ヨミ
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_nnamey2 = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_nnamey2)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 90 Then
            If (mf = True) Then MsgBox("下位の双書名ヨミが９０文字をこえています。")
            Exit Function
        End If

        in_nnamey2 = buf

        Return True
    End Function

    ''' <summary>
    ''' The subseries number is checked as text through TexttoName with a 90-character limit. No
    ''' numeric format is enforced, so any string of 90 or fewer normalized characters passes.
    ''' </summary>
    Public Function Checkj23_nname3(ByRef in_nname3 As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_nname3 As String   : 下位の双書番号
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_nname3 = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_nname3)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 90 Then
            If (mf = True) Then MsgBox("下位の双書番号が９０文字をこえています。")
            Exit Function
        End If

        in_nname3 = buf

        Return True
    End Function

    ''' <summary>
    ''' Reading of the subseries number, with the same 90-character text rule.
    ''' </summary>
    Public Function Checkj23_nnamey3(ByRef in_nnamey3 As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_nnamey3 As String   : 下位の双書番号ヨミ
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_nnamey3 = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_nnamey3)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 90 Then
            If (mf = True) Then MsgBox("下位の双書番号ヨミが９０文字をこえています。")
            Exit Function
        End If

        in_nnamey3 = buf

        Return True
    End Function

    ''' <summary>
    ''' Contents notes allow the largest length in this module, 290 normalized characters: 290
    ''' passes and 291 fails.
    ''' </summary>
    Public Function Checkj23_cnote(ByRef in_cnote As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_cnote As String   : 内容注記
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_cnote = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_cnote)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 290 Then
            If (mf = True) Then MsgBox("内容注記が２９０文字をこえています。")
            Exit Function
        End If

        in_cnote = buf

        Return True
    End Function

    ''' <summary>
    ''' Contents note reading, 290 characters like Checkj23_cnote.
    ''' </summary>
    Public Function Checkj23_cnotey(ByRef in_cnotey As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_cnotey As String   : 内容注記ヨミ
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_cnotey = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_cnotey)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 290 Then
            If (mf = True) Then MsgBox("内容注記ヨミが２９０文字をこえています。")
            Exit Function
        End If

        in_cnotey = buf

        Return True
    End Function

    ''' <summary>
    ''' Original-title check with a 190-character limit, ten more than the 180 allowed for the title
    ''' and reading fields above.
    ''' </summary>
    Public Function Checkj23_onamey(ByRef in_onamey As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_onamey As String   : 原書名
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_onamey = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_onamey)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 190 Then
            If (mf = True) Then MsgBox("原書名が１９０文字をこえています。")
            Exit Function
        End If

        in_onamey = buf

        Return True
    End Function

    ''' <summary>
    ''' General notes share the 190-character ceiling of Checkj23_onamey.
    ''' </summary>
    Public Function Checkj23_note(ByRef in_note As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_note As String   : 一般注記
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_note = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_note)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 190 Then
            If (mf = True) Then MsgBox("一般注記が１９０文字をこえています。")
            Exit Function
        End If


        in_note = buf

        Return True
    End Function

    ''' <summary>
    ''' The publication year is checked only for length, at most 25 characters after TexttoName. No
    ''' date format is parsed, so any text within that length is accepted and written back.
    ''' </summary>
    Public Function Checkj23_pdate(ByRef in_pdate As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_pdate As String   : 出版年
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_pdate = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoName(in_pdate)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 25 Then
            If (mf = True) Then MsgBox("出版年が２５文字をこえています。")
            Exit Function
        End If


        in_pdate = buf

        Return True
    End Function

    ''' <summary>
    ''' From here down the fields go through JboxV5R2_Lib.TexttoText instead of TexttoName, with
    ''' limits of 25 characters or less. NDC here allows 20 characters, while Checkm30_NDC allows
    ''' 10.
    ''' </summary>
    Public Function Checkj23_ndc(ByRef in_ndc As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_ndc As String   : ＮＤＣ分類
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_ndc = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoText(in_ndc)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 20 Then
            If (mf = True) Then MsgBox("ＮＤＣ分類が２０文字をこえています。")
            Exit Function
        End If

        in_ndc = buf

        Return True
    End Function

    ''' <summary>
    ''' The page count is handled as text, so anything up to 25 normalized characters passes with no
    ''' check that it is numeric.
    ''' </summary>
    Public Function Checkj23_page(ByRef in_page As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_page As String   : ページ数
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_page = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoText(in_page)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 25 Then
            If (mf = True) Then MsgBox("ページ数が２５文字をこえています。")
            Exit Function
        End If

        in_page = buf

        Return True
    End Function

    ''' <summary>
    ''' Volume designation, 25 characters of TexttoText output.
    ''' </summary>
    Public Function Checkj23_volume(ByRef in_volume As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_volume As String   : 巻次
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_volume = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoText(in_volume)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 25 Then
            If (mf = True) Then MsgBox("巻次が２５文字をこえています。")
            Exit Function
        End If

        in_volume = buf

        Return True
    End Function

    ''' <summary>
    ''' Physical size, with the same 25-character text rule.
    ''' </summary>
    Public Function Checkj23_size(ByRef in_size As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_size As String   : 大きさ
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_size = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoText(in_size)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 25 Then
            If (mf = True) Then MsgBox("大きさが２５文字をこえています。")
            Exit Function
        End If

        in_size = buf

        Return True
    End Function

    ''' <summary>
    ''' Edition statement, 25 characters.
    ''' </summary>
    Public Function Checkj23_version(ByRef in_version As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_version As String   : 版表示
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_version = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoText(in_version)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 25 Then
            If (mf = True) Then MsgBox("版表示が２５文字をこえています。")
            Exit Function
        End If

        in_version = buf

        Return True
    End Function

    ''' <summary>
    ''' The price is kept as a string and only length-checked at 25 characters, so a non-numeric
    ''' entry within that length is accepted and written back.
    ''' </summary>
    Public Function Checkj23_price(ByRef in_price As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　１点書誌の入力チェック(Checkj22..j23)
        '　引数：ByRef in_price As String   : 定価
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkj23_price = False

        ' スペースを除去します
        Dim buf As String = JboxV5R2_Lib.TexttoText(in_price)
        Dim length As Integer = buf.Length

        ' 文字数が規定を越えていたらエラー
        If length > 25 Then
            If (mf = True) Then MsgBox("定価が２５文字をこえています。")
            Exit Function
        End If

        ' Assigned only on success, as in every field check here, so a caller reading in_price
        ' after a False return still sees its own input.
        in_price = buf

        Return True
    End Function


End Module
