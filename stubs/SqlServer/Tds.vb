' Stands in for Microsoft SQL Server: the TDS side (PRELOGIN, LOGIN7, SQL batch, RPC, ATTENTION)
' and the wire form of SQL Server's result types.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>A T-SQL type as the server reports it: base name, length (-1 = max), precision, scale.</summary>
Public Class SqlT
    Public Name As String, Len As Integer, Prec As Integer, Scale As Integer
    Public Sub New(n As String, Optional l As Integer = 0, Optional p As Integer = 0, Optional s As Integer = 0)
        Name = n.ToLowerInvariant() : Len = l : Prec = p : Scale = s
        If Name = "integer" Then Name = "int"
        If Name = "numeric" Then Name = "decimal"
        If Name = "sysname" Then Name = "nvarchar" : Len = 128
        If Name = "decimal" AndAlso Prec = 0 Then Prec = 18
        If IsChar AndAlso Len = 0 Then Len = If(Name.EndsWith("text"), -1, 1)
        If Name = "image" Then Len = -1
    End Sub
    ''' <summary>Reads a declared type such as "NVARCHAR(50)", "decimal(10,2)" or "varchar(max)".</summary>
    Public Shared Function Parse(s As String) As SqlT
        If String.IsNullOrEmpty(s) Then Return Nothing
        Dim m = RegularExpressions.Regex.Match(s.Trim(), "^(\w+)\s*(?:\(\s*(\w+)\s*(?:,\s*(\d+)\s*)?\))?")
        If Not m.Success Then Return Nothing
        Dim n = m.Groups(1).Value.ToLowerInvariant()
        Dim a = m.Groups(2).Value, b = m.Groups(3).Value
        If n = "decimal" OrElse n = "numeric" Then Return New SqlT(n, 17, If(a = "", 18, CInt(a)), If(b = "", 0, CInt(b)))
        Return New SqlT(n, If(a = "", 0, If(a.ToLowerInvariant() = "max", -1, CInt(a))))
    End Function
    Public ReadOnly Property IsChar As Boolean
        Get
            Return Name.EndsWith("char") OrElse Name.EndsWith("text")
        End Get
    End Property
    ''' <summary>char(n)/nchar(n): values are stored padded with spaces to n.</summary>
    Public ReadOnly Property IsFixed As Boolean
        Get
            Return Name = "char" OrElse Name = "nchar"
        End Get
    End Property
    Public ReadOnly Property IsInt As Boolean
        Get
            Return Name = "int" OrElse Name = "smallint" OrElse Name = "tinyint" OrElse Name = "bigint" OrElse Name = "bit"
        End Get
    End Property
    Public ReadOnly Property IsDate As Boolean
        Get
            Return Name.Contains("date") OrElse Name = "time"
        End Get
    End Property
    Public ReadOnly Property IsBinary As Boolean
        Get
            Return Name.EndsWith("binary") OrElse Name = "image"
        End Get
    End Property
    ''' <summary>SQL Server's data type precedence: the higher wins in an expression.</summary>
    Public ReadOnly Property Rank As Integer
        Get
            ' date ranks above datetime and smalldatetime in this list, while SQL Server's
            ' precedence puts both above date. Image ranks above text and ntext here, the reverse
            ' of SQL Server's order. A name not in the list, such as time, gets -1.
            Dim order = {"binary", "varbinary", "char", "varchar", "nchar", "nvarchar", "text", "ntext", "image", "bit", "tinyint", "smallint", "int", "bigint", "smallmoney", "money", "decimal", "real", "float", "smalldatetime", "datetime", "date", "datetime2"}
            Return Array.IndexOf(order, Name)
        End Get
    End Property
    Public Overrides Function ToString() As String
        If Name = "decimal" Then Return "decimal(" & Prec & "," & Scale & ")"
        If IsChar AndAlso Not Name.EndsWith("text") OrElse Name = "varbinary" OrElse Name = "binary" Then Return Name & "(" & If(Len < 0, "max", CStr(Len)) & ")"
        Return Name
    End Function
End Class

Public Class ResultSet
    Public Names As New List(Of String), Types As New List(Of SqlT), Rows As New List(Of Object())
End Class

''' <summary>Builds the token stream of one reply and sends it as TDS packets.</summary>
Public Class TdsWriter
    Public Buf As New MemoryStream()
    Private ReadOnly W As BinaryWriter
    Public Sub New()
        W = New BinaryWriter(Buf, Encoding.Unicode)
    End Sub
    Public Sub B(v As Integer)
        W.Write(CByte(v And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        W.Write(CUShort(v And &HFFFF))
    End Sub
    Public Sub I32(v As Integer)
        W.Write(v)
    End Sub
    Public Sub I64(v As Long)
        W.Write(v)
    End Sub
    Public Sub Raw(v As Byte())
        W.Write(v)
    End Sub
    Public Sub BVarChar(s As String)
        B(s.Length) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVarChar(s As String)
        U16(s.Length) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub Done(token As Integer, status As Integer, count As Long, Optional curCmd As Integer = 0)
        B(token) : U16(status) : U16(curCmd) : I64(count)
    End Sub
    Public Sub EnvChange(kind As Integer, newV As String, oldV As String)
        Dim s = Encoding.Unicode.GetBytes(newV), o = Encoding.Unicode.GetBytes(oldV)
        B(&HE3) : U16(3 + s.Length + o.Length) : B(kind) : B(newV.Length) : Raw(s) : B(oldV.Length) : Raw(o)
    End Sub
    Public Sub ErrorToken(number As Integer, cls As Integer, msg As String, Optional token As Integer = &HAA)
        If Program.LogSql AndAlso token = &HAA Then Console.WriteLine("  error " & number & ": " & msg)
        Dim m = Encoding.Unicode.GetBytes(msg), sv = Encoding.Unicode.GetBytes("JBOXSQL")
        B(token) : U16(4 + 1 + 1 + 2 + m.Length + 1 + sv.Length + 1 + 4)
        ' The state and the line number are always sent as 1, and the server name is fixed. SQL
        ' Server reports the error's own state, its instance name, and the line of the failing
        ' statement in the batch.
        I32(number) : B(1) : B(cls) : UsVarChar(msg) : BVarChar("JBOXSQL") : B(0) : I32(1)
    End Sub

    ''' <summary>COLMETADATA and ROW tokens of a result set, in SQL Server's wire types.</summary>
    Public Sub Result(rs As ResultSet)
        B(&H81) : U16(rs.Names.Count)
        For i = 0 To rs.Names.Count - 1
            I32(0) : U16(&H9)
            TypeInfo(rs.Types(i))
            BVarChar(rs.Names(i))
        Next
        For Each r In rs.Rows
            B(&HD1)
            For i = 0 To r.Length - 1
                Value(rs.Types(i), r(i))
            Next
        Next
    End Sub

    Private Shared Function IntLen(t As SqlT) As Integer
        Select Case t.Name
            Case "tinyint" : Return 1
            Case "smallint" : Return 2
            Case "bigint" : Return 8
            Case Else : Return 4
        End Select
    End Function
    Private Sub Collation()
        I32(&HD00411) : B(0)   ' Japanese_CI_AS (LCID 0x411, ignore case)
    End Sub
    Private Sub TypeInfo(t As SqlT)
        Select Case t.Name
            Case "tinyint", "smallint", "int", "bigint" : B(&H26) : B(IntLen(t))
            Case "bit" : B(&H68) : B(1)
            ' real, smallmoney and smalldatetime columns are described with 8 bytes, the same as
            ' float, money and datetime, and Value writes them that way. SQL Server sends these
            ' three types with length 4.
            Case "float", "real" : B(&H6D) : B(8)
            Case "money", "smallmoney" : B(&H6E) : B(8)
            ' The decimal column length is always 17, and Value always writes 16 magnitude bytes.
            ' SQL Server picks 5, 9, 13 or 17 bytes from the precision.
            Case "decimal" : B(&H6A) : B(17) : B(t.Prec) : B(t.Scale)
            ' date and datetime2 columns go out as the 8-byte DATETIMN type, so the client reads
            ' them as datetime. SQL Server uses its own date and datetime2 wire types for these
            ' columns.
            Case "datetime", "smalldatetime", "date", "datetime2" : B(&H6F) : B(8)
            Case "image" : B(&H22) : I32(&H7FFFFFFF) : B(1) : UsVarChar("t")
            Case "binary", "varbinary", "timestamp"
                B(If(t.Name = "varbinary", &HA5, &HAD)) : U16(If(t.Len < 0 OrElse t.Len > 8000, &HFFFF, Math.Max(t.Len, 1)))
            Case "text", "ntext" : B(If(t.Name = "text", &H23, &H63)) : I32(&H7FFFFFFF) : Collation() : B(1) : UsVarChar("t")
            Case Else   ' char BIGCHAR, varchar BIGVARCHAR (code page of the collation), nchar NCHAR, nvarchar NVARCHAR
                Dim uni = t.Name.StartsWith("n"), fixLen = Not t.Name.Contains("var")
                Dim n = If(t.Len < 0 OrElse t.Len > If(uni, 4000, 8000), &HFFFF, Math.Max(t.Len, 1) * If(uni, 2, 1))
                B(If(uni, If(fixLen, &HEF, &HE7), If(fixLen, &HAF, &HA7))) : U16(n) : Collation()
        End Select
    End Sub

    Private Sub Value(t As SqlT, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case t.Name
            Case "tinyint", "smallint", "int", "bigint"
                If isNull Then B(0) : Return
                Dim n = Conv.ToLong(v)
                B(IntLen(t))
                Select Case IntLen(t)
                    Case 1 : B(CInt(n And &HFF))
                    Case 2 : W.Write(CShort(n))
                    Case 4 : W.Write(CInt(n))
                    Case Else : W.Write(n)
                End Select
            Case "bit"
                If isNull Then B(0) : Return
                B(1) : B(If(Conv.ToLong(v) <> 0, 1, 0))
            Case "float", "real"
                If isNull Then B(0) : Return
                B(8) : W.Write(Conv.ToDouble(v))
            Case "money", "smallmoney"
                If isNull Then B(0) : Return
                Dim m = CLng(Math.Round(CDec(Conv.ToDouble(v)) * 10000D))
                B(8) : I32(CInt(m >> 32)) : W.Write(CUInt(m And &HFFFFFFFFL))
            Case "decimal"
                If isNull Then B(0) : Return
                ' The value is converted through Double, so digits past roughly 15 significant
                ' places are lost. SQL Server sends the stored decimal exactly.
                Dim d = Math.Round(CDec(Conv.ToDouble(v)), t.Scale, MidpointRounding.AwayFromZero)
                Dim bi = Numerics.BigInteger.Abs(New Numerics.BigInteger(d * CDec(Math.Pow(10, t.Scale))))
                Dim mag(15) As Byte
                Dim rb = bi.ToByteArray()
                Array.Copy(rb, mag, Math.Min(rb.Length, 16))
                B(17) : B(If(d < 0, 0, 1)) : Raw(mag)
            Case "datetime", "smalldatetime", "date", "datetime2"
                Dim d As DateTime
                If isNull OrElse Not Conv.TryDate(v, d) Then B(0) : Return
                Dim days = CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)
                Dim ticks = CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                B(8) : I32(days) : W.Write(ticks)
            Case "binary", "varbinary", "image", "timestamp"
                Dim bytes = If(isNull, Nothing, If(TypeOf v Is Byte(), CType(v, Byte()), Encoding.UTF8.GetBytes(CStr(v))))
                VarLen(bytes, t.Len < 0 OrElse t.Len > 8000, t.Name = "image")
            Case Else
                Dim uni = t.Name.StartsWith("n")
                Dim bytes = If(isNull, Nothing, If(uni, Encoding.Unicode, Conv.CodePage(&H411)).GetBytes(Conv.ToText(v)))
                Dim pad = If(t.Name.EndsWith("char") AndAlso Not t.Name.Contains("var") AndAlso t.Len > 0, t.Len * If(uni, 2, 1), 0)
                If bytes IsNot Nothing AndAlso bytes.Length < pad Then bytes = bytes.Concat(If(uni, Encoding.Unicode, Encoding.ASCII).GetBytes(New String(" "c, (pad - bytes.Length) \ If(uni, 2, 1)))).ToArray()
                VarLen(bytes, t.Len < 0 OrElse t.Len > If(uni, 4000, 8000), t.Name.EndsWith("text"))
        End Select
    End Sub
    ''' <summary>A variable-length value: text pointer form (text/ntext/image), PLP (max types) or USHORT length.</summary>
    Private Sub VarLen(bytes As Byte(), plpForm As Boolean, textForm As Boolean)
        If textForm Then
            If bytes Is Nothing Then B(0) Else B(16) : Raw(New Byte(23) {}) : I32(bytes.Length) : Raw(bytes)
        ElseIf plpForm Then
            Plp(bytes)
        ElseIf bytes Is Nothing Then
            U16(&HFFFF)
        Else
            U16(bytes.Length) : Raw(bytes)
        End If
    End Sub
    Private Sub Plp(bytes As Byte())
        If bytes Is Nothing Then I64(-1) : Return
        I64(bytes.Length)
        If bytes.Length > 0 Then I32(bytes.Length) : Raw(bytes)
        I32(0)
    End Sub

    ''' <summary>Sends the buffered tokens as packets of the given type (4 = tabular result).</summary>
    Public Sub Send(st As Stream, packetSize As Integer, Optional type As Integer = 4)
        Dim data = Buf.ToArray()
        Dim max = packetSize - 8, pos = 0, id = 1
        Do
            Dim n = Math.Min(max, data.Length - pos)
            ' Header bytes 4–5 (the SPID) are always left 0 here. SQL Server puts the session's
            ' SPID there in every reply packet.
            Dim hdr() As Byte = {CByte(type), CByte(If(pos + n >= data.Length, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), 0, 0, CByte(id And &HFF), 0}
            st.Write(hdr, 0, 8) : st.Write(data, pos, n)
            pos += n : id += 1
        Loop While pos < data.Length
        st.Flush()
        Buf.SetLength(0)
    End Sub
End Class

''' <summary>One client connection: reads TDS messages and answers them.</summary>
Public Class Session
    Public ReadOnly Spid As Integer
    Private ReadOnly Client As TcpClient
    Private ReadOnly St As NetworkStream
    Private PacketSize As Integer = 4096
    Public Ctx As Engine
    Public Killed As Boolean

    Public Sub New(c As TcpClient, id As Integer)
        Client = c : Spid = id : St = c.GetStream()
        c.NoDelay = True   ' a packet goes out as two writes (header, data); with Nagle on, the client's delayed ACK held each reply ~40 ms
    End Sub

    Public Sub Kill()
        Killed = True
        Try
            Client.Close()
        Catch
        End Try
    End Sub

    ''' <summary>Reads one whole message (all its packets); returns its type or -1 at end.</summary>
    Private Function ReadMessage(ByRef data As Byte(), ByRef status As Integer) As Integer
        Dim ms As New MemoryStream(), type = -1, first = True
        Dim hdr(7) As Byte
        Do
            If Not ReadFull(hdr, 8) Then Return -1
            type = hdr(0)
            If first Then status = hdr(1) : first = False
            Dim len = (CInt(hdr(2)) << 8) Or hdr(3)
            Dim body(len - 9) As Byte
            If len > 8 AndAlso Not ReadFull(body, len - 8) Then Return -1
            ms.Write(body, 0, len - 8)
            If (hdr(1) And 1) <> 0 Then Exit Do
        Loop
        data = ms.ToArray()
        Return type
    End Function
    Private Function ReadFull(b As Byte(), n As Integer) As Boolean
        Dim got = 0
        While got < n
            Dim r = St.Read(b, got, n - got)
            If r <= 0 Then Return False
            got += r
        End While
        Return True
    End Function

    Public Sub Run()
        Try
            Do
                Dim data As Byte() = Nothing, status = 0
                Dim type = ReadMessage(data, status)
                If type < 0 OrElse Killed Then Exit Do
                Dim w As New TdsWriter()
                If (status And &H18) <> 0 AndAlso Ctx IsNot Nothing Then Ctx.Reset(w)   ' pooled connection reused: back to its login database
                Select Case type
                    Case 18 : PreLogin(w)
                    Case 16 : If Not Login(data, w) Then w.Send(St, PacketSize) : Exit Do
                    Case 1
                        Dim hl = BitConverter.ToInt32(data, 0)
                        Dim sql = Encoding.Unicode.GetString(data, hl, data.Length - hl)
                        SyncLock Program.Gate
                            Ctx.RunBatch(sql, Nothing, w, False)
                        End SyncLock
                    Case 3 : Rpc(data, w)
                    Case 6 : w.Done(&HFD, &H20, 0)
                    Case 14 : w.Done(&HFD, 0, 0)   ' transaction manager request: nothing to do
                    Case Else : w.ErrorToken(40000, 16, "Unsupported TDS message " & type) : w.Done(&HFD, 2, 0)
                End Select
                If Killed Then Exit Do
                w.Send(St, PacketSize)
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Finally
            SyncLock Program.Sessions
                Program.Sessions.Remove(Spid)
            End SyncLock
            Client.Close()
        End Try
    End Sub

    Private Sub PreLogin(w As TdsWriter)
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
        Dim opts = {New Byte() {0, 0, 6}, New Byte() {1, 0, 1}, New Byte() {2, 0, 1}, New Byte() {3, 0, 4}, New Byte() {4, 0, 1}}
        Dim vals = {New Byte() {10, 50, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim off = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            w.B(opts(i)(0)) : w.B(off >> 8) : w.B(off And &HFF) : w.B(0) : w.B(vals(i).Length)
            off += vals(i).Length
        Next
        w.B(&HFF)
        For Each v In vals : w.Raw(v) : Next
    End Sub

    Private Function Login(d As Byte(), w As TdsWriter) As Boolean
        Dim tdsVer = BitConverter.ToInt32(d, 4)
        PacketSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(d, 8)))
        Dim field = Function(i As Integer) Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, 36 + i * 4), BitConverter.ToUInt16(d, 38 + i * 4) * 2)
        Dim db = field(8)   ' HostName, UserName, Password, AppName, ServerName, Extension, CltIntName, Language, Database
        If db = "" Then db = "master"
        Ctx = New Engine(Me)
        ' Only the database name decides the outcome. The user name and password are never
        ' checked, unlike SQL Server, which authenticates the login before opening the database.
        If Not Engine.DbExists(db) Then
            w.ErrorToken(4060, 11, "Cannot open database """ & db & """ requested by the login. The login failed.")
            w.ErrorToken(18456, 14, "Login failed for user '" & field(1) & "'.")
            w.Done(&HFD, 2, 0)
            Return False
        End If
        Ctx.Db = db.ToLowerInvariant() : Ctx.LoginDb = Ctx.Db
        w.EnvChange(1, db, "master")
        w.B(&HE3) : w.U16(1 + 1 + 5 + 1) : w.B(7) : w.B(5) : w.I32(&HD00411) : w.B(0) : w.B(0)
        w.EnvChange(4, CStr(PacketSize), "4096")
        Dim ver = If((tdsVer And &HFF) >= &H74 OrElse tdsVer = &H74000004, &H74000004, tdsVer)
        Dim prog = Encoding.Unicode.GetBytes("Microsoft SQL Server")
        w.B(&HAD) : w.U16(1 + 4 + 1 + prog.Length + 4) : w.B(1)
        w.B(&H74) : w.B(0) : w.B(0) : w.B(4)
        w.BVarChar("Microsoft SQL Server") : w.B(10) : w.B(50) : w.B(0) : w.B(0)
        w.Done(&HFD, 0, 0)
        Return True
    End Function

    ''' <summary>RPC: sp_executesql (by id 10 or name), or any procedure called by name.</summary>
    Private Sub Rpc(d As Byte(), w As TdsWriter)
        Dim p = BitConverter.ToInt32(d, 0)
        Dim name As String
        If BitConverter.ToUInt16(d, p) = &HFFFF Then
            Dim id = BitConverter.ToUInt16(d, p + 2) : p += 4
            ' Only id 10 is mapped to its procedure name. Every other id becomes a name built from
            ' the number, while SQL Server maps its other well-known ids (sp_prepare, sp_execute
            ' and the cursor procedures) to those procedures.
            name = If(id = 10, "sp_executesql", "sp_" & id)
        Else
            Dim n = BitConverter.ToUInt16(d, p)
            name = Encoding.Unicode.GetString(d, p + 2, n * 2) : p += 2 + n * 2
        End If
        p += 2   ' option flags
        Dim pars As New List(Of KeyValuePair(Of String, Object)), types As New List(Of SqlT)
        While p < d.Length AndAlso d(p) <> &HFF AndAlso d(p) <> &H80
            Dim n = d(p)
            Dim pn = Encoding.Unicode.GetString(d, p + 1, n * 2) : p += 1 + n * 2
            ' The status byte is skipped, so parameters marked as output get no RETURNVALUE tokens
            ' back. SQL Server returns each output parameter's value after the call.
            p += 1   ' status
            Dim t As SqlT = Nothing
            Dim v = ReadParam(d, p, t)
            pars.Add(New KeyValuePair(Of String, Object)(pn, v)) : types.Add(t)
        End While
        SyncLock Program.Gate
            If name.ToLowerInvariant() = "sp_executesql" Then
                Dim vars As New Dictionary(Of String, Engine.Var)(StringComparer.OrdinalIgnoreCase)
                For i = 2 To pars.Count - 1
                    vars(pars(i).Key) = New Engine.Var With {.Type = types(i), .Value = pars(i).Value}
                Next
                Ctx.RunBatch(CStr(pars(0).Value), vars, w, True)
            Else
                Dim sql = name & " " & String.Join(",", pars.Select(Function(kv) If(kv.Key <> "", kv.Key & "=", "") & Conv.Literal(kv.Value)))
                Ctx.RunBatch(sql, Nothing, w, True)
            End If
        End SyncLock
    End Sub

    Private Shared Function ReadParam(d As Byte(), ByRef p As Integer, ByRef t As SqlT) As Object
        Dim type = d(p) : p += 1
        Dim fixedLen = 0
        Select Case type
            Case &H30 : t = New SqlT("tinyint") : fixedLen = 1
            Case &H32 : t = New SqlT("bit") : fixedLen = 1
            Case &H34 : t = New SqlT("smallint") : fixedLen = 2
            Case &H38 : t = New SqlT("int") : fixedLen = 4
            Case &H7F : t = New SqlT("bigint") : fixedLen = 8
            Case &H3E : t = New SqlT("float") : fixedLen = 8
            Case &H3B : t = New SqlT("real") : fixedLen = 4
            Case &H3D : t = New SqlT("datetime") : fixedLen = 8
            Case &H3A : t = New SqlT("smalldatetime") : fixedLen = 4
            Case &H3C : t = New SqlT("money") : fixedLen = 8
            Case &H7A : t = New SqlT("smallmoney") : fixedLen = 4
        End Select
        If fixedLen > 0 Then
            Dim v = Fixed(type, d, p, fixedLen) : p += fixedLen : Return v
        End If
        Select Case type
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24   ' INTN BITN FLTN MONEYN DATETIMN GUID
                Dim max = d(p) : p += 1
                Dim len = d(p) : p += 1
                Dim ft As Integer = type
                Select Case type
                    Case &H26 : ft = If(max = 1, &H30, If(max = 2, &H34, If(max = 4, &H38, &H7F))) : t = New SqlT({"", "tinyint", "smallint", "", "int", "", "", "", "bigint"}(max))
                    Case &H68 : ft = &H32 : t = New SqlT("bit")
                    Case &H6D : ft = If(max = 4, &H3B, &H3E) : t = New SqlT("float")
                    Case &H6E : ft = If(max = 4, &H7A, &H3C) : t = New SqlT("money")
                    Case &H6F : ft = If(max = 4, &H3A, &H3D) : t = New SqlT("datetime")
                    Case &H24 : t = New SqlT("nvarchar", 36)
                End Select
                If len = 0 Then Return DBNull.Value
                Dim v As Object = If(type = &H24, New Guid(d.Skip(p).Take(16).ToArray()).ToString(), Fixed(ft, d, p, len))
                p += len : Return v
            Case &H6A, &H6C   ' DECIMALN NUMERICN
                p += 1 : Dim prec = d(p), sc = d(p + 1) : p += 2
                t = New SqlT("decimal", 17, prec, sc)
                Dim len = d(p) : p += 1
                If len = 0 Then Return DBNull.Value
                Dim mag = New Numerics.BigInteger(d.Skip(p + 1).Take(len - 1).Concat({CByte(0)}).ToArray())
                ' The decimal parameter is read into a Double, so precision beyond roughly 15
                ' digits is lost. SQL Server keeps the exact value of the decimal parameter.
                Dim v = CDbl(mag) / Math.Pow(10, sc) * If(d(p) = 0, -1, 1)
                p += len : Return v
            Case &H28   ' DATEN
                t = New SqlT("datetime")
                Dim len = d(p) : p += 1
                If len = 0 Then Return DBNull.Value
                Dim days = d(p) Or (CInt(d(p + 1)) << 8) Or (CInt(d(p + 2)) << 16) : p += 3
                Return Conv.DateText(New DateTime(1, 1, 1).AddDays(days))
            Case &H29, &H2A, &H2B   ' TIMEN DATETIME2N DATETIMEOFFSETN
                Dim sc = d(p) : p += 1
                t = New SqlT("datetime")
                Dim len = d(p) : p += 1
                If len = 0 Then Return DBNull.Value
                Dim tl = If(sc <= 2, 3, If(sc <= 4, 4, 5))
                Dim ticks As Long = 0
                For i = tl - 1 To 0 Step -1 : ticks = ticks * 256 + d(p + i) : Next
                For i = sc To 6 : ticks *= 10 : Next
                Dim dt = New DateTime(ticks)
                If type <> &H29 Then
                    Dim days = d(p + tl) Or (CInt(d(p + tl + 1)) << 8) Or (CInt(d(p + tl + 2)) << 16)
                    dt = New DateTime(1, 1, 1).AddDays(days).Add(dt.TimeOfDay)
                End If
                p += len : Return Conv.DateText(dt)
            Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD   ' (N)VARCHAR (N)CHAR VARBINARY BINARY
                Dim max = BitConverter.ToUInt16(d, p) : p += 2
                Dim enc As Encoding = Encoding.Unicode
                If type = &HA7 OrElse type = &HAF Then
                    enc = Conv.CodePage(BitConverter.ToInt32(d, p) And &HFFFFF)
                End If
                If type <> &HA5 AndAlso type <> &HAD Then p += 5
                Dim bytes As Byte()
                If max = &HFFFF Then
                    Dim total = BitConverter.ToInt64(d, p) : p += 8
                    If total = -1 Then bytes = Nothing Else
                    Dim ms As New MemoryStream()
                    If total <> -1 Then
                        Do
                            Dim cl = BitConverter.ToInt32(d, p) : p += 4
                            If cl = 0 Then Exit Do
                            ms.Write(d, p, cl) : p += cl
                        Loop
                        bytes = ms.ToArray()
                    End If
                Else
                    Dim len = BitConverter.ToUInt16(d, p) : p += 2
                    If len = &HFFFF Then bytes = Nothing Else bytes = d.Skip(p).Take(len).ToArray() : p += len
                End If
                Dim isBin = type = &HA5 OrElse type = &HAD
                t = New SqlT(If(isBin, "varbinary", "nvarchar"), If(max = &HFFFF, -1, If(isBin, max, If(type >= &HE7, max \ 2, max))))
                If bytes Is Nothing Then Return DBNull.Value
                If isBin Then Return bytes
                Return enc.GetString(bytes)
            Case &H23, &H63, &H22   ' TEXT NTEXT IMAGE
                p += 4
                If type <> &H22 Then p += 5
                t = New SqlT(If(type = &H22, "image", "ntext"))
                Dim len = BitConverter.ToInt32(d, p) : p += 4
                If len = -1 Then Return DBNull.Value
                Dim bytes = d.Skip(p).Take(len).ToArray() : p += len
                If type = &H22 Then Return bytes
                Return If(type = &H63, Encoding.Unicode, Conv.CodePage(&H411)).GetString(bytes)
        End Select
        Throw New SqlError(8016, "The incoming RPC parameter type 0x" & Hex(type) & " is not supported.")
    End Function

    Private Shared Function Fixed(type As Integer, d As Byte(), p As Integer, len As Integer) As Object
        Select Case type
            Case &H30 : Return CLng(d(p))
            Case &H32 : Return CLng(If(d(p) <> 0, 1, 0))
            Case &H34 : Return CLng(BitConverter.ToInt16(d, p))
            Case &H38 : Return CLng(BitConverter.ToInt32(d, p))
            Case &H7F : Return BitConverter.ToInt64(d, p)
            Case &H3E : Return BitConverter.ToDouble(d, p)
            Case &H3B : Return CDbl(BitConverter.ToSingle(d, p))
            Case &H3D : Return Conv.DateText(New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d, p)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, p + 4) / 0.3)))
            Case &H3A : Return Conv.DateText(New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(d, p)).AddMinutes(BitConverter.ToUInt16(d, p + 2)))
            Case &H3C : Return ((CLng(BitConverter.ToInt32(d, p)) << 32) Or BitConverter.ToUInt32(d, p + 4)) / 10000.0
            Case &H7A : Return BitConverter.ToInt32(d, p) / 10000.0
        End Select
        Return Nothing
    End Function
End Class
