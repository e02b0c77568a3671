Imports Xunit
Imports CvIME

' CvIME (CvIMEv1): the rules the callers rely on.
Public Class CvIMETests

    <Fact> Public Sub WidthConversions()
        Assert.Equal("ＡＢＣ１２３アイウ", CvIMEv1.StrToZenkaku("ABC123ｱｲｳ"))
        Assert.Equal("ABC123", CvIMEv1.StrToHankaku("ＡＢＣ１２３"))
        Assert.Equal("ＡＢ", CvIMEv1.StrToZenkakuL("AB CD", 2))
        ' StrToHankaku2 keeps quotes full-width so the text can go into SQL.
        Assert.Equal("O’Neil", CvIMEv1.StrToHankaku2("Ｏ'Ｎｅｉｌ"))
    End Sub

    <Fact> Public Sub SearchKeys()
        ' Hiragana, half-width kana and katakana give one key; marks and long vowels go, small kana grow.
        Assert.Equal("シヨウセツ", CvIMEv1.CnvSrchKey("しょうせつ"))
        Assert.Equal("シヨウセツ", CvIMEv1.CnvSrchKey("ｼｮｳｾﾂ"))
        Assert.Equal("バイオリン１０", CvIMEv1.CnvSrchKey("ヴァイオリン・⑩"))
        Assert.Equal("コン", CvIMEv1.CnvSrchKeyL("コンピューター", 2))
        Assert.Equal("ナツメ,マサオカ", CvIMEv1.CnvSrchKey2("なつめ,まさおか"))
    End Sub

    <Fact> Public Sub IsbnCheckDigits()
        Dim i10 As String = "", i13 As String = ""
        Assert.True(CvIMEv1.cal_isbn10("0-306-40615-?", i10, i13))
        Assert.Equal("0306406152", i10) : Assert.Equal("9780306406157", i13)
        Assert.True(CvIMEv1.cal_isbn("080442957", i10, i13))
        Assert.Equal("080442957X", i10) : Assert.Equal("9780804429573", i13)
        Assert.True(CvIMEv1.cal_isbn13("979-10-90636-07", i10, i13))
        Assert.Equal("", i10) : Assert.Equal("9791090636071", i13)
        Assert.False(CvIMEv1.cal_isbn("12345", i10, i13))
    End Sub

    <Fact> Public Sub NumericChecks()
        Assert.Equal(125, CvIMEv1.StrToInteger("-12.5"))
        Assert.Equal("0123", CvIMEv1.StrChkNumeric("０1a23", 4))
        Assert.Equal("AB12", CvIMEv1.StrChkUserCode("Ａ-B 12", 20))
        Assert.True(CvIMEv1.Chk_Number("７")) : Assert.False(CvIMEv1.Chk_Number("a"))
        Assert.True(CvIMEv1.StrIsNumericISBN("080442957X")) : Assert.False(CvIMEv1.StrIsNumeric("12a"))
        Assert.Equal(1200, CvIMEv1.Cnv_Number_price("￥1,200+税"))
        Assert.Equal(254, CvIMEv1.Cnv_Number_page("xii, 254p"))
        Assert.Equal(12, CvIMEv1.Cnv_Number_Code("12:小説"))
        Assert.Equal(8.5, CvIMEv1.Cnv_Number_percent("８.５%"))
    End Sub

    ' [301] settings: a cleared tax or rate box reads as 0 (Replace on "" gave Nothing and ended the program);
    ' text that trims to nothing stays "".
    <Fact> Public Sub EmptyTextAfterReplace()
        Assert.Equal(0.0, CvIMEv1.Cnv_Number_percent(""))
        Assert.Equal("", CvIMEv1.StrToHankaku2("　"))
    End Sub

    <Fact> Public Sub MarksAndWareki()
        Assert.Equal("ナ", CvIMEv1.ConvMarcChar("なつめ", 1, 0, 1))
        Assert.Equal("か", CvIMEv1.ConvMarcChar("ガクシュウ", 1, 0, 0))
        Assert.Equal("SHI", CvIMEv1.ConvMarcChar("シバ", 3, 1, 2))
        Assert.Equal("H31", CvIMEv1.ConvertToWareki(#4/30/2019#, 2, 1))
        Assert.Equal("R01", CvIMEv1.ConvertToWareki(#5/1/2019#, 2, 1))
    End Sub

    <Fact> Public Sub KanjiNameReading()
        Assert.True(CvIMEv1.uConvIME_Ok())
        Assert.Equal("ナツメソウセキ", CvIMEv1.uConvKataKana("夏目漱石"))
    End Sub

End Class
