' Checks and normalizes the shelving and classification fields of one accepted item, plus an
' optional patron code. The separate-shelving and NDC checks narrow the text and filter it with
' regular expressions. The author, book and volume marks are length-checked first and then
' widened. The note and patron code go through JboxV5R2_Lib helpers. Each function returns False,
' with a MsgBox if mf is True, as soon as a rule fails.
Imports System.Text.RegularExpressions

Public Module EditBook_Checkm30

    ''' <summary>
    ''' Reduces the separate-shelving symbol to one character. Full-width input is narrowed and
    ''' uppercased, so 'ａ' becomes 'A', and only a digit, an uppercase letter or a space is
    ''' accepted.
    ''' </summary>
    Public Function Checkm30_another(ByRef in_m30_another As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　m30入力チェック(Checkm30..m30)
        '　引数：ByRef in_m30_another As String   : 別置記号
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkm30_another = False

        ' 半角・大文字に変換し、先頭１文字を取り出します
        Dim buf As String = Mid(StrConv(StrConv(in_m30_another, VbStrConv.Narrow), VbStrConv.Uppercase) + " ", 1, 1)

        ' Appending a space before Mid guarantees a one-character buf, so empty input becomes a
        ' space, which this pattern keeps. A symbol such as '-' is stripped to an empty string and
        ' rejected.
        Dim buf1 As String = Regex.Replace(buf, "[^0-9A-Z\ ]", "")

        If buf1.Length = 0 Then
            If (mf = True) Then MsgBox("別置記号が不適切です。")
            Exit Function
        End If

        ' Only the first character survives, so any further characters the caller typed are
        ' dropped.
        in_m30_another = buf1

        Return True
    End Function

    ''' <summary>
    ''' The narrowed value must contain only digits, letters and . , - / ; : ( ) and be at most 10
    ''' characters. For example, '９１３．６' narrows to '913.6' and passes.
    ''' </summary>
    Public Function Checkm30_NDC(ByRef in_m30_ndc As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　m30入力チェック(Checkm30..m30)
        '　引数：ByRef in_m30_ndc As String   : ＮＤＣ分類
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkm30_NDC = False

        ' 半角に変換します
        Dim buf As String = StrConv(in_m30_ndc, VbStrConv.Narrow)

        Dim buf1 As String = Regex.Replace(buf, "[^0-9A-Za-z\.\,\-\/\;\:\(\)]", "")

        ' Comparing with the filtered copy rejects a disallowed character instead of silently
        ' removing it. This test runs before the length test, so a long value with a bad character
        ' reports the character problem.
        If buf <> buf1 Then
            If (mf = True) Then MsgBox("ＮＤＣ分類に不適切な文字があります。")
            Exit Function
        End If

        ' 文字数が規定を越えていたらエラー

        If buf.Length > 10 Then
            If (mf = True) Then MsgBox("ＮＤＣ分類が１０文字をこえています。")
            Exit Function
        End If

        in_m30_ndc = buf
        Return True
    End Function

    ''' <summary>
    ''' The 3-character limit applies to the raw input before widening, so 'ab' passes and comes
    ''' back as full-width 'ａｂ'.
    ''' </summary>
    Public Function Checkm30_writermarc(ByRef in_m30_writermarc As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　m30入力チェック(Checkm30..m30)
        '　引数：ByRef in_m30_writermarc As String   : 著者記号
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkm30_writermarc = False

        ' 文字数が規定を越えていたらエラー
        If in_m30_writermarc.Length > 3 Then
            If (mf = True) Then MsgBox("著者記号が３文字をこえています。")
            Exit Function
        End If

        ' 全角２バイトに変換
        in_m30_writermarc = StrConv(in_m30_writermarc, VbStrConv.Wide)

        Return True
    End Function

    Public Function Checkm30_libmarc(ByRef in_m30_libmarc As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　m30入力チェック(Checkm30..m30)
        '　引数：ByRef in_m30_libmarc As String   : 図書記号
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkm30_libmarc = False

        ' 文字数が規定を越えていたら
        If in_m30_libmarc.Length > 3 Then
            If (mf = True) Then MsgBox("図書記号が３文字をこえています。")
            Exit Function
        End If

        ' 全角２バイトに変換
        in_m30_libmarc = StrConv(in_m30_libmarc, VbStrConv.Wide)

        Return True
    End Function

    ''' <summary>
    ''' Same steps as the author and book marks, but allows 4 characters before widening.
    ''' </summary>
    Public Function Checkm30_volmarc(ByRef in_m30_volmarc As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　m30入力チェック(Checkm30..m30)
        '　引数：ByRef in_m30_volmarc As String   : 巻記号
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkm30_volmarc = False

        ' 文字数が規定を越えていたら
        If in_m30_volmarc.Length > 4 Then
            If (mf = True) Then MsgBox("巻記号が４文字をこえています。")
            Exit Function
        End If

        ' 全角２バイトに変換
        in_m30_volmarc = StrConv(in_m30_volmarc, VbStrConv.Wide)

        Return True
    End Function

    ''' <summary>
    ''' Only the length of the DisptoStr result is checked against 180. in_m30_info is never
    ''' reassigned, so the caller keeps its original text.
    ''' </summary>
    Public Function Checkm30_info(ByRef in_m30_info As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　m30入力チェック(Checkm30..m30)
        '　引数：ByRef in_m30_info As String   : 備考
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkm30_info = False

        Dim buf As String = JboxV5R2_Lib.DisptoStr(in_m30_info)

        ' 文字数が規定を越えていたらエラー
        If buf.Length > 180 Then
            If (mf = True) Then MsgBox("備考が１８０文字をこえています。")
            Exit Function
        End If

        Return True
    End Function

    ''' <summary>
    ''' The patron code is optional: an empty string returns True without a lookup, while a
    ''' non-empty code must pass JboxV5R2_Lib.Check_m22_code.
    ''' </summary>
    Public Function Checkm30_m22_code(ByVal in_m22_code As String, ByVal mf As Boolean) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：受入1点編集　m22入力チェック(Checkm30..m30)
        '　引数：ByVal in_m22_code As String   : 利用者コード
        '　戻値：　TRUE:エラーなし/FLASE:エラーあり
        '
        '　備考：
        '
        '-------------------------------------------------------------------------------
        Checkm30_m22_code = False

        ' 値があればチェック
        If in_m22_code.Length > 0 Then
            If JboxV5R2_Lib.Check_m22_code(in_m22_code) = False Then
                If (mf = True) Then MsgBox("入力された利用者が存在しません。")
                Exit Function
            End If
        End If

        Return True
    End Function

End Module
