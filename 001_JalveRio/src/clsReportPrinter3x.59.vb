' Builds a footer fragment for a QR code as lines of tagged markup that other code turns into
' printed rows. Each line is separated by vbCrLf and uses pipes for three columns; "~~column
' size~~" and "~~alignDef~~" lines set widths and alignment for the rows after them. QRCodePrint80
' scales the configured width by 2.6 against a 315 base, and QRCodePrint uses it unscaled against
' an 800 base. Both return an empty string when the QR footer is off or the image file does not
' exist.
Imports System.Drawing.Printing
Imports System.IO
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraReports.Parameters
Imports System.Drawing
Imports System.Drawing.Imaging
Imports DevExpress.XtraPrinting
Partial Public Class clsReportPrinter3x
#Region "qr code print"
    ''' <summary>
    ''' Example: a QR width of 100 gives sizeImg = floor(100 * 2.6) = 260 and textWidth = floor((315
    ''' - 100) / 2 * 2.6) = floor(279.5) = 279 for each of the two side columns.
    ''' </summary>
    Function QRCodePrint80()
        Dim str As String = ""

        If WELSALIXAdmin3x.varFooterQRCode = True Then
            Dim qrCodeImg As String = generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg


            ' The image must exist on disk; otherwise the function falls through to the
            ' empty-string return.
            If qrCodeImg <> "" And File.Exists(qrCodeImg) Then
                Dim sizeImg As Integer = Math.Floor(CInt(WELSALIXAdmin3x.varQRCodeWidth) * 2.6)
                Dim textWidth As Integer = Math.Floor((315 - CInt(WELSALIXAdmin3x.varQRCodeWidth)) / 2 * 2.6)


                ' The header alignment decides which of the three columns holds the image and the
                ' link. Any value other than "Left" or "Right" centres them.
                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    str = str & "~~column size~~" & sizeImg & "|" & textWidth & "|" & textWidth & vbCrLf
                    str = str & "~~imgpathstart~~" & qrCodeImg & "~~imgpathend~~||" & vbCrLf
                    ' A second column-size line resets the widths so the link row gives 821 units
                    ' to the link column and 3 to each of the others.
                    str = str & "~~column size~~821|3|3" & vbCrLf
                    str = str & "~~alignDef~~L|L|L" & vbCrLf
                    str = str & WELSALIXAdmin3x.varQRCodeLink & "||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    str = str & "~~column size~~" & textWidth & "|" & textWidth & "|" & sizeImg & vbCrLf
                    str = str & "||~~imgpathstart~~" & qrCodeImg & "~~imgpathend~~" & vbCrLf
                    str = str & "~~column size~~3|3|821" & vbCrLf
                    str = str & "~~alignDef~~R|R|R" & vbCrLf
                    str = str & "||" & WELSALIXAdmin3x.varQRCodeLink & vbCrLf
                Else
                    str = str & "~~column size~~" & textWidth & "|" & sizeImg & "|" & textWidth & vbCrLf
                    str = str & "|~~imgpathstart~~" & qrCodeImg & "~~imgpathend~~|" & vbCrLf
                    str = str & "~~column size~~3|821|3" & vbCrLf
                    str = str & "~~alignDef~~C|C|C" & vbCrLf
                    str = str & "|" & WELSALIXAdmin3x.varQRCodeLink & "|" & vbCrLf
                End If

                Return str
            End If
        End If

        Return str
    End Function

    ''' <summary>
    ''' The same layout as QRCodePrint80, but widths are unscaled and based on 800. A QR width of
    ''' 100 gives sizeImg = 100 and textWidth = (800 - 100) / 2 = 350.
    ''' </summary>
    Function QRCodePrint()
        Dim str As String = ""

        If WELSALIXAdmin3x.varFooterQRCode = True Then
            Dim qrCodeImg As String = generalImgPath & "\" & WELSALIXAdmin3x.varQRCodeImg


            If qrCodeImg <> "" And File.Exists(qrCodeImg) Then
                Dim sizeImg As Integer = CInt(Math.Floor(WELSALIXAdmin3x.varQRCodeWidth * 1))
                Dim textWidth As Integer = Math.Floor((800 - CInt(WELSALIXAdmin3x.varQRCodeWidth)) / 2 * 1)


                If WELSALIXAdmin3x.varHeaderAlignment = "Left" Then
                    str = str & "~~column size~~" & sizeImg & "|" & textWidth & "|" & textWidth & vbCrLf
                    ' Unlike QRCodePrint80, this version emits the alignment line before the image
                    ' row as well as before the link row.
                    str = str & "~~alignDef~~L|L|L" & vbCrLf
                    str = str & "~~imgpathstart~~" & qrCodeImg & "~~imgpathend~~||" & vbCrLf
                    ' The link row gives 800 units to the link column and 1 to each of the others.
                    str = str & "~~column size~~800|1|1" & vbCrLf
                    str = str & "~~alignDef~~L|L|L" & vbCrLf
                    str = str & WELSALIXAdmin3x.varQRCodeLink & "||" & vbCrLf
                ElseIf WELSALIXAdmin3x.varHeaderAlignment = "Right" Then
                    str = str & "~~column size~~" & textWidth & "|" & textWidth & "|" & sizeImg & vbCrLf
                    str = str & "~~alignDef~~R|R|R" & vbCrLf
                    str = str & "||~~imgpathstart~~" & qrCodeImg & "~~imgpathend~~" & vbCrLf
                    str = str & "~~column size~~1|1|800" & vbCrLf
                    str = str & "~~alignDef~~R|R|R" & vbCrLf
                    str = str & "||" & WELSALIXAdmin3x.varQRCodeLink & vbCrLf
                Else
                    str = str & "~~column size~~" & textWidth & "|" & sizeImg & "|" & textWidth & vbCrLf
                    str = str & "~~alignDef~~C|C|C" & vbCrLf
                    str = str & "|~~imgpathstart~~" & qrCodeImg & "~~imgpathend~~|" & vbCrLf
                    str = str & "~~column size~~1|800|1" & vbCrLf
                    str = str & "~~alignDef~~C|C|C" & vbCrLf
                    str = str & "|" & WELSALIXAdmin3x.varQRCodeLink & "|" & vbCrLf
                End If

                Return str
            End If
        End If

        Return str
    End Function

#End Region
End Class
