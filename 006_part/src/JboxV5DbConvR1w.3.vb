' Copies four master tables from an old database, read on SqlConR, into a new one, written on
' SqlConW. Each ConvGo_ function shows its progress text, opens a SqlDataReader on the read
' connection, and converts the values of each row. It then writes each row with a second command
' on the write connection while the reader is still open, which is why the two connections must be
' separate objects. ConvGo_m13 overwrites the target m13_library from a single source row, while
' ConvGo_m14, ConvGo_m15 and ConvGo_m16 insert one target row per source row. No transaction is
' used, each function returns True, and any failure surfaces only as an exception thrown to the
' caller.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class JboxV5DbConvR1w
    Inherits System.Windows.Forms.Form

#Region "従来DB・新規データベース移行処理"

    ''' <summary>
    ''' Reads only the first m13_library row by m13_seq and writes it over the target with an UPDATE
    ''' that has no WHERE clause, so every row already in the target m13_library gets those values.
    ''' If the source table is empty, nothing is written and the function still returns True.
    ''' Neither connection is reassigned, although both are passed ByRef.
    ''' </summary>
    Private Function ConvGo_m13(ByRef SqlConR As SqlConnection, _
                                ByRef SqlConW As SqlConnection, _
                                ByVal msg As String) As Boolean

        Dim SqlCmd1 As SqlCommand
        Dim SqlCmd2 As SqlCommand
        Dim DtrMain As SqlDataReader
        Dim strSQL As String
        Dim m13_comup1 As String
        Dim m13_comdn1 As String
        Dim m13_comup2 As String
        Dim m13_comdn2 As String
        Dim m13_cal_flg As Integer
        Dim m13_dateflg As Integer
        Dim m13_keepmonth As Integer
        Dim m13_delayday As Integer
        Dim m13_newbook As Integer
        Dim m13_takebook As Integer
        Dim m13_m38_code As Integer
        Dim m13_m39_code As Integer
        Dim m13_userflg01 As Integer
        Dim m13_userflg02 As Integer
        Dim m13_userflg03 As Integer
        Dim m13_userflg04 As Integer
        Dim m13_userflg05 As Integer
        Dim m13_userflg06 As Integer
        Dim m13_userflg07 As Integer
        Dim m13_userflg08 As Integer
        Dim m13_userflg09 As Integer
        Dim m13_userflg10 As Integer
        Dim m13_satflg As Integer
        Dim m13_sunflg As Integer
        Dim m13_satflg2 As Integer
        Dim m13_sunflg2 As Integer
        Dim m12_code As Integer
        Dim m12_seg_cd As Integer
        Dim lftmargin1 As Integer
        Dim lftmargin2 As Integer
        Dim lftmargin3 As Integer
        Dim lftmargin4 As Integer
        Dim lftmargin5 As Integer
        Dim lftmargin6 As Integer
        Dim lftmargin7 As Integer
        Dim lftmargin8 As Integer
        Dim lftmargin9 As Integer
        Dim lftmargin10 As Integer
        Dim topmargin1 As Integer
        Dim topmargin2 As Integer
        Dim topmargin3 As Integer
        Dim topmargin4 As Integer
        Dim topmargin5 As Integer
        Dim topmargin6 As Integer
        Dim topmargin7 As Integer
        Dim topmargin8 As Integer
        Dim topmargin9 As Integer
        Dim topmargin10 As Integer
        Dim m13_equipflg01 As Integer
        Dim m13_equipflg02 As Integer
        Dim m13_equipflg03 As Integer
        Dim m13_equipflg04 As Integer
        Dim m13_equipflg05 As Integer
        Dim m13_equipflg06 As Integer
        Dim m13_equipflg07 As Integer
        Dim m13_equipflg08 As Integer
        Dim m13_equipflg09 As Integer
        Dim m13_equipflg10 As Integer
        Dim m13_equipflg11 As Integer
        Dim m13_equipflg12 As Integer
        Dim m13_equipflg13 As Integer
        Dim m13_equipflg14 As Integer
        Dim m13_equipflg15 As Integer
        Dim m13_equipflg16 As Integer
        Dim m13_equipflg17 As Integer
        Dim m13_equipflg18 As Integer
        Dim m13_equipflg19 As Integer
        Dim m13_equipflg20 As Integer
        Dim m13_default1 As String
        Dim m13_default2 As String
        Dim m13_default3 As String
        Dim m13_library As String
        Dim m13_backupdir As String
        Dim m13_code As String
        Dim m13_password As String
        Dim m13_postc As String
        Dim m13_address As String
        Dim m13_tell As String
        Dim m13_email As String
        Dim m13_name As String
        Dim m13_namey As String
        Dim m13_instime As Date
        Dim m13_updtime As Date
        Dim m13_url As String


        ' Shows the caller's message and a "-" placeholder for the row counter, since this table
        ' is not counted row by row. DoEvents lets the form repaint before the blocking query
        ' starts.
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Every text column and the flag columns are wrapped in ISNULL, so GetSqlString(...).Value
        ' below never meets a null. Columns without ISNULL (m13_delayday through the margins, and
        ' both timestamps) must be non-null in the source, or .Value throws SqlNullValueException.
        ' m13_keepmonth falls back to 72 when null. The reads below use ordinals, so adding,
        ' removing or reordering a column here shifts every later index. The source spellings
        ' (m13_takebokk, m13_userfflg2..10, m13_leftmarginNN, m13_comdownN, m13_m12_segmentcode)
        ' differ from the target names in the UPDATE, and each must match its own schema.
        strSQL = "SELECT " & _
                 "ISNULL(m13_code,'')," & _
                 "ISNULL(m13_m12_code,0)," & _
                 "ISNULL(m13_m12_segmentcode,0)," & _
                 "ISNULL(m13_password,'')," & _
                 "ISNULL(m13_post,'')," & _
                 "ISNULL(m13_address,'')," & _
                 "ISNULL(m13_tell1,'')," & _
                 "ISNULL(m13_email,'')," & _
                 "ISNULL(m13_name,'')," & _
                 "ISNULL(m13_namey,'')," & _
                 "ISNULL(m13_libname,'')," & _
                 "ISNULL(m13_calculateflg,'0')," & _
                 "ISNULL(m13_dateflg,'0')," & _
                 "ISNULL(m13_keepmonth,72)," & _
                 "m13_delayday," & _
                 "m13_newbook," & _
                 "m13_takebokk," & _
                 "m13_m38_code," & _
                 "m13_m39_code," & _
                 "m13_equipflg01," & _
                 "m13_equipflg02," & _
                 "m13_equipflg03," & _
                 "m13_equipflg04," & _
                 "m13_equipflg05," & _
                 "m13_equipflg06," & _
                 "m13_equipflg07," & _
                 "m13_equipflg08," & _
                 "m13_equipflg09," & _
                 "m13_equipflg10," & _
                 "m13_equipflg11," & _
                 "m13_equipflg12," & _
                 "m13_equipflg13," & _
                 "m13_equipflg14," & _
                 "m13_equipflg15," & _
                 "m13_equipflg16," & _
                 "m13_equipflg17," & _
                 "m13_equipflg18," & _
                 "m13_equipflg19," & _
                 "m13_equipflg20," & _
                 "m13_userflg1," & _
                 "m13_userfflg2," & _
                 "m13_userfflg3," & _
                 "m13_userfflg4," & _
                 "m13_userfflg5," & _
                 "m13_userfflg6," & _
                 "m13_userfflg7," & _
                 "m13_userfflg8," & _
                 "m13_userfflg9," & _
                 "m13_userfflg10," & _
                 "m13_leftmargin01," & _
                 "m13_topmargin01," & _
                 "m13_leftmargin02," & _
                 "m13_topmargin02," & _
                 "m13_leftmargin03," & _
                 "m13_topmargin03," & _
                 "m13_leftmargin04," & _
                 "m13_topmargin04," & _
                 "m13_leftmargin05," & _
                 "m13_topmargin05," & _
                 "m13_leftmargin06," & _
                 "m13_topmargin06," & _
                 "m13_leftmargin07," & _
                 "m13_topmargin07," & _
                 "m13_leftmargin08," & _
                 "m13_topmargin08," & _
                 "m13_leftmargin09," & _
                 "m13_topmargin09," & _
                 "m13_leftmargin10," & _
                 "m13_topmargin10," & _
                 "ISNULL(m13_comup1,'')," & _
                 "ISNULL(m13_comdown1,'')," & _
                 "ISNULL(m13_comup2,'')," & _
                 "ISNULL(m13_comdown2,'')," & _
                 "ISNULL(m13_default1,'')," & _
                 "ISNULL(m13_default2,'')," & _
                 "ISNULL(m13_default3,'')," & _
                 "ISNULL(m13_satflg,'0')," & _
                 "ISNULL(m13_sunflg,'0')," & _
                 "ISNULL(m13_backupdir,'')," & _
                 "ISNULL(m13_url,'')," & _
                 "m13_instime," & _
                 "m13_updtime " & _
                 " FROM m13_library ORDER BY m13_seq"

        ' The reader keeps SqlConR busy until it is closed after the UPDATE, so the write has to
        ' go through SqlConW.
        SqlCmd1 = New SqlCommand(strSQL, SqlConR)
        DtrMain = SqlCmd1.ExecuteReader

        ' An If rather than a loop: only the first row in m13_seq order is used, and any further
        ' rows are ignored.
        If DtrMain.Read() Then
            'データ取出し(旧DB)
            m13_code = DtrMain.GetSqlString(0).Value
            m12_code = DtrMain.GetSqlInt32(1).Value
            m12_seg_cd = DtrMain.GetSqlInt32(2).Value
            m13_password = DtrMain.GetSqlString(3).Value
            ' Text columns pass through StrToHankakuL or StrToZenkakuL, each with its own numeric
            ' second argument per column (8, 60, 18, 98, 38).
            m13_postc = StrToHankakuL(DtrMain.GetSqlString(4).Value, 8)
            m13_address = StrToZenkakuL(DtrMain.GetSqlString(5).Value, 60)
            m13_tell = StrToHankakuL(DtrMain.GetSqlString(6).Value, 18)
            m13_email = StrToHankakuL(DtrMain.GetSqlString(7).Value, 98)
            m13_name = StrToZenkakuL(DtrMain.GetSqlString(8).Value, 38)
            m13_namey = StrToZenkakuL(DtrMain.GetSqlString(9).Value, 38)
            m13_library = StrToZenkakuL(DtrMain.GetSqlString(10).Value, 38)
            ' The calculate and date flags come from the source as strings, defaulted to '0' by
            ' ISNULL. They are turned into integers so they can be written as bare numeric
            ' literals in the UPDATE.
            m13_cal_flg = StrToInteger(DtrMain.GetSqlString(11).Value)
            m13_dateflg = StrToInteger(DtrMain.GetSqlString(12).Value)
            ' GetSqlInt16 needs the source column to be smallint, or it throws
            ' InvalidCastException. The Int16 value widens into the Integer variable.
            m13_keepmonth = DtrMain.GetSqlInt16(13).Value
            m13_delayday = DtrMain.GetSqlInt16(14).Value
            m13_newbook = DtrMain.GetSqlInt16(15).Value
            m13_takebook = DtrMain.GetSqlInt16(16).Value
            m13_m38_code = DtrMain.GetSqlInt16(17).Value
            m13_m39_code = DtrMain.GetSqlInt16(18).Value
            ' m13_equipflg01 is read as Int16, while equipflg02-10 and 12-20 are read as strings
            ' and parsed. Equipflg11 (ordinal 29) is also Int16. Each accessor must match the
            ' source column's actual type, because a typed getter on the wrong SQL type throws.
            m13_equipflg01 = DtrMain.GetSqlInt16(19).Value
            m13_equipflg02 = StrToInteger(DtrMain.GetSqlString(20).Value)
            m13_equipflg03 = StrToInteger(DtrMain.GetSqlString(21).Value)
            m13_equipflg04 = StrToInteger(DtrMain.GetSqlString(22).Value)
            m13_equipflg05 = StrToInteger(DtrMain.GetSqlString(23).Value)
            m13_equipflg06 = StrToInteger(DtrMain.GetSqlString(24).Value)
            m13_equipflg07 = StrToInteger(DtrMain.GetSqlString(25).Value)
            m13_equipflg08 = StrToInteger(DtrMain.GetSqlString(26).Value)
            m13_equipflg09 = StrToInteger(DtrMain.GetSqlString(27).Value)
            m13_equipflg10 = StrToInteger(DtrMain.GetSqlString(28).Value)
            m13_equipflg11 = DtrMain.GetSqlInt16(29).Value
            m13_equipflg12 = StrToInteger(DtrMain.GetSqlString(30).Value)
            m13_equipflg13 = StrToInteger(DtrMain.GetSqlString(31).Value)
            m13_equipflg14 = StrToInteger(DtrMain.GetSqlString(32).Value)
            m13_equipflg15 = StrToInteger(DtrMain.GetSqlString(33).Value)
            m13_equipflg16 = StrToInteger(DtrMain.GetSqlString(34).Value)
            m13_equipflg17 = StrToInteger(DtrMain.GetSqlString(35).Value)
            m13_equipflg18 = StrToInteger(DtrMain.GetSqlString(36).Value)
            m13_equipflg19 = StrToInteger(DtrMain.GetSqlString(37).Value)
            m13_equipflg20 = StrToInteger(DtrMain.GetSqlString(38).Value)
            ' m13_userflg1 is read as Int16 and the m13_userfflg2..10 columns as strings. All ten
            ' end up as integers.
            m13_userflg01 = DtrMain.GetSqlInt16(39).Value
            m13_userflg02 = StrToInteger(DtrMain.GetSqlString(40).Value)
            m13_userflg03 = StrToInteger(DtrMain.GetSqlString(41).Value)
            m13_userflg04 = StrToInteger(DtrMain.GetSqlString(42).Value)
            m13_userflg05 = StrToInteger(DtrMain.GetSqlString(43).Value)
            m13_userflg06 = StrToInteger(DtrMain.GetSqlString(44).Value)
            m13_userflg07 = StrToInteger(DtrMain.GetSqlString(45).Value)
            m13_userflg08 = StrToInteger(DtrMain.GetSqlString(46).Value)
            m13_userflg09 = StrToInteger(DtrMain.GetSqlString(47).Value)
            m13_userflg10 = StrToInteger(DtrMain.GetSqlString(48).Value)
            ' The source returns the margins as money, alternating left then top for each index
            ' (49 left 1, 50 top 1, and so on up to 67 and 68). MnyToInt100 turns each one into an
            ' Integer for the target m13_lftmarginNN and m13_topmarginNN columns.
            lftmargin1 = MnyToInt100(DtrMain.GetSqlMoney(49).Value)
            topmargin1 = MnyToInt100(DtrMain.GetSqlMoney(50).Value)
            lftmargin2 = MnyToInt100(DtrMain.GetSqlMoney(51).Value)
            topmargin2 = MnyToInt100(DtrMain.GetSqlMoney(52).Value)
            lftmargin3 = MnyToInt100(DtrMain.GetSqlMoney(53).Value)
            topmargin3 = MnyToInt100(DtrMain.GetSqlMoney(54).Value)
            lftmargin4 = MnyToInt100(DtrMain.GetSqlMoney(55).Value)
            topmargin4 = MnyToInt100(DtrMain.GetSqlMoney(56).Value)
            lftmargin5 = MnyToInt100(DtrMain.GetSqlMoney(57).Value)
            topmargin5 = MnyToInt100(DtrMain.GetSqlMoney(58).Value)
            lftmargin6 = MnyToInt100(DtrMain.GetSqlMoney(59).Value)
            topmargin6 = MnyToInt100(DtrMain.GetSqlMoney(60).Value)
            lftmargin7 = MnyToInt100(DtrMain.GetSqlMoney(61).Value)
            topmargin7 = MnyToInt100(DtrMain.GetSqlMoney(62).Value)
            lftmargin8 = MnyToInt100(DtrMain.GetSqlMoney(63).Value)
            topmargin8 = MnyToInt100(DtrMain.GetSqlMoney(64).Value)
            lftmargin9 = MnyToInt100(DtrMain.GetSqlMoney(65).Value)
            topmargin9 = MnyToInt100(DtrMain.GetSqlMoney(66).Value)
            lftmargin10 = MnyToInt100(DtrMain.GetSqlMoney(67).Value)
            topmargin10 = MnyToInt100(DtrMain.GetSqlMoney(68).Value)
            ' The four comment texts go through StrToZenkakuL with 100 as the second argument,
            ' then travel as parameters.
            m13_comup1 = StrToZenkakuL(DtrMain.GetSqlString(69).Value, 100)
            m13_comdn1 = StrToZenkakuL(DtrMain.GetSqlString(70).Value, 100)
            m13_comup2 = StrToZenkakuL(DtrMain.GetSqlString(71).Value, 100)
            m13_comdn2 = StrToZenkakuL(DtrMain.GetSqlString(72).Value, 100)
            ' The default strings, backup directory and URL are copied without conversion, apart
            ' from the ISNULL-to-empty default.
            m13_default1 = DtrMain.GetSqlString(73).Value
            m13_default2 = DtrMain.GetSqlString(74).Value
            m13_default3 = DtrMain.GetSqlString(75).Value
            ' The target has m13_satflg2 and m13_sunflg2, which have no source columns. They are
            ' seeded with the same values as m13_satflg and m13_sunflg, so a source '1' yields 1
            ' in both target columns.
            m13_satflg = StrToInteger(DtrMain.GetSqlString(76).Value)
            m13_satflg2 = m13_satflg
            m13_sunflg = StrToInteger(DtrMain.GetSqlString(77).Value)
            m13_sunflg2 = m13_sunflg
            m13_backupdir = DtrMain.GetSqlString(78).Value
            m13_url = DtrMain.GetSqlString(79).Value
            m13_instime = DtrMain.GetSqlDateTime(80).Value
            m13_updtime = DtrMain.GetSqlDateTime(81).Value

            ' Integer values are concatenated straight into the SQL text. Integer.ToString gives
            ' only digits and an optional minus sign, so they form valid numeric literals. Text
            ' values go through @ parameters instead. The statement has no WHERE, so it rewrites
            ' every target row. m13_instime and m13_updtime are not part of the SET list.
            strSQL = "UPDATE m13_library SET " & _
                    "m13_code=@m13_code" & _
                    ",m13_m12_code=" & m12_code.ToString() & _
                    ",m13_m12_seg_cd=" & m12_seg_cd.ToString() & _
                    ",m13_password=@m13_password" & _
                    ",m13_post=@m13_post" & _
                    ",m13_address=@m13_address" & _
                    ",m13_tell1=@m13_tell1" & _
                    ",m13_email=@m13_email" & _
                    ",m13_name=@m13_name" & _
                    ",m13_namey=@m13_namey" & _
                    ",m13_libname=@m13_libname" & _
                    ",m13_cal_flg=" & m13_cal_flg.ToString() & _
                    ",m13_dateflg=" & m13_dateflg.ToString() & _
                    ",m13_keepmonth=" & m13_keepmonth.ToString() & _
                    ",m13_delayday=" & m13_delayday.ToString() & _
                    ",m13_newbook=" & m13_newbook.ToString() & _
                    ",m13_takebook=" & m13_takebook.ToString() & _
                    ",m13_m38_code=" & m13_m38_code.ToString() & _
                    ",m13_m39_code=" & m13_m39_code.ToString() & _
                    ",m13_equipflg01=" & m13_equipflg01.ToString() & _
                    ",m13_equipflg02=" & m13_equipflg02.ToString() & _
                    ",m13_equipflg03=" & m13_equipflg03.ToString() & _
                    ",m13_equipflg04=" & m13_equipflg04.ToString() & _
                    ",m13_equipflg05=" & m13_equipflg05.ToString() & _
                    ",m13_equipflg06=" & m13_equipflg06.ToString() & _
                    ",m13_equipflg07=" & m13_equipflg07.ToString() & _
                    ",m13_equipflg08=" & m13_equipflg08.ToString() & _
                    ",m13_equipflg09=" & m13_equipflg09.ToString() & _
                    ",m13_equipflg10=" & m13_equipflg10.ToString() & _
                    ",m13_equipflg11=" & m13_equipflg11.ToString() & _
                    ",m13_equipflg12=" & m13_equipflg12.ToString() & _
                    ",m13_equipflg13=" & m13_equipflg13.ToString() & _
                    ",m13_equipflg14=" & m13_equipflg14.ToString() & _
                    ",m13_equipflg15=" & m13_equipflg15.ToString() & _
                    ",m13_equipflg16=" & m13_equipflg16.ToString() & _
                    ",m13_equipflg17=" & m13_equipflg17.ToString() & _
                    ",m13_equipflg18=" & m13_equipflg18.ToString() & _
                    ",m13_equipflg19=" & m13_equipflg19.ToString() & _
                    ",m13_equipflg20=" & m13_equipflg20.ToString() & _
                    ",m13_userflg01=" & m13_userflg01.ToString() & _
                    ",m13_userflg02=" & m13_userflg02.ToString() & _
                    ",m13_userflg03=" & m13_userflg03.ToString() & _
                    ",m13_userflg04=" & m13_userflg04.ToString() & _
                    ",m13_userflg05=" & m13_userflg05.ToString() & _
                    ",m13_userflg06=" & m13_userflg06.ToString() & _
                    ",m13_userflg07=" & m13_userflg07.ToString() & _
                    ",m13_userflg08=" & m13_userflg08.ToString() & _
                    ",m13_userflg09=" & m13_userflg09.ToString() & _
                    ",m13_userflg10=" & m13_userflg10.ToString() & _
                    ",m13_lftmargin01=" & lftmargin1.ToString() & _
                    ",m13_topmargin01=" & topmargin1.ToString() & _
                    ",m13_lftmargin02=" & lftmargin2.ToString() & _
                    ",m13_topmargin02=" & topmargin2.ToString() & _
                    ",m13_lftmargin03=" & lftmargin3.ToString() & _
                    ",m13_topmargin03=" & topmargin3.ToString() & _
                    ",m13_lftmargin04=" & lftmargin4.ToString() & _
                    ",m13_topmargin04=" & topmargin4.ToString() & _
                    ",m13_lftmargin05=" & lftmargin5.ToString() & _
                    ",m13_topmargin05=" & topmargin5.ToString() & _
                    ",m13_lftmargin06=" & lftmargin6.ToString() & _
                    ",m13_topmargin06=" & topmargin6.ToString() & _
                    ",m13_lftmargin07=" & lftmargin7.ToString() & _
                    ",m13_topmargin07=" & topmargin7.ToString() & _
                    ",m13_lftmargin08=" & lftmargin8.ToString() & _
                    ",m13_topmargin08=" & topmargin8.ToString() & _
                    ",m13_lftmargin09=" & lftmargin9.ToString() & _
                    ",m13_topmargin09=" & topmargin9.ToString() & _
                    ",m13_lftmargin10=" & lftmargin10.ToString() & _
                    ",m13_topmargin10=" & topmargin10.ToString() & _
                    ",m13_comup1=@m13_comup1" & _
                    ",m13_comdn1=@m13_comdn1" & _
                    ",m13_comup2=@m13_comup2" & _
                    ",m13_comdn2=@m13_comdn2" & _
                    ",m13_default1=@m13_default1" & _
                    ",m13_default2=@m13_default2" & _
                    ",m13_default3=@m13_default3" & _
                    ",m13_satflg=" & m13_satflg.ToString() & _
                    ",m13_satflg2=" & m13_satflg2.ToString() & _
                    ",m13_sunflg=" & m13_sunflg.ToString() & _
                    ",m13_sunflg2=" & m13_sunflg2.ToString() & _
                    ",m13_backupdir=@m13_backupdir" & _
                    ",m13_url=@m13_url" & _
                    ""
            ' Each @ name added here must match a placeholder in strSQL exactly, or SQL Server
            ' reports an undeclared variable. AddWithValue infers nvarchar from the String values.
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.Parameters.AddWithValue("@m13_code", m13_code)
            SqlCmd2.Parameters.AddWithValue("@m13_password", m13_password)
            SqlCmd2.Parameters.AddWithValue("@m13_post", m13_postc)
            SqlCmd2.Parameters.AddWithValue("@m13_address", m13_address)
            SqlCmd2.Parameters.AddWithValue("@m13_tell1", m13_tell)
            SqlCmd2.Parameters.AddWithValue("@m13_email", m13_email)
            SqlCmd2.Parameters.AddWithValue("@m13_name", m13_name)
            SqlCmd2.Parameters.AddWithValue("@m13_namey", m13_namey)
            SqlCmd2.Parameters.AddWithValue("@m13_libname", m13_library)
            SqlCmd2.Parameters.AddWithValue("@m13_comup1", m13_comup1)
            SqlCmd2.Parameters.AddWithValue("@m13_comdn1", m13_comdn1)
            SqlCmd2.Parameters.AddWithValue("@m13_comup2", m13_comup2)
            SqlCmd2.Parameters.AddWithValue("@m13_comdn2", m13_comdn2)
            SqlCmd2.Parameters.AddWithValue("@m13_default1", m13_default1)
            SqlCmd2.Parameters.AddWithValue("@m13_default2", m13_default2)
            SqlCmd2.Parameters.AddWithValue("@m13_default3", m13_default3)
            SqlCmd2.Parameters.AddWithValue("@m13_backupdir", m13_backupdir)
            SqlCmd2.Parameters.AddWithValue("@m13_url", m13_url)
            ' The affected-row count is not checked, so an empty target table simply leaves
            ' nothing updated.
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

        End If

        ' Closing the reader frees SqlConR for the next ConvGo call. It happens only on the normal
        ' path, because no Try/Finally surrounds the work.
        DtrMain.Close()
        SqlCmd1.Dispose()

        ' Always True when reached; errors are reported only by exceptions.
        Return True

    End Function

    ''' <summary>
    ''' Copies every m14_authuser row into the target with one INSERT per row, adding two columns
    ''' the source lacks. There is no ORDER BY, so rows are inserted in whatever order the server
    ''' returns them.
    ''' </summary>
    Private Function ConvGo_m14(ByRef SqlConR As SqlConnection, _
                                ByRef SqlConW As SqlConnection, _
                                ByVal msg As String) As Boolean

        Dim SqlCmd1 As SqlCommand
        Dim SqlCmd2 As SqlCommand
        Dim DtrMain As SqlDataReader
        Dim strSQL As String
        Dim m14_code As Integer
        Dim m14_name As String
        Dim m14_groupflg As String
        Dim m14_sumflg As String
        Dim m14_updateflg As String
        Dim m14_m19_commendflg As String
        Dim m14_normal As Integer
        Dim m14_reserve As Integer
        Dim m14_temporary As Integer
        Dim m14_instime As Date
        Dim m14_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Only m14_name has an ISNULL default. A null in m14_groupflg, m14_sumflg, the counts or
        ' the timestamps makes the matching .Value throw. The select order is normal, temporary,
        ' reserve, and the ordinal reads below follow that order.
        strSQL = "SELECT " & _
                    "m14_code," & _
                    "ISNULL(m14_name,'')," & _
                    "m14_groupflg," & _
                    "m14_sumflg," & _
                    "m14_normal," & _
                    "m14_temporary," & _
                    "m14_reserve," & _
                    "m14_instime," & _
                    "m14_updtime" & _
                " FROM m14_authuser"
        SqlCmd1 = New SqlCommand(strSQL, SqlConR)
        DtrMain = SqlCmd1.ExecuteReader

        Do While (DtrMain.Read)
            'データ取出し(旧DB)
            m14_code = DtrMain.GetSqlInt16(0).Value
            ' The name goes through StrToZenkakuL with 19 as the second argument; the two flags
            ' are kept as raw strings.
            m14_name = StrToZenkakuL(DtrMain.GetSqlString(1).Value, 19)
            m14_groupflg = DtrMain.GetSqlString(2).Value
            m14_sumflg = DtrMain.GetSqlString(3).Value
            m14_normal = DtrMain.GetSqlInt16(4).Value
            m14_temporary = DtrMain.GetSqlInt16(5).Value
            m14_reserve = DtrMain.GetSqlInt16(6).Value
            m14_instime = DtrMain.GetSqlDateTime(7).Value
            m14_updtime = DtrMain.GetSqlDateTime(8).Value

            ' The comparison is exact string equality. Groupflg "0" with sumflg "0" gives "0" for
            ' both new flags. Any other pair gives "1" for both, including groupflg "1" with
            ' sumflg "0", or a value such as "" or " 0" that is not exactly "0".
            If (m14_groupflg = "0") And (m14_sumflg = "0") Then
                '一覧 ０の場合 汎用・一般共通
                m14_updateflg = "0"
                m14_m19_commendflg = "0"
            Else
                m14_updateflg = "1"
                m14_m19_commendflg = "1"
            End If

            'データ挿入(JboxV5.1.x)
            'm14_authuserのカラムにm14_updatefg,m14_m19_commendflgが追加された為(V5.3.1)
            strSQL = "INSERT INTO m14_authuser (" & _
                       "m14_code," & _
                       "m14_name," & _
                       "m14_groupflg," & _
                       "m14_sumflg," & _
                       "m14_updateflg," & _
                       "m14_m19_commendflg," & _
                       "m14_normal," & _
                       "m14_temporary," & _
                       "m14_reserve," & _
                       "m14_instime," & _
                       "m14_updtime) " & _
                       "VALUES (" & _
                       m14_code.ToString() & _
                       ",@m14_name" & _
                       ",@m14_groupflg" & _
                       ",@m14_sumflg" & _
                       "," & m14_updateflg & _
                       "," & m14_m19_commendflg & _
                       "," & m14_normal.ToString() & _
                       "," & m14_temporary.ToString() & _
                       "," & m14_reserve.ToString() & _
                       ",'" & m14_instime.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                       ",'" & m14_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                       ")"
            ' Name and the two flag strings are bound as parameters, so quotes inside them cannot
            ' break the statement. A duplicate m14_code already in the target fails here only if
            ' the target has a key on it, and the failure aborts the loop with the reader still
            ' open.
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.Parameters.AddWithValue("@m14_name", m14_name)
            SqlCmd2.Parameters.AddWithValue("@m14_groupflg", m14_groupflg)
            SqlCmd2.Parameters.AddWithValue("@m14_sumflg", m14_sumflg)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

        Loop

        ' Rows inserted before an exception stay in the target, because each INSERT commits on its
        ' own.
        DtrMain.Close()
        SqlCmd1.Dispose()

        Return True

    End Function

    ''' <summary>
    ''' Copies every m15_media row, in m15_code order, into the target with one INSERT per row and
    ''' no value changes except the name conversion.
    ''' </summary>
    Private Function ConvGo_m15(ByRef SqlConR As SqlConnection, _
                                ByRef SqlConW As SqlConnection, _
                                ByVal msg As String) As Boolean

        Dim SqlCmd1 As SqlCommand
        Dim SqlCmd2 As SqlCommand
        Dim DtrMain As SqlDataReader
        Dim strSQL As String
        Dim m15_code As Integer
        Dim m15_name As String
        Dim m15_invalidflg As String
        Dim m15_instime As Date
        Dim m15_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Only the name is null-guarded. m15_invalidflg and both timestamps must be non-null in
        ' the source, or the reads throw.
        strSQL = "SELECT " & _
                    "m15_code," & _
                    "ISNULL(m15_name,'')," & _
                    "m15_invalidflg," & _
                    "m15_instime," & _
                    "m15_updtime" & _
                " FROM m15_media ORDER BY m15_code"
        SqlCmd1 = New SqlCommand(strSQL, SqlConR)
        DtrMain = SqlCmd1.ExecuteReader

        Do While (DtrMain.Read)
            'データ取出し(旧DB)
            m15_code = DtrMain.GetSqlInt16(0).Value
            ' The name goes through StrToZenkakuL with 9 as the second argument; m15_invalidflg is
            ' passed through as the raw string.
            m15_name = StrToZenkakuL(DtrMain.GetSqlString(1).Value, 9)
            m15_invalidflg = DtrMain.GetSqlString(2).Value
            m15_instime = DtrMain.GetSqlDateTime(3).Value
            m15_updtime = DtrMain.GetSqlDateTime(4).Value

            'データ挿入(JboxV5.1.x)
            strSQL = "INSERT INTO m15_media (" & _
                       "m15_code," & _
                       "m15_name," & _
                       "m15_invalidflg," & _
                       "m15_instime," & _
                       "m15_updtime) " & _
                       "VALUES (" & _
                       m15_code.ToString() & _
                       ",@m15_name" & _
                       ",@m15_invalidflg" & _
                       ",'" & m15_instime.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                       ",'" & m15_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                       ")"
            ' The two text values are parameters; the code and the dates are embedded in the SQL
            ' text.
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.Parameters.AddWithValue("@m15_name", m15_name)
            SqlCmd2.Parameters.AddWithValue("@m15_invalidflg", m15_invalidflg)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

        Loop

        DtrMain.Close()
        SqlCmd1.Dispose()

        Return True

    End Function

    ''' <summary>
    ''' Copies every m16_lend row into the target with one INSERT per row. Every value is numeric or
    ''' a date, so no parameters are used.
    ''' </summary>
    Private Function ConvGo_m16(ByRef SqlConR As SqlConnection, _
                                ByRef SqlConW As SqlConnection, _
                                ByVal msg As String) As Boolean

        Dim SqlCmd1 As SqlCommand
        Dim SqlCmd2 As SqlCommand
        Dim DtrMain As SqlDataReader
        Dim strSQL As String
        Dim m16_m14_code As Integer
        Dim m16_m15_code As Integer
        Dim m16_normal1 As Integer
        Dim m16_normalnew As Integer
        Dim m16_normal2 As Integer
        Dim m16_temporary1 As Integer
        Dim m16_temporary2 As Integer
        Dim m16_extension As Integer
        Dim m16_instime As Date
        Dim m16_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' No column is null-guarded. A null anywhere in a row makes its GetSqlInt16 or
        ' GetSqlDateTime .Value throw, which stops the copy partway through.
        strSQL = "SELECT " & _
                    "m16_m14_code," & _
                    "m16_m15_code," & _
                    "m16_normal1," & _
                    "m16_normalnew," & _
                    "m16_normal2," & _
                    "m16_temporary1," & _
                    "m16_temporary2," & _
                    "m16_extension," & _
                    "m16_instime," & _
                    "m16_updtime" & _
                " FROM m16_lend"
        SqlCmd1 = New SqlCommand(strSQL, SqlConR)
        DtrMain = SqlCmd1.ExecuteReader

        Do While (DtrMain.Read)
            'データ取出し(旧DB)
            m16_m14_code = DtrMain.GetSqlInt16(0).Value
            m16_m15_code = DtrMain.GetSqlInt16(1).Value
            m16_normal1 = DtrMain.GetSqlInt16(2).Value
            m16_normalnew = DtrMain.GetSqlInt16(3).Value
            m16_normal2 = DtrMain.GetSqlInt16(4).Value
            m16_temporary1 = DtrMain.GetSqlInt16(5).Value
            m16_temporary2 = DtrMain.GetSqlInt16(6).Value
            m16_extension = DtrMain.GetSqlInt16(7).Value
            m16_instime = DtrMain.GetSqlDateTime(8).Value
            m16_updtime = DtrMain.GetSqlDateTime(9).Value

            'データ挿入(JboxV5.1.x)
            strSQL = "INSERT INTO m16_lend (" & _
                       "m16_m14_code," & _
                       "m16_m15_code," & _
                       "m16_normal1," & _
                       "m16_normalnew," & _
                       "m16_normal2," & _
                       "m16_temporary1," & _
                       "m16_temporary2," & _
                       "m16_extension," & _
                       "m16_instime," & _
                       "m16_updtime) " & _
                       "VALUES (" & _
                       m16_m14_code.ToString() & _
                       "," & m16_m15_code.ToString() & _
                       "," & m16_normal1.ToString() & _
                       "," & m16_normalnew.ToString() & _
                       "," & m16_normal2.ToString() & _
                       "," & m16_temporary1.ToString() & _
                       "," & m16_temporary2.ToString() & _
                       "," & m16_extension.ToString() & _
                       ",'" & m16_instime.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                       ",'" & m16_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                       ")"
            ' Runs on SqlConW while the reader still holds SqlConR. The command is disposed on
            ' each pass, so only one write command exists at a time.
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

        Loop

        ' The reader is closed only after the loop finishes normally. An exception inside the loop
        ' leaves it open on SqlConR.
        DtrMain.Close()
        SqlCmd1.Dispose()

        Return True

    End Function

#End Region

End Class
