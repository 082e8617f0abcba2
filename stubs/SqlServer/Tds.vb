' SQL Server stand-in for JumpStart's development and tests, handing the work on to PostgreSQL.
' This file: the TDS 7.4 wire format ([MS-TDS]) - packets, the tokens written back to the client,
' and reading the typed values of RPC parameters.
Imports System.IO
Imports System.Numerics
Imports System.Text

Public Class TdsMessage
    Public Type As Byte, Status As Byte, Data As Byte()
End Class

''' <summary>Reads and writes whole TDS messages, split into packets of the negotiated size.</summary>
Public Class TdsPipe
    Private ReadOnly s As Stream
    Public PacketSize As Integer = 4096
    Private packetId As Byte

    Sub New(st As Stream)
        s = st
    End Sub

    Private Function Fill(buf As Byte(), n As Integer) As Boolean
        Dim got = 0
        While got < n
            Dim k = s.Read(buf, got, n - got)
            If k <= 0 Then Return False
            got += k
        End While
        Return True
    End Function

    ''' <summary>The next message from the client, or Nothing when it has gone.</summary>
    Public Function Read() As TdsMessage
        Dim msg As TdsMessage = Nothing, body As New MemoryStream, hdr(7) As Byte
        Do
            If Not Fill(hdr, 8) Then Return Nothing
            Dim buf(hdr(2) * 256 + hdr(3) - 9) As Byte
            If Not Fill(buf, buf.Length) Then Return Nothing
            If msg Is Nothing Then msg = New TdsMessage With {.Type = hdr(0), .Status = hdr(1)}
            body.Write(buf, 0, buf.Length)
            If (hdr(1) And 1) <> 0 Then Exit Do
        Loop
        msg.Data = body.ToArray()
        Return msg
    End Function

    Public Sub Send(data As Byte(), Optional type As Byte = 4)
        SyncLock Me
            Dim pos = 0
            Do
                Dim n = Math.Min(PacketSize - 8, data.Length - pos), last = pos + n >= data.Length
                Dim pkt(n + 7) As Byte
                pkt(0) = type : pkt(1) = If(last, 1, 0) : pkt(2) = CByte((n + 8) >> 8) : pkt(3) = CByte((n + 8) And 255)
                pkt(5) = 51 : pkt(6) = packetId : packetId = CByte((packetId + 1) And 255)
                Buffer.BlockCopy(data, pos, pkt, 8, n)
                s.Write(pkt, 0, pkt.Length)
                pos += n
                If last Then Exit Do
            Loop
            s.Flush()
        End SyncLock
    End Sub
End Class

''' <summary>A result column: its name and how its values go on the wire.</summary>
Public Class TdsColumn
    Public Name As String
    Public Kind As Char          ' i int, b bit, f float, d decimal, t datetime, s nvarchar, g guid, x varbinary
    Public Size As Integer       ' bytes of i and f; for s and x, -1 when the values go as PLP (max)
    Public Scale As Byte
End Class

''' <summary>Builds one response: a stream of tokens.</summary>
Public Class TdsWriter
    Public ReadOnly Buf As New MemoryStream
    Private ReadOnly w As New BinaryWriter(Buf, Encoding.Unicode)
    Private lastDone As Long = -1
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' SQL_Latin1_General_CP1_CI_AS
    Public Const DoneMore = 1, DoneError = 2, DoneCount = &H10, DoneAttn = &H20

    Public Sub B(v As Integer)
        w.Write(CByte(v))
    End Sub
    Public Sub U16(v As Integer)
        w.Write(CUShort(v))
    End Sub
    Public Sub I32(v As Integer)
        w.Write(v)
    End Sub
    Public Sub Raw(b As Byte())
        w.Write(b)
    End Sub
    Public Sub BVarchar(s As String)
        B(s.Length) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVarchar(s As String)
        U16(s.Length) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>A token whose body is preceded by its USHORT length.</summary>
    Private Sub Sized(token As Integer, body As Action)
        B(token)
        Dim at = Buf.Position
        U16(0)
        body()
        Dim e = Buf.Position
        Buf.Position = at : U16(CInt(e - at - 2)) : Buf.Position = e
    End Sub

    Public Sub EnvChange(type As Integer, newV As String, oldV As String)
        Sized(&HE3, Sub()
                        B(type) : BVarchar(newV) : BVarchar(oldV)
                    End Sub)
    End Sub
    Public Sub EnvBytes(type As Integer, newV As Byte(), Optional oldV As Byte() = Nothing)
        oldV = If(oldV, {})
        Sized(&HE3, Sub()
                        B(type) : B(newV.Length) : Raw(newV) : B(oldV.Length) : Raw(oldV)
                    End Sub)
    End Sub
    Public Sub LoginAck()
        Sized(&HAD, Sub()
                        ' The acknowledgement always carries the same fixed bytes, whatever the
                        ' client's login asked for, whereas SQL Server chooses the TDS version it
                        ' answers with from the client's request.
                        B(1) : Raw({&H74, 0, 0, 4}) : BVarchar("Microsoft SQL Server") : Raw({11, 0, 8, &H34})
                    End Sub)
    End Sub
    Public Sub ErrorToken(number As Integer, cls As Integer, msg As String, Optional proc As String = "", Optional token As Integer = &HAA)
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        Sized(token, Sub()
                         ' State and line number are always 1 and the server name is fixed in this
                         ' stub, while SQL Server reports the real state and the line of the
                         ' failing statement.
                         I32(number) : B(1) : B(cls) : UsVarchar(msg) : BVarchar("JUMPSTART-PG") : BVarchar(proc) : I32(1)
                     End Sub)
    End Sub
    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        lastDone = Buf.Position
        B(token) : U16(status) : U16(curCmd) : w.Write(count)
    End Sub
    Public Sub ReturnStatus(v As Integer)
        B(&H79) : I32(v)
    End Sub

    ''' <summary>The finished response, its last DONE saying no more follows.</summary>
    Public Function Finish() As Byte()
        If lastDone < 0 Then Done(&HFD, 0, 0, 0)
        Dim a = Buf.ToArray()
        a(CInt(lastDone) + 1) = CByte(a(CInt(lastDone) + 1) And Not DoneMore)
        Return a
    End Function

    Public Sub ColMetadata(cols As List(Of TdsColumn))
        B(&H81) : U16(cols.Count)
        For Each c In cols
            ' Every column is flagged nullable here, unlike SQL Server, which sets the flag from
            ' each column's definition.
            I32(0) : U16(1)    ' user type; flags: nullable
            Select Case c.Kind
                Case "i"c : B(&H26) : B(c.Size)
                Case "b"c : B(&H68) : B(1)
                Case "f"c : B(&H6D) : B(c.Size)
                ' Decimal columns always declare precision 38 here, whereas SQL Server sends each
                ' column's own precision.
                Case "d"c : B(&H6A) : B(17) : B(38) : B(c.Scale)
                Case "t"c : B(&H6F) : B(8)
                Case "g"c : B(&H24) : B(16)
                Case "x"c : B(&HA5) : U16(If(c.Size < 0, &HFFFF, 8000))
                Case Else : B(&HE7) : U16(If(c.Size < 0, &HFFFF, 8000)) : Raw(Collation)
            End Select
            BVarchar(c.Name)
        Next
    End Sub

    ''' <summary>v times 10^scale, as the integer that DECIMALN carries.</summary>
    Public Shared Function Mantissa(v As Decimal, scale As Integer) As BigInteger
        Dim bits = Decimal.GetBits(v), e = (bits(3) >> 16) And 255
        Dim m = (New BigInteger(bits(2) And &HFFFFFFFFL) << 64) + (New BigInteger(bits(1) And &HFFFFFFFFL) << 32) + New BigInteger(bits(0) And &HFFFFFFFFL)
        If bits(3) < 0 Then m = -m
        Return If(scale >= e, m * BigInteger.Pow(10, scale - e), BigInteger.Divide(m, BigInteger.Pow(10, e - scale)))
    End Function

    Public Sub Row(cols As List(Of TdsColumn), vals As Object())
        B(&HD1)
        For i = 0 To cols.Count - 1
            Dim c = cols(i), v = vals(i)
            Select Case c.Kind
                Case "i"c, "f"c, "b"c, "d"c, "t"c, "g"c
                    If v Is Nothing Then B(0) : Continue For
            End Select
            Select Case c.Kind
                Case "i"c
                    B(c.Size)
                    Select Case c.Size
                        Case 1 : B(CByte(v))
                        Case 2 : w.Write(CShort(v))
                        Case 4 : w.Write(CInt(v))
                        Case Else : w.Write(CLng(v))
                    End Select
                Case "b"c : B(1) : B(If(CBool(v), 1, 0))
                Case "f"c : B(c.Size) : If c.Size = 4 Then w.Write(CSng(v)) Else w.Write(CDbl(v))
                Case "d"c
                    Dim m = Mantissa(CDec(v), c.Scale)
                    B(17) : B(If(m.Sign < 0, 0, 1))
                    Dim mag = BigInteger.Abs(m).ToByteArray(), bytes(15) As Byte
                    Array.Copy(mag, bytes, Math.Min(16, mag.Length))
                    Raw(bytes)
                Case "t"c
                    Dim d = CDate(v)
                    ' Dates before 1753 are quietly clamped to 1 January 1753 here, whereas SQL
                    ' Server's datetime cannot hold them and raises an out-of-range error.
                    If d < #1/1/1753# Then d = #1/1/1753#
                    Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond)), days = (d.Date - #1/1/1900#).Days
                    If ticks >= 25920000 Then ticks = 0 : days += 1
                    B(8) : I32(days) : w.Write(CUInt(ticks))
                Case "g"c : B(16) : Raw(CType(v, Guid).ToByteArray())
                Case Else
                    Dim data = If(v Is Nothing, Nothing, If(c.Kind = "x"c, CType(v, Byte()), Encoding.Unicode.GetBytes(CStr(v))))
                    If c.Size >= 0 Then
                        If data Is Nothing Then U16(&HFFFF) Else U16(data.Length) : Raw(data)
                    ElseIf data Is Nothing Then
                        w.Write(ULong.MaxValue)
                    Else
                        w.Write(CULng(data.Length))
                        If data.Length > 0 Then I32(data.Length) : Raw(data)
                        I32(0)
                    End If
            End Select
        Next
    End Sub
End Class

''' <summary>Reads a request's bytes: RPC names and typed parameter values.</summary>
Public Class TdsReader
    Public ReadOnly D As Byte()
    Public Pos As Integer
    Sub New(data As Byte(), Optional start As Integer = 0)
        D = data : Pos = start
    End Sub
    Public Function U8() As Integer
        Pos += 1 : Return D(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(D, Pos - 2)
    End Function
    Public Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(D, Pos - 4)
    End Function
    Public Function Bytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(D, Pos, b, 0, n) : Pos += n
        Return b
    End Function
    Public Function Str(nChars As Integer) As String
        Pos += nChars * 2 : Return Encoding.Unicode.GetString(D, Pos - nChars * 2, nChars * 2)
    End Function
    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= D.Length
        End Get
    End Property

    ''' <summary>Skips ALL_HEADERS at the start of a SQL batch or RPC request.</summary>
    Public Sub SkipHeaders()
        ' Only the total length is used and the headers themselves, such as the transaction
        ' descriptor, are ignored, while SQL Server acts on them.
        If D.Length >= 4 AndAlso BitConverter.ToInt32(D, 0) <= D.Length AndAlso BitConverter.ToInt32(D, 0) >= 4 Then Pos = BitConverter.ToInt32(D, 0)
    End Sub

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(D, Pos) : Pos += 8
        If total = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            ms.Write(D, Pos, n) : Pos += n
        Loop
        Return ms.ToArray()
    End Function

    Private Function Fixed(n As Integer, kind As Integer) As Object
        Select Case kind
            Case &H26 : Return If(n = 1, CObj(CByte(U8())), If(n = 2, CObj(BitConverter.ToInt16(Bytes(2), 0)), If(n = 4, CObj(I32()), BitConverter.ToInt64(Bytes(8), 0))))
            Case &H68 : Return U8() <> 0
            Case &H6D : Return If(n = 4, CObj(BitConverter.ToSingle(Bytes(4), 0)), BitConverter.ToDouble(Bytes(8), 0))
            Case &H6E
                If n = 4 Then Return I32() / 10000D
                Dim hi = CLng(I32()), lo = I32() And &HFFFFFFFFL
                Return ((hi << 32) Or lo) / 10000D
            Case Else ' &H6F datetime
                If n = 4 Then Dim days = U16() : Return #1/1/1900#.AddDays(days).AddMinutes(U16())
                Dim dd = I32(), t = I32() And &HFFFFFFFFL
                Return #1/1/1900#.AddDays(dd).AddTicks(CLng(Math.Round(t * TimeSpan.TicksPerSecond / 300.0)))
        End Select
    End Function

    ''' <summary>Reads TYPE_INFO and then the value of one RPC parameter (Nothing for NULL).</summary>
    Public Function TypedValue() As Object
        Dim t = U8()
        Select Case t
            Case &H30 : Return Fixed(1, &H26)
            Case &H34 : Return Fixed(2, &H26)
            Case &H38 : Return Fixed(4, &H26)
            Case &H7F : Return Fixed(8, &H26)
            Case &H32 : Return Fixed(1, &H68)
            Case &H3B : Return Fixed(4, &H6D)
            Case &H3E : Return Fixed(8, &H6D)
            Case &H3C : Return Fixed(8, &H6E)
            Case &H7A : Return Fixed(4, &H6E)
            Case &H3D : Return Fixed(8, &H6F)
            Case &H3A : Return Fixed(4, &H6F)
            Case &H26, &H68, &H6D, &H6E, &H6F
                U8()
                Dim n = U8()
                Return If(n = 0, Nothing, Fixed(n, t))
            Case &H6A, &H6C
                U8() : U8()
                Dim scale = U8(), n = U8()
                If n = 0 Then Return Nothing
                Dim sign = U8(), m = New BigInteger(Bytes(n - 1).Concat({CByte(0)}).ToArray())
                Dim v = CType(m, Decimal) / CType(BigInteger.Pow(10, scale), Decimal)
                Return If(sign = 0, -v, v)
            Case &H24
                U8()
                Dim n = U8()
                Return If(n = 0, Nothing, CObj(New Guid(Bytes(16))))
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                Dim max = U16()
                If t <> &HA5 AndAlso t <> &HAD Then Pos += 5
                Dim data As Byte()
                If max = &HFFFF Then
                    data = Plp()
                Else
                    Dim n = U16()
                    data = If(n = &HFFFF, Nothing, Bytes(n))
                End If
                If data Is Nothing Then Return Nothing
                If t = &HA5 OrElse t = &HAD Then Return data
                ' Single-byte strings are always decoded as Latin-1, ignoring the collation bytes
                ' skipped above, whereas SQL Server uses the code page of the parameter's
                ' collation.
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode.GetString(data), Encoding.Latin1.GetString(data))
            Case &H63, &H23
                I32() : Pos += 5
                Dim n = I32()
                If n = -1 Then Return Nothing
                Dim data = Bytes(n)
                Return If(t = &H63, Encoding.Unicode.GetString(data), Encoding.Latin1.GetString(data))
            Case &H28, &H2A
                Dim scale = If(t = &H2A, U8(), 0), n = U8()
                If n = 0 Then Return Nothing
                Dim tb = Bytes(n - 3), tt As Long = 0
                For k = tb.Length - 1 To 0 Step -1 : tt = tt * 256 + tb(k) : Next
                Dim dd = Bytes(3), days = dd(0) + dd(1) * 256 + dd(2) * 65536
                Return New DateTime(1, 1, 1).AddDays(days).AddTicks(tt * CLng(Math.Pow(10, 7 - scale)))
        End Select
        ' Types with no case above, such as time or datetimeoffset parameters, throw in this stub,
        ' while SQL Server accepts them.
        Throw New NotSupportedException("Parameter type 0x" & t.ToString("X2") & " is not supported by the stand-in.")
    End Function
End Class
