' Prints one consignment note by drawing the fields of a loaded clsTntt record at fixed positions
' on a form. The constructor must run first. It builds clsTntt from modGlobals.generalTnttSetting,
' applies the chosen printer settings and opens the consignment named by histuuid, so every value
' drawn later comes from that record. print() starts the PrintDocument, whose PrintPage event runs
' printDoc_PrintPage. That handler draws every field on a single page and does not set
' HasMorePages. A failure while printing reaches the user only as a message box.
Imports System.Drawing.Printing
Public Class clsTnttPrinter
    ''' <summary>
    ''' Holds the consignment that the constructor opens. The page handler reads its fields and
    ''' blanks some zero values in place before drawing them.
    ''' </summary>
    Private tnttcls As clsTntt
    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on printDoc_PrintPage can attach the handler
    ''' to this document's PrintPage event.
    ''' </summary>
    Public WithEvents printDoc As New PrintDocument
    Sub New(printerSetting As PrinterSettings, histuuid As String)
        tnttcls = New clsTntt(modGlobals.generalTnttSetting)
        printDoc.PrinterSettings = printerSetting
        ' Loads the record before any printing, so print() must only be called on an instance
        ' built by this constructor.
        tnttcls.openConsignment(histuuid)
    End Sub
    Public Sub print()
        Try
            ' Print raises PrintPage during this call. Any exception from the printer or the
            ' handler is caught here and shown, not rethrown, so the caller gets no signal that
            ' printing failed.
            printDoc.Print()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Every box is placed relative to a base point of (40 + varTnttMarginLeft, 60 +
    ''' varTnttMarginTop), so changing the two margin settings moves the whole layout together. With
    ''' both margins at 0, the first row sits at y=60 and the cells start at x=40, 210, 340, 430,
    ''' 550, 590, 640 and 690.
    ''' </summary>
    Private Sub printDoc_PrintPage(sender As Object, e As PrintPageEventArgs) Handles printDoc.PrintPage
        Dim horzPos_item As Single
        Dim font As Font = New Font("Arial", 9, FontStyle.Regular)
        Dim totalPrintableLines As Single
        totalPrintableLines = e.MarginBounds.Height / font.GetHeight(e.Graphics)

        Dim startPosY As Integer = e.MarginBounds.Top
        ' Any position taken from the printer's margin bounds is dropped here. The layout uses
        ' only the fixed offsets and the clsTntt margin settings set below.
        startPosY = 0
        horzPos_item = e.MarginBounds.Left
        Dim Brush1 As SolidBrush = New SolidBrush(Color.Black)
        Dim stringFormat As StringFormat = New StringFormat
        Dim rectDraw As Rectangle

        stringFormat.Alignment = StringAlignment.Far
        horzPos_item = 40 + tnttcls.varTnttMarginLeft
        startPosY = CInt(60 + tnttcls.varTnttMarginTop)


        ' Each first-row cell is 20 high. DrawString wraps and clips text inside its rectangle, so
        ' a long value is cut off at the cell edge and does not run into the next cell.
        rectDraw = New Rectangle(horzPos_item, startPosY, 150, 20)


        stringFormat.Alignment = StringAlignment.Near
        'draw accountno
        e.Graphics.DrawString(tnttcls.accountno, font, Brush1, rectDraw, stringFormat)


        'draw origin
        rectDraw.X = horzPos_item + 170
        rectDraw.Y = startPosY
        rectDraw.Width = 120
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw origin
        e.Graphics.DrawString(tnttcls.origin, font, Brush1, rectDraw, stringFormat)

        'draw no of pcs
        rectDraw.X = horzPos_item + 170 + 130
        rectDraw.Y = startPosY
        rectDraw.Width = 70
        rectDraw.Height = 20


        stringFormat.Alignment = StringAlignment.Near
        'draw no of pcs
        If tnttcls.noofpcs = 0 Then
            tnttcls.noofpcs = ""
        End If
        e.Graphics.DrawString(tnttcls.noofpcs, font, Brush1, rectDraw, stringFormat)


        'draw weight
        rectDraw.X = horzPos_item + 180 + 130 + 80
        rectDraw.Y = startPosY
        rectDraw.Width = 100
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw weight
        If tnttcls.weight = 0 Then
            tnttcls.weight = ""
        End If
        e.Graphics.DrawString(tnttcls.weight, font, Brush1, rectDraw, stringFormat)

        'draw dimension1
        rectDraw.X = horzPos_item + 180 + 130 + 80 + 120
        rectDraw.Y = startPosY
        rectDraw.Width = 30
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw dimension1
        If tnttcls.dimension1 = 0 Then
            tnttcls.dimension1 = ""
        End If
        e.Graphics.DrawString(tnttcls.dimension1, font, Brush1, rectDraw, stringFormat)

        'draw dimension2
        rectDraw.X = horzPos_item + 180 + 130 + 80 + 120 + 40
        rectDraw.Y = startPosY
        rectDraw.Width = 30
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw dimension2
        If tnttcls.dimension2 = 0 Then
            tnttcls.dimension2 = ""
        End If
        e.Graphics.DrawString(tnttcls.dimension2, font, Brush1, rectDraw, stringFormat)


        'draw dimension3
        rectDraw.X = horzPos_item + 180 + 130 + 80 + 120 + 40 + 50
        rectDraw.Y = startPosY
        rectDraw.Width = 30
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw dimension3
        If tnttcls.dimension3 = 0 Then
            tnttcls.dimension3 = ""
        End If
        e.Graphics.DrawString(tnttcls.dimension3, font, Brush1, rectDraw, stringFormat)

        'draw destination code
        rectDraw.X = horzPos_item + 180 + 130 + 80 + 120 + 140
        rectDraw.Y = startPosY
        rectDraw.Width = 100
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw destination code
        e.Graphics.DrawString(tnttcls.destinationcode, font, Brush1, rectDraw, stringFormat)


        ' The address band starts 30 below the first row. Its two 340-by-120 boxes sit side by
        ' side, and the receiver box starts 360 to the right of the sender box.
        startPosY += 30

        'draw sender address
        rectDraw.X = horzPos_item + 20
        rectDraw.Y = startPosY
        rectDraw.Width = 340
        rectDraw.Height = 120

        stringFormat.Alignment = StringAlignment.Near
        'draw sender address
        e.Graphics.DrawString(tnttcls.sender_address, font, Brush1, rectDraw, stringFormat)


        'draw receiver address
        rectDraw.X = horzPos_item + 20 + 360
        rectDraw.Y = startPosY
        rectDraw.Width = 340
        rectDraw.Height = 120

        stringFormat.Alignment = StringAlignment.Near
        'draw receive address
        e.Graphics.DrawString(tnttcls.receiveraddress, font, Brush1, rectDraw, stringFormat)

        ' The step of 125 is larger than the 120-high address boxes, so the name row cannot
        ' overlap the addresses.
        startPosY += 125

        'draw sender name
        rectDraw.X = horzPos_item + 100
        rectDraw.Y = startPosY
        rectDraw.Width = 110
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw sender name
        e.Graphics.DrawString(tnttcls.sender_name, font, Brush1, rectDraw, stringFormat)

        'draw sender_dept
        rectDraw.X = horzPos_item + 10 + 100 + 150
        rectDraw.Y = startPosY
        rectDraw.Width = 100
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw sender department
        e.Graphics.DrawString(tnttcls.sender_dept, font, Brush1, rectDraw, stringFormat)

        'draw telno
        rectDraw.X = horzPos_item + 10 + 100 + 150 + 120 + 30
        rectDraw.Y = startPosY
        rectDraw.Width = 110
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw telno
        e.Graphics.DrawString(tnttcls.telno, font, Brush1, rectDraw, stringFormat)

        'draw attn
        rectDraw.X = horzPos_item + 10 + 100 + 150 + 120 + 140 + 30
        rectDraw.Y = startPosY
        rectDraw.Width = 110
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw attn
        e.Graphics.DrawString(tnttcls.attn, font, Brush1, rectDraw, stringFormat)

        'draw postcode
        rectDraw.X = horzPos_item + 10 + 100 + 150 + 120 + 140 + 140 + 60
        rectDraw.Y = startPosY
        rectDraw.Width = 60
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw postcode
        e.Graphics.DrawString(tnttcls.postcode, font, Brush1, rectDraw, stringFormat)


        ' Date and sender phone go on a row 25 below the name row.
        startPosY += 25

        'draw senderdate
        rectDraw.X = horzPos_item + 20 + 20
        rectDraw.Y = startPosY
        rectDraw.Width = 150
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw senderdate
        e.Graphics.DrawString(tnttcls.sender_date, font, Brush1, rectDraw, stringFormat)

        'draw sender hp
        rectDraw.X = horzPos_item + 10 + 20 + 150 + 80
        rectDraw.Y = startPosY
        rectDraw.Width = 100
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw sender hp
        e.Graphics.DrawString(tnttcls.sender_telno, font, Brush1, rectDraw, stringFormat)

        ' The insurance row starts 35 lower, and its only cell is pushed far to the right (x=520
        ' when horzPos_item is 40).
        startPosY += 35

        'draw shipmentinsurance
        rectDraw.X = horzPos_item + 20 + 10 + 150 + 100 + 100 + 100
        rectDraw.Y = startPosY
        rectDraw.Width = 100
        rectDraw.Height = 20

        stringFormat.Alignment = StringAlignment.Near
        'draw shipmentinsurance
        e.Graphics.DrawString(tnttcls.shipmentinsurance, font, Brush1, rectDraw, stringFormat)

        ' The last block starts 60 lower. Its box is 40 high, so it can hold two lines of the
        ' larger font.
        startPosY += 60
        'draw other instruction
        rectDraw.X = horzPos_item + 20 + 10 + 150 + 100 + 100
        rectDraw.Y = startPosY
        rectDraw.Width = 200
        rectDraw.Height = 40

        stringFormat.Alignment = StringAlignment.Near
        ' Only the other-instruction text uses this bold 11-point font. Every other field uses the
        ' 9-point regular font.
        Dim font1 As Font = New Font("Arial", 11, FontStyle.Bold)

        'draw other instruction
        e.Graphics.DrawString(tnttcls.otherinstruction, font1, Brush1, rectDraw, stringFormat)

    End Sub
End Class
