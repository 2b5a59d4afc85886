' Stands in for Microsoft SQL Server: the TDS 7.4 wire format (packets, tokens, types) as Mono's SqlClient speaks it.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>A column of a result set: its SQL Server type and what SqlClient's browse mode needs.</summary>
Public Class TdsColumn
    Public Name As String = ""
    Public SqlType As String = "nvarchar"   ' int, bigint, bit, float, decimal, money, datetime, nvarchar, varbinary, uniqueidentifier
    Public MaxChars As Integer = 4000        ' nvarchar length in characters; -1 = max
    Public Precision As Byte = 38
    Public Scale As Byte = 0
    Public Nullable As Boolean = True
    Public IsIdentity As Boolean
    Public IsKey As Boolean
    Public IsHidden As Boolean
    Public TableName As String = ""
    Public BaseColumn As String = ""
End Class

''' <summary>Reads and writes TDS messages on one client socket.</summary>
Public Class TdsStream
    Private ReadOnly mStream As NetworkStream
    Public PacketSize As Integer = 4096
    Public LastStatus As Byte

    Public Sub New(ByVal s As NetworkStream)
        mStream = s
    End Sub

    Private Function ReadExact(ByVal n As Integer) As Byte()
        Dim buf(n - 1) As Byte, got As Integer = 0
        While got < n
            Dim r = mStream.Read(buf, got, n - got)
            If r <= 0 Then Return Nothing
            got += r
        End While
        Return buf
    End Function

    ''' <summary>Reads one whole message (all packets up to EOM); Nothing when the client went away.</summary>
    Public Function ReadMessage(ByRef msgType As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim first As Boolean = True
        Do
            Dim hdr = ReadExact(8)
            If hdr Is Nothing Then Return Nothing
            msgType = hdr(0)
            If first Then LastStatus = hdr(1) : first = False
            Dim len As Integer = hdr(2) * 256 + hdr(3)
            Dim body = ReadExact(len - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (hdr(1) And 1) = 1 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    ''' <summary>Sends a message split into packets of the agreed size.</summary>
    Public Sub WriteMessage(ByVal msgType As Byte, ByVal data As Byte())
        Dim chunk As Integer = PacketSize - 8, pos As Integer = 0, id As Byte = 1
        Do
            Dim n = Math.Min(chunk, data.Length - pos)
            Dim last = (pos + n >= data.Length)
            Dim pkt(n + 7) As Byte
            pkt(0) = msgType : pkt(1) = CByte(If(last, 1, 0))
            pkt(2) = CByte((n + 8) >> 8) : pkt(3) = CByte((n + 8) And 255)
            pkt(6) = id : id = CByte((id + 1) And 255)
            Buffer.BlockCopy(data, pos, pkt, 8, n)
            mStream.Write(pkt, 0, pkt.Length)
            pos += n
            If last Then Exit Do
        Loop
    End Sub
End Class

''' <summary>Builds the token stream of one reply.</summary>
Public Class TdsWriter
    Public ReadOnly Buf As New MemoryStream
    Private ReadOnly W As BinaryWriter
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}   ' SQL_Latin1_General_CP1_CI_AS

    Public Sub New()
        W = New BinaryWriter(Buf, Encoding.Unicode)
    End Sub

    Public Function ToArray() As Byte()
        W.Flush()
        Return Buf.ToArray()
    End Function

    Private Sub BVarChar(ByVal s As String)
        s = If(s, "")
        W.Write(CByte(s.Length)) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Sub USVarChar(ByVal s As String)
        s = If(s, "")
        W.Write(CUShort(s.Length)) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>Writes a token whose body starts with a USHORT length.</summary>
    Private Sub Sized(ByVal token As Byte, ByVal body As Action(Of TdsWriter))
        Dim t As New TdsWriter
        body(t)
        Dim b = t.ToArray()
        W.Write(token) : W.Write(CUShort(b.Length)) : W.Write(b)
    End Sub

    Public Sub EnvChange(ByVal kind As Byte, ByVal newValue As String, ByVal oldValue As String)
        Sized(&HE3, Sub(t)
                        t.W.Write(kind) : t.BVarChar(newValue) : t.BVarChar(oldValue)
                    End Sub)
    End Sub

    Public Sub EnvChangeBytes(ByVal kind As Byte, ByVal newValue As Byte(), ByVal oldValue As Byte())
        Sized(&HE3, Sub(t)
                        t.W.Write(kind)
                        t.W.Write(CByte(newValue.Length)) : t.W.Write(newValue)
                        t.W.Write(CByte(oldValue.Length)) : t.W.Write(oldValue)
                    End Sub)
    End Sub

    Public Sub LoginAck()
        Sized(&HAD, Sub(t)
                        t.W.Write(CByte(1))
                        t.W.Write(New Byte() {&H74, 0, 0, 4})
                        t.BVarChar("Microsoft SQL Server")
                        t.W.Write(New Byte() {15, 0, &H7, &HD0})
                    End Sub)
    End Sub

    Public Sub Message(ByVal isError As Boolean, ByVal number As Integer, ByVal cls As Byte, ByVal text As String)
        Sized(CByte(If(isError, &HAA, &HAB)), Sub(t)
                                                  t.W.Write(number) : t.W.Write(CByte(1)) : t.W.Write(cls)
                                                  t.USVarChar(text) : t.BVarChar("SQLSTANDIN") : t.BVarChar("") : t.W.Write(1)
                                              End Sub)
    End Sub

    ''' <summary>DONE / DONEPROC / DONEINPROC; curCmd tells SqlClient whether the count is of rows changed (not 0xC1, SELECT).</summary>
    Public Sub Done(ByVal token As Byte, ByVal status As UShort, ByVal count As Long, Optional ByVal curCmd As UShort = &HC1)
        W.Write(token) : W.Write(status) : W.Write(curCmd) : W.Write(count)
    End Sub

    Public Sub ReturnStatus(ByVal value As Integer)
        W.Write(CByte(&H79)) : W.Write(value)
    End Sub

    ''' <summary>RETURNVALUE of an int output parameter (the sp_prepexec handle).</summary>
    Public Sub ReturnInt(ByVal ordinal As Integer, ByVal name As String, ByVal value As Integer)
        W.Write(CByte(&HAC)) : W.Write(CUShort(ordinal)) : BVarChar(name) : W.Write(CByte(1))
        W.Write(0) : W.Write(CUShort(1))
        W.Write(CByte(&H26)) : W.Write(CByte(4)) : W.Write(CByte(4)) : W.Write(value)
    End Sub

    ''' <summary>NOT NULL columns go out with the fixed-length types, as SQL Server sends them (SqlClient reads no length byte then).</summary>
    Private Shared ReadOnly FixedTypes As New Dictionary(Of String, Byte) From {{"int", &H38}, {"bigint", &H7F}, {"bit", &H32}, {"float", &H3E}, {"money", &H3C}, {"datetime", &H3D}}

    Public Sub ColMetadata(ByVal cols As List(Of TdsColumn))
        W.Write(CByte(&H81)) : W.Write(CUShort(cols.Count))
        For Each c In cols
            W.Write(0)
            Dim flags As Integer = If(c.Nullable, 1, 0) Or If(c.TableName <> "", 8, 0)
            If c.IsIdentity Then flags = flags Or &H10
            If c.IsHidden Then flags = flags Or &H2000
            If c.IsKey Then flags = flags Or &H4000
            W.Write(CUShort(flags))
            Dim fixedType As Byte = 0
            If Not c.Nullable AndAlso FixedTypes.TryGetValue(c.SqlType, fixedType) Then W.Write(fixedType) : BVarChar(c.Name) : Continue For
            Select Case c.SqlType
                Case "int" : W.Write(CByte(&H26)) : W.Write(CByte(4))
                Case "bigint" : W.Write(CByte(&H26)) : W.Write(CByte(8))
                Case "bit" : W.Write(CByte(&H68)) : W.Write(CByte(1))
                Case "float" : W.Write(CByte(&H6D)) : W.Write(CByte(8))
                Case "money" : W.Write(CByte(&H6E)) : W.Write(CByte(8))
                Case "datetime" : W.Write(CByte(&H6F)) : W.Write(CByte(8))
                Case "uniqueidentifier" : W.Write(CByte(&H24)) : W.Write(CByte(16))
                Case "decimal" : W.Write(CByte(&H6A)) : W.Write(CByte(17)) : W.Write(c.Precision) : W.Write(c.Scale)
                Case "varbinary" : W.Write(CByte(&HA5)) : W.Write(CUShort(&HFFFF))
                Case Else
                    W.Write(CByte(&HE7)) : W.Write(CUShort(If(c.MaxChars < 0 OrElse c.MaxChars > 4000, &HFFFF, Math.Max(1, c.MaxChars) * 2)))
                    W.Write(Collation)
            End Select
            BVarChar(c.Name)
        Next
    End Sub

    ''' <summary>TABNAME and COLINFO: the base tables and key columns that browse mode (SqlCommandBuilder, KeyInfo) reads.</summary>
    Public Sub BrowseInfo(ByVal cols As List(Of TdsColumn))
        Dim tables = cols.Where(Function(c) c.TableName <> "").Select(Function(c) c.TableName).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
        Sized(&HA4, Sub(t)
                        For Each tn In tables
                            t.W.Write(CByte(1)) : t.USVarChar(tn)
                        Next
                    End Sub)
        Sized(&HA5, Sub(t)
                        For i = 0 To cols.Count - 1
                            Dim c = cols(i)
                            Dim tnum = tables.FindIndex(Function(x) String.Equals(x, c.TableName, StringComparison.OrdinalIgnoreCase)) + 1
                            Dim st As Integer = If(tnum = 0, 4, 0) Or If(c.IsKey, 8, 0) Or If(c.IsHidden, &H10, 0)
                            Dim diff = tnum > 0 AndAlso Not String.Equals(c.BaseColumn, c.Name, StringComparison.Ordinal)
                            If diff Then st = st Or &H20
                            t.W.Write(CByte(i + 1)) : t.W.Write(CByte(tnum)) : t.W.Write(CByte(st))
                            If diff Then t.BVarChar(c.BaseColumn)
                        Next
                    End Sub)
    End Sub

    Public Sub Row(ByVal cols As List(Of TdsColumn), ByVal values As Object())
        W.Write(CByte(&HD1))
        For i = 0 To cols.Count - 1
            WriteValue(cols(i), values(i))
        Next
    End Sub

    Private Sub WriteValue(ByVal c As TdsColumn, ByVal v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        If Not c.Nullable AndAlso FixedTypes.ContainsKey(c.SqlType) Then
            Dim t As New TdsWriter
            t.WriteValue(New TdsColumn With {.SqlType = c.SqlType}, If(Not isNull, v, If(c.SqlType = "datetime", CObj(New Date(1900, 1, 1)), CObj(0))))
            Dim b = t.ToArray()
            W.Write(b, 1, b.Length - 1)   ' the value without its length byte
            Return
        End If
        Select Case c.SqlType
            Case "int" : If isNull Then W.Write(CByte(0)) Else W.Write(CByte(4)) : W.Write(CInt(v))
            Case "bigint" : If isNull Then W.Write(CByte(0)) Else W.Write(CByte(8)) : W.Write(CLng(v))
            Case "bit" : If isNull Then W.Write(CByte(0)) Else W.Write(CByte(1)) : W.Write(CByte(If(CBool(v), 1, 0)))
            Case "float" : If isNull Then W.Write(CByte(0)) Else W.Write(CByte(8)) : W.Write(CDbl(v))
            Case "money"
                If isNull Then
                    W.Write(CByte(0))
                Else
                    Dim m = CLng(Math.Round(CDec(v) * 10000D))
                    W.Write(CByte(8)) : W.Write(CInt(m >> 32)) : W.Write(CUInt(m And &HFFFFFFFFL))
                End If
            Case "datetime"
                If isNull Then
                    W.Write(CByte(0))
                Else
                    Dim d = CDate(v), d0 As New Date(1900, 1, 1)
                    W.Write(CByte(8)) : W.Write(CInt((d.Date - d0).TotalDays))
                    W.Write(CInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
                End If
            Case "uniqueidentifier" : If isNull Then W.Write(CByte(0)) Else W.Write(CByte(16)) : W.Write(CType(v, Guid).ToByteArray())
            Case "decimal"
                If isNull Then
                    W.Write(CByte(0))
                Else
                    Dim d = Math.Round(CDec(v), c.Scale)
                    Dim scaled = Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, c.Scale)))
                    Dim bits = Decimal.GetBits(scaled)
                    W.Write(CByte(17)) : W.Write(CByte(If(d < 0, 0, 1)))
                    W.Write(bits(0)) : W.Write(bits(1)) : W.Write(bits(2)) : W.Write(0)
                End If
            Case "varbinary" : WritePlp(If(isNull, Nothing, CType(v, Byte())))
            Case Else
                Dim b = If(isNull, Nothing, Encoding.Unicode.GetBytes(CStr(v)))
                If c.MaxChars < 0 OrElse c.MaxChars > 4000 Then
                    WritePlp(b)
                ElseIf b Is Nothing Then
                    W.Write(CUShort(&HFFFF))
                Else
                    W.Write(CUShort(b.Length)) : W.Write(b)
                End If
        End Select
    End Sub

    Private Sub WritePlp(ByVal b As Byte())
        If b Is Nothing Then W.Write(ULong.MaxValue) : Return
        W.Write(CULng(b.Length))
        If b.Length > 0 Then W.Write(b.Length) : W.Write(b)
        W.Write(0)
    End Sub
End Class

''' <summary>Reads the parts of a client message: strings, RPC parameters and their typed values.</summary>
Public Class TdsReader
    Private ReadOnly R As BinaryReader

    Public Sub New(ByVal data As Byte(), ByVal pos As Integer)
        R = New BinaryReader(New MemoryStream(data))
        R.BaseStream.Position = pos
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return R.BaseStream.Position >= R.BaseStream.Length
        End Get
    End Property

    Public Function U8() As Byte
        Return R.ReadByte()
    End Function

    Public Function U16() As Integer
        Return R.ReadUInt16()
    End Function

    ''' <summary>Skips ALL_HEADERS (transaction descriptor and the like) at the start of a request.</summary>
    Public Sub SkipAllHeaders()
        Dim total = R.ReadInt32()
        R.BaseStream.Position += total - 4
    End Sub

    Public Function Chars(ByVal n As Integer) As String
        Return Encoding.Unicode.GetString(R.ReadBytes(n * 2))
    End Function

    Public Function Rest() As String
        Return Encoding.Unicode.GetString(R.ReadBytes(CInt(R.BaseStream.Length - R.BaseStream.Position)))
    End Function

    ''' <summary>Reads one RPC parameter: name, status, TYPE_INFO and value (Nothing for NULL).</summary>
    Public Function Param(ByRef name As String) As Object
        name = Chars(R.ReadByte())
        R.ReadByte()
        Dim t = R.ReadByte()
        Dim prec As Byte = 0, scale As Byte = 0, maxLen As Integer = 0
        Select Case t
            Case &H30, &H32, &H34, &H38, &H3A, &H3B, &H3C, &H3D, &H3E, &H7A, &H7F, &H1F  ' fixed length
                Dim sizes As New Dictionary(Of Byte, Integer) From {{&H30, 1}, {&H32, 1}, {&H34, 2}, {&H38, 4}, {&H3A, 4}, {&H3B, 4}, {&H3C, 8}, {&H3D, 8}, {&H3E, 8}, {&H7A, 4}, {&H7F, 8}, {&H1F, 0}}
                Return Fixed(t, R.ReadBytes(sizes(t)))
            Case &H6A, &H6C
                R.ReadByte() : prec = R.ReadByte() : scale = R.ReadByte()
            Case &H28
            Case &H29, &H2A, &H2B
                scale = R.ReadByte()
            Case &H24, &H26, &H68, &H6D, &H6E, &H6F
                R.ReadByte()
            Case &HA5, &HA7, &HAD, &HAF, &HE7, &HEF
                maxLen = R.ReadUInt16()
                If t = &HA7 OrElse t = &HAF OrElse t = &HE7 OrElse t = &HEF Then R.ReadBytes(5)
                Dim data As Byte()
                If maxLen = &HFFFF Then
                    data = ReadPlp()
                Else
                    Dim n = R.ReadUInt16()
                    data = If(n = &HFFFF, Nothing, R.ReadBytes(n))
                End If
                If data Is Nothing Then Return Nothing
                If t = &HE7 OrElse t = &HEF Then Return Encoding.Unicode.GetString(data)
                If t = &HA7 OrElse t = &HAF Then Return Encoding.GetEncoding(1252).GetString(data)
                Return data
            Case &H22, &H23, &H63
                R.ReadInt32()
                If t <> &H22 Then R.ReadBytes(5)
                Dim n = R.ReadInt32()
                If n = -1 Then Return Nothing
                Dim data = R.ReadBytes(n)
                If t = &H63 Then Return Encoding.Unicode.GetString(data)
                If t = &H23 Then Return Encoding.GetEncoding(1252).GetString(data)
                Return data
            Case Else
                Throw New NotSupportedException("parameter type 0x" & Hex(t))
        End Select
        Dim len = R.ReadByte()
        If len = 0 Then Return Nothing
        Dim v = R.ReadBytes(len)
        Select Case t
            Case &H26 : Return If(len = 1, CLng(v(0)), If(len = 2, CLng(BitConverter.ToInt16(v, 0)), If(len = 4, CLng(BitConverter.ToInt32(v, 0)), BitConverter.ToInt64(v, 0))))
            Case &H68 : Return CLng(If(v(0) <> 0, 1, 0))
            Case &H6D : Return If(len = 4, CDbl(BitConverter.ToSingle(v, 0)), BitConverter.ToDouble(v, 0))
            Case &H6E : Return Fixed(CByte(If(len = 4, &H7A, &H3C)), v)
            Case &H6F : Return Fixed(CByte(If(len = 4, &H3A, &H3D)), v)
            Case &H24 : Return New Guid(v).ToString()
            Case &H6A, &H6C
                Dim lo = BitConverter.ToInt32(v, 1), mid = If(len > 5, BitConverter.ToInt32(v, 5), 0), hi = If(len > 9, BitConverter.ToInt32(v, 9), 0)
                Return CDbl(New Decimal(lo, mid, hi, v(0) = 0, scale))
            Case &H28 : Return New Date(1, 1, 1).AddDays(v(0) + v(1) * 256 + v(2) * 65536)
            Case &H29 : Return TimeOfDay(v, 0, len, scale)
            Case &H2A, &H2B
                Dim tl = len - 3 - If(t = &H2B, 2, 0)
                Dim d = New Date(1, 1, 1).AddDays(v(tl) + v(tl + 1) * 256 + v(tl + 2) * 65536)
                Return d + TimeOfDay(v, 0, tl, scale)
        End Select
        Return Nothing
    End Function

    Private Shared Function TimeOfDay(ByVal v As Byte(), ByVal pos As Integer, ByVal n As Integer, ByVal scale As Byte) As TimeSpan
        Dim x As Long = 0
        For i = n - 1 To 0 Step -1
            x = x * 256 + v(pos + i)
        Next
        Return TimeSpan.FromTicks(CLng(x * Math.Pow(10, 7 - scale)))
    End Function

    Private Shared Function Fixed(ByVal t As Byte, ByVal v As Byte()) As Object
        Select Case t
            Case &H30 : Return CLng(v(0))
            Case &H32 : Return CLng(If(v(0) <> 0, 1, 0))
            Case &H34 : Return CLng(BitConverter.ToInt16(v, 0))
            Case &H38 : Return CLng(BitConverter.ToInt32(v, 0))
            Case &H7F : Return BitConverter.ToInt64(v, 0)
            Case &H3B : Return CDbl(BitConverter.ToSingle(v, 0))
            Case &H3E : Return BitConverter.ToDouble(v, 0)
            Case &H3C : Return ((CLng(BitConverter.ToInt32(v, 0)) << 32) Or BitConverter.ToUInt32(v, 4)) / 10000.0
            Case &H7A : Return BitConverter.ToInt32(v, 0) / 10000.0
            Case &H3D : Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(v, 0)).AddMilliseconds(Math.Round(BitConverter.ToInt32(v, 4) / 0.3))
            Case &H3A : Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(v, 0)).AddMinutes(BitConverter.ToUInt16(v, 2))
        End Select
        Return Nothing
    End Function

    Private Function ReadPlp() As Byte()
        Dim total = R.ReadUInt64()
        If total = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = R.ReadInt32()
            If n = 0 Then Exit Do
            ms.Write(R.ReadBytes(n), 0, n)
        Loop
        Return ms.ToArray()
    End Function
End Class
