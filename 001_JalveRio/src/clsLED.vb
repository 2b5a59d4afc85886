' Drives a serial LED sign: it configures and opens the display port held on frmPOS25x, turns text
' into byte packets and writes them, and keeps lookup tables of the sign's effect codes.
' convertForLEDDisplay and sendRAM both build each packet as a string of space-separated two-digit
' hex tokens. That string is framed by the same leading and trailing byte groups, with a two-byte
' big-endian length that counts only the tokens between that field and the trailer, and text
' travels as GBK bytes. sendText and sendRawHex each open the port through openPort, write one
' buffer and close it again, while sendRAM only adds packet strings to a caller's list, guarded by
' the shared pos_cls.ledHoldComm flag. The constructor fills five desc/hex tables and mirrors each
' as a dictionary keyed by hex code.
Imports System.IO.Ports
Imports System.Text

Public Class clsLED

    ''' <summary>
    ''' Each table pairs a display label ("desc") with the hex token string that goes into packets
    ''' ("hex"); the rows are added by the constructor.
    ''' </summary>
    Public ledAction As New DataTable
    Public ledFontSize As New DataTable
    Public ledSpeed As New DataTable
    Public ledColour As New DataTable
    Public ledStay As New DataTable
    ''' <summary>
    ''' Reverse lookups from hex code to label; the constructor replaces these instances with
    ''' dictionaries built from the tables.
    ''' </summary>
    Public dicLEDAction As New Dictionary(Of String, String)
    Public dicLEDFontSize As New Dictionary(Of String, String)
    Public dicLEDSpeed As New Dictionary(Of String, String)
    Public dicLEDColour As New Dictionary(Of String, String)
    Public dicLEDStay As New Dictionary(Of String, String)

    ''' <summary>
    ''' Settings and comPort are applied only when the port is closed; an already-open port is
    ''' reused as it is. ledComm mirrors the return value, False only when Open throws.
    ''' </summary>
    Public Function openPort(ByVal comPort As String, ByRef ledComm As Boolean) As Boolean
        If frmPOS25x.serialPortDisplay.IsOpen = False Then
            With frmPOS25x.serialPortDisplay
                .ParityReplace = CByte(59)
                .PortName = comPort
                .BaudRate = 57600
                .Parity = Parity.None
                .DataBits = 8
                .StopBits = StopBits.One
                .Handshake = Handshake.None
                .RtsEnable = False
                .ReceivedBytesThreshold = 1
                ' Only reads use this timeout; this class only writes to the port.
                .ReadTimeout = 10000
            End With

            Try
                frmPOS25x.serialPortDisplay.Open()
            Catch ex As Exception
                ledComm = False
                Return False
            End Try

        End If

        ledComm = True
        Return True
    End Function

    ''' <summary>
    ''' Sends content as one program packet with fixed settings: id 5, colour 02, size bytes 02 00
    ''' 01 10, stay 08, action 01 00, speed 00.
    ''' </summary>
    Public Function sendText(ByVal comPort As String, ByVal content As String, ByRef ledComm As Boolean) As Boolean
        '7E 01 FE FE 
        '56 52 41 4D 00 00 01 08 00 88 01 00 FF FF 7E 00 7E 01 FE FE 56 52 41 4D 08 02 02 00 01 07 01 00 FF FF 7E 00
        '7E 01 FE FE 49 4E 53 54 00 00 03 08 00 88 00 00 00 00 00 00 00 00 0A 00 04 06 00 00 00 00 01 00 07 16 00 7A B6 7A B6 82 F7 78 EF FF FF 7E 00
        Dim outString() As Byte

        If openPort(comPort, ledComm) = True Then
            ' With content "HELLO" the text field becomes "Program005HELLO" (15 bytes), so the
            ' length field is 37 fixed bytes plus 15 = 52, written as 00 34.
            outString = convertForLEDDisplay("5", "02", "02 00 01 10", "08", "01 00", "00", content)

            frmPOS25x.serialPortDisplay.Write(outString, 0, outString.GetLength(0))

            ' Closing after each write means the next call goes through the full configuration in
            ' openPort again.
            If frmPOS25x.serialPortDisplay.IsOpen = True Then
                frmPOS25x.serialPortDisplay.Close()
            End If
            Return True
        Else
            ' The popup names the port in WELSALIXAdmin3x.varCommPort and starts its Timer_autooff
            ' with a 1300 ms interval.
            Dim frm As New frmTopMsgBox
            frm.Label1.Text = "Cannot open " & WELSALIXAdmin3x.varCommPort
            frm.Label1.Visible = True
            frm.Timer_autooff.Interval = 1300
            frm.Timer_autooff.Enabled = True
            frm.Show()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Sends a caller-built packet as it is, with no framing or length added: "7E 01 FE FE" becomes
    ''' the four bytes 0x7E, 0x01, 0xFE, 0xFE.
    ''' </summary>
    Public Function sendRawHex(ByVal comPort As String, ByVal content As String, ByRef ledComm As Boolean) As Boolean
        '7E 01 FE FE 
        '56 52 41 4D 00 00 01 08 00 88 01 00 FF FF 7E 00 7E 01 FE FE 56 52 41 4D 08 02 02 00 01 07 01 00 FF FF 7E 00
        '7E 01 FE FE 49 4E 53 54 00 00 03 08 00 88 00 00 00 00 00 00 00 00 0A 00 04 06 00 00 00 00 01 00 07 16 00 7A B6 7A B6 82 F7 78 EF FF FF 7E 00

        Dim sendBuffer() As Byte
        Dim outString As String
        Dim output() As String
        Dim i As Integer
        Dim convertByte As Byte
        Dim decValue As Int32
        Dim hexValue As String

        If openPort(comPort, ledComm) = True Then
            outString = content

            ' Tokens must be separated by single spaces; leading, trailing or doubled spaces yield
            ' empty tokens that reach the parse below.
            output = outString.Split(" ")

            ReDim sendBuffer(output.GetLength(0) - 1)
            i = 0

            For Each hexValue In output
                ' Non-hex text throws FormatException here, and a value above 255 such as "1FF"
                ' (511) throws OverflowException in ToByte; either exception reaches the caller.
                decValue = Convert.ToInt32(hexValue, 16)
                convertByte = Convert.ToByte(decValue)
                sendBuffer(i) = convertByte
                i += 1
            Next


            frmPOS25x.serialPortDisplay.Write(sendBuffer, 0, sendBuffer.GetLength(0))

            If frmPOS25x.serialPortDisplay.IsOpen = True Then
                frmPOS25x.serialPortDisplay.Close()
            End If
            Return True
        Else
            Dim frm As New frmTopMsgBox
            frm.Label1.Text = "Cannot open " & WELSALIXAdmin3x.varCommPort
            frm.Label1.Visible = True
            frm.Timer_autooff.Interval = 1300
            frm.Timer_autooff.Enabled = True
            frm.Show()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Splits content into groups of at most 8 GBK bytes and queues one packet string per group in
    ''' ledQueue, with slot numbers derived from ramSlot; nothing is written to the port here. It
    ''' always returns True.
    ''' </summary>
    Public Function sendRAM(ByVal content As String, ByVal ramSlot As String, ByRef ledQueue As List(Of String)) As Boolean

        ' Polls every 100 ms until no other call holds the LED channel, then claims it. The flag
        ' is cleared only at the end of this method.
        While pos_cls.ledHoldComm = True
            Threading.Thread.Sleep(100)
        End While
        pos_cls.ledHoldComm = True

        Dim begin As String = "7E 01 FE FE"
        Dim tail As String = ""
        Dim tailHead As String = ""
        Dim head As String = "56 52 41 4D"
        Dim slotInterval As String = "0"

        ' ASCII Encoding don't convert chinese 
        Dim ascii As Encoding = Encoding.GetEncoding("gbk")
        Dim unicode As Encoding = Encoding.Unicode

        ' offset if the string is of differnent codes uses different length of bytes
        Dim iter = System.Globalization.StringInfo.GetTextElementEnumerator(content)
        Dim rawByte() As Byte
        Dim unicodeByte() As Byte

        ' Byte limit per group: GBK gives ASCII characters one byte and Chinese characters two, so
        ' a group holds 8 letters or 4 Chinese characters.
        Dim elemLayer As Integer = 8
        Dim byteCount As Integer = 0
        Dim concatenatedString As String = ""
        Dim crrElem As Integer = 0

        ' Text elements keep surrogate pairs and combining sequences whole, so one element's bytes
        ' are never split across two groups.
        While iter.MoveNext()
            ' After two groups have been flushed, every remaining element is skipped.
            If crrElem <= 1 Then 'max 2 layers, single 8 pixel
                Dim elem As String = iter.Current
                unicodeByte = unicode.GetBytes(elem)
                ' Characters that GBK cannot represent become the encoding's replacement byte for
                ' "?".
                rawByte = Encoding.Convert(unicode, ascii, unicodeByte)

                ' Example: with 7 bytes held, a 2-byte character gives 9 > 8, so the held group is
                ' flushed and the character starts the next one.
                If byteCount + rawByte.Count <= elemLayer Then

                    byteCount += rawByte.Count

                    Dim strRawByte As String = BitConverter.ToString(rawByte)
                    strRawByte = strRawByte.Replace("-", " ")

                    If concatenatedString = "" Then
                        concatenatedString = strRawByte

                    Else
                        concatenatedString &= " " & strRawByte

                    End If

                Else 'full enough or the whole element cannot be concat

                    ' Only the low byte of the count is kept; "0006" becomes "06", which is enough
                    ' because byteCount never exceeds 8.
                    Dim strByteCount As String = byteCount.ToString("X").PadLeft(4, "0")
                    strByteCount = strByteCount.Substring(2, 2)

                    tail = "FF FF 7E 00"

                    ' The slot is "0" followed by the decimal value. ramSlot "1" gives "01" for
                    ' the first group and "03" for the second; non-numeric ramSlot counts as 0.
                    slotInterval &= (Val(ramSlot) + (crrElem * 2)).ToString

                    tailHead = head & " " & slotInterval & " " & strByteCount & " " & concatenatedString

                    ' Each token is one byte, so this is the byte count of head, slot, count and
                    ' data. For data "41 42" it is 8, written as 00 08.
                    Dim TailHeadLength As Integer = tailHead.Split(CType(" ", Char())).GetLength(0)

                    Dim strTailHeadLength = TailHeadLength.ToString("X").PadLeft(4, "0")
                    strTailHeadLength = strTailHeadLength.Substring(0, 2) & " " & strTailHeadLength.Substring(2, 2)

                    Dim seg As String = begin & " " & strTailHeadLength & " " & tailHead & " " & tail

                    ledQueue.Add(seg)

                    ' The element that did not fit starts the next group, and its bytes become the
                    ' new count.
                    byteCount = rawByte.Count
                    Dim str As String = BitConverter.ToString(rawByte)
                    str = str.Replace("-", " ")
                    concatenatedString = str
                    crrElem += 1
                    ' Reset because the slot is built by appending to "0".
                    slotInterval = "0"

                End If
            End If
        End While


        ' No flush happened, so all the text fit in one group (or content was empty). That group
        ' is queued for ramSlot, and crrElem becomes 1 so the block below also runs.
        If crrElem = 0 Then
            Dim strByteCount As String = byteCount.ToString("X").PadLeft(4, "0")
            strByteCount = strByteCount.Substring(2, 2)

            tail = "FF FF 7E 00"

            slotInterval &= (Val(ramSlot) + (crrElem * 2)).ToString

            tailHead = head & " " & slotInterval & " " & strByteCount & " " & concatenatedString

            Dim TailHeadLength As Integer = tailHead.Split(CType(" ", Char())).GetLength(0)

            Dim strTailHeadLength = TailHeadLength.ToString("X").PadLeft(4, "0")
            strTailHeadLength = strTailHeadLength.Substring(0, 2) & " " & strTailHeadLength.Substring(2, 2)

            Dim seg As String = begin & " " & strTailHeadLength & " " & tailHead & " " & tail

            ledQueue.Add(seg)

            crrElem += 1
            slotInterval = "0"

        End If

        ' This block always runs and queues the pending group at ramSlot+2, whatever crrElem is.
        ' Short text such as "AB" with ramSlot "1" is therefore queued twice, for slots 01 and 03,
        ' with the same bytes.
        If crrElem > 0 Then

            Dim strByteCount As String = byteCount.ToString("X").PadLeft(4, "0")
            strByteCount = strByteCount.Substring(2, 2)

            tail = "FF FF 7E 00"

            slotInterval &= (Val(ramSlot) + 2).ToString

            tailHead = head & " " & slotInterval & " " & strByteCount & " " & concatenatedString

            Dim TailHeadLength As Integer = tailHead.Split(CType(" ", Char())).GetLength(0)

            Dim strTailHeadLength = TailHeadLength.ToString("X").PadLeft(4, "0")
            strTailHeadLength = strTailHeadLength.Substring(0, 2) & " " & strTailHeadLength.Substring(2, 2)

            Dim seg As String = begin & " " & strTailHeadLength & " " & tailHead & " " & tail

            ledQueue.Add(seg)

        End If

        ' Releases the channel claimed at the start.
        pos_cls.ledHoldComm = False
        Return True

    End Function

    ''' <summary>
    ''' The hex values in each table must stay unique, because ToDictionary throws on a duplicate
    ''' key.
    ''' </summary>
    Public Sub New()
        ledAction.Columns.Add("desc")
        ledAction.Columns.Add("hex")
        ledAction.Rows.Add("AUTO", "00 00")
        ledAction.Rows.Add("HOLD", "01 00")
        ledAction.Rows.Add("ROTATE", "02 00")
        ledAction.Rows.Add("ROTATE RIGHT", "03 00")
        ledAction.Rows.Add("SHUTTER", "04 00")
        ledAction.Rows.Add("SNOW", "05 00")
        ledAction.Rows.Add("SPARKLE", "06 00")
        ledAction.Rows.Add("TRIANGLE", "07 00")
        ledAction.Rows.Add("WIDE", "08 00")
        ledAction.Rows.Add("ROLL LEFT", "09 00")
        ledAction.Rows.Add("ROLL RIGHT", "0A 00")
        ledAction.Rows.Add("ROLL UP", "0B 00")
        ledAction.Rows.Add("ROLL DOWN", "0C 00")
        ledAction.Rows.Add("WIDE LEFT", "0D 00")
        ledAction.Rows.Add("WIDE RIGHT", "0E 00")
        ledAction.Rows.Add("WIDE DOWN", "0F 00")
        ledAction.Rows.Add("WIDE UP", "10 00")
        ' Differs from HOLD only in the second byte; convertForLEDDisplay splits the action value
        ' into two separate bytes.
        ledAction.Rows.Add("HOLD FLASH", "01 04")

        dicLEDAction = ledAction.AsEnumerable.ToDictionary(Function(p) p.Field(Of String)("hex"), Function(p) p.Field(Of String)("desc"))

        ledFontSize.Columns.Add("desc")
        ledFontSize.Columns.Add("hex")

        ledFontSize.Rows.Add("7x5 Sans Serif", "02 10 01 00")
        ledFontSize.Rows.Add("7x6 Sans Serif", "02 10 01 01")
        ledFontSize.Rows.Add("7x7 Sans Serif", "02 10 01 02")
        ledFontSize.Rows.Add("12x8 EFonT", "02 10 01 08")
        ledFontSize.Rows.Add("16x8 Normal", "02 10 01 10")
        ledFontSize.Rows.Add("16x8 Thin", "02 10 01 11")
        ledFontSize.Rows.Add("16x8 Thick", "02 10 01 12")
        ledFontSize.Rows.Add("16x8 Digit", "02 10 01 18")
        ledFontSize.Rows.Add("16x8 Mincho", "02 10 01 21")
        ledFontSize.Rows.Add("14x12 PMincho", "02 10 01 20")

        dicLEDFontSize = ledFontSize.AsEnumerable.ToDictionary(Function(p) p.Field(Of String)("hex"), Function(p) p.Field(Of String)("desc"))

        ledSpeed.Columns.Add("desc")
        ledSpeed.Columns.Add("hex")

        ledSpeed.Rows.Add("SPEED 1(Fast)", "00")
        ledSpeed.Rows.Add("SPEED 2", "01")
        ledSpeed.Rows.Add("SPEED 3", "02")
        ledSpeed.Rows.Add("SPEED 4", "03")
        ledSpeed.Rows.Add("SPEED 5", "04")
        ledSpeed.Rows.Add("SPEED 6", "05")

        dicLEDSpeed = ledSpeed.AsEnumerable.ToDictionary(Function(p) p.Field(Of String)("hex"), Function(p) p.Field(Of String)("desc"))

        ledColour.Columns.Add("desc")
        ledColour.Columns.Add("hex")

        ledColour.Rows.Add("DEFAULT [FC0]", "00")
        ledColour.Rows.Add("RED [FC1]", "01")
        ledColour.Rows.Add("GREEN [FC2]", "02")
        ledColour.Rows.Add("YELLOW [FC3]", "03")
        ledColour.Rows.Add("BLUE [FC7]", "04")
        ledColour.Rows.Add("PINK [FC8]", "05")
        ledColour.Rows.Add("CYAN [FC9]", "06")
        ledColour.Rows.Add("WHITE [FC13]", "07")

        dicLEDColour = ledColour.AsEnumerable.ToDictionary(Function(p) p.Field(Of String)("hex"), Function(p) p.Field(Of String)("desc"))

        ledStay.Columns.Add("desc")
        ledStay.Columns.Add("hex")

        ledStay.Rows.Add("0.5s(Default)", "00")
        ledStay.Rows.Add("0s", "01")
        ledStay.Rows.Add("0.02s", "02")
        ledStay.Rows.Add("0.04s", "03")
        ledStay.Rows.Add("0.10s", "04")
        ledStay.Rows.Add("0.25s", "05")
        ledStay.Rows.Add("0.50s", "06")
        ledStay.Rows.Add("0.75s", "07")
        ledStay.Rows.Add("1s", "08")
        ledStay.Rows.Add("2s", "09")
        ledStay.Rows.Add("3s", "0A")
        ledStay.Rows.Add("5s", "0B")
        ledStay.Rows.Add("7.5s", "0C")
        ledStay.Rows.Add("10s", "0D")
        ledStay.Rows.Add("15s", "0E")

        dicLEDStay = ledStay.AsEnumerable.ToDictionary(Function(p) p.Field(Of String)("hex"), Function(p) p.Field(Of String)("desc"))

    End Sub

    ''' <summary>
    ''' Builds a complete framed program packet as bytes. colour, size, stay and speed are inserted
    ''' as given, so they must already be space-separated two-digit hex tokens, such as the hex
    ''' column values above; led_id is a decimal string.
    ''' </summary>
    Public Function convertForLEDDisplay(ByVal led_id As String, _
                                ByVal led_colour As String, _
                                ByVal led_size As String, _
                                ByVal led_stay As String, _
                                ByVal led_action As String, _
                                ByVal led_speed As String, _
                                ByVal led_text As String) As Byte()

        Dim begin As String = "7E 01 FE FE"
        Dim head As String = "49 4E 53 54"
        Dim tail As String
        Dim tailHead As String

        Dim cmd As String = "00"
        ' Val reads leading digits, so non-numeric input gives id 0.
        Dim pid As Integer = Val(led_id)
        Dim id As String

        ' The id is split into two bytes, high byte first: "5" becomes "0005", then "00 05".
        id = pid.ToString("X").PadLeft(4, "0")
        id = id.Substring(0, 2) & " " & id.Substring(2, 2)

        Dim txstyle As String = "00 00 00"
        Dim special As String = "00 00 00 00 00 00 00"
        Dim extinfo As String = "0A"
        Dim ex1 As String = "01"
        Dim ex2 As String = "00"
        Dim colour As String = led_colour
        Dim size As String = led_size
        Dim reserve As String = "00 00"
        Dim stay As String = led_stay

        Dim tmpSplit() As String = led_action.Split(CType(" ", Char()))
        Dim action1 As String = tmpSplit(0)
        ' led_action needs at least two space-separated tokens, or this index throws.
        Dim action2 As String = tmpSplit(1)

        Dim speed As String = led_speed
        Dim font As String = "00 00 00 00"

        Dim msgname As String

        ' The program name is part of the sent text and is counted in the data length; id 5 gives
        ' "Program005".
        msgname = "Program" & pid.ToString.PadLeft(3, "0")

        Dim text As String = msgname & led_text

        ' ASCII Encoding don't convert chinese 
        Dim dec As String = text
        Dim ascii As Encoding = Encoding.GetEncoding("gbk")
        Dim unicode As Encoding = Encoding.Unicode

        ' offset if the string is of differnent codes uses different length of bytes
        Dim uniBytes() As Byte = unicode.GetBytes(dec)
        Dim ascBytes() As Byte = Encoding.Convert(unicode, ascii, uniBytes)

        Dim strtext As String = BitConverter.ToString(ascBytes)
        strtext = strtext.Replace("-", " ")


        Dim datalength As Integer = ascBytes.Count

        ' Data length is written high byte first: 15 bytes gives "00 0F".
        Dim strDataLength As String = datalength.ToString("X").PadLeft(4, "0")
        strDataLength = strDataLength.Substring(0, 2) & " " & strDataLength.Substring(2, 2)

        tail = "FF FF 7E 00"

        '7E 01 FE FE
        '49 4E 53 54
        '00 
        '00 03 
        '08 00 
        '88
        '00 00 00 00 00 00 00 
        '00 04 06 00 00 00 00 01 63 EF BF BD EF BF BD EF BF BD EF BF BD EF BF BD EF BF BD EF BF BD EF BF BD EF BF BD EF BF BD EF BF BD EF BF BD EF BF BD 
        '78
        '00 06 
        '08 00 
        '74
        '00 00 00 00 

        tailHead = head & " " & cmd & " " & id & " " & txstyle & " " & special _
                    & " " & extinfo & " " & ex1 & " " & ex2 & " " & colour & " " _
                    & size & " " & reserve & " " & stay & " " & action1 & " " _
                    & action2 & " " & speed & " " & font & " " & strDataLength _
                    & " " & strtext

        ' Counts only the bytes from head through the text: 37 fixed bytes plus the data bytes.
        ' The leading group, this length field and the trailer are not counted.
        Dim length As Integer = tailHead.Split(CType(" ", Char())).GetLength(0)

        Dim strLength As String = length.ToString("X").PadLeft(4, "0")
        strLength = strLength.Substring(0, 2) & " " & strLength.Substring(2, 2)

        Dim fulltext As String = begin & " " & strLength & " " & tailHead & " " & tail

        Dim output() As String = fulltext.Split(CType(" ", Char()))

        Dim byte_to_send() As Byte
        Dim i As Integer


        ReDim byte_to_send(output.GetLength(0) - 1)

        i = 0

        Dim convertByte As Byte
        Dim decValue As Int32
        Dim hexValue As String

        ' Each token becomes one byte in order; a token that is not valid hex, or exceeds 255,
        ' throws.
        For Each hexValue In output
            decValue = Convert.ToInt32(hexValue, 16)
            convertByte = Convert.ToByte(decValue)
            byte_to_send(i) = convertByte
            i += 1
        Next

        Return byte_to_send

    End Function

End Class
