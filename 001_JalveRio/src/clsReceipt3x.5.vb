' Prints a receipt page by page from peekableReader, a reader of pre-formatted text lines,
' choosing a layout for each line from marker text inside it. printDoc_PrintPage runs once per
' page: it may draw a barcode and a header image, then peeks each line and hands it to a drawing
' helper picked by its markers. Each helper measures the text at a size taken from
' modGlobals.WELSALIXAdmin3x, returns 0 if the text would reach the bottom margin, and otherwise
' draws it and returns the next Y. A line is read off the reader only after a positive Y comes
' back, and HasMorePages stays set while a non-empty line remains. Two further functions take a
' percentage or fixed service charge or tax back out of an amount.
Imports System.Drawing.Printing
Imports System.Web

Partial Public Class clsReceipt3x

    ''' <summary>
    ''' Draws one right-aligned line. The rectangle starts at startx and is MarginBounds.Width + 170
    ''' wide, so right alignment is measured against that edge rather than the margin. Returns the Y
    ''' for the next line, or 0 to mean no room.
    ''' </summary>
    Private Function printSingleColumnRight(ByRef e As PrintPageEventArgs, ByVal startx As Integer, ByVal startY As Integer, ByVal data As String) As Integer
        Dim myFontSize = modGlobals.WELSALIXAdmin3x.varPrinterFontSize
        ' "Status:" is tested before "Receipt no:", so a line holding both uses the status size.
        If data.Contains("Status:") = True Then
            myFontSize = modGlobals.WELSALIXAdmin3x.varStatFontSize
        ElseIf data.Contains("Receipt no:") = True Then
            myFontSize = modGlobals.WELSALIXAdmin3x.varReceiptNoSize
        End If

        Dim myFont As Font = New Font("Arial", myFontSize, FontStyle.Regular)
        Dim myBrush As SolidBrush = New SolidBrush(System.Drawing.Color.Black)
        Dim lmargin As Single = e.MarginBounds.Left
        ' The margin values read above are overwritten: X comes only from startx and Y only from
        ' startY.
        lmargin = startx ' tick

        Dim topMargin As Single = e.MarginBounds.Top
        topMargin = 0 ' tick

        Dim printRect As Rectangle = New Rectangle(lmargin, topMargin, e.MarginBounds.Width + 170, e.MarginBounds.Height)

        Dim size As SizeF = e.Graphics.MeasureString(data, myFont, printRect.Width)

        ' Example: with startY 900, a measured height of 20 and MarginBounds.Bottom 920, 900 + 20
        ' >= 920, so nothing is drawn and 0 is returned.
        If startY + size.Height >= e.MarginBounds.Bottom Then
            Return 0
        End If
        printRect.Height = size.Height
        printRect.Y = startY
        printRect.X = CDbl(lmargin)

        Dim drawFormat As New StringFormat
        drawFormat.Alignment = StringAlignment.Far

        e.Graphics.DrawString(data, myFont, myBrush, printRect, drawFormat)
        ' The Single sum is converted to the Integer return type, so a fractional text height is
        ' rounded.
        Return startY + size.Height
    End Function

    ''' <summary>
    ''' Draws one line whose alignment follows the varFooterAlignment setting. Measuring, the bottom
    ''' check and the returned Y work as in printSingleColumnRight.
    ''' </summary>
    Private Function printReceiptColumn(ByRef e As PrintPageEventArgs, ByVal startx As Integer, ByVal startY As Integer, ByVal data As String) As Integer
        Dim myFontSize = modGlobals.WELSALIXAdmin3x.varPrinterFontSize
        Dim myFont As Font = New Font("Arial", myFontSize, FontStyle.Regular)
        Dim myBrush As SolidBrush = New SolidBrush(System.Drawing.Color.Black)
        Dim lmargin As Single = e.MarginBounds.Left
        lmargin = startx ' tick

        Dim topMargin As Single = e.MarginBounds.Top
        topMargin = 0 ' tick

        Dim printRect As Rectangle = New Rectangle(lmargin, topMargin, e.MarginBounds.Width + 170, e.MarginBounds.Height)

        Dim size As SizeF = e.Graphics.MeasureString(data, myFont, printRect.Width)

        If startY + size.Height >= e.MarginBounds.Bottom Then
            Return 0
        End If
        printRect.Height = size.Height
        printRect.Y = startY
        printRect.X = CDbl(lmargin)

        Dim drawFormat As New StringFormat

        ' Only the exact values "Left", "Center" and "Right" are matched. Any other value keeps
        ' the StringFormat default, which is near (left) alignment.
        If modGlobals.WELSALIXAdmin3x.varFooterAlignment = "Left" Then
            drawFormat.Alignment = StringAlignment.Near
        ElseIf modGlobals.WELSALIXAdmin3x.varFooterAlignment = "Center" Then
            drawFormat.Alignment = StringAlignment.Center
        ElseIf modGlobals.WELSALIXAdmin3x.varFooterAlignment = "Right" Then
            drawFormat.Alignment = StringAlignment.Far
        End If

        e.Graphics.DrawString(data, myFont, myBrush, printRect, drawFormat)
        Return startY + size.Height
    End Function

    ''' <summary>
    ''' Draws two texts side by side in two columns, each half the page width. The row is as tall as
    ''' the taller of the two texts, and the next Y or 0 is returned as in the single-column
    ''' helpers.
    ''' </summary>
    Private Function printDoubleColumn(ByRef e As PrintPageEventArgs, ByVal startx As Integer, ByVal startY As Integer, ByVal data1 As String, ByVal data2 As String) As Integer
        Dim myFontSize = modGlobals.WELSALIXAdmin3x.varPrinterFontSize
        Dim myFontStyle As FontStyle = FontStyle.Regular

        ' A right-hand text containing the configured A4 title switches both columns to bold at
        ' the title font size.
        If data2.Contains(modGlobals.WELSALIXAdmin3x.varTitleForA4) Then
            myFontSize = modGlobals.WELSALIXAdmin3x.varTitleForA4Font
            myFontStyle = FontStyle.Bold
        End If

        Dim myFont As Font = New Font("Arial", myFontSize, myFontStyle)
        Dim myBrush As SolidBrush = New SolidBrush(System.Drawing.Color.Black)
        Dim lmargin As Single = e.MarginBounds.Left
        lmargin = startx ' tick

        Dim topMargin As Single = e.MarginBounds.Top
        topMargin = 0 ' tick

        ' Example: with PageBounds.Width 850 and startx 10, each column is 425 wide and the right
        ' column starts at X 435.
        Dim leftRect As Rectangle = New Rectangle(lmargin, topMargin, e.PageBounds.Width / 2, e.MarginBounds.Height)
        Dim rightRect As Rectangle = New Rectangle(lmargin, topMargin, e.PageBounds.Width / 2, e.MarginBounds.Height)

        Dim size As SizeF
        Dim largestHeight As SizeF
        ' An empty side is not measured, so it adds no height. When both sides are empty the row
        ' height is 0 and startY comes back unchanged.
        If data1 <> "" Then
            size = e.Graphics.MeasureString(data1, myFont, leftRect.Width)
            If size.Height > largestHeight.Height Then
                largestHeight.Height = size.Height
            End If
        End If
        If data2 <> "" Then
            ' The right-hand text is also measured against the left column's width. The two widths
            ' are equal here, so the heights match.
            size = e.Graphics.MeasureString(data2, myFont, leftRect.Width)
            If size.Height > largestHeight.Height Then
                largestHeight.Height = size.Height
            End If
        End If
        If startY + largestHeight.Height >= e.MarginBounds.Bottom Then
            Return 0
        End If
        leftRect.Height = largestHeight.Height
        leftRect.Height = largestHeight.Height
        leftRect.Y = startY
        rightRect.Y = startY

        Dim drawFormat As New StringFormat
        drawFormat.Alignment = StringAlignment.Far

        leftRect.X = CDbl(lmargin)
        e.Graphics.DrawString(data1, myFont, myBrush, leftRect)
        rightRect.X = leftRect.X + leftRect.Width
        e.Graphics.DrawString(data2, myFont, myBrush, rightRect)
        Return startY + largestHeight.Height
    End Function

    ''' <summary>
    ''' Draws one A4 item row from a line of "|"-separated fields into eight columns. The first two
    ''' fields are left-aligned and the other six right-aligned. The row takes the height of its
    ''' tallest field, so wrapped text in one column pushes the whole row down evenly.
    ''' </summary>
    Private Function printItemDetail_8col(ByRef e As PrintPageEventArgs, ByVal startx As Integer, ByVal startY As Integer, ByVal itemDetailLine As String) As Integer
        Dim myFont As Font = New Font("Arial", modGlobals.WELSALIXAdmin3x.varPrinterFontSize, FontStyle.Regular)
        Dim myBrush As SolidBrush = New SolidBrush(System.Drawing.Color.Black)
        Dim lmargin As Single = e.MarginBounds.Left
        lmargin = startx ' tick

        Dim topMargin As Single = e.MarginBounds.Top
        topMargin = 0 ' tick

        Dim idRect As Rectangle = New Rectangle(lmargin, topMargin, 40, e.MarginBounds.Height)
        ' Only the description column's width depends on the page; the other seven are fixed.
        ' Example: with PageBounds.Width 850 the description is 350 wide. With startx 10 the
        ' columns begin at 10, 50, 400, 470, 540, 610, 680 and 750, and end at 820.
        Dim itemDescRect As Rectangle = New Rectangle(lmargin, topMargin, e.PageBounds.Width - 500, e.MarginBounds.Height)
        Dim qtyRect As Rectangle = New Rectangle(lmargin, topMargin, 70, e.MarginBounds.Height)
        Dim costRect As Rectangle = New Rectangle(lmargin, topMargin, 70, e.MarginBounds.Height)
        Dim discountRect As Rectangle = New Rectangle(lmargin, topMargin, 70, e.MarginBounds.Height)
        Dim unitCostRect As Rectangle = New Rectangle(lmargin, topMargin, 70, e.MarginBounds.Height)
        Dim taxRect As Rectangle = New Rectangle(lmargin, topMargin, 70, e.MarginBounds.Height)
        Dim totalRect As Rectangle = New Rectangle(lmargin, topMargin, 70, e.MarginBounds.Height)

        Dim largestHeight As SizeF

        ' A line without "|" draws nothing and returns startY unchanged. A line with "|" must
        ' split into at least eight fields, because indexes 0 to 7 are read below.
        If itemDetailLine.Contains("|") Then
            Dim itemDetailArray() As String = Split(itemDetailLine, "|")
            For i = 0 To itemDetailArray.GetLength(0) - 1
                ' "-newline-" inside a field becomes a real line break, so one field can span
                ' several printed lines and make the row taller.
                itemDetailArray(i) = itemDetailArray(i).Replace("-newline-", vbCrLf)
            Next

            If itemDetailArray(0) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(0), myFont, idRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If
            If itemDetailArray(1) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(1), myFont, itemDescRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If
            If itemDetailArray(2) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(2), myFont, qtyRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If
            If itemDetailArray(3) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(3), myFont, costRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If
            If itemDetailArray(4) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(4), myFont, discountRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If
            If itemDetailArray(5) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(5), myFont, unitCostRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If
            If itemDetailArray(6) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(6), myFont, taxRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If
            If itemDetailArray(7) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(7), myFont, totalRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If

            ' The bottom check uses the tallest field, so a row is either drawn whole or not at
            ' all.
            If startY + largestHeight.Height >= e.MarginBounds.Bottom Then
                Return 0
            End If
            idRect.Height = largestHeight.Height
            itemDescRect.Height = largestHeight.Height
            qtyRect.Height = largestHeight.Height
            costRect.Height = largestHeight.Height
            discountRect.Height = largestHeight.Height
            unitCostRect.Height = largestHeight.Height
            taxRect.Height = largestHeight.Height
            totalRect.Height = largestHeight.Height

            idRect.Y = startY
            itemDescRect.Y = startY
            qtyRect.Y = startY
            costRect.Y = startY
            discountRect.Y = startY
            taxRect.Y = startY
            unitCostRect.Y = startY
            totalRect.Y = startY

            Dim drawFormat As New StringFormat
            drawFormat.Alignment = StringAlignment.Far

            idRect.X = CDbl(lmargin)
            e.Graphics.DrawString(itemDetailArray(0), myFont, myBrush, idRect)

            ' Each column's X is the previous column's X plus its width, so the columns must be
            ' placed in this order.
            itemDescRect.X = idRect.X + idRect.Width
            e.Graphics.DrawString(itemDetailArray(1), myFont, myBrush, itemDescRect)

            qtyRect.X = itemDescRect.X + itemDescRect.Width
            e.Graphics.DrawString(itemDetailArray(2), myFont, myBrush, qtyRect, drawFormat)

            costRect.X = qtyRect.X + qtyRect.Width
            e.Graphics.DrawString(itemDetailArray(3), myFont, myBrush, costRect, drawFormat)

            discountRect.X = costRect.X + costRect.Width
            e.Graphics.DrawString(itemDetailArray(4), myFont, myBrush, discountRect, drawFormat)

            unitCostRect.X = discountRect.X + discountRect.Width
            e.Graphics.DrawString(itemDetailArray(5), myFont, myBrush, unitCostRect, drawFormat)

            taxRect.X = unitCostRect.X + unitCostRect.Width
            e.Graphics.DrawString(itemDetailArray(6), myFont, myBrush, taxRect, drawFormat)

            totalRect.X = taxRect.X + taxRect.Width
            e.Graphics.DrawString(itemDetailArray(7), myFont, myBrush, totalRect, drawFormat)
        End If

        Return startY + largestHeight.Height
    End Function

    ''' <summary>
    ''' Draws one item row for the 80mm layout in four columns: id, description, cost and total. The
    ''' first two are left-aligned and the last two right-aligned. The row height, the bottom check
    ''' and the returned Y work as in printItemDetail_8col.
    ''' </summary>
    Private Function printItemDetail(ByRef e As PrintPageEventArgs, ByVal startx As Integer, ByVal startY As Integer, ByVal itemDetailLine As String) As Integer
        Dim myFontSize = modGlobals.WELSALIXAdmin3x.varPrinterFontSize
        ' Keywords are tested in this order and the first match wins. For example, a line holding
        ' both "Change" and "Tendered" is printed at the change size.
        If itemDetailLine.Contains("Round Up") = True Then
            myFontSize = modGlobals.WELSALIXAdmin3x.varRoundFontSize
        ElseIf itemDetailLine.Contains("Change") = True Then
            myFontSize = modGlobals.WELSALIXAdmin3x.varChangeFontSize
        ElseIf itemDetailLine.Contains("Nett") = True Then
            myFontSize = modGlobals.WELSALIXAdmin3x.varNettFontSize
        ElseIf itemDetailLine.Contains("Tendered") = True Then
            myFontSize = modGlobals.WELSALIXAdmin3x.varTenderedFontSize
        End If


        Dim myFont As Font = New Font("Arial", myFontSize, FontStyle.Regular)
        Dim myBrush As SolidBrush = New SolidBrush(System.Drawing.Color.Black)
        Dim lmargin As Single = e.MarginBounds.Left
        lmargin = startx ' tick

        Dim topMargin As Single = e.MarginBounds.Top
        topMargin = 0 ' tick

        Dim idRect As Rectangle = New Rectangle(lmargin, topMargin, 33, e.MarginBounds.Height)
        ' The description takes the margin width plus 10, and the fixed 55-wide cost and total
        ' columns follow it. Example: with startx 0 and MarginBounds.Width 200, the columns start
        ' at 0, 33, 243 and 298.
        Dim itemDescRect As Rectangle = New Rectangle(lmargin, topMargin, e.MarginBounds.Width + 10, e.MarginBounds.Height)
        Dim costRect As Rectangle = New Rectangle(lmargin, topMargin, 55, e.MarginBounds.Height)
        Dim totalRect As Rectangle = New Rectangle(lmargin, topMargin, 55, e.MarginBounds.Height)

        Dim largestHeight As SizeF

        ' At least four "|"-separated fields are required, since indexes 0 to 3 are read.
        If itemDetailLine.Contains("|") Then
            Dim itemDetailArray() As String = Split(itemDetailLine, "|")
            For i = 0 To itemDetailArray.GetLength(0) - 1
                itemDetailArray(i) = itemDetailArray(i).Replace("-newline-", vbCrLf)
            Next

            If itemDetailArray(0) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(0), myFont, idRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If
            If itemDetailArray(1) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(1), myFont, itemDescRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If
            If itemDetailArray(2) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(2), myFont, costRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If
            If itemDetailArray(3) IsNot Nothing Then
                Dim size As SizeF = e.Graphics.MeasureString(itemDetailArray(3), myFont, totalRect.Width)
                If size.Height > largestHeight.Height Then
                    largestHeight.Height = size.Height
                End If
            End If

            If startY + largestHeight.Height >= e.MarginBounds.Bottom Then
                Return 0
            End If
            idRect.Height = largestHeight.Height
            itemDescRect.Height = largestHeight.Height
            costRect.Height = largestHeight.Height
            totalRect.Height = largestHeight.Height

            idRect.Y = startY
            itemDescRect.Y = startY
            costRect.Y = startY
            totalRect.Y = startY

            Dim drawFormat As New StringFormat
            drawFormat.Alignment = StringAlignment.Far

            idRect.X = CDbl(lmargin)
            e.Graphics.DrawString(itemDetailArray(0), myFont, myBrush, idRect)

            itemDescRect.X = idRect.X + idRect.Width
            e.Graphics.DrawString(itemDetailArray(1), myFont, myBrush, itemDescRect)

            costRect.X = itemDescRect.X + itemDescRect.Width
            e.Graphics.DrawString(itemDetailArray(2), myFont, myBrush, costRect, drawFormat)

            totalRect.X = costRect.X + costRect.Width
            e.Graphics.DrawString(itemDetailArray(3), myFont, myBrush, totalRect, drawFormat)
        End If

        Return startY + largestHeight.Height
    End Function

    ''' <summary>
    ''' Page handler for printDoc. It draws from the page origin rather than the margins, stops when
    ''' Y reaches MarginBounds.Height or no non-empty line remains, and sets HasMorePages so the
    ''' next page resumes at the first line not yet read.
    ''' </summary>
    Private Sub printDoc_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles printDoc.PrintPage
        Dim myFont As Font = New Font("Arial", modGlobals.WELSALIXAdmin3x.varPrinterFontSize, FontStyle.Regular)

        Dim linesPerPage As Single = 0
        Dim leftMargin As Single
        Dim topMargin As Integer
        Dim myBrush As SolidBrush
        Dim totalPages As Integer
        Dim temp As String
        Dim prntYPos As Integer

        ' Calculate the number of lines per page.
        linesPerPage = e.MarginBounds.Height / myFont.GetHeight(e.Graphics)

        ' Calculate the margins of the page
        topMargin = e.MarginBounds.Top
        ' Layout starts at the top-left of the page, not at the margin.
        topMargin = 0

        totalPages = e.MarginBounds.Height
        Dim gotMorePages As Boolean = False

        leftMargin = e.MarginBounds.Left
        leftMargin = 0

        myBrush = New SolidBrush(System.Drawing.Color.Black)

        ' Declare a local variable for the printing rectangle.
        Dim printRect As New Rectangle(leftMargin, topMargin, e.MarginBounds.Width, _
        e.MarginBounds.Height)

        prntYPos = topMargin
        ' The barcode and header image are drawn at the top of every page that still has lines to
        ' print, not only the first page.
        If modGlobals.WELSALIXAdmin3x.varEnableReceiptBarcode = True And peekableReader.PeekLine <> "" Then
            If barcodeImg IsNot Nothing Then
                e.Graphics.DrawImage(barcodeImg, leftMargin, prntYPos)
                prntYPos += 30
            End If
        End If
        If modGlobals.WELSALIXAdmin3x.varReceiptImageCustom = True And peekableReader.PeekLine <> "" Then
            Dim myImg As Image = Nothing
            ' If the image fails to load, the exception is swallowed and myImg stays Nothing, so
            ' the page prints without a header image.
            Try
                If modGlobals.WELSALIXAdmin3x.varReceiptA4 = True Then
                    myImg = System.Drawing.Image.FromFile(My.MySettings.Default.fileLoc & "\receiptLogoA4.jpg")
                Else
                    myImg = System.Drawing.Image.FromFile(modGlobals.WELSALIXAdmin3x.varReceiptHeaderImage)
                End If
            Catch ex As Exception

            End Try
            If myImg IsNot Nothing Then
                If modGlobals.WELSALIXAdmin3x.varReceiptA4 = True Then
                    prntYPos += 10
                    e.Graphics.DrawImage(myImg, e.PageBounds.Left + 10, prntYPos)
                Else
                    ' Example: on a page 300 wide, an image 200 wide is drawn at X 50, centred.
                    Dim center As Integer = (e.PageBounds.Width - myImg.Width) / 2
                    e.Graphics.DrawImage(myImg, center, prntYPos)
                End If
                ' The next content starts 10 below the image.
                prntYPos += myImg.Height + 10
            End If
        End If

        ' The 80mm layout is tested first, so it wins when both the 80mm and A4 settings are on.
        ' With neither on, no lines are drawn on the page.
        If modGlobals.WELSALIXAdmin3x.varReceipt80mm = True Then
            While prntYPos < e.MarginBounds.Height And peekableReader.PeekLine <> ""
                temp = peekableReader.PeekLine

                ' Markers are tested in order and the first match decides. Any line containing "|"
                ' is an item row, even if it also holds another marker.
                If temp.Contains("|") Then
                    prntYPos = printItemDetail(e, 0, prntYPos, peekableReader.PeekLine)
                ElseIf temp.Contains("drawline") Then
                    ' Rules span the full page width at the current Y and advance Y by a fixed
                    ' gap; no text is drawn.
                    e.Graphics.DrawLine(New Pen(System.Drawing.Color.Gray, 1), 0, prntYPos, e.PageBounds.Right, prntYPos)
                    prntYPos += 4
                ElseIf temp.Contains("drawdashedline") Then
                    Dim dashValues As Single() = {5, 2, 5, 2}
                    Dim linePen As New System.Drawing.Pen(System.Drawing.Color.LightGray)
                    linePen.DashPattern = dashValues
                    e.Graphics.DrawLine(linePen, 0, prntYPos, e.PageBounds.Right, prntYPos)
                    prntYPos += 5
                ElseIf temp.Contains("endlinenow") Then
                    e.Graphics.DrawLine(New Pen(System.Drawing.Color.Gray, 1), 0, prntYPos, e.PageBounds.Right, prntYPos)
                    prntYPos += 2
                    e.Graphics.DrawLine(New Pen(System.Drawing.Color.Gray, 1), 0, prntYPos, e.PageBounds.Right, prntYPos)
                    prntYPos += 5
                ElseIf temp.Contains("Category :") Then
                    prntYPos += 10
                    prntYPos = printSingleColumn(e, 0, prntYPos, peekableReader.PeekLine)
                ElseIf temp.Contains("(R!F)") Then
                    Dim aline As String = peekableReader.PeekLine.Replace("(R!F)", "")
                    prntYPos = printReceiptColumn(e, 0, prntYPos, aline)
                ElseIf temp.Contains("(P!C)") Then
                    Dim aline As String = peekableReader.PeekLine.Replace("(P!C)", "")
                    prntYPos = printSingleColumnCenter(e, 0, prntYPos, aline)
                ElseIf temp.Contains("(P!R)") Then
                    Dim aline As String = peekableReader.PeekLine.Replace("(P!R)", "")
                    prntYPos = printSingleColumnRight(e, 0, prntYPos, aline)
                Else
                    prntYPos = printSingleColumn(e, 0, prntYPos, peekableReader.PeekLine)
                End If

                ' A helper returns 0 when the line did not fit. In that case the line is not read,
                ' so it stays at the front of the reader.
                If (prntYPos > 0) Then
                    temp = peekableReader.ReadLine
                End If

            End While
        ElseIf modGlobals.WELSALIXAdmin3x.varReceiptA4 = True Then
            ' maxY is a second, separate Y cursor used only by "(!L3)" lines. It starts at 0 on
            ' each page, so those lines stack down the right half of the page from the top, beside
            ' whatever is already printed there.
            Dim maxY As Integer = 0

            While prntYPos < e.MarginBounds.Height And peekableReader.PeekLine <> ""
                temp = peekableReader.PeekLine

                If temp.Contains("|") Then
                    ' The A4 layout indents content 10 from the left and uses the eight-column
                    ' item row.
                    prntYPos = printItemDetail_8col(e, 10, prntYPos, peekableReader.PeekLine)
                ElseIf temp.Contains("drawline") Then
                    e.Graphics.DrawLine(New Pen(System.Drawing.Color.Gray, 1), 0, prntYPos, e.PageBounds.Right, prntYPos)
                    prntYPos += 5
                ElseIf temp.Contains("drawdashedline") Then
                    Dim dashValues As Single() = {5, 2, 5, 2}
                    Dim linePen As New System.Drawing.Pen(System.Drawing.Color.LightGray)
                    linePen.DashPattern = dashValues
                    e.Graphics.DrawLine(linePen, 0, prntYPos, e.PageBounds.Right, prntYPos)
                    prntYPos += 5
                ElseIf temp.Contains("endlinenow") Then
                    e.Graphics.DrawLine(New Pen(System.Drawing.Color.Gray, 1), 0, prntYPos, e.PageBounds.Right, prntYPos)
                    prntYPos += 2
                    e.Graphics.DrawLine(New Pen(System.Drawing.Color.Gray, 1), 0, prntYPos, e.PageBounds.Right, prntYPos)
                    prntYPos += 5
                ElseIf temp.Contains("Category :") Then
                    prntYPos += 10
                    prntYPos = printSingleColumn(e, 10, prntYPos, peekableReader.PeekLine)
                ElseIf temp.Contains("(L!R)") Then
                    ' Text before "(L!R)" goes in the left column and text after it in the right
                    ' column. The marker is known to be present, so index 1 exists.
                    Dim lines As String() = Split(peekableReader.PeekLine, "(L!R)")
                    prntYPos = printDoubleColumn(e, 10, prntYPos, lines(0), lines(1))
                ElseIf temp.Contains("(R!F)") Then
                    Dim aline As String = peekableReader.PeekLine.Replace("(R!F)", "")
                    prntYPos = printReceiptColumn(e, 10, prntYPos, aline)
                ElseIf temp.Contains("pagefooter~~") Then
                    e.Graphics.DrawLine(New Pen(System.Drawing.Color.Black, 1), 0, prntYPos, e.PageBounds.Right, prntYPos)
                    prntYPos += 2
                ElseIf temp.Contains("(!L3)") Then
                    Dim aline As String = peekableReader.PeekLine.Replace("(!L3)", "")
                    ' Only the right column is filled, at maxY. The main cursor moves down only if
                    ' the right-hand text now reaches past it, so later full-width lines print
                    ' below it.
                    maxY = printDoubleColumn(e, 10, maxY, "", aline)
                    If maxY > prntYPos Then
                        prntYPos = maxY
                    End If
                Else
                    prntYPos = printSingleColumn(e, 10, prntYPos, peekableReader.PeekLine)
                End If

                If (prntYPos > 0) Then
                    temp = peekableReader.ReadLine
                End If

            End While
        End If

        ' HasMorePages is true while a non-empty line remains. Lines left over after the loop
        ' start the next page.
        If peekableReader.PeekLine <> "" Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If

    End Sub

    ''' <summary>
    ''' Removes a service charge from an amount. For "Percentage", the result is value × 100 / (rate
    ''' + 100). Example: 110 with rate 10 gives 11000 / 110 = 100. Any other type subtracts a fixed
    ''' amount, so 110 with "10" gives 100.
    ''' </summary>
    Public Function getBeforeSrvc(ByVal currentValue As Decimal, ByVal srvcType As String, ByVal srvcAmount As String) As Double
        Dim calValue As Double = 0
        If srvcType = "Percentage" Then
            ' Val turns a non-numeric amount into 0. An amount of 0 or less leaves calValue at 0,
            ' so the function returns 0, not currentValue.
            If Val(srvcAmount) > 0 Then
                Dim currValue As Double
                Dim firstValue As Double = Val(currentValue) * 100

                currValue = Val(srvcAmount) + 100
                calValue = CDec(firstValue / currValue)

            End If
        Else
            If Val(srvcAmount) > 0 Then
                calValue = CDec(Convert.ToDouble(currentValue) - Val(srvcAmount))
            End If
        End If

        Return calValue
    End Function
    ''' <summary>
    ''' Removes tax from an amount by the same formulas as getBeforeSrvc. Example: 106 at
    ''' "Percentage" with rate 6 gives 10600 / 106 = 100.
    ''' </summary>
    Public Function getBeforeTax(ByVal currentValue As Decimal, ByVal taxType As String, ByVal taxAmount As String) As Double
        Dim calValue As Double = 0

        ' A zero or non-numeric tax returns the amount unchanged. A negative tax matches neither
        ' branch and returns 0.
        If Val(taxAmount) = 0 Then
            calValue = Convert.ToDouble(currentValue)
        End If

        If taxType = "Percentage" Then
            If Val(taxAmount) > 0 Then
                Dim currValue As Double
                Dim firstValue As Double = Val(currentValue) * 100

                currValue = Val(taxAmount) + 100
                calValue = CDec(firstValue / currValue)

            End If
        Else
            If Val(taxAmount) > 0 Then
                calValue = CDec(Convert.ToDouble(currentValue) - Val(taxAmount))
            End If
        End If

        Return calValue
    End Function

End Class
