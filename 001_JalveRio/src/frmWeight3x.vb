' Reads a weight from a serial scale, or in PS1X mode from getPS1XWeight, and turns it into a
' value for one row of the frmPOS25x grid. On load the port is set up from WELSALIXAdmin3x
' settings and opened. The DataReceived handler parses one of four scale formats into the shared
' comtext string and passes it to UpdateDisplay on the UI thread. UpdateDisplay converts between
' kg and g to match the item's unit, shows the value, and sets stophandler so later readings are
' ignored until Select is pressed. Select copies the digits into txtManual, the round buttons
' adjust them, and Ok writes the value into the grid.
Imports System.IO.Ports
Imports System.Threading
Imports System.Text.RegularExpressions

Public Class frmWeight3x
    ''' <summary>
    ''' Row and column of frmPOS25x.gvPOS. UpdateDisplay reads the item unit from this row, and
    ''' btnOk writes the final value into this cell.
    ''' </summary>
    Public currentCellcol As Integer
    Public currentCellrow As Integer
    Public currentprice As Double
    Public currentquatity As Integer
    ''' <summary>
    ''' When True, UpdateDisplay takes the unit from currentUnit instead of the grid row, and btnOk
    ''' writes nothing back to the grid.
    ''' </summary>
    Public isOnFlyChangeQty As Boolean = False
    Public currentUnit As String = ""
    ''' <summary>
    ''' Set True once a reading is shown or the port is closing, which makes DataReceived return
    ''' without reading; btnSelect sets it back to False.
    ''' </summary>
    Dim stophandler As Boolean = False
    ''' <summary>
    ''' Resized to the pending byte count on each DataReceived event; only the equals-separator
    ''' format reads into it.
    ''' </summary>
    Private comBuffer As Byte()
    ''' <summary>
    ''' Latest reading as text. It is written by the receive code or the PS1X path, then converted
    ''' and displayed by UpdateDisplay.
    ''' </summary>
    Dim comtext As String
    Private Delegate Sub UpdateFormDelegate()
    Dim UpdateFormDelegate1 As UpdateFormDelegate

    Private Sub frmWeight_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If WELSALIXAdmin3x.varWeightEnable = True Then
            Try
                ' Raised before Close so any DataReceived event that starts after this point
                ' returns at once.
                stophandler = True
                serialWeight.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub
    Private Sub serialWeight_DataReceived(sender As Object, e As System.IO.Ports.SerialDataReceivedEventArgs) Handles serialWeight.DataReceived
        If stophandler = True Then
            Exit Sub
        End If
        ' ReceivedBytesThreshold is 1, so this event can fire with only part of a frame. The
        ' fixed-frame formats below leave short data unread, so it builds up until a later event
        ' sees enough bytes.
        Dim bytes As Integer = serialWeight.BytesToRead
        'variables
        ReDim comBuffer(bytes - 1)

        '' OPEN
        If WELSALIXAdmin3x.varWeightHXZ1 = True Then
            ' HXZ1 frames are located by a carriage return. At least 12 bytes must be pending
            ' before anything is read.
            If bytes > 11 Then
                Dim i As Integer = 1
                Dim allbuffer(bytes) As Byte
                Dim startIndex As Integer
                Dim stopIndex As Integer
                serialWeight.Read(allbuffer, 0, bytes)

                Dim newbuffer() As Byte
                Dim startbyte As Byte = AscW(Chr(13))
                Dim stopbyte As Byte = AscW(Chr(13))
                ' Find the index of the startbyte
                startIndex = Array.IndexOf(allbuffer, startbyte)
                If startIndex < 0 Then
                    ' Startbyte not in buffer
                    Exit Sub
                End If

                stopIndex = Array.IndexOf(allbuffer, stopbyte, startIndex + 1)


                Dim totalBytes As Integer = 11 - 1
                ReDim newbuffer(totalBytes)

                ' Copy the block to the new frame buffer
                Array.Copy(allbuffer, startIndex + 1, newbuffer, 0, totalBytes)

                Dim cmpWeightHXZ1(8 - 1) As Byte
                ' The 8 weight characters start two bytes after the carriage return. For example,
                ' " 001.250" loses its space and Val yields 1.25.
                Array.Copy(allbuffer, startIndex + 2, cmpWeightHXZ1, 0, 8)


                Dim cmpWeightHXZ1str As String = System.Text.Encoding.ASCII.GetString(cmpWeightHXZ1)
                cmpWeightHXZ1str = cmpWeightHXZ1str.Replace(" ", "")

                Dim valu1 As Double = Val(cmpWeightHXZ1str)
                comtext = valu1.ToString
                UpdateFormDelegate1 = New UpdateFormDelegate(AddressOf UpdateDisplay)
                ' DataReceived runs on a worker thread, so the control update is sent to the UI
                ' thread with Invoke, which waits for UpdateDisplay to finish.
                Me.Invoke(UpdateFormDelegate1)

            End If
            ''ACS
        ElseIf WELSALIXAdmin3x.varWeightACSSeries = True Then
            If bytes > 12 Then
                Dim i As Integer = 1
                Dim allbuffer(bytes) As Byte
                serialWeight.Read(allbuffer, 0, bytes)
                Dim startbyte As Byte = AscW(Chr(2))
                Dim stopbyte As Byte = AscW(Chr(3))
                ' Find the index of the startbyte
                Dim startIndex As Integer
                Dim stopIndex As Integer

                ' ACS frames start with byte 2, followed by 7 weight digits and then one digit
                ' giving the number of decimals.
                startIndex = Array.IndexOf(allbuffer, startbyte)
                If startIndex < 0 Then
                    ' Startbyte not in buffer
                    Exit Sub
                End If

                stopIndex = Array.IndexOf(allbuffer, stopbyte, startIndex)
                Dim cmpWeightACS(8 - 1) As Byte
                Dim cmpDotPos(1 - 1) As Byte
                Array.Copy(allbuffer, startIndex + 1, cmpWeightACS, 0, 7)
                Array.Copy(allbuffer, startIndex + 8, cmpDotPos, 0, 1) 'Dot location
                Dim cmpWeightACSstr As String = System.Text.Encoding.ASCII.GetString(cmpWeightACS)
                Dim cmpDotPosstr As String = System.Text.Encoding.ASCII.GetString(cmpDotPos)
                ' For example, weight "0001250" with dot digit "3" gives 1250 / 10^3 = 1.25.
                Dim valu1 As Double = Val(cmpWeightACSstr) / (10 ^ Val(cmpDotPosstr))
                comtext = valu1.ToString
                UpdateFormDelegate1 = New UpdateFormDelegate(AddressOf UpdateDisplay)
                Me.Invoke(UpdateFormDelegate1)
            End If

            '' JWL
        ElseIf WELSALIXAdmin3x.varWeightJWLSeries = True Then

            UpdateFormDelegate1 = New UpdateFormDelegate(AddressOf UpdateDisplay)
            ' ReadLine blocks this event thread until a newline arrives or the 10-second
            ' ReadTimeout passes. The line is passed on unparsed, and btnSelect later strips
            ' non-digits.
            comtext = serialWeight.ReadLine()
            Me.Invoke(UpdateFormDelegate1)

        ElseIf WELSALIXAdmin3x.varWeightEqualSeparator Then
            UpdateFormDelegate1 = New UpdateFormDelegate(AddressOf UpdateDisplay)
            serialWeight.Read(comBuffer, 0, bytes)
            Dim weightStr As String = System.Text.Encoding.ASCII.GetString(comBuffer)
            Dim allstr As String = weightStr

            ' Split the string into names.

            Dim names() As String = allstr.Split(New Char() {"="c})
            Dim strReversed As String
            If names.Count > 0 Then

                ' The text before the first "=" is reversed before parsing. For example, "05.21"
                ' becomes "12.50" and Val gives 12.5.
                strReversed = StrReverse(names(0))
                comtext = Val(strReversed).ToString
            End If


            Me.Invoke(UpdateFormDelegate1)

        End If
    End Sub

    Private Sub UpdateDisplay()
        ' Stops handling further readings and drops bytes already queued, so the shown value stays
        ' fixed until Select re-arms reading.
        stophandler = True
        If serialWeight.IsOpen Then
            serialWeight.DiscardInBuffer()
        End If

        If WELSALIXAdmin3x.varWeightPS1X = True Then
            ' btnSelect disables this button while a PS1X reading is taken, and it is turned back
            ' on here.
            Threading.Thread.Sleep(10)
            btnSelect.Enabled = True
        End If

        Dim dataRow As DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)
        Dim itemUnit As String = ""

        If isOnFlyChangeQty = False Then
            itemUnit = dataRow.Item("unit").ToString.ToLower
        Else
            itemUnit = currentUnit
        End If
        ' varWeightDefaultUnit is the unit the scale reports in. With a kg scale and a gram item,
        ' 1.25 becomes 1250; with a g scale and a kg item, 1250 becomes 1.25. Other unit pairs
        ' pass through unchanged.
        If WELSALIXAdmin3x.varWeightDefaultUnit = "kg" Then
            If itemUnit = "g" Or itemUnit = "gr" Or itemUnit = "gm" Or itemUnit = "gram" Then
                'CONVERSION KG to GR
                comtext = CDbl(comtext) * 1000
            End If
        ElseIf WELSALIXAdmin3x.varWeightDefaultUnit = "g" Then
            If itemUnit = "kg" Then
                'CONVERSION GR to KG
                comtext = CDbl(comtext) / 1000
            End If
        End If


        txtWeight.Text = comtext
    End Sub

    Private Sub btnRound_Click(sender As System.Object, e As System.EventArgs) Handles btnRoundOne.Click
        ' Val reads only the leading number, so empty text gives 0. roundup is applied with a step
        ' of 1.
        Dim num1 As Double = Val(txtManual.Text)
        txtManual.Text = roundup(num1, 1).ToString()
    End Sub

    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        Try
            stophandler = True
            serialWeight.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Me.Close()
    End Sub

    Private Sub btnDeleteManual_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteManual.Click
        txtManual.Text = ""
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        ' In on-the-fly quantity mode nothing is written to the grid, and the form just closes.
        If isOnFlyChangeQty = True Then

        Else
            Dim dataRow As DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)
            ' The manual value, not txtWeight, is stored as text in the chosen cell.
            ' pos_cls.calcAll then runs after the cell has changed.
            dataRow.Item(currentCellcol) = Val(txtManual.Text).ToString()
            pos_cls.calcAll()
        End If

        Me.Close()
    End Sub

    Private Sub btnSelect_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect.Click
        ' Re-arms DataReceived so the next scale reading is shown.
        stophandler = False
        If WELSALIXAdmin3x.varWeightPS1X = True Then
            btnSelect.Enabled = False
            ' The PS1X text is lowercased and stripped of "kg", leaving the number for
            ' UpdateDisplay.
            comtext = getPS1XWeight.ToLower.Replace("kg", "").Trim
            UpdateFormDelegate1 = New UpdateFormDelegate(AddressOf UpdateDisplay)
            Me.Invoke(UpdateFormDelegate1)
        End If


        Dim thestring = txtWeight.Text
        ' Keeps only digits and dots, so for example "-1.25" becomes "1.25".
        Dim newstring = Regex.Replace(thestring, "[^0-9.]", "")
        txtManual.Text = newstring

    End Sub

    Private Sub btnRoundPointFive_Click(sender As System.Object, e As System.EventArgs) Handles btnRoundPointFive.Click
        Dim num1 As Double = Val(txtManual.Text)
        ' Same as the round-one button, but with a step of 0.05.
        txtManual.Text = roundup(num1, 0.05).ToString()
    End Sub

    Private Sub frmWeight_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        If WELSALIXAdmin3x.varWeightEnable = True Then
            ' The serial port is opened only when a port name and a positive baud rate are set and
            ' PS1X mode is off. PS1X readings come from getPS1XWeight instead.
            If WELSALIXAdmin3x.varWeightPort <> "" And WELSALIXAdmin3x.varWeightBaud > 0 And WELSALIXAdmin3x.varWeightPS1X = False Then
                'serialWeight
                Dim newParity As Parity = Parity.None
                ' A parity string outside these five leaves Parity.None. Stop-bit values other
                ' than 1, 1.5 or 2 likewise leave StopBits.One.
                Select Case WELSALIXAdmin3x.varWeightParity
                    Case "None"
                        newParity = Parity.None
                    Case "Even"
                        newParity = Parity.Even
                    Case "Mark"
                        newParity = Parity.Mark
                    Case "Odd"
                        newParity = Parity.Odd
                    Case "Space"
                        newParity = Parity.Space

                End Select
                Dim newStopBits As StopBits = StopBits.One
                If WELSALIXAdmin3x.varWeightStopBits = 1 Then
                    newStopBits = StopBits.One
                ElseIf WELSALIXAdmin3x.varWeightStopBits = 1.5 Then
                    newStopBits = StopBits.OnePointFive
                ElseIf WELSALIXAdmin3x.varWeightStopBits = 2 Then
                    newStopBits = StopBits.Two
                End If
                With serialWeight
                    .ParityReplace = 59  '59 is ASCII for semicolon character
                    .PortName = WELSALIXAdmin3x.varWeightPort   'Use selected port
                    .BaudRate = WELSALIXAdmin3x.varWeightBaud
                    .Parity = newParity
                    .DataBits = WELSALIXAdmin3x.varWeightDataBits
                    .StopBits = newStopBits
                    .Handshake = Handshake.None
                    .RtsEnable = False 'Request to send. Used only with modem
                    ' DataReceived can fire for every arriving byte, which is why the handlers
                    ' check the byte count.
                    .ReceivedBytesThreshold = 1
                    'Gets or sets the number of milliseconds before a time-out occurs when a read operation does not finish.
                    .ReadTimeout = 10000
                End With
                'End of Config
                Try
                    'Open the port
                    serialWeight.Open()
                Catch ex As Exception
                    ' A failed open is only reported; the form stays open with no readings.
                    MsgBox("Error Open: " & ex.Message)
                End Try
            ElseIf WELSALIXAdmin3x.varWeightPS1X = True Then
                ' In PS1X mode one reading is fetched at load. Invoke called from the UI thread
                ' runs UpdateDisplay directly.
                comtext = getPS1XWeight.ToLower.Replace("kg", "").Trim
                UpdateFormDelegate1 = New UpdateFormDelegate(AddressOf UpdateDisplay)
                Me.Invoke(UpdateFormDelegate1)
            End If
        End If

    End Sub

End Class
