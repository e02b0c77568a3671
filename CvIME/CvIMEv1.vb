'
'   CvIMEv1: 文字列変換・入力チェック（全角半角、検索キー、ISBN、和暦、読み仮名）
'
Imports System.Text.RegularExpressions

''' <summary>
''' Converts and checks the text the screens read and store: width and kana conversion, digit
''' extraction, input filters, search keys and author marks, ISBN check digits, Japanese era years,
''' label fitting, and katakana readings. Width and kana work goes through CvStrConv with the
''' Japanese locale, so the mode that CvStrConvCheck sets applies to every caller; until it runs,
''' the direct path is used. Keys from CnvSrchKey feed CnvSrchKeyL, CnvSrchKey2 and ConvMarcChar,
''' which can render them as hiragana or romaji. Readings come from an external kakasi process,
''' probed once and cached in KakasiOk, with StrConv as the fallback.
''' </summary>
Public Module CvIMEv1

#Region "文字列変換（StrConv）"

    ''' <summary>
    ''' True calls StrConv directly. CvStrConvCheck switches to the padded path when wide conversion
    ''' shortens the text.
    ''' </summary>
    Private CvStrConvMode As Boolean = True

    ''' <summary>Trailing half-width and full-width spaces are trimmed.</summary>
    Private TrimEndChar() As Char = {" "c, "　"c}

    ''' <summary>Japanese locale, so width and kana conversions work whatever the current culture.</summary>
    Private Const LcidJa As Integer = 1041

    '
    '   文字列変換チェック（VB6.0バグ対策）
    '
    Public Sub CvStrConvCheck()
        Dim Str1 As String = "全角半角henkanテスト"
        Dim Str2 As String = StrConv(Str1, VbStrConv.Wide, LcidJa)
        ' The sample has 13 characters, and a correct wide conversion keeps all 13 because each
        ' half-width letter becomes one full-width letter, so a shorter result means characters
        ' were lost.
        If Str1.Length > Str2.Length Then
            ' The mode only ever moves to False and is never set back, so calling the check more
            ' than once does no harm.
            CvStrConvMode = False
        End If
    End Sub

    ''' <summary>
    ''' StrConv with trailing spaces trimmed. In padding mode, spaces are added first (60 under 40
    ''' characters, otherwise 100) so that any loss falls on them. Nothing gives "".
    ''' </summary>
    Public Function CvStrConv(ByVal str As String, ByVal md As VbStrConv) As String
        ' Nothing and "" both return "" before StrConv runs, so callers can pass an unset field.
        If str Is Nothing OrElse str.Length = 0 Then Return ""
        If CvStrConvMode = True Then
            ' TrimEnd also strips any trailing spaces the caller's own text had, in both modes, so
            ' "ab  " comes back without them.
            Return StrConv(str, md, LcidJa).TrimEnd(TrimEndChar)
        End If
        Dim pad As String
        ' A 39-character input gets 60 spaces (99 in all), and a 40-character input gets 100 (140
        ' in all); the trim afterwards removes whatever padding survives.
        If str.Length < 40 Then pad = Space(60) Else pad = Space(100)
        Return StrConv(str & pad, md, LcidJa).TrimEnd(TrimEndChar)
    End Function

#End Region

#Region "全角・半角"

    Private ChrHsq As String = "'"
    Private ChrZsq As String = "’"
    Private ChrHdq As String = """"
    Private ChrZdq As String = ChrW(&HFF02)   ' 全角ダブルクオート

    ''' <summary>全角に変換する。</summary>
    Public Function StrToZenkaku(ByVal in_str As String) As String
        Return CvStrConv(in_str, VbStrConv.Wide)
    End Function

    ''' <summary>全角に変換し、先頭 l 文字までにする。</summary>
    Public Function StrToZenkakuL(ByVal in_str As String, ByVal l As Integer) As String
        If in_str Is Nothing OrElse in_str.Length = 0 Then Return ""
        ' Mid counts characters of the converted text, and an l beyond its length returns the
        ' whole string.
        Return Mid(CvStrConv(in_str, VbStrConv.Wide), 1, l)
    End Function

    ''' <summary>半角に変換する（カタカナも半角になる）。</summary>
    Public Function StrToHankaku(ByVal in_str As String) As String
        Return CvStrConv(in_str, VbStrConv.Narrow)
    End Function

    ''' <summary>半角に変換し、先頭 l 文字までにする。</summary>
    Public Function StrToHankakuL(ByVal in_str As String, ByVal l As Integer) As String
        If in_str Is Nothing OrElse in_str.Length = 0 Then Return ""
        Return Mid(CvStrConv(in_str, VbStrConv.Narrow), 1, l)
    End Function

    ''' <summary>
    ''' 半角に変換する。シングルクオート、ダブルクオートは全角にする（SQL文字列に入れても崩れない）。
    ''' </summary>
    Public Function StrToHankaku2(ByVal in_str As String) As String
        If in_str Is Nothing OrElse in_str.Length = 0 Then Return ""
        Dim str As String = CvStrConv(in_str, VbStrConv.Narrow)
        ' Narrow turns full-width quotes in the input half-width first, so replacing after
        ' narrowing leaves every quote full-width, whatever width it started with.
        str = str.Replace(ChrHsq, ChrZsq)
        str = str.Replace(ChrHdq, ChrZdq)
        Return str
    End Function

    ''' <summary>StrToHankaku2 の結果を先頭 l 文字までにする。</summary>
    Public Function StrToHankaku2L(ByVal in_str As String, ByVal l As Integer) As String
        If in_str Is Nothing OrElse in_str.Length = 0 Then Return ""
        Return Mid(StrToHankaku2(in_str), 1, l)
    End Function

    ''' <summary>先頭 l 文字までにする（変換なし）。</summary>
    Public Function StrL(ByVal in_str As String, ByVal l As Integer) As String
        If in_str Is Nothing OrElse in_str.Length = 0 Then Return ""
        Return Mid(in_str, 1, l)
    End Function

#End Region

#Region "数値変換"

    ''' <summary>
    ''' 数字以外を除いて整数にする。"-12.5" は 125。数字がなければ 0、9桁目からは捨てる。
    ''' </summary>
    Public Function StrToInteger(ByVal in_str As String) As Integer
        ' DigitsOnly matches only ASCII 0 to 9, and nothing is narrowed here, so full-width digits
        ' are dropped; StrChkNumeric narrows first.
        Dim val As String = DigitsOnly(in_str)
        If val.Length < 1 Then val = "0"
        ' Eight digits at most keep the value below 100,000,000, well inside Integer, so CInt
        ' cannot overflow; "1234567890" gives 12345678.
        If val.Length > 8 Then val = val.Substring(0, 8)
        Return CInt(val)
    End Function

    ''' <summary>数字以外を除いて Long にする。数字がなければ 0、19桁目からは捨てる。</summary>
    Public Function StrToLong(ByVal in_str As String) As Long
        Dim val As String = DigitsOnly(in_str)
        If val.Length < 1 Then val = "0"
        ' Eighteen digits stay below Long.MaxValue, which has 19, so CLng cannot overflow.
        If val.Length > 18 Then val = val.Substring(0, 18)
        Return CLng(val)
    End Function

    ''' <summary>最初に現れる数字の並びを Long にする。"第12巻" は 12、数字がなければ 0。</summary>
    Public Function StrToLong2(ByVal in_str As String) As Long
        ' Narrowing first lets full-width digits match the ASCII class; only the first run counts,
        ' so "1-2" gives 1.
        Dim m As Match = Regex.Match(StrToHankaku(in_str), "[0-9]+")
        If Not m.Success Then Return 0
        Dim val As String = m.Value
        If val.Length > 18 Then val = val.Substring(0, 18)
        Return CLng(val)
    End Function

    ''' <summary>金額（SqlMoney）を 100 倍した整数にする。</summary>
    Public Function MnyToInt100(ByVal mny As Decimal) As Integer
        ' CInt rounds halves to even and throws OverflowException outside the Integer range;
        ' 12.345 becomes 1234.5, which gives 1234.
        Return CInt(mny * 100)
    End Function

    ''' <summary>半角にした文字列の先頭の数値（Val）を整数にする。"12ｍｍ" は 12、数値でなければ 0。</summary>
    Public Function Cnv_Number(ByVal in_str As String) As Integer
        ' Commas are removed before Val, because Val stops at a comma: "1,200" would otherwise
        ' give 1.
        Return ToInteger(Val(Replace(StrToHankaku(in_str), ",", "")))
    End Function

    ''' <summary>百分率の文字列を数値にする。"8.5%" は 8.5。</summary>
    Public Function Cnv_Number_percent(ByVal in_str As String) As Double
        Dim s As String = StrToHankaku(in_str).Replace(",", "").Replace("%", "")
        ' Val reads the leading number and returns 0 when there is none, so "abc" gives 0.
        Return Val(s.Trim)
    End Function

    ''' <summary>
    ''' 価格の文字列を整数にする。先頭の記号（\ ￥）や桁区切りを除く。"￥1,200+税" は 1200。
    ''' </summary>
    Public Function Cnv_Number_price(ByVal in_str As String) As Integer
        ' The match starts at the first digit, so leading symbols are skipped; ToInteger then
        ' drops any fraction, so "1,200.50" gives 1200.
        Dim m As Match = Regex.Match(StrToHankaku(in_str), "[0-9][0-9,]*(\.[0-9]+)?")
        If Not m.Success Then Return 0
        Return ToInteger(Val(m.Value.Replace(",", "")))
    End Function

    ''' <summary>
    ''' ページ数の文字列から実ページ数を取る。最初の数（3桁区切り可）を使う。"xii, 254p" は 254。
    ''' </summary>
    Public Function Cnv_Number_page(ByVal in_str As String) As Integer
        ' The first alternative takes a grouped number only when every group has exactly three
        ' digits and no digit follows: "1,024p" gives 1024, but "1,2345" fails it and the plain
        ' run gives 1.
        Dim m As Match = Regex.Match(StrToHankaku(in_str), "[0-9]{1,3}(,[0-9]{3})+(?![0-9])|[0-9]+")
        If Not m.Success Then Return 0
        Return ToInteger(Val(m.Value.Replace(",", "")))
    End Function

    ''' <summary>j23_rpage（実ページ数）: Cnv_Number_page と同じ。</summary>
    Public Function Cnv_j23_rpage(ByVal in_str As String) As Integer
        Return Cnv_Number_page(in_str)
    End Function

    ''' <summary>"12:名前" のようなコンボ項目の先頭のコード値。コードがなければ 0。</summary>
    Public Function Cnv_Number_Code(ByVal in_str As String) As Integer
        ' The match is anchored at the start after trimming, so " 12:名前" gives 12 while "名前12"
        ' gives 0.
        Dim m As Match = Regex.Match(StrToHankaku(in_str).Trim, "^[0-9]+")
        If Not m.Success Then Return 0
        Return ToInteger(Val(m.Value))
    End Function

    Private Function DigitsOnly(ByVal in_str As String) As String
        ' Nothing gives "", so callers can use Length or Mid on the result without a guard.
        If in_str Is Nothing Then Return ""
        Return Regex.Replace(in_str, "[^0-9]", "")
    End Function

    Private Function ToInteger(ByVal v As Double) As Integer
        ' Fix truncates toward zero, so -2.7 gives -2; values outside Integer are clamped instead
        ' of letting CInt overflow.
        v = Fix(v)
        If v > Integer.MaxValue Then Return Integer.MaxValue
        If v < Integer.MinValue Then Return Integer.MinValue
        Return CInt(v)
    End Function

#End Region

#Region "入力チェック"

    ''' <summary>1文字が数字（０～９、半角・全角）なら True。</summary>
    Public Function Chk_Number(ByVal c As String) As Boolean
        If c Is Nothing OrElse c.Length <> 1 Then Return False
        ' Two ranges cover half-width and full-width digits, each compared as a single character
        ' against the ends of its digit run.
        Return ("0" <= c And c <= "9") Or ("０" <= c And c <= "９")
    End Function

    ''' <summary>1文字が半角英数字なら True。</summary>
    Public Function Chk_AlpNum(ByVal c As String) As Boolean
        If c Is Nothing OrElse c.Length <> 1 Then Return False
        Return Regex.IsMatch(c, "^[0-9A-Za-z]$")
    End Function

    ''' <summary>空でなく半角数字だけなら True。</summary>
    Public Function StrIsNumeric(ByVal in_str As String) As Boolean
        If in_str Is Nothing Then Return False
        ' The + needs at least one digit, so "" gives False, and so do full-width digits and
        ' signs.
        Return Regex.IsMatch(in_str, "^[0-9]+$")
    End Function

    ''' <summary>ISBN の形（9桁の数字と数字か X の10桁、または数字13桁）なら True。</summary>
    Public Function StrIsNumericISBN(ByVal in_str As String) As Boolean
        If in_str Is Nothing Then Return False
        ' Only the shape is tested: the check digit is not verified, and any hyphen gives False.
        Return Regex.IsMatch(in_str, "^([0-9]{9}[0-9Xx]|[0-9]{13})$")
    End Function

    ''' <summary>半角英数字以外を除き、先頭 l 文字までにする。</summary>
    Public Function StrChkAlpNum(ByVal in_str As String, ByVal l As Integer) As String
        If in_str Is Nothing Then Return ""
        ' Filtering happens before Mid, so l counts kept characters: "a-b-c" with l=2 gives "ab".
        Return Mid(Regex.Replace(in_str, "[^0-9A-Za-z]", ""), 1, l)
    End Function

    ''' <summary>半角にして数字以外を除き、先頭 l 文字までにする。</summary>
    Public Function StrChkNumeric(ByVal in_str As String, ByVal l As Integer) As String
        Return Mid(DigitsOnly(StrToHankaku(in_str)), 1, l)
    End Function

    ''' <summary>利用者コード: 半角にして英数字以外を除き、先頭 l 文字までにする。</summary>
    Public Function StrChkUserCode(ByVal in_str As String, ByVal l As Integer) As String
        ' Narrowing before the filter lets full-width letters and digits through as half-width
        ' ones.
        Return StrChkAlpNum(StrToHankaku(in_str), l)
    End Function

    ''' <summary>蔵書番号: 利用者コードと同じ規則。</summary>
    Public Function StrChkUserCode2(ByVal in_str As String, ByVal l As Integer) As String
        Return StrChkUserCode(in_str, l)
    End Function

#End Region

#Region "検索キー"

    ''' <summary>
    ''' 検索キー: 全角カタカナにし、記号・空白・長音を除き、小書き文字・ヂヅヴ・丸数字をそろえる
    ''' （SearchKeyNormalizer.x_CnvSrchKey）。
    ''' </summary>
    Public Function CnvSrchKey(ByVal in_str As String) As String
        If in_str Is Nothing OrElse in_str.Length = 0 Then Return ""
        Dim str As String = SearchKeyNormalizer.x_CnvSrchKey(in_str)
        ' A Nothing from the normalizer becomes "", so callers can always read Length.
        If str Is Nothing Then str = ""
        Return str
    End Function

    ''' <summary>検索キーを先頭 l 文字までにする（長さは変換後のキーで数える）。</summary>
    Public Function CnvSrchKeyL(ByVal in_str As String, ByVal l As Integer) As String
        ' Truncating after conversion means removed symbols and spaces do not use up the l
        ' characters.
        in_str = CnvSrchKey(in_str)
        If in_str.Length = 0 Then Return ""
        Return Mid(in_str, 1, l)
    End Function

    ''' <summary>
    ''' 一覧（"名前1,名前2"）の検索キー: 名前ごとに CnvSrchKey して "," でつなぐ。空の名前は捨てる。
    ''' 名前の区切りが残るので、二人の名前にまたがって一致しない。
    ''' </summary>
    Public Function CnvSrchKey2(ByVal in_str As String) As String
        If in_str Is Nothing OrElse in_str.Length = 0 Then Return ""
        Dim keys As New List(Of String)
        ' Split keeps empty pieces ("A,,B" has three), so the empty middle is dropped here, as is
        ' any name whose key comes out empty.
        For Each s As String In Split(in_str, ",")
            Dim k As String = CnvSrchKey(s)
            If k.Length > 0 Then keys.Add(k)
        Next
        Return String.Join(",", keys.ToArray)
    End Function

    ''' <summary>
    ''' 著者記号・図書記号: 読みを検索キーにし、先頭 n 文字を取る。
    ''' daku=0 は濁点・半濁点を除く。moji 0:ひらがな、1:カタカナ、2:ローマ字（大文字）。
    ''' </summary>
    Public Function ConvMarcChar(ByVal yomi As String, ByVal n As Integer, ByVal daku As Integer, ByVal moji As Integer) As String
        Dim s As String = CnvSrchKey(yomi)
        If daku = 0 Then
            ' Each voiced kana maps to the plain kana at the same index in SeiChr; バ and パ both
            ' become ハ, and ヴ becomes ウ.
            For i As Integer = 0 To DakuChr.Length - 1
                s = s.Replace(DakuChr.Chars(i), SeiChr.Chars(i))
            Next
        End If
        ' An n below 1 is raised to 1, so a non-empty key always yields at least one character.
        If n < 1 Then n = 1
        Select Case moji
            Case 0
                ' n is applied after conversion, so for romaji it counts Latin letters: a key カク
                ' gives "KAKU", and n=2 gives "KA".
                Return Mid(CvStrConv(s, VbStrConv.Hiragana), 1, n)
            Case 2
                Return Mid(KanaToRomaji(s), 1, n)
            Case Else
                Return Mid(s, 1, n)
        End Select
    End Function

    ''' <summary>
    ''' Both strings hold 26 characters in matching order, since ConvMarcChar pairs them by index.
    ''' </summary>
    Private Const DakuChr As String = "ガギグゲゴザジズゼゾダヂヅデドバビブベボパピプペポヴ"
    Private Const SeiChr As String = "カキクケコサシスセソタチツテトハヒフヘホハヒフヘホウ"

    ''' <summary>
    ''' RomaKana and RomaSpell are paired by index, 74 kana to 74 spellings; ヰ, ヱ and ヲ read I, E
    ''' and O, and ヂ and ヅ read JI and ZU.
    ''' </summary>
    Private Const RomaKana As String = "アイウエオカキクケコサシスセソタチツテトナニヌネノハヒフヘホマミムメモヤユヨラリルレロワヰヱヲン" &
                                       "ガギグゲゴザジズゼゾダヂヅデドバビブベボパピプペポヴ"
    Private RomaSpell() As String = {"A", "I", "U", "E", "O", "KA", "KI", "KU", "KE", "KO", "SA", "SHI", "SU", "SE", "SO",
        "TA", "CHI", "TSU", "TE", "TO", "NA", "NI", "NU", "NE", "NO", "HA", "HI", "FU", "HE", "HO",
        "MA", "MI", "MU", "ME", "MO", "YA", "YU", "YO", "RA", "RI", "RU", "RE", "RO", "WA", "I", "E", "O", "N",
        "GA", "GI", "GU", "GE", "GO", "ZA", "JI", "ZU", "ZE", "ZO", "DA", "JI", "ZU", "DE", "DO",
        "BA", "BI", "BU", "BE", "BO", "PA", "PI", "PU", "PE", "PO", "VU"}

    ''' <summary>全角カタカナをヘボン式ローマ字（大文字）にする。英数字は半角大文字、他の文字は捨てる。</summary>
    Private Function KanaToRomaji(ByVal s As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In s
            ' Each kana is looked up on its own, so small kana and long marks missing from
            ' RomaKana fall to the else branch and are dropped; "キャ" gives "KI".
            Dim i As Integer = RomaKana.IndexOf(c)
            If i >= 0 Then
                sb.Append(RomaSpell(i))
            Else
                ' Full-width Ａ and ａ both narrow and uppercase to "A"; only a single ASCII letter
                ' or digit passes the pattern.
                Dim h As String = StrConv(c, VbStrConv.Narrow, LcidJa).ToUpperInvariant
                If Regex.IsMatch(h, "^[0-9A-Z]$") Then sb.Append(h)
            End If
        Next
        Return sb.ToString
    End Function

#End Region

#Region "ISBN"

    ''' <summary>
    ''' ISBN-10 として、だめなら ISBN-13 として計算する。どちらでもなければ出力を空にして False。
    ''' </summary>
    Public Function cal_isbn(ByRef isbn_in As String, ByRef isbn10out As String, ByRef isbn13out As String) As Boolean
        ' A 10-digit input is handled by cal_isbn10; 12 or 13 digits fail there and fall through
        ' to cal_isbn13.
        If cal_isbn10(isbn_in, isbn10out, isbn13out) Then
            Return True
        ElseIf cal_isbn13(isbn_in, isbn10out, isbn13out) Then
            Return True
        End If
        ' This clears the digits a helper leaves in one output when it fails, so callers of
        ' cal_isbn never see them.
        isbn10out = ""
        isbn13out = ""
        Return False
    End Function

    ''' <summary>
    ''' 数字9桁か10桁: 先頭9桁から ISBN-10（重み10～2、11-剰余、10は X）と 978 の ISBN-13 を作る。
    ''' 入力のチェックディジットは使わず計算し直す。桁数違いは数字を isbn10out に返して False。
    ''' </summary>
    Public Function cal_isbn10(ByRef isbn10in As String, ByRef isbn10out As String, ByRef isbn13out As String) As Boolean
        isbn10out = ""
        isbn13out = ""
        ' DigitsOnly drops hyphens and a trailing X, so "123456789X" arrives here as nine digits
        ' and still passes.
        Dim val As String = DigitsOnly(isbn10in)
        If val.Length = 9 Or val.Length = 10 Then
            Dim val10 As String = val.Substring(0, 9)
            ' For the digits 123456789 this gives 123456789X and 9781234567897.
            isbn10out = val10 & Isbn10Check(val10)
            isbn13out = "978" & val10 & Isbn13Check("978" & val10)
            Return True
        End If
        isbn10out = val
        Return False
    End Function

    ''' <summary>
    ''' 数字12桁か13桁: 978 なら ISBN-10 と ISBN-13、979 なら ISBN-13 だけ（ISBN-10 は空）を作る。
    ''' 他の頭は両方空で False。桁数違いは数字を isbn13out に返して False。
    ''' </summary>
    Public Function cal_isbn13(ByRef isbn13in As String, ByRef isbn10out As String, ByRef isbn13out As String) As Boolean
        isbn10out = ""
        isbn13out = ""
        Dim val As String = DigitsOnly(isbn13in)
        If val.Length = 12 Or val.Length = 13 Then
            ' The nine digits after the prefix are the body an ISBN-10 uses; a 13th digit, if
            ' present, is recomputed.
            Dim pre As String = val.Substring(0, 3)
            Dim val10 As String = val.Substring(3, 9)
            If pre = "978" Then
                isbn10out = val10 & Isbn10Check(val10)
                isbn13out = pre & val10 & Isbn13Check(pre & val10)
                Return True
            ElseIf pre = "979" Then
                isbn13out = pre & val10 & Isbn13Check(pre & val10)
                Return True
            End If
            ' Twelve or thirteen digits with any other prefix leave both outputs empty.
            Return False
        End If
        isbn13out = val
        Return False
    End Function

    ''' <summary>ISBN-10 のチェックディジット: 重み 10～2、11 - (和 Mod 11)、10 は X、11 は 0。</summary>
    Private Function Isbn10Check(ByVal d9 As String) As String
        Dim w As Integer = 0
        For j As Integer = 0 To 8
            ' Weights run from 10 down to 2: for 123456789 the sum is 210, and 210 Mod 11 is 1.
            w += (10 - j) * CInt(d9.Substring(j, 1))
        Next
        ' Mod binds tighter than minus, so c is 11 - (w Mod 11) and ranges from 1 to 11; in the
        ' example, 11 - 1 = 10 gives X.
        Dim c As Integer = 11 - w Mod 11
        If c = 10 Then Return "X"
        If c = 11 Then Return "0"
        Return c.ToString
    End Function

    ''' <summary>ISBN-13 のチェックディジット: 重み 1,3,1,3…、10 - (和 Mod 10)、10 は 0。</summary>
    Private Function Isbn13Check(ByVal d12 As String) As String
        Dim w As Integer = 0
        For j As Integer = 0 To 11
            ' Even 0-based positions weigh 1 and odd ones 3: for 978123456789 the sum is 133.
            w += If(j Mod 2 = 0, 1, 3) * CInt(d12.Substring(j, 1))
        Next
        ' The outer Mod 10 turns a remainder of 0 into check digit 0 instead of 10; in the
        ' example, 10 - 3 gives 7.
        Return ((10 - w Mod 10) Mod 10).ToString
    End Function

#End Region

#Region "和暦"

    ''' <summary>
    ''' The starts must stay in ascending order and line up by index with EraName and EraAlpha.
    ''' </summary>
    Private EraStart() As DateTime = {#9/8/1868#, #7/30/1912#, #12/25/1926#, #1/8/1989#, #5/1/2019#}
    Private EraName() As String = {"明治", "大正", "昭和", "平成", "令和"}
    Private EraAlpha() As String = {"M", "T", "S", "H", "R"}

    ''' <summary>
    ''' 日付の和暦年。md 1:元号（平成31）、2:元号の頭文字（H31）、他:元号と年（平成31年）。
    ''' yd 1 は年を2桁にする（H01）。明治より前は西暦年を返す。
    ''' </summary>
    Public Function ConvertToWareki(ByVal d As DateTime, ByVal md As Integer, ByVal yd As Integer) As String
        Dim e As Integer = -1
        For i As Integer = 0 To EraStart.Length - 1
            ' The loop keeps the last era whose start falls on or before the date, which with
            ' ascending starts is the latest one; d.Date drops the time of day.
            If d.Date >= EraStart(i) Then e = i
        Next
        If e < 0 Then Return d.Year.ToString
        ' Year one of an era is the calendar year it starts, so 1989-01-07 gives 昭和64 (1989 - 1926
        ' + 1), and md 2 with yd 1 gives S64.
        Dim y As Integer = d.Year - EraStart(e).Year + 1
        Dim ys As String = If(yd = 1, y.ToString("00"), y.ToString)
        Select Case md
            Case 1
                Return EraName(e) & ys
            Case 2
                Return EraAlpha(e) & ys
            Case Else
                Return EraName(e) & ys & "年"
        End Select
    End Function

#End Region

#Region "ラベル"

    ''' <summary>
    ''' str を "..." で縮め、lb の幅の n 倍より狭くなったところで lb に入れる。収まる文字はそのまま。
    ''' </summary>
    Public Sub SetLabel(ByRef lb As Label, ByVal str As String, ByVal n As Integer)
        ' n multiplies the allowed width, so n=2 lets the text run to about twice the label's
        ' width, measured as a single line.
        lb.Text = FitLabel(lb, str, lb.Width * n)
    End Sub

    ''' <summary>str を lb の幅1行に収まるよう "..." で縮めて返す（lb は変えない）。</summary>
    Public Function CutLabel(ByRef lb As Label, ByVal str As String) As String
        Return FitLabel(lb, str, lb.Width)
    End Function

    ''' <summary>
    ''' Measuring uses a separate Label with lb's font and its PreferredWidth, the single-line
    ''' width, so lb itself is never touched; the helper is disposed before returning.
    ''' </summary>
    Private Function FitLabel(ByVal lb As Label, ByVal str As String, ByVal w As Integer) As String
        If str Is Nothing Then str = ""
        Dim lb2 As New Label
        lb2.Font = lb.Font
        lb2.Text = str
        Dim rstr As String = str
        If w < lb2.PreferredWidth Then
            '１文字ずつ減らしながらセットしてみて正しい大きさになるまで続ける
            For i As Integer = str.Length To 1 Step -1
                rstr = str.Substring(0, i) & "..."
                lb2.Text = rstr
                ' Trimmed text must be strictly narrower than w, while the test above lets text
                ' exactly w wide pass unchanged.
                If lb2.PreferredWidth < w Then Exit For
            Next
        End If
        lb2.Dispose()
        Return rstr
    End Function

#End Region

#Region "読み仮名（kakasi）"

    ''' <summary>
    ''' -1 means untested, 0 unavailable and 1 available; the probe runs once per process, so a
    ''' kakasi installed later goes unnoticed until restart.
    ''' </summary>
    Private KakasiOk As Integer = -1

    ''' <summary>読み仮名変換（kakasi）が使えるなら True。</summary>
    Public Function uConvIME_Ok() As Boolean
        If KakasiOk < 0 Then
            KakasiOk = If(RunKakasi("漢字") Is Nothing, 0, 1)
        End If
        Return KakasiOk = 1
    End Function

    ''' <summary>
    ''' 漢字・ひらがなの名前を全角カタカナの読みにする（kakasi -JK -HK）。
    ''' kakasi が使えなければ、ひらがなだけをカタカナにする。
    ''' </summary>
    Public Function uConvKataKana(ByVal in_str As String) As String
        If in_str Is Nothing OrElse in_str.Length = 0 Then Return ""
        Dim r As String = Nothing
        ' If kakasi is available but this run fails, the fallback covers this string only, and
        ' KakasiOk is not reset.
        If uConvIME_Ok() Then r = RunKakasi(in_str)
        If r Is Nothing Then r = CvStrConv(in_str, VbStrConv.Katakana)
        Return r
    End Function

    Private Function RunKakasi(ByVal in_str As String) As String
        Try
            ' The process is started by name, so kakasi must be on the search path; redirecting
            ' its streams requires UseShellExecute to be False.
            Dim psi As New ProcessStartInfo("kakasi", "-JK -HK -i utf8 -o utf8")
            psi.UseShellExecute = False
            psi.CreateNoWindow = True
            psi.RedirectStandardInput = True
            psi.RedirectStandardOutput = True
            psi.StandardOutputEncoding = New System.Text.UTF8Encoding(False)
            Using p As Process = Process.Start(psi)
                ' CR and LF become spaces, so the text is a single input line ended by one LF; the
                ' bytes go to the base stream as UTF-8 without a BOM.
                Dim b() As Byte = New System.Text.UTF8Encoding(False).GetBytes(in_str.Replace(vbCr, " ").Replace(vbLf, " ") & vbLf)
                p.StandardInput.BaseStream.Write(b, 0, b.Length)
                ' Closing standard input signals the end of input; without it, kakasi would keep
                ' waiting and ReadToEnd would never return.
                p.StandardInput.Close()
                ' Reading all output before WaitForExit keeps the process from blocking on a full
                ' output pipe.
                Dim o As String = p.StandardOutput.ReadToEnd
                p.WaitForExit()
                If p.ExitCode <> 0 Then Return Nothing
                Return o.TrimEnd(ControlChars.Cr, ControlChars.Lf)
            End Using
        Catch ex As Exception
            ' Any failure, such as kakasi being absent, returns Nothing, so callers fall back to
            ' StrConv.
            Return Nothing
        End Try
    End Function

#End Region

End Module
