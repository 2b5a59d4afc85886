''' <summary>
''' Opens the cash drawer in one of two ways: it sends a kick byte sequence to a printer, or it
''' writes to a serial port. All settings are read from WELSALIXAdmin3x.
''' </summary>
Public Class clsCashDrawer3x

    ''' <summary>
    ''' The port is configured in the constructor but opened only for the moment of each kick in
    ''' open_cash_drawer.
    ''' </summary>
    Private WithEvents spCash As New IO.Ports.SerialPort
    Public Sub New()
        ' The port is set up only when the drawer is enabled and both port and baud are filled in;
        ' a non-numeric baud makes CInt throw, which is shown as a message and leaves the later
        ' settings at their defaults.
        If WELSALIXAdmin3x.varCashDrawer AndAlso (WELSALIXAdmin3x.varCashDrawerPort <> "" And WELSALIXAdmin3x.varCashDrawerBaud <> "") Then
            Try
                With spCash
                    .ParityReplace = 59
                    .PortName = WELSALIXAdmin3x.varCashDrawerPort
                    .BaudRate = CInt(WELSALIXAdmin3x.varCashDrawerBaud)
                    .Parity = IO.Ports.Parity.None
                    .DataBits = 8
                    .StopBits = IO.Ports.StopBits.One
                    .Handshake = IO.Ports.Handshake.None
                    .RtsEnable = False
                    .ReceivedBytesThreshold = 1
                    .ReadTimeout = 10000
                End With
            Catch ex As Exception
                MsgBox("Error Open: " + ex.Message)
            End Try
        End If
    End Sub
    Public Sub open_cash_drawer()
        If WELSALIXAdmin3x.varCashDrawer = True Then
            Dim cmdArr() As String
            Dim cmdStr As String
            ' The kick command takes precedence over the serial port when both are configured.
            If WELSALIXAdmin3x.varEnableCashDrawerKickCommand = True Then
                ' The setting holds comma-separated decimal codes, and each becomes one character,
                ' so 65,66 sends AB; a non-numeric part gives Val 0 and so character 0.
                cmdArr = WELSALIXAdmin3x.varCashDrawerKickCommand.Split(",")
                cmdStr = ""
                For Each b In cmdArr
                    cmdStr = cmdStr & Chr(Val(b))
                Next
                SendStringToPrinter(WELSALIXAdmin3x.varCashDrawerKickCommandPrinter, cmdStr)
            ElseIf WELSALIXAdmin3x.varCashDrawerPort <> "" And WELSALIXAdmin3x.varCashDrawerBaud <> "" Then
                Try
                    spCash.Open()
                    ' A single space is the whole signal written to the port.
                    spCash.Write(" ")
                Catch ex As Exception
                    MsgBox("Error Open: " + ex.Message)
                End Try
                Try
                    ' Close runs even after a failed open, and its own errors are ignored.
                    spCash.Close()
                Catch ex As Exception

                End Try
            End If


        End If
    End Sub
End Class
