' Stands in for Microsoft SQL Server: value conversions and the T-SQL built-in functions, registered
' on each SQLite connection (LIKE with [...] classes, CONVERT styles, DATEADD/DATEDIFF, LEN ...).
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Public Class SqlError
    Inherits Exception
    Public Number As Integer
    Public Sub New(n As Integer, msg As String)
        MyBase.New(msg) : Number = n
    End Sub
End Class

Public Module Conv
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly Base1900 As New DateTime(1900, 1, 1)

    Sub New()
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
    End Sub
    Public Function CodePage(lcid As Integer) As Encoding
        ' Only LCID 0x411 maps to code page 932. Every other LCID gets 1252 here, whereas SQL
        ' Server takes the code page of each collation's own locale.
        Return Encoding.GetEncoding(If(lcid = &H411, 932, 1252))
    End Function

    Public Function DateText(d As DateTime) As String
        ' Milliseconds are kept exactly here, whereas SQL Server datetime rounds them to steps of
        ' .000, .003 and .007.
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
    End Function
    Public Function TryDate(v As Object, ByRef d As DateTime) As Boolean
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return False
        If TypeOf v Is DateTime Then d = CDate(v) : Return True
        If TypeOf v Is Long OrElse TypeOf v Is Double Then d = Base1900.AddDays(CDbl(v)) : Return True
        Dim s = CStr(v).Trim()
        If s = "" Then d = Base1900 : Return True   ' '' is 1900-01-01 00:00:00 to SQL Server
        If DateTime.TryParseExact(s, {"yyyy-MM-dd HH:mm:ss.fff", "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyy/M/d H:m:s", "yyyy/M/d H:m", "yyyy/M/d", "yyyy-M-d H:m:s.FFFFFFF", "yyyy-M-dTH:m:s.FFFFFFF", "yyyy-M-d", "MMM d yyyy h:mmtt", "MMM d yyyy"}, Inv, DateTimeStyles.AllowWhiteSpaces, d) Then Return True
        Return DateTime.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces, d)
    End Function
    Public Function ToDateText(v As Object) As Object
        Dim d As DateTime
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        If TryDate(v, d) Then Return DateText(d)
        Throw New SqlError(241, "Conversion failed when converting date and/or time from character string.")
    End Function

    Public Function ToLong(v As Object) As Long
        If TypeOf v Is Long Then Return CLng(v)
        If TypeOf v Is Double Then Return CLng(Math.Truncate(CDbl(v)))
        If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
        If TypeOf v Is Byte() Then Return BitConverter.ToInt64(CType(v, Byte()).Concat(New Byte(7) {}).Take(8).ToArray(), 0)
        Dim s = CStr(v).Trim(), n As Long, f As Double
        If s = "" Then Return 0
        If Long.TryParse(s, NumberStyles.Integer, Inv, n) Then Return n
        ' A decimal string such as '1.5' is truncated to 1 here, while SQL Server fails to convert
        ' it to int with error 245.
        If Double.TryParse(s, NumberStyles.Float, Inv, f) Then Return CLng(Math.Truncate(f))
        Throw New SqlError(245, "Conversion failed when converting the varchar value '" & s & "' to data type int.")
    End Function
    Public Function ToDouble(v As Object) As Double
        If TypeOf v Is Long Then Return CLng(v)
        If TypeOf v Is Double Then Return CDbl(v)
        Dim f As Double
        If CStr(v).Trim() = "" Then Return 0
        If Double.TryParse(CStr(v).Trim(), NumberStyles.Float, Inv, f) Then Return f
        Throw New SqlError(8114, "Error converting data type varchar to numeric.")
    End Function
    Public Function ToText(v As Object) As String
        If TypeOf v Is Double Then Return CDbl(v).ToString("0.############", Inv)
        If TypeOf v Is Byte() Then Return Encoding.Unicode.GetString(CType(v, Byte()))
        Return Convert.ToString(v, Inv)
    End Function
    Public Function IsNull(v As Object) As Boolean
        Return v Is Nothing OrElse TypeOf v Is DBNull
    End Function

    ''' <summary>Converts a value to what SQLite stores for a column or variable of T-SQL type t.</summary>
    Public Function ToType(v As Object, t As SqlT, Optional style As Integer = -1, Optional fromDate As Boolean = False) As Object
        If IsNull(v) OrElse t Is Nothing Then Return If(IsNull(v), DBNull.Value, v)
        If t.IsInt Then
            If fromDate Then
                Dim d As DateTime
                TryDate(v, d)
                Return CLng(Math.Round((d - Base1900).TotalDays, MidpointRounding.AwayFromZero))
            End If
            ' The strings 'true' and 'false' fail in ToLong, though SQL Server converts them to
            ' bit 1 and 0.
            If t.Name = "bit" Then Return If(ToLong(v) <> 0, 1L, 0L)
            Return ToLong(v)
        End If
        If t.IsDate Then Return ToDateText(v)
        If t.IsChar Then
            Dim s As String
            If fromDate Then
                Dim d As DateTime
                TryDate(v, d)
                Select Case style
                    Case 112 : s = d.ToString("yyyyMMdd", Inv)
                    Case 111 : s = d.ToString("yyyy/MM/dd", Inv)
                    Case 102 : s = d.ToString("yyyy.MM.dd", Inv)
                    Case 101 : s = d.ToString("MM/dd/yyyy", Inv)
                    Case 103 : s = d.ToString("dd/MM/yyyy", Inv)
                    Case 108 : s = d.ToString("HH:mm:ss", Inv)
                    Case 120 : s = d.ToString("yyyy-MM-dd HH:mm:ss", Inv)
                    ' Style 126 is written with a space between date and time here, where SQL
                    ' Server puts a 'T'.
                    Case 121, 126 : s = d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
                    Case Else : s = d.ToString("MMM ", Inv) & d.Day.ToString().PadLeft(2) & d.ToString(" yyyy ", Inv) & d.ToString("%h", Inv).PadLeft(2) & d.ToString(":mmtt", Inv)
                End Select
            Else
                s = ToText(v)
            End If
            If t.Len > 0 AndAlso s.Length > t.Len Then s = s.Substring(0, t.Len)
            If t.IsFixed AndAlso s.Length < t.Len Then s = s.PadRight(t.Len)
            Return s
        End If
        If t.Name = "decimal" Then Return Math.Round(ToDouble(v), t.Scale, MidpointRounding.AwayFromZero)
        If t.Name.Contains("money") Then Return Math.Round(ToDouble(v), 4, MidpointRounding.AwayFromZero)
        If t.Name = "float" OrElse t.Name = "real" Then Return ToDouble(v)
        If t.IsBinary AndAlso TypeOf v Is String Then Return Encoding.Unicode.GetBytes(CStr(v))
        Return v
    End Function

    ''' <summary>A value written as a T-SQL literal (for procedure calls made by RPC name).</summary>
    Public Function Literal(v As Object) As String
        If IsNull(v) Then Return "NULL"
        If TypeOf v Is Long Then Return CStr(v)
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Inv)
        If TypeOf v Is Byte() Then Return "0x" & Convert.ToHexString(CType(v, Byte()))
        Return "N'" & CStr(v).Replace("'", "''") & "'"
    End Function

    ''' <summary>The default collation's fold: width (NFKC), kana type (katakana to hiragana) and case; cs keeps the text as is.</summary>
    Public Function Fold(s As String, Optional cs As Boolean = False) As String
        If cs Then Return s
        Dim t = s.Normalize(NormalizationForm.FormKC).ToUpperInvariant().ToCharArray()
        For i = 0 To t.Length - 1
            If t(i) >= "ァ"c AndAlso t(i) <= "ヶ"c Then t(i) = ChrW(AscW(t(i)) - &H60)
        Next
        Return New String(t)
    End Function

    Private ReadOnly LikeCache As New Dictionary(Of String, Regex)
    ''' <summary>T-SQL LIKE: % _ [abc] [a-z] [^...], on folded text unless cs.</summary>
    Public Function LikeMatch(v As Object, pat As Object, esc As Object, Optional cs As Boolean = False) As Object
        If IsNull(v) OrElse IsNull(pat) Then Return DBNull.Value
        Dim p = ToText(pat), e = If(IsNull(esc), "", ToText(esc))
        Dim key = p & ChrW(0) & e & ChrW(0) & cs
        Dim re As Regex = Nothing
        If Not LikeCache.TryGetValue(key, re) Then
            Dim sb As New StringBuilder("^"), lit As New StringBuilder
            Dim i = 0
            While i < p.Length
                Dim c = p(i)
                If e <> "" AndAlso c = e(0) AndAlso i + 1 < p.Length Then
                    lit.Append(p(i + 1)) : i += 2 : Continue While
                End If
                If "%_[".IndexOf(c) < 0 Then lit.Append(c) : i += 1 : Continue While
                sb.Append(Regex.Escape(Fold(lit.ToString(), cs))) : lit.Clear()   ' a run of literal text is folded as a whole
                Select Case c
                    Case "%"c : sb.Append(".*")
                    Case "_"c : sb.Append(".")
                    Case "["c
                        Dim j = p.IndexOf("]"c, i + 1)
                        If j < 0 Then sb.Append("\[") : Exit Select
                        Dim cls = p.Substring(i + 1, j - i - 1)
                        sb.Append("[" & If(cls.StartsWith("^"), "^" & Fold(cls.Substring(1), cs).Replace("\", "\\").Replace("[", "\["), Fold(cls, cs).Replace("\", "\\").Replace("[", "\[")) & "]")
                        i = j
                End Select
                i += 1
            End While
            re = New Regex(sb.Append(Regex.Escape(Fold(lit.ToString(), cs))).Append("$").ToString(), If(cs, RegexOptions.None, RegexOptions.IgnoreCase) Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
            LikeCache(key) = re
        End If
        Return If(re.IsMatch(Fold(ToText(v).TrimEnd(" "c), cs)) OrElse re.IsMatch(Fold(ToText(v), cs)), 1L, 0L)
    End Function

    Private Function Part(p As Object) As String
        Select Case ToText(p).ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return "y"
            Case "quarter", "qq", "q" : Return "q"
            Case "month", "mm", "m" : Return "m"
            Case "dayofyear", "dy", "y" : Return "dy"
            Case "day", "dd", "d" : Return "d"
            Case "week", "wk", "ww" : Return "wk"
            Case "weekday", "dw" : Return "dw"
            Case "hour", "hh" : Return "h"
            Case "minute", "mi", "n" : Return "mi"
            Case "second", "ss", "s" : Return "s"
            ' An unknown datepart name counts as millisecond here, where SQL Server rejects it.
            Case Else : Return "ms"
        End Select
    End Function
    Private Function DateAdd(p As Object, n As Object, v As Object) As Object
        Dim d As DateTime
        If IsNull(n) OrElse IsNull(v) OrElse Not TryDate(v, d) Then Return DBNull.Value
        Dim k = ToLong(n)
        Select Case Part(p)
            Case "y" : d = d.AddYears(CInt(k))
            Case "q" : d = d.AddMonths(CInt(k * 3))
            Case "m" : d = d.AddMonths(CInt(k))
            Case "wk" : d = d.AddDays(k * 7)
            Case "h" : d = d.AddHours(k)
            Case "mi" : d = d.AddMinutes(k)
            Case "s" : d = d.AddSeconds(k)
            Case "ms" : d = d.AddMilliseconds(k)
            Case Else : d = d.AddDays(k)
        End Select
        Return DateText(d)
    End Function
    Private Function DateDiff(p As Object, a As Object, b As Object) As Object
        Dim x, y As DateTime
        If Not TryDate(a, x) OrElse Not TryDate(b, y) Then Return DBNull.Value
        Select Case Part(p)
            Case "y" : Return CLng(y.Year - x.Year)
            Case "q" : Return CLng((y.Year - x.Year) * 4 + (y.Month - 1) \ 3 - (x.Month - 1) \ 3)
            Case "m" : Return CLng((y.Year - x.Year) * 12 + y.Month - x.Month)
            Case "wk" : Return CLng((y.Date.AddDays(-CInt(y.DayOfWeek)) - x.Date.AddDays(-CInt(x.DayOfWeek))).TotalDays / 7)
            Case "h" : Return CLng(Math.Floor((y - x.Date).TotalHours) - Math.Floor((x - x.Date).TotalHours))
            Case "mi" : Return CLng(Math.Floor((y - x.Date).TotalMinutes) - Math.Floor((x - x.Date).TotalMinutes))
            Case "s" : Return CLng(Math.Floor((y - x.Date).TotalSeconds) - Math.Floor((x - x.Date).TotalSeconds))
            Case "ms" : Return CLng((y - x).TotalMilliseconds)
            Case Else : Return CLng((y.Date - x.Date).TotalDays)
        End Select
    End Function
    Private Function DatePart(p As Object, v As Object) As Object
        Dim d As DateTime
        If Not TryDate(v, d) Then Return DBNull.Value
        Select Case Part(p)
            Case "y" : Return CLng(d.Year)
            Case "q" : Return CLng((d.Month + 2) \ 3)
            Case "m" : Return CLng(d.Month)
            Case "dy" : Return CLng(d.DayOfYear)
            Case "dw" : Return CLng(d.DayOfWeek) + 1
            Case "h" : Return CLng(d.Hour)
            Case "mi" : Return CLng(d.Minute)
            Case "s" : Return CLng(d.Second)
            Case "ms" : Return CLng(d.Millisecond)
            Case "wk" : Return CLng(CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday))
            Case Else : Return CLng(d.Day)
        End Select
    End Function

    ''' <summary>Registers the T-SQL functions, the default collation TCI (ignore width, kana type, case and trailing spaces) and
    ''' TCS (trailing spaces only, for an explicit _CS/_KS/_WS collation).</summary>
    Public Sub Register(c As SqliteConnection)
        c.CreateCollation("TCI", Function(a As String, b As String) String.CompareOrdinal(Fold(a.TrimEnd(" "c)), Fold(b.TrimEnd(" "c))))
        c.CreateCollation("TCS", Function(a As String, b As String) String.CompareOrdinal(a.TrimEnd(" "c), b.TrimEnd(" "c)))
        Dim f = Sub(name As String, fn As Func(Of Object(), Object), det As Boolean) c.CreateFunction(name, fn, det)
        f("tlike", Function(a) LikeMatch(a(0), a(1), If(a.Length > 2, a(2), Nothing)), True)
        f("tlikecs", Function(a) LikeMatch(a(0), a(1), If(a.Length > 2, a(2), Nothing), True), True)
        f("tnow", Function(a) DateText(DateTime.Now), False)
        f("tdt", Function(a) ToDateText(a(0)), True)
        f("tconv", Function(a) ToType(a(0), SqlT.Parse(CStr(a(1))), CInt(ToLong(a(2))), ToLong(a(3)) <> 0), True)
        f("tadd", Function(a)
                      If IsNull(a(0)) OrElse IsNull(a(1)) Then Return DBNull.Value
                      If TypeOf a(0) Is String AndAlso TypeOf a(1) Is String Then Return CStr(a(0)) & CStr(a(1))
                      If TypeOf a(0) Is Long AndAlso TypeOf a(1) Is Long Then Return CLng(a(0)) + CLng(a(1))
                      ' A string plus an integer is added as doubles here. SQL Server converts the
                      ' string to int, so '1.5' + 1 fails there but gives 2.5 here.
                      Return ToDouble(a(0)) + ToDouble(a(1))
                  End Function, True)
        f("tlen", Function(a) If(IsNull(a(0)), DBNull.Value, CObj(CLng(ToText(a(0)).TrimEnd(" "c).Length))), True)
        ' A negative length gives an empty string here, for LEFT and RIGHT alike, where SQL Server
        ' raises an invalid length error.
        f("tleft", Function(a) If(IsNull(a(0)) OrElse IsNull(a(1)), DBNull.Value, CObj(Left(ToText(a(0)), Math.Max(0, CInt(ToLong(a(1))))))), True)
        f("tright", Function(a) If(IsNull(a(0)) OrElse IsNull(a(1)), DBNull.Value, CObj(Right(ToText(a(0)), Math.Max(0, CInt(ToLong(a(1))))))), True)
        f("tsubstring", Function(a)
                            If IsNull(a(0)) OrElse IsNull(a(1)) OrElse IsNull(a(2)) Then Return DBNull.Value
                            Dim t = ToText(a(0)), st = ToLong(a(1)), ln = ToLong(a(2))
                            Dim e = Math.Min(t.Length + 1, st + ln)
                            st = Math.Max(1, st)
                            ' A negative length also gives an empty string here, where SQL
                            ' Server's SUBSTRING raises an invalid length error.
                            If e <= st Then Return ""
                            Return t.Substring(CInt(st - 1), CInt(e - st))
                        End Function, True)
        f("tstuff", Function(a)
                        If IsNull(a(0)) Then Return DBNull.Value
                        Dim t = ToText(a(0)), st = CInt(ToLong(a(1))), ln = CInt(ToLong(a(2)))
                        If st < 1 OrElse st > t.Length OrElse ln < 0 Then Return DBNull.Value
                        Return t.Substring(0, st - 1) & If(IsNull(a(3)), "", ToText(a(3))) & t.Substring(Math.Min(t.Length, st - 1 + ln))
                    End Function, True)
        f("tstr", Function(a)
                      If IsNull(a(0)) Then Return DBNull.Value
                      Dim ln = If(a.Length > 1, CInt(ToLong(a(1))), 10), dc = If(a.Length > 2, CInt(ToLong(a(2))), 0)
                      Dim t = Math.Round(ToDouble(a(0)), dc, MidpointRounding.AwayFromZero).ToString("F" & dc, Inv)
                      ' Text that is too long always gives asterisks here. SQL Server's STR first
                      ' drops decimals to fit, so STR(1234.5678, 6, 2) is '1234.6' there and
                      ' '******' here.
                      Return If(t.Length > ln, New String("*"c, ln), t.PadLeft(ln))
                  End Function, True)
        f("tupper", Function(a) If(IsNull(a(0)), DBNull.Value, CObj(ToText(a(0)).ToUpperInvariant())), True)
        f("tlower", Function(a) If(IsNull(a(0)), DBNull.Value, CObj(ToText(a(0)).ToLowerInvariant())), True)
        f("tltrim", Function(a) If(IsNull(a(0)), DBNull.Value, CObj(ToText(a(0)).TrimStart(" "c))), True)
        f("trtrim", Function(a) If(IsNull(a(0)), DBNull.Value, CObj(ToText(a(0)).TrimEnd(" "c))), True)
        f("treplace", Function(a) If(IsNull(a(0)) OrElse IsNull(a(1)) OrElse IsNull(a(2)), DBNull.Value,
                                    If(ToText(a(1)) = "", CObj(ToText(a(0))), CObj(Regex.Replace(ToText(a(0)), Regex.Escape(ToText(a(1))), ToText(a(2)).Replace("$", "$$"), RegexOptions.IgnoreCase)))), True)
        f("tcharindex", Function(a)
                            If IsNull(a(0)) OrElse IsNull(a(1)) Then Return DBNull.Value
                            Dim st = If(a.Length > 2, Math.Max(1, CInt(ToLong(a(2)))), 1), t = ToText(a(1))
                            If st > t.Length Then Return 0L
                            Return CLng(t.IndexOf(ToText(a(0)), st - 1, StringComparison.OrdinalIgnoreCase) + 1)
                        End Function, True)
        ' A negative count throws here, for SPACE and REPLICATE alike, where SQL Server returns
        ' NULL.
        f("tspace", Function(a) New String(" "c, CInt(ToLong(a(0)))), True)
        f("treplicate", Function(a) If(IsNull(a(0)), DBNull.Value, CObj(String.Concat(Enumerable.Repeat(ToText(a(0)), CInt(ToLong(a(1))))))), True)
        f("tisnumeric", Function(a)
                            Dim x As Double
                            ' The invariant culture's currency symbol is ¤, so '$12', which
                            ' ISNUMERIC accepts, gives 0 here.
                            Return If(Not IsNull(a(0)) AndAlso Double.TryParse(ToText(a(0)), NumberStyles.Float Or NumberStyles.AllowThousands Or NumberStyles.AllowCurrencySymbol, Inv, x), 1L, 0L)
                        End Function, True)
        f("tfloor", Function(a) If(IsNull(a(0)), DBNull.Value, If(TypeOf a(0) Is Long, a(0), CObj(Math.Floor(ToDouble(a(0)))))), True)
        f("tceiling", Function(a) If(IsNull(a(0)), DBNull.Value, If(TypeOf a(0) Is Long, a(0), CObj(Math.Ceiling(ToDouble(a(0)))))), True)
        f("tdateadd", Function(a) DateAdd(a(0), a(1), a(2)), True)
        f("tdatediff", Function(a) DateDiff(a(0), a(1), a(2)), True)
        f("tdatepart", Function(a) DatePart(a(0), a(1)), True)
        f("tnewid", Function(a) Guid.NewGuid().ToString().ToUpperInvariant(), False)
        ' CHAR and ASCII use UTF-16 code units here rather than the bytes of the collation's code
        ' page, and CHAR above 255 gives that character where SQL Server gives NULL.
        f("tchar", Function(a) If(IsNull(a(0)), DBNull.Value, CObj(ChrW(CInt(ToLong(a(0)))).ToString())), True)
        f("tascii", Function(a) If(IsNull(a(0)) OrElse ToText(a(0)) = "", DBNull.Value, CObj(CLng(AscW(ToText(a(0))(0))))), True)
        f("tdbid", Function(a) Engine.DbId(If(a.Length = 0 OrElse IsNull(a(0)), Nothing, ToText(a(0)))), False)
        f("tdbname", Function(a) Engine.DbNameOf(If(a.Length = 0 OrElse IsNull(a(0)), -1, CInt(ToLong(a(0))))), False)
        f("tserverproperty", Function(a)
                                 Select Case ToText(a(0)).ToLowerInvariant()
                                     Case "productversion" : Return "10.50.1600.1"
                                     Case "productlevel" : Return "RTM"
                                     Case "edition" : Return "Express Edition"
                                     Case "servername", "machinename" : Return Environment.MachineName
                                     Case Else : Return DBNull.Value
                                 End Select
                             End Function, True)
    End Sub
End Module
