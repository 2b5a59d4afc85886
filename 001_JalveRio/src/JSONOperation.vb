' Builds and checks STX/ETX framed messages with an XOR checksum. assemblyData serializes a
' RequestBean to JSON, turns its ASCII bytes into uppercase hex, and head wraps that hex in a
' frame: "02", a four-digit decimal byte count, the payload, "03", then the checksum. The check
' functions read a received frame as bytes: STX at 0, length at 1–2, payload, ETX, then LRC. Each
' check returns False when its byte matches.
Imports System.Reflection
Imports System.Text

Class JSONOperation

    ''' <summary>
    ''' For payload "7B7D" the count is "0002", str is "00027B7D03", and the XOR of 00,02,7B,7D,03
    ''' is 07, giving "0200027B7D0307". The STX byte is outside the checksum.
    ''' </summary>
    Public Shared Function head(ByVal value As String) As String
        Dim a As Integer = value.Length
        Dim len As String
        len = (a / 2).ToString("0000")
        Dim str As String = len & value & "03"

        Dim lrc As String = calculateLRC(str)

        Return "02" & str & lrc
    End Function

    ''' <summary>
    ''' XORs every byte parsed from the hex string, so the checksum covers length, payload and ETX.
    ''' </summary>
    Public Shared Function calculateLRC(ByVal str As String) As String
        Dim arry As Byte() = HexStringToBytes(str)
        Dim lrc(0) As Byte
        lrc(0) = 0
        For Each b As Byte In arry
            lrc(0) = lrc(0) Xor b
        Next

        Return byte2HexStr(lrc(0))
    End Function

    Public Shared Function HexStringToBytes(ByVal hex As String) As Byte()
        ' Odd-length input is padded with a trailing "0" so every pair parses.
        If (hex.Length Mod 2) > 0 Then
            hex = hex & "0"
        End If

        Dim hexLen As Integer = hex.Length
        Dim ret(hexLen / 2 - 1) As Byte
        Dim i As Integer = 0
        While i < hexLen

            ret(i / 2) = Convert.ToByte(hex.Substring(i, 2), 16)
            i = i + 2

        End While
        Return ret
    End Function

    Public Shared Function byte2HexStr(ByVal b As Byte) As String
        Dim str As String = b.ToString("X2")
        If (str.Length = 1) Then
            str = "0" & str
        End If
        Return UCase(str)
    End Function

    Public Shared Function assemblyData(ByVal bean As RequestBean) As String
        Dim writer As New JSONWriter
        Dim json As String = writer.ToJson(bean)
        Dim data As Byte() = Encoding.ASCII.GetBytes(json)
        Dim hex As String = BitConverter.ToString(data)
        hex = hex.Replace("-", "")
        Dim temp As String = head(hex)

        Return temp

    End Function

    Public Function GetMemberName(ByVal member As MemberInfo) As String
        Return member.Name
    End Function

    Public Function getDataLen(ByVal dataStr As String) As Integer
        Try
            ' Reads the four length digits after "02" as decimal; a string that is too short
            ' returns 0.
            Dim vs As String = dataStr.Substring(2, 4)
            Dim ret As Integer = Val(vs)
            Return ret
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function checkSTX(data As Byte()) As Boolean
        Dim stx As Byte = data(0)
        If stx = 2 Then
            Return False
        End If
        Return True
    End Function

    Public Function checkETX(data As Byte(), len As Integer) As Boolean
        Dim etx As Byte = data(len + 3)
        If etx = 3 Then
            Return False
        End If
        Return True
    End Function

    Public Function checkLRC(data As Byte(), len As Integer) As Boolean
        ' With len payload bytes, the LRC sits at index len+4 and ETX at len+3.
        Dim lrcAim As Byte = data(len + 5 - 1)

        ' Holds len+3 bytes copied from index 1, covering length, payload and ETX to match head.
        Dim arrPos As Byte() = New Byte(len + 5 - 2 - 1) {}
        Array.Copy(data, 1, arrPos, 0, arrPos.Length)

        Dim lrc As Byte = 0
        For Each b As Byte In arrPos
            lrc = lrc Xor b
        Next
        If lrcAim = lrc Then
            Return False
        End If
        Return True
    End Function

End Class
