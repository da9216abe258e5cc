' SQL Server stand-in (stubs/SqlServer): the TDS 7.4 protocol layer. Reads client messages (packets up to
' EOM), writes the server's token stream (split into packets as it grows, so rows stream to the client),
' decodes RPC parameters and encodes result columns and output values with SQL Server's own types.
Imports System.IO
Imports System.Numerics
Imports System.Text

Namespace SqlServerStandIn

    Friend Module TdsConst
        Public Const PktSqlBatch As Byte = &H1, PktRpc As Byte = &H3, PktReply As Byte = &H4, PktAttention As Byte = &H6
        Public Const PktTransMgr As Byte = &HE, PktLogin7 As Byte = &H10, PktPreLogin As Byte = &H12
        Public Const DoneFinal As Integer = 0, DoneMore As Integer = 1, DoneError As Integer = 2, DoneCount As Integer = &H10, DoneAttn As Integer = &H20
        Public Const TokDone As Byte = &HFD, TokDoneProc As Byte = &HFE, TokDoneInProc As Byte = &HFF
        ' SQL_Latin1_General_CP1_CI_AS
        Public ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
        Public ReadOnly Latin1 As Encoding = Encoding.GetEncoding(1252)
        ' SQL Server keeps a NUL character in a string (e.g. a char(1) set from ""); PostgreSQL can't, so it is stored as
        ' U+FFFF (a noncharacter) and given back as NUL.
        Public Const NulStored As Char = ChrW(&HFFFF)
    End Module

    ''' <summary>Reads whole client messages; Status is the first packet's status byte (RESETCONNECTION bits).</summary>
    Friend Class TdsReader
        Private ReadOnly s As Stream
        Public Status As Byte
        Public Sub New(s As Stream)
            Me.s = s
        End Sub

        Private Sub ReadExact(b As Byte(), n As Integer)
            Dim off = 0
            While off < n
                Dim k = s.Read(b, off, n - off)
                If k <= 0 Then Throw New EndOfStreamException()
                off += k
            End While
        End Sub

        Public Function ReadMessage(ByRef type As Byte) As Byte()
            Dim ms As New MemoryStream()
            Dim h(7) As Byte
            Dim first = True
            Do
                ReadExact(h, 8)
                type = h(0)
                If first Then Status = h(1) : first = False
                Dim body(((CInt(h(2)) << 8) Or h(3)) - 9) As Byte
                ReadExact(body, body.Length)
                ms.Write(body, 0, body.Length)
            Loop Until (h(1) And 1) <> 0
            Return ms.ToArray()
        End Function
    End Class

    ''' <summary>Little-endian reader over a message payload.</summary>
    Friend Class BufReader
        Public ReadOnly B As Byte()
        Public Pos As Integer
        Public Sub New(b As Byte(), Optional pos As Integer = 0)
            Me.B = b : Me.Pos = pos
        End Sub
        Public ReadOnly Property Eof As Boolean
            Get
                Return Pos >= B.Length
            End Get
        End Property
        Public Function U8() As Byte
            Pos += 1 : Return B(Pos - 1)
        End Function
        Public Function U16() As Integer
            Pos += 2 : Return BitConverter.ToUInt16(B, Pos - 2)
        End Function
        Public Function I32() As Integer
            Pos += 4 : Return BitConverter.ToInt32(B, Pos - 4)
        End Function
        Public Function Bytes(n As Integer) As Byte()
            Dim r(n - 1) As Byte
            Buffer.BlockCopy(B, Pos, r, 0, n) : Pos += n
            Return r
        End Function
        Public Function Ucs(chars As Integer) As String
            Pos += chars * 2 : Return Encoding.Unicode.GetString(B, Pos - chars * 2, chars * 2)
        End Function
        Public Function BVarChar() As String
            Return Ucs(U8())
        End Function
        ''' <summary>Partially length-prefixed bytes (MAX types); Nothing for NULL.</summary>
        Public Function Plp() As Byte()
            Dim total = BitConverter.ToUInt64(B, Pos) : Pos += 8
            If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
            Dim ms As New MemoryStream()
            Do
                Dim chunk = I32()
                If chunk = 0 Then Exit Do
                ms.Write(B, Pos, chunk) : Pos += chunk
            Loop
            Return ms.ToArray()
        End Function
    End Class

    ''' <summary>Writes the server's token stream; full packets go out as soon as they fill.</summary>
    Friend Class TdsWriter
        Private ReadOnly s As Stream
        Private buf As New MemoryStream()
        Private packetId As Byte = 1
        Public PacketSize As Integer = 4096

        Public Sub New(s As Stream)
            Me.s = s
        End Sub

        Public Sub U8(v As Integer)
            buf.WriteByte(CByte(v And &HFF))
        End Sub
        Public Sub U16(v As Integer)
            U8(v) : U8(v >> 8)
        End Sub
        Public Sub I32(v As Integer)
            Raw(BitConverter.GetBytes(v))
        End Sub
        Public Sub I64(v As Long)
            Raw(BitConverter.GetBytes(v))
        End Sub
        Public Sub Raw(b As Byte())
            buf.Write(b, 0, b.Length)
        End Sub
        Public Sub BVarChar(v As String)
            U8(v.Length) : Raw(Encoding.Unicode.GetBytes(v))
        End Sub
        Public Sub USVarChar(v As String)
            U16(v.Length) : Raw(Encoding.Unicode.GetBytes(v))
        End Sub

        ''' <summary>Sends the full packets written so far (keeps at least one byte for the last packet).</summary>
        Public Sub FlushFull()
            Dim max = PacketSize - 8
            If buf.Length <= max Then Return
            Dim data = buf.ToArray()
            Dim off = 0
            While data.Length - off > max
                SendPacket(data, off, max, False)
                off += max
            End While
            buf = New MemoryStream()
            buf.Write(data, off, data.Length - off)
        End Sub

        ''' <summary>Ends the reply message.</summary>
        Public Sub Finish(Optional type As Byte = PktReply)
            FlushFull()
            Dim data = buf.ToArray()
            SendPacket(data, 0, data.Length, True, type)
            buf = New MemoryStream()
            packetId = 1
            s.Flush()
        End Sub

        Private Sub SendPacket(data As Byte(), off As Integer, n As Integer, last As Boolean, Optional type As Byte = PktReply)
            Dim p(n + 7) As Byte
            p(0) = type : p(1) = If(last, CByte(1), CByte(0))
            ' Bytes 4 and 5 (SPID) and the window byte stay zero in every packet, while SQL Server
            ' puts the session's process id in the SPID field of its replies.
            p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And &HFF)
            p(6) = packetId : packetId = CByte((packetId + 1) And &HFF)
            Buffer.BlockCopy(data, off, p, 8, n)
            s.Write(p, 0, p.Length)
        End Sub

        ' ---- tokens ----
        Private Sub Token(tok As Byte, body As Byte())
            U8(tok) : U16(body.Length) : Raw(body)
        End Sub

        Public Sub EnvChange(type As Byte, newValue As String, oldValue As String)
            Dim b As New MemoryStream()
            b.WriteByte(type)
            For Each v In {newValue, oldValue}
                b.WriteByte(CByte(v.Length))
                Dim x = Encoding.Unicode.GetBytes(v) : b.Write(x, 0, x.Length)
            Next
            Token(&HE3, b.ToArray())
        End Sub

        Public Sub EnvChangeBin(type As Byte, newValue As Byte(), oldValue As Byte())
            Dim b As New MemoryStream()
            b.WriteByte(type)
            For Each v In {newValue, oldValue}
                If v Is Nothing Then v = New Byte() {}
                b.WriteByte(CByte(v.Length)) : b.Write(v, 0, v.Length)
            Next
            Token(&HE3, b.ToArray())
        End Sub

        Public Sub Message(isError As Boolean, number As Integer, cls As Byte, text As String, Optional procName As String = "")
            If text.Length > 4000 Then text = text.Substring(0, 4000)
            Dim w As New TdsWriter(Nothing)
            ' State and line number are always 1 and the server name is fixed, whereas SQL Server
            ' sends each message's real state, its own name and the line that raised it.
            w.I32(number) : w.U8(1) : w.U8(cls) : w.USVarChar(text) : w.BVarChar("SQLSTANDIN") : w.BVarChar(procName) : w.I32(1)
            Token(If(isError, CByte(&HAA), CByte(&HAB)), w.buf.ToArray())
        End Sub

        Public Sub LoginAck()
            Dim w As New TdsWriter(Nothing)
            w.U8(1) : w.Raw({&H74, 0, 0, 4}) : w.BVarChar("Microsoft SQL Server") : w.Raw({10, 50, &H6, &H40})
            Token(&HAD, w.buf.ToArray())
        End Sub

        Public Sub Done(tok As Byte, status As Integer, curCmd As Integer, rows As Long)
            U8(tok) : U16(status) : U16(curCmd) : I64(rows)
        End Sub

        Public Sub ReturnStatus(v As Integer)
            U8(&H79) : I32(v)
        End Sub

        Public Sub ColMetadata(cols As IList(Of ColType))
            U8(&H81) : U16(cols.Count)
            For Each c In cols
                ' Every column is flagged nullable whatever its definition, while SQL Server
                ' reports each column's actual nullability.
                I32(0) : U16(&H9) ' user type; flags: nullable, updateable unknown
                c.WriteTypeInfo(Me)
                BVarChar(If(c.Name, ""))
            Next
        End Sub

        Public Sub Row(cols As IList(Of ColType), values As Object())
            U8(&HD1)
            For i = 0 To cols.Count - 1
                cols(i).WriteValue(Me, values(i))
            Next
            FlushFull()
        End Sub

        Public Sub ReturnValue(ordinal As Integer, name As String, type As ColType, value As Object)
            U8(&HAC) : U16(ordinal) : BVarChar(name) : U8(1) : I32(0) : U16(&H9)
            type.WriteTypeInfo(Me)
            type.WriteValue(Me, value)
        End Sub
    End Class

    ''' <summary>A SQL Server type as sent in COLMETADATA / RETURNVALUE (TYPE_INFO), with its value encoder.</summary>
    Friend Class ColType
        Public Type As Byte, MaxLen As Integer, Prec As Byte, Scale As Byte, Name As String
        Private Shared ReadOnly Base1900 As New DateTime(1900, 1, 1)

        Public Shared Function Int(bytes As Integer) As ColType
            Return New ColType With {.Type = &H26, .MaxLen = bytes}
        End Function
        Public Shared Function Bit() As ColType
            Return New ColType With {.Type = &H68, .MaxLen = 1}
        End Function
        Public Shared Function Float(bytes As Integer) As ColType
            Return New ColType With {.Type = &H6D, .MaxLen = bytes}
        End Function
        Public Shared Function DateTime() As ColType
            Return New ColType With {.Type = &H6F, .MaxLen = 8}
        End Function
        Public Shared Function [Date]() As ColType
            Return New ColType With {.Type = &H28}
        End Function
        Public Shared Function Time() As ColType
            Return New ColType With {.Type = &H29, .Scale = 7}
        End Function
        Public Shared Function Guid() As ColType
            Return New ColType With {.Type = &H24, .MaxLen = 16}
        End Function
        Public Shared Function [Decimal](p As Integer, s As Integer) As ColType
            Return New ColType With {.Type = &H6A, .Prec = CByte(p), .Scale = CByte(s),
                .MaxLen = If(p <= 9, 5, If(p <= 19, 9, If(p <= 28, 13, 17)))}
        End Function
        ''' <summary>nvarchar(chars); chars &lt; 0 or over 4000: nvarchar(max)</summary>
        Public Shared Function NVarChar(chars As Integer) As ColType
            Return New ColType With {.Type = &HE7, .MaxLen = If(chars < 0 OrElse chars > 4000, &HFFFF, Math.Max(chars, 1) * 2)}
        End Function
        Public Shared Function VarBinary() As ColType
            Return New ColType With {.Type = &HA5, .MaxLen = &HFFFF}
        End Function

        Public Sub WriteTypeInfo(w As TdsWriter)
            w.U8(Type)
            Select Case Type
                Case &H26, &H68, &H6D, &H6F, &H24 : w.U8(MaxLen)
                Case &H6A : w.U8(MaxLen) : w.U8(Prec) : w.U8(Scale)
                Case &H29 : w.U8(Scale)
                Case &H28
                ' Every nvarchar column carries this one collation, where SQL Server sends the
                ' column's own collation.
                Case &HE7 : w.U16(MaxLen) : w.Raw(Collation)
                Case &HA5 : w.U16(MaxLen)
            End Select
        End Sub

        Public Sub WriteValue(w As TdsWriter, v As Object)
            Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
            If Type = &HE7 OrElse Type = &HA5 Then
                Dim b As Byte() = Nothing
                If Not isNull Then b = If(Type = &HA5, DirectCast(v, Byte()), Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture).Replace(NulStored, ChrW(0))))
                If MaxLen = &HFFFF Then ' PLP
                    If isNull Then w.I64(-1) : Return
                    w.I64(b.Length)
                    If b.Length > 0 Then w.I32(b.Length) : w.Raw(b)
                    w.I32(0)
                Else
                    If isNull Then w.U16(&HFFFF) : Return
                    w.U16(b.Length) : w.Raw(b)
                End If
                Return
            End If
            If isNull Then w.U8(0) : Return
            Select Case Type
                Case &H26
                    w.U8(MaxLen)
                    Dim l = Convert.ToInt64(v)
                    Select Case MaxLen
                        Case 1 : w.U8(CInt(l))
                        Case 2 : w.U16(CInt(l))
                        Case 4 : w.I32(CInt(l))
                        Case Else : w.I64(l)
                    End Select
                Case &H68 : w.U8(1) : w.U8(If(Convert.ToBoolean(v), 1, 0))
                Case &H6D
                    w.U8(MaxLen)
                    w.Raw(If(MaxLen = 4, BitConverter.GetBytes(Convert.ToSingle(v)), BitConverter.GetBytes(Convert.ToDouble(v))))
                Case &H6F
                    Dim d = AsDateTime(v)
                    Dim ticks300 = CLng(Math.Round((d - d.Date).Ticks * 300.0 / TimeSpan.TicksPerSecond))
                    Dim days = CInt((d.Date - Base1900).TotalDays)
                    If ticks300 >= 25920000 Then days += 1 : ticks300 = 0
                    w.U8(8) : w.I32(days) : w.I32(CInt(ticks300))
                Case &H28
                    Dim days = CInt((AsDateTime(v).Date - System.DateTime.MinValue).TotalDays)
                    w.U8(3) : w.U8(days) : w.U8(days >> 8) : w.U8(days >> 16)
                Case &H29
                    Dim t = If(TypeOf v Is TimeSpan, DirectCast(v, TimeSpan).Ticks, AsDateTime(v).TimeOfDay.Ticks)
                    w.U8(5)
                    For i = 0 To 4 : w.U8(CInt((t >> (8 * i)) And &HFF)) : Next
                Case &H24 : w.U8(16) : w.Raw(If(TypeOf v Is System.Guid, DirectCast(v, System.Guid), New System.Guid(v.ToString())).ToByteArray())
                Case &H6A
                    Dim m = Convert.ToDecimal(v)
                    ' Math.Round on Decimal rounds halves to even, so 0.125 at scale 2 gives 0.12,
                    ' while SQL Server rounds halves away from zero and gives 0.13.
                    Dim a = Math.Round(Math.Abs(m), Math.Min(CInt(Scale), 28))
                    Dim bits = Decimal.GetBits(a)
                    Dim scaled = (New BigInteger(CUInt(bits(2) And &HFFFFFFFFL)) << 64) + (New BigInteger(CUInt(bits(1) And &HFFFFFFFFL)) << 32) + New BigInteger(CUInt(bits(0) And &HFFFFFFFFL))
                    Dim sc = (bits(3) >> 16) And &HFF
                    If sc < Scale Then scaled *= BigInteger.Pow(10, Scale - sc) Else scaled /= BigInteger.Pow(10, sc - Scale)
                    w.U8(MaxLen) : w.U8(If(m >= 0, 1, 0))
                    Dim bytes = scaled.ToByteArray()
                    Dim o(MaxLen - 2) As Byte
                    ' A magnitude wider than the field loses its high bytes here with no error,
                    ' where SQL Server gives an arithmetic overflow error instead.
                    Buffer.BlockCopy(bytes, 0, o, 0, Math.Min(bytes.Length, o.Length))
                    w.Raw(o)
                Case Else
                    Throw New NotSupportedException("TDS type " & Type)
            End Select
        End Sub

        Private Shared Function AsDateTime(v As Object) As DateTime
            If TypeOf v Is DateTimeOffset Then Return DirectCast(v, DateTimeOffset).LocalDateTime
            Return Convert.ToDateTime(v)
        End Function

        ''' <summary>The TYPE_INFO to echo an output parameter back with, from the type the client declared.</summary>
        Public Shared Function ForParam(p As RpcParam) As ColType
            Select Case p.Type
                ' A smalldatetime output parameter comes back as datetime because MaxLen is forced
                ' to 8, while SQL Server returns it as smalldatetime.
                Case &H26, &H68, &H6D, &H6F, &H24 : Return New ColType With {.Type = p.Type, .MaxLen = If(p.Type = &H6F, 8, p.MaxLen)}
                Case &H6A, &H6C : Return [Decimal](p.Prec, p.Scale)
                Case &H28 : Return [Date]()
                Case &H29 : Return Time()
                ' datetime2 and datetimeoffset output parameters come back as datetime, losing
                ' precision finer than 1/300 s and the offset, while SQL Server returns the
                ' declared type.
                Case &H2A, &H2B : Return DateTime()
                Case &HA5, &HAD, &H22 : Return VarBinary()
                Case &HE7, &HEF : Return NVarChar(If(p.MaxLen = &HFFFF, -1, p.MaxLen \ 2))
                ' Types with no case above, such as money, varchar, char, text and ntext, come
                ' back as nvarchar, while SQL Server returns their declared type.
                Case Else : Return NVarChar(If(p.MaxLen = &HFFFF OrElse p.MaxLen > 4000, -1, p.MaxLen))
            End Select
        End Function
    End Class

    ''' <summary>A parameter of an RPC request.</summary>
    Friend Class RpcParam
        Public Name As String, Status As Byte, Type As Byte, MaxLen As Integer, Prec As Byte, Scale As Byte, Value As Object
        Private Shared ReadOnly Base1900 As New DateTime(1900, 1, 1)

        Public ReadOnly Property IsOutput As Boolean
            Get
                Return (Status And 1) <> 0
            End Get
        End Property

        Public Shared Function Read(r As BufReader) As RpcParam
            Dim p As New RpcParam With {.Name = r.BVarChar(), .Status = r.U8(), .Type = r.U8()}
            Select Case p.Type
                Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN BITN FLTN MONEYN DATETIMEN GUID
                    p.MaxLen = r.U8()
                    Dim l = r.U8()
                    If l = 0 Then Return p
                    Dim b = r.Bytes(l)
                    Select Case p.Type
                        Case &H26 : p.Value = If(l = 1, CObj(b(0)), If(l = 2, CObj(BitConverter.ToInt16(b, 0)), If(l = 4, CObj(BitConverter.ToInt32(b, 0)), BitConverter.ToInt64(b, 0))))
                        Case &H68 : p.Value = b(0) <> 0
                        Case &H6D : p.Value = If(l = 4, CObj(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                        Case &H6E : p.Value = If(l = 4, BitConverter.ToInt32(b, 0), (CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
                        Case &H6F
                            If l = 8 Then
                                ' each 1/300 s at its nearest microsecond, as PostgreSQL keeps it (tsql_datetime)
                                p.Value = Base1900.AddDays(BitConverter.ToInt32(b, 0)).AddTicks(CLng(Math.Round(BitConverter.ToUInt32(b, 4) * (1000000.0 / 300))) * 10)
                            Else
                                p.Value = Base1900.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                            End If
                        Case &H24 : p.Value = New Guid(b)
                    End Select
                Case &H6A, &H6C ' DECIMALN NUMERICN
                    p.MaxLen = r.U8() : p.Prec = r.U8() : p.Scale = r.U8()
                    Dim l = r.U8()
                    If l = 0 Then Return p
                    Dim sign = r.U8()
                    Dim mag = r.Bytes(l - 1)
                    ReDim Preserve mag(mag.Length) ' unsigned
                    ' CDec of the BigInteger throws OverflowException beyond Decimal's range of
                    ' about 29 digits, while SQL Server accepts decimal parameters of up to 38
                    ' digits.
                    Dim d = CDec(New BigInteger(mag)) / CDec(BigInteger.Pow(10, p.Scale))
                    p.Value = If(sign = 1, d, -d)
                Case &H28 ' DATEN
                    If r.U8() = 0 Then Return p
                    Dim b = r.Bytes(3)
                    p.Value = DateTime.MinValue.AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16))
                Case &H29, &H2A, &H2B ' TIMEN DATETIME2N DATETIMEOFFSETN
                    p.Scale = r.U8()
                    Dim l = r.U8()
                    If l = 0 Then Return p
                    Dim b = r.Bytes(l)
                    Dim tl = If(p.Scale <= 2, 3, If(p.Scale <= 4, 4, 5))
                    Dim t As Long = 0
                    For i = tl - 1 To 0 Step -1 : t = (t << 8) Or b(i) : Next
                    For i = p.Scale To 6 : t *= 10 : Next
                    If p.Type = &H29 Then p.Value = New TimeSpan(t) : Return p
                    Dim dt = DateTime.MinValue.AddDays(b(tl) Or (CInt(b(tl + 1)) << 8) Or (CInt(b(tl + 2)) << 16)).AddTicks(t)
                    ' The offset bytes after the date are ignored, so a datetimeoffset keeps its
                    ' UTC clock time with a zero offset, while SQL Server keeps the offset the
                    ' client sent.
                    p.Value = If(p.Type = &H2B, CObj(New DateTimeOffset(dt, TimeSpan.Zero)), dt)
                Case &HE7, &HA7, &HEF, &HAF ' NVARCHAR VARCHAR NCHAR CHAR
                    p.MaxLen = r.U16() : r.Bytes(5)
                    Dim raw As Byte()
                    If p.MaxLen = &HFFFF Then
                        raw = r.Plp()
                    Else
                        Dim l = r.U16()
                        raw = If(l = &HFFFF, Nothing, r.Bytes(l))
                    End If
                    ' varchar and char bytes are decoded as code page 1252 whatever collation the
                    ' client declared, where SQL Server uses that collation's code page.
                    If raw IsNot Nothing Then p.Value = If(p.Type = &HE7 OrElse p.Type = &HEF, Encoding.Unicode, Latin1).GetString(raw).Replace(ChrW(0), NulStored)
                Case &HA5, &HAD ' VARBINARY BINARY
                    p.MaxLen = r.U16()
                    If p.MaxLen = &HFFFF Then
                        p.Value = r.Plp()
                    Else
                        Dim l = r.U16()
                        If l <> &HFFFF Then p.Value = r.Bytes(l)
                    End If
                Case &H23, &H63, &H22 ' TEXT NTEXT IMAGE
                    p.MaxLen = r.I32()
                    If p.Type <> &H22 Then r.Bytes(5)
                    Dim l = r.I32()
                    If l = -1 Then Return p
                    Dim raw = r.Bytes(l)
                    p.Value = If(p.Type = &H22, CObj(raw), If(p.Type = &H63, Encoding.Unicode, Latin1).GetString(raw))
                Case &H62 ' SQL_VARIANT: its base type, that type's property bytes, then the value (the code sends only text in one)
                    p.MaxLen = r.I32()
                    Dim l = r.I32()
                    If l = 0 Then Return p
                    Dim base = r.U8(), props = r.Bytes(r.U8())
                    Dim b = r.Bytes(l - 2 - props.Length)
                    Select Case base
                        Case &HE7, &HEF : p.Value = Encoding.Unicode.GetString(b)
                        Case &HA7, &HAF : p.Value = Latin1.GetString(b)
                        ' SQL Server also accepts numeric, date and binary base types in a
                        ' sql_variant, but here only the four text base types are decoded.
                        Case Else : Throw New NotSupportedException(String.Format("sql_variant base type 0x{0:X2} ({1})", base, p.Name))
                    End Select
                Case Else
                    ' Any other type, such as xml or a table-valued parameter, throws here,
                    ' whereas SQL Server accepts it.
                    Throw New NotSupportedException(String.Format("RPC parameter type 0x{0:X2} ({1})", p.Type, p.Name))
            End Select
            Return p
        End Function
    End Class

End Namespace
