' A stand-in for SQL Server, for this project's tests and runs: the TDS 7.4 wire format (packets,
' PRELOGIN, LOGIN7, SQL batch and RPC requests; LOGINACK, ENVCHANGE, COLMETADATA, ROW, DONE, ERROR
' and the other tokens the client reads).
Imports System.IO
Imports System.Net.Sockets
Imports System.Numerics

Public Module TdsConst
    Public Const PktSqlBatch As Byte = 1
    Public Const PktRpc As Byte = 3
    Public Const PktReply As Byte = 4
    Public Const PktAttention As Byte = 6
    Public Const PktTransMgr As Byte = 14
    Public Const PktLogin7 As Byte = 16
    Public Const PktPrelogin As Byte = 18

    Public Const DoneFinal As Integer = 0
    Public Const DoneMore As Integer = 1
    Public Const DoneError As Integer = 2
    Public Const DoneCount As Integer = &H10
    Public Const DoneAttn As Integer = &H20

    Public Const CmdSelect As Integer = &HC1
    Public Const CmdInsert As Integer = &HC3
    Public Const CmdDelete As Integer = &HC4
    Public Const CmdUpdate As Integer = &HC5
    Public Const CmdOther As Integer = &HC6
    Public Const CmdExecute As Integer = &HE0

    ' SQL_Latin1_General_CP1_CI_AS
    Public ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
End Module

''' <summary>Reads and writes whole TDS messages (one or more packets) on a socket.</summary>
Public Class TdsStream
    Private ReadOnly _s As NetworkStream
    Public PacketSize As Integer = 4096
    Public LastStatus As Byte

    Public Sub New(s As NetworkStream)
        _s = s
    End Sub

    Private Function ReadExact(buf As Byte(), off As Integer, count As Integer) As Boolean
        While count > 0
            Dim n = _s.Read(buf, off, count)
            If n <= 0 Then Return False
            off += n : count -= n
        End While
        Return True
    End Function

    ''' <summary>Returns the message type and its payload, or Nothing when the client closed.</summary>
    Public Function ReadMessage(ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim hdr(7) As Byte
        Dim first = True
        Do
            If Not ReadExact(hdr, 0, 8) Then Return Nothing
            Dim len = (CInt(hdr(2)) << 8) Or hdr(3)
            If first Then
                type = hdr(0) : LastStatus = hdr(1) : first = False
            End If
            Dim body(len - 9) As Byte
            If len > 8 AndAlso Not ReadExact(body, 0, len - 8) Then Return Nothing
            ms.Write(body, 0, len - 8)
            If (hdr(1) And 1) <> 0 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Public Sub WriteMessage(type As Byte, payload As Byte())
        Dim max = PacketSize - 8
        Dim off = 0
        Dim id As Byte = 1
        Do
            Dim n = Math.Min(max, payload.Length - off)
            Dim last = off + n >= payload.Length
            Dim pkt(n + 7) As Byte
            pkt(0) = type
            pkt(1) = If(last, CByte(1), CByte(0))
            pkt(2) = CByte(((n + 8) >> 8) And &HFF)
            pkt(3) = CByte((n + 8) And &HFF)
            pkt(4) = 0 : pkt(5) = 0
            pkt(6) = id : pkt(7) = 0
            Buffer.BlockCopy(payload, off, pkt, 8, n)
            _s.Write(pkt, 0, pkt.Length)
            off += n
            id = CByte((id + 1) And &HFF)
            If last Then Exit Do
        Loop
        _s.Flush()
    End Sub
End Class

''' <summary>Little-endian reader over a message payload.</summary>
Public Class TdsReader
    Public ReadOnly Buf As Byte()
    Public Pos As Integer

    Public Sub New(b As Byte())
        Buf = b
    End Sub

    Public ReadOnly Property Remaining As Integer
        Get
            Return Buf.Length - Pos
        End Get
    End Property

    Public Function U8() As Byte
        Pos += 1
        Return Buf(Pos - 1)
    End Function
    Public Function U16() As Integer
        Dim v = CInt(Buf(Pos)) Or (CInt(Buf(Pos + 1)) << 8)
        Pos += 2
        Return v
    End Function
    Public Function I16() As Short
        Dim v = BitConverter.ToInt16(Buf, Pos)
        Pos += 2
        Return v
    End Function
    Public Function I32() As Integer
        Dim v = BitConverter.ToInt32(Buf, Pos)
        Pos += 4
        Return v
    End Function
    Public Function U32() As UInteger
        Dim v = BitConverter.ToUInt32(Buf, Pos)
        Pos += 4
        Return v
    End Function
    Public Function I64() As Long
        Dim v = BitConverter.ToInt64(Buf, Pos)
        Pos += 8
        Return v
    End Function
    Public Function Bytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Buffer.BlockCopy(Buf, Pos, b, 0, n)
        Pos += n
        Return b
    End Function
    Public Function UcsChars(nChars As Integer) As String
        Dim s = Encoding.Unicode.GetString(Buf, Pos, nChars * 2)
        Pos += nChars * 2
        Return s
    End Function
    Public Function BVarChar() As String
        Return UcsChars(U8())
    End Function
    ''' <summary>A partially length-prefixed value (varchar(max) and the like); Nothing for NULL.</summary>
    Public Function Plp() As Byte()
        Dim total = CULng(BitConverter.ToUInt64(Buf, Pos))
        Pos += 8
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            ms.Write(Buf, Pos, n)
            Pos += n
        Loop
        Return ms.ToArray()
    End Function
End Class

''' <summary>Builds the token stream of one reply.</summary>
Public Class TdsWriter
    Public ReadOnly Ms As New MemoryStream

    Public Sub U8(v As Integer)
        Ms.WriteByte(CByte(v And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        Ms.WriteByte(CByte(v And &HFF)) : Ms.WriteByte(CByte((v >> 8) And &HFF))
    End Sub
    Public Sub I32(v As Integer)
        Ms.Write(BitConverter.GetBytes(v), 0, 4)
    End Sub
    Public Sub U32(v As UInteger)
        Ms.Write(BitConverter.GetBytes(v), 0, 4)
    End Sub
    Public Sub I64(v As Long)
        Ms.Write(BitConverter.GetBytes(v), 0, 8)
    End Sub
    Public Sub Raw(b As Byte())
        Ms.Write(b, 0, b.Length)
    End Sub
    Public Sub BVarChar(s As String)
        s = If(s, "")
        If s.Length > 255 Then s = s.Substring(0, 255)
        U8(s.Length) : Raw(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub USVarChar(s As String)
        s = If(s, "")
        If s.Length > 65535 Then s = s.Substring(0, 65535)
        U16(s.Length) : Raw(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Function ToArray() As Byte()
        Return Ms.ToArray()
    End Function

    ' ---- tokens ----
    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Dim body As New TdsWriter
        body.U8(type) : body.BVarChar(newValue) : body.BVarChar(oldValue)
        Dim b = body.ToArray()
        U8(&HE3) : U16(b.Length) : Raw(b)
    End Sub

    Public Sub EnvCollation()
        U8(&HE3) : U16(1 + 1 + 5 + 1)
        U8(7) : U8(5) : Raw(Collation) : U8(0)
    End Sub

    Public Sub LoginAck(tdsVersion As UInteger)
        Dim body As New TdsWriter
        body.U8(1)
        body.U8(CInt((tdsVersion >> 24) And &HFF)) : body.U8(CInt((tdsVersion >> 16) And &HFF))
        body.U8(CInt((tdsVersion >> 8) And &HFF)) : body.U8(CInt(tdsVersion And &HFF))
        body.BVarChar("Microsoft SQL Server")
        body.U8(10) : body.U8(50) : body.U8(&H6) : body.U8(&H40)
        Dim b = body.ToArray()
        U8(&HAD) : U16(b.Length) : Raw(b)
    End Sub

    Public Sub FeatureExtAckEmpty()
        U8(&HAE) : U8(&HFF)
    End Sub

    Public Sub Message(isError As Boolean, number As Integer, state As Integer, cls As Integer, text As String, server As String, proc As String, line As Integer)
        Dim body As New TdsWriter
        body.I32(number) : body.U8(state) : body.U8(cls)
        body.USVarChar(text) : body.BVarChar(server) : body.BVarChar(proc) : body.I32(line)
        Dim b = body.ToArray()
        U8(If(isError, &HAA, &HAB)) : U16(b.Length) : Raw(b)
    End Sub

    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        U8(token) : U16(status) : U16(curCmd) : I64(count)
    End Sub

    Public Sub ReturnStatus(v As Integer)
        U8(&H79) : I32(v)
    End Sub

    Public Sub ColMetadata(cols As IList(Of ResultColumn))
        U8(&H81) : U16(cols.Count)
        For Each c In cols
            U32(0)
            U16(&H1 Or &H8)
            TypeInfo(c.Type)
            BVarChar(c.Name)
        Next
    End Sub

    Public Sub TypeInfo(t As TdsType)
        Select Case t.Kind
            Case TdsKind.Int : U8(&H26) : U8(4)
            Case TdsKind.BigInt : U8(&H26) : U8(8)
            Case TdsKind.SmallInt : U8(&H26) : U8(2)
            Case TdsKind.TinyInt : U8(&H26) : U8(1)
            Case TdsKind.Bit : U8(&H68) : U8(1)
            Case TdsKind.Float : U8(&H6D) : U8(8)
            Case TdsKind.Real : U8(&H6D) : U8(4)
            Case TdsKind.Money : U8(&H6E) : U8(8)
            Case TdsKind.Decimal : U8(&H6A) : U8(DecLen(t.Precision)) : U8(t.Precision) : U8(t.Scale)
            Case TdsKind.DateTime : U8(&H6F) : U8(8)
            Case TdsKind.Date : U8(&H28)
            Case TdsKind.Time : U8(&H29) : U8(t.Scale)
            Case TdsKind.Guid : U8(&H24) : U8(16)
            Case TdsKind.NVarChar
                U8(&HE7)
                If t.IsMax Then U16(&HFFFF) Else U16(Math.Max(2, t.Length * 2))
                Raw(Collation)
            Case TdsKind.VarBinary
                U8(&HA5)
                If t.IsMax Then U16(&HFFFF) Else U16(Math.Max(1, t.Length))
        End Select
    End Sub

    Public Shared Function DecLen(precision As Integer) As Integer
        If precision <= 9 Then Return 5
        If precision <= 19 Then Return 9
        If precision <= 28 Then Return 13
        Return 17
    End Function

    Public Sub Row(cols As IList(Of ResultColumn), values As Object())
        U8(&HD1)
        For i = 0 To cols.Count - 1
            Value(cols(i).Type, values(i))
        Next
    End Sub

    ''' <summary>Writes one value in the format TypeInfo(t) announced.</summary>
    Public Sub Value(t As TdsType, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case t.Kind
            Case TdsKind.Int, TdsKind.BigInt, TdsKind.SmallInt, TdsKind.TinyInt
                If isNull Then U8(0) : Return
                Select Case t.Kind
                    Case TdsKind.Int : U8(4) : I32(Convert.ToInt32(v))
                    Case TdsKind.BigInt : U8(8) : I64(Convert.ToInt64(v))
                    Case TdsKind.SmallInt : U8(2) : U16(Convert.ToInt16(v))
                    Case Else : U8(1) : U8(Convert.ToByte(v))
                End Select
            Case TdsKind.Bit
                If isNull Then U8(0) : Return
                U8(1) : U8(If(Values.ToBool(v), 1, 0))
            Case TdsKind.Float
                If isNull Then U8(0) : Return
                U8(8) : Raw(BitConverter.GetBytes(Convert.ToDouble(v)))
            Case TdsKind.Real
                If isNull Then U8(0) : Return
                U8(4) : Raw(BitConverter.GetBytes(Convert.ToSingle(v)))
            Case TdsKind.Money
                If isNull Then U8(0) : Return
                Dim m = CLng(Math.Round(Convert.ToDecimal(v) * 10000D))
                U8(8) : I32(CInt(m >> 32)) : U32(CUInt(m And &HFFFFFFFFL))
            Case TdsKind.Decimal
                If isNull Then U8(0) : Return
                Dim d = Math.Round(Convert.ToDecimal(v), t.Scale, MidpointRounding.AwayFromZero)
                Dim bi = BigInteger.Parse(Math.Abs(d).ToString("F" & t.Scale, Globalization.CultureInfo.InvariantCulture).Replace(".", ""))
                Dim n = DecLen(t.Precision)
                U8(n) : U8(If(d < 0, 0, 1))
                Dim b = bi.ToByteArray()
                For i = 0 To n - 2
                    U8(If(i < b.Length, b(i), 0))
                Next
            Case TdsKind.DateTime
                If isNull Then U8(0) : Return
                Dim dt = Values.ToDate(v)
                Dim days = CInt((dt.Date - New DateTime(1900, 1, 1)).TotalDays)
                Dim ticks = CLng(Math.Round(dt.TimeOfDay.Ticks * 3.0 / 100000.0))
                If ticks >= 25920000 Then ticks = 25920000 - 1
                U8(8) : I32(days) : U32(CUInt(ticks))
            Case TdsKind.Date
                If isNull Then U8(0) : Return
                Dim dt = Values.ToDate(v)
                Dim days = CInt((dt.Date - DateTime.MinValue).TotalDays)
                U8(3) : U8(days And &HFF) : U8((days >> 8) And &HFF) : U8((days >> 16) And &HFF)
            Case TdsKind.Time
                If isNull Then U8(0) : Return
                Dim ts As TimeSpan = If(TypeOf v Is TimeSpan, CType(v, TimeSpan), Values.ToDate(v).TimeOfDay)
                Dim units = ts.Ticks \ CLng(Math.Pow(10, 7 - t.Scale))
                Dim n = If(t.Scale <= 2, 3, If(t.Scale <= 4, 4, 5))
                U8(n)
                For i = 0 To n - 1
                    U8(CInt((units >> (8 * i)) And &HFF))
                Next
            Case TdsKind.Guid
                If isNull Then U8(0) : Return
                Dim g As Guid = If(TypeOf v Is Guid, CType(v, Guid), Guid.Parse(v.ToString()))
                U8(16) : Raw(g.ToByteArray())
            Case TdsKind.NVarChar
                Dim b As Byte() = If(isNull, Nothing, Encoding.Unicode.GetBytes(Values.ToStr(v)))
                If t.IsMax Then
                    PlpValue(b)
                ElseIf b Is Nothing Then
                    U16(&HFFFF)
                Else
                    U16(b.Length) : Raw(b)
                End If
            Case TdsKind.VarBinary
                Dim b As Byte() = If(isNull, Nothing, Values.ToBytes(v))
                If t.IsMax Then
                    PlpValue(b)
                ElseIf b Is Nothing Then
                    U16(&HFFFF)
                Else
                    U16(b.Length) : Raw(b)
                End If
        End Select
    End Sub

    Private Sub PlpValue(b As Byte())
        If b Is Nothing Then
            I64(-1)
            Return
        End If
        I64(b.Length)
        If b.Length > 0 Then I32(b.Length) : Raw(b)
        I32(0)
    End Sub

    ''' <summary>RETURNVALUE token for an output parameter.</summary>
    Public Sub ReturnValue(ordinal As Integer, name As String, t As TdsType, v As Object)
        U8(&HAC) : U16(ordinal) : BVarChar(name) : U8(1) : U32(0) : U16(&H1)
        TypeInfo(t) : Value(t, v)
    End Sub
End Class

Public Enum TdsKind
    Int
    BigInt
    SmallInt
    TinyInt
    Bit
    Float
    Real
    Money
    [Decimal]
    DateTime
    [Date]
    Time
    Guid
    NVarChar
    VarBinary
End Enum

''' <summary>A column or parameter type as the client sees it.</summary>
Public Class TdsType
    Public Kind As TdsKind
    Public Length As Integer   ' characters or bytes; for MAX types IsMax is set
    Public IsMax As Boolean
    Public Precision As Integer = 18
    Public Scale As Integer

    Public Sub New(k As TdsKind, Optional len As Integer = 0, Optional prec As Integer = 18, Optional scl As Integer = 0)
        Kind = k : Length = len : Precision = prec : Scale = scl
        If (k = TdsKind.NVarChar AndAlso (len > 4000 OrElse len < 0)) OrElse (k = TdsKind.VarBinary AndAlso (len > 8000 OrElse len < 0)) Then IsMax = True
    End Sub
End Class

Public Class ResultColumn
    Public Name As String
    Public Type As TdsType
    Public Sub New(n As String, t As TdsType)
        Name = n : Type = t
    End Sub
End Class

''' <summary>One RPC parameter as sent by the client.</summary>
Public Class RpcParam
    Public Name As String
    Public IsOutput As Boolean
    Public IsDefault As Boolean
    Public Value As Object
    Public SqlType As SqlTypeSpec
    Public Type As TdsType
End Class

Public Class RpcCall
    Public Name As String
    Public ProcId As Integer
    Public Params As New List(Of RpcParam)
End Class

''' <summary>Parses TDS requests.</summary>
Public Module TdsParse
    Public Sub SkipAllHeaders(r As TdsReader)
        If r.Remaining < 4 Then Return
        Dim total = BitConverter.ToInt32(r.Buf, r.Pos)
        ' ALL_HEADERS is present from TDS 7.2 on; a sane total is small.
        If total >= 4 AndAlso total <= r.Remaining AndAlso total < 1024 Then r.Pos += total
    End Sub

    Public Function ParseRpc(r As TdsReader) As List(Of RpcCall)
        Dim calls As New List(Of RpcCall)
        SkipAllHeaders(r)
        While r.Remaining > 0
            Dim c As New RpcCall
            Dim nl = r.U16()
            If nl = &HFFFF Then
                c.ProcId = r.U16()
                c.Name = ProcIdName(c.ProcId)
            Else
                c.Name = r.UcsChars(nl)
            End If
            r.U16() ' option flags
            While r.Remaining > 0
                Dim b = r.Buf(r.Pos)
                If b = &H80 OrElse b = &HFF OrElse b = &HFE Then
                    r.Pos += 1
                    Exit While
                End If
                Dim p As New RpcParam
                p.Name = r.BVarChar()
                Dim st = r.U8()
                p.IsOutput = (st And 1) <> 0
                p.IsDefault = (st And 2) <> 0
                ReadTypedValue(r, p)
                c.Params.Add(p)
            End While
            calls.Add(c)
        End While
        Return calls
    End Function

    Private Function ProcIdName(id As Integer) As String
        Select Case id
            Case 10 : Return "sp_executesql"
            Case 11 : Return "sp_prepare"
            Case 12 : Return "sp_execute"
            Case 13 : Return "sp_prepexec"
            Case 15 : Return "sp_unprepare"
            Case Else : Return "sp_procid_" & id
        End Select
    End Function

    ''' <summary>Reads TYPE_INFO and the value that follows it.</summary>
    Public Sub ReadTypedValue(r As TdsReader, p As RpcParam)
        Dim t = r.U8()
        Dim v As Object = Nothing
        Select Case t
            Case &H1F : v = Nothing : p.SqlType = SqlTypeSpec.Parse("int")
            Case &H30 : v = CInt(r.U8()) : p.SqlType = SqlTypeSpec.Parse("tinyint")
            Case &H32 : v = r.U8() <> 0 : p.SqlType = SqlTypeSpec.Parse("bit")
            Case &H34 : v = CInt(r.I16()) : p.SqlType = SqlTypeSpec.Parse("smallint")
            Case &H38 : v = r.I32() : p.SqlType = SqlTypeSpec.Parse("int")
            Case &H7F : v = r.I64() : p.SqlType = SqlTypeSpec.Parse("bigint")
            Case &H3B : v = CDbl(BitConverter.ToSingle(r.Bytes(4), 0)) : p.SqlType = SqlTypeSpec.Parse("real")
            Case &H3E : v = BitConverter.ToDouble(r.Bytes(8), 0) : p.SqlType = SqlTypeSpec.Parse("float")
            Case &H3C : v = ReadMoney(r, 8) : p.SqlType = SqlTypeSpec.Parse("money")
            Case &H7A : v = ReadMoney(r, 4) : p.SqlType = SqlTypeSpec.Parse("smallmoney")
            Case &H3D : v = ReadDateTime(r, 8) : p.SqlType = SqlTypeSpec.Parse("datetime")
            Case &H3A : v = ReadDateTime(r, 4) : p.SqlType = SqlTypeSpec.Parse("smalldatetime")
            Case &H26 ' INTN
                Dim ml = r.U8()
                Dim l = r.U8()
                p.SqlType = SqlTypeSpec.Parse(If(ml = 8, "bigint", If(ml = 2, "smallint", If(ml = 1, "tinyint", "int"))))
                Select Case l
                    Case 0 : v = Nothing
                    Case 1 : v = CInt(r.U8())
                    Case 2 : v = CInt(r.I16())
                    Case 4 : v = r.I32()
                    Case 8 : v = r.I64()
                End Select
            Case &H68 ' BITN
                r.U8()
                Dim l = r.U8()
                v = If(l = 0, Nothing, CObj(r.U8() <> 0))
                p.SqlType = SqlTypeSpec.Parse("bit")
            Case &H6D ' FLTN
                Dim ml = r.U8()
                Dim l = r.U8()
                p.SqlType = SqlTypeSpec.Parse(If(ml = 4, "real", "float"))
                If l = 4 Then v = CDbl(BitConverter.ToSingle(r.Bytes(4), 0)) Else If l = 8 Then v = BitConverter.ToDouble(r.Bytes(8), 0)
            Case &H6E ' MONEYN
                Dim ml = r.U8()
                Dim l = r.U8()
                p.SqlType = SqlTypeSpec.Parse(If(ml = 4, "smallmoney", "money"))
                If l > 0 Then v = ReadMoney(r, l)
            Case &H6F ' DATETIMN
                Dim ml = r.U8()
                Dim l = r.U8()
                p.SqlType = SqlTypeSpec.Parse(If(ml = 4, "smalldatetime", "datetime"))
                If l > 0 Then v = ReadDateTime(r, l)
            Case &H6A, &H6C, &H37, &H3F ' DECIMALN / NUMERICN
                r.U8()
                Dim prec = r.U8()
                Dim scl = r.U8()
                p.SqlType = SqlTypeSpec.Parse("decimal(" & prec & "," & scl & ")")
                Dim l = r.U8()
                If l > 0 Then
                    Dim sign = r.U8()
                    Dim mag = r.Bytes(l - 1)
                    Dim bi As New BigInteger(mag.Concat(New Byte() {0}).ToArray())
                    Dim d = CType(bi, Decimal)
                    For i = 1 To scl
                        d /= 10D
                    Next
                    v = If(sign = 0, -d, d)
                End If
            Case &H24 ' GUID
                r.U8()
                Dim l = r.U8()
                If l = 16 Then v = New Guid(r.Bytes(16))
                p.SqlType = SqlTypeSpec.Parse("uniqueidentifier")
            Case &H28 ' DATEN
                Dim l = r.U8()
                If l = 3 Then
                    Dim b = r.Bytes(3)
                    v = DateTime.MinValue.AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16))
                End If
                p.SqlType = SqlTypeSpec.Parse("date")
            Case &H29, &H2A, &H2B ' TIMEN, DATETIME2N, DATETIMEOFFSETN
                Dim scl = r.U8()
                Dim l = r.U8()
                p.SqlType = SqlTypeSpec.Parse(If(t = &H29, "time", "datetime2"))
                If l > 0 Then
                    Dim tl = If(scl <= 2, 3, If(scl <= 4, 4, 5))
                    Dim tb = r.Bytes(tl)
                    Dim units As Long = 0
                    For i = tl - 1 To 0 Step -1
                        units = (units << 8) Or tb(i)
                    Next
                    Dim ts = TimeSpan.FromTicks(units * CLng(Math.Pow(10, 7 - scl)))
                    If t = &H29 Then
                        v = ts
                    Else
                        Dim b = r.Bytes(3)
                        Dim dt = DateTime.MinValue.AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16)).Add(ts)
                        If t = &H2B Then
                            Dim off = r.I16()
                            dt = dt.AddMinutes(off)
                        End If
                        v = dt
                    End If
                End If
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, BIGVARCHAR, BIGCHAR
                Dim ml = r.U16()
                r.Bytes(5)
                Dim uni = (t = &HE7 OrElse t = &HEF)
                Dim b As Byte()
                If ml = &HFFFF Then
                    b = r.Plp()
                Else
                    Dim l = r.U16()
                    b = If(l = &HFFFF, Nothing, r.Bytes(l))
                End If
                If b IsNot Nothing Then v = If(uni, Encoding.Unicode.GetString(b), Encoding.Latin1.GetString(b))
                Dim name = If(t = &HE7, "nvarchar", If(t = &HEF, "nchar", If(t = &HA7, "varchar", "char")))
                p.SqlType = SqlTypeSpec.Parse(name & "(" & If(ml = &HFFFF, "max", CStr(If(uni, ml \ 2, ml))) & ")")
            Case &HA5, &HAD ' BIGVARBIN, BIGBINARY
                Dim ml = r.U16()
                If ml = &HFFFF Then
                    v = r.Plp()
                Else
                    Dim l = r.U16()
                    If l <> &HFFFF Then v = r.Bytes(l)
                End If
                p.SqlType = SqlTypeSpec.Parse("varbinary(" & If(ml = &HFFFF, "max", CStr(ml)) & ")")
            Case &H23, &H63, &H22 ' TEXT, NTEXT, IMAGE
                r.I32()
                If t <> &H22 Then r.Bytes(5)
                Dim l = r.I32()
                If l <> -1 Then
                    Dim b = r.Bytes(l)
                    If t = &H63 Then
                        v = Encoding.Unicode.GetString(b)
                    ElseIf t = &H23 Then
                        v = Encoding.Latin1.GetString(b)
                    Else
                        v = b
                    End If
                End If
                p.SqlType = SqlTypeSpec.Parse(If(t = &H63, "nvarchar(max)", If(t = &H23, "varchar(max)", "varbinary(max)")))
            Case &HF1 ' XML
                Dim schemaPresent = r.U8()
                If schemaPresent <> 0 Then
                    r.BVarChar() : r.BVarChar() : r.UcsChars(r.U16())
                End If
                Dim b = r.Plp()
                If b IsNot Nothing Then v = Encoding.Unicode.GetString(b)
                p.SqlType = SqlTypeSpec.Parse("nvarchar(max)")
            Case Else
                Throw New SqlError(8009, 16, "The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Parameter """ & p.Name & """: data type 0x" & t.ToString("X2") & " is unknown.")
        End Select
        p.Value = v
    End Sub

    Private Function ReadMoney(r As TdsReader, l As Integer) As Decimal
        If l = 4 Then Return r.I32() / 10000D
        Dim hi = CLng(r.I32())
        Dim lo = CLng(r.U32())
        Return ((hi << 32) Or lo) / 10000D
    End Function

    Private Function ReadDateTime(r As TdsReader, l As Integer) As DateTime
        If l = 4 Then
            Dim days = r.U16()
            Dim mins = r.U16()
            Return New DateTime(1900, 1, 1).AddDays(days).AddMinutes(mins)
        End If
        Dim d = r.I32()
        Dim ticks = r.U32()
        Return New DateTime(1900, 1, 1).AddDays(d).AddTicks(CLng(Math.Round(ticks * 100000.0 / 3.0)))
    End Function
End Module
