' Prints a one-page job sheet for a single job record. The constructor keeps the target printer
' settings and the job key, and print() starts the PrintDocument, whose PrintPage event runs the
' handler below. The handler loads the job and its customer's data through clsOptoJobSheet. It
' then draws label and value pairs at fixed coordinates: customer details first, then a grid of
' measurements with Left and Right columns, then two rows of two photos, each row followed by its
' remarks. Data is read when the page is drawn, not when the object is built, so each print shows
' the stored record at that moment.
Imports System.Drawing.Printing


Public Class clsOptoJobSheetPrinter
    ''' <summary>
    ''' Declared WithEvents so the Handles clause on printDoc_PrintPage attaches the drawing routine
    ''' to this document; the constructor sets its PrinterSettings, so output goes to the printer
    ''' the caller chose.
    ''' </summary>
    Public WithEvents printDoc As New PrintDocument
    ''' <summary>
    ''' Key of the job to print; it is only stored here and passed to loadJS when the page is drawn,
    ''' so it must be set before print() runs.
    ''' </summary>
    Private jobuuid As String = ""

    ''' <summary>
    ''' Both values are needed by the page handler; nothing here checks that histuuid names an
    ''' existing job, so a bad key only shows up when the page is drawn.
    ''' </summary>
    Public Sub New(printerSetting As System.Drawing.Printing.PrinterSettings, histuuid As String)
        printDoc.PrinterSettings = printerSetting
        jobuuid = histuuid
    End Sub

    ''' <summary>
    ''' Print() raises PrintPage on the calling thread, so exceptions thrown while loading data or
    ''' drawing end the job and arrive in this Catch along with printer errors.
    ''' </summary>
    Sub print()
        Try
            printDoc.Print()
        Catch ex As Exception
            ' The exception is shown and not rethrown, and nothing is returned, so the caller
            ' cannot tell a failed print from a successful one.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the whole job sheet on one page. e.HasMorePages keeps its default of False, so the
    ''' document ends after this page and nothing past the bottom edge is continued. Both lookups
    ''' run on every call, so each print queries the data again.
    ''' </summary>
    Private Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles printDoc.PrintPage
        ' A new clsOptoJobSheet is created for each page event and used only for the two loads
        ' below.
        Dim js As New clsOptoJobSheet
        Dim jsItem As clsOptoJobSheet.optoJobSheet
        ' loadJS returns the job structure whose fields feed the header and the grid; its
        ' customeruuid then selects the customer data used in rows two to eight.
        jsItem = js.loadJS(jobuuid)
        Dim clsItem As New DataTable
        ' Every customer field below is read through clsItem(0); if the lookup returns no row,
        ' that indexing throws, and print() reports the error in a message box.
        clsItem = js.loadCustomerInfo(jsItem.customeruuid)

        'customer_info

        Dim printFont As New Font("Arial", 9, FontStyle.Regular)

        Dim linesPerPage As Single = e.MarginBounds.Height / printFont.GetHeight(e.Graphics)

        Dim topMargin As Integer = e.MarginBounds.Top

        topMargin = 0
        Dim cl1 As Single = e.MarginBounds.Left
        Dim cl2 As Single = e.MarginBounds.Left
        Dim cl3 As Single = e.MarginBounds.Left
        Dim cl4 As Single = e.MarginBounds.Left
        Dim BrushWhiteFont As New SolidBrush(Color.Black)
        Dim clsStringFormatRight As New StringFormat
        clsStringFormatRight.Alignment = StringAlignment.Far

        ' Fixed x positions in page units: cl1 and cl2 hold the label and value of the left half,
        ' and cl3 and cl4 those of the right half. These values replace the earlier margin-based
        ' ones, so printer margins do not move the layout.
        cl1 = 40
        cl2 = 150
        cl3 = 400
        cl4 = 510

        ' Rows start at a fixed 60 and each step adds 30, which leaves a 10-unit gap below each
        ' 20-high text box; for example, Job No. is at 60, Name at 90, IC at 120 and Email at 150.
        topMargin = topMargin + 60

        ' One Rectangle is reused for every cell. DrawString wraps text inside this 150 by 20 box
        ' and clips what does not fit, so long values lose their extra lines instead of running
        ' into the next row.
        Dim rect As New Rectangle(CType(cl1, Integer), topMargin, 150, 20)
        ' The same StringFormat object serves every cell, so its Alignment is set again before
        ' each draw. Near puts text at the box's left edge; Center, used from the PD row on,
        ' centres it.
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Job No.", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        ' Header values get a leading colon so they read as a continuation of the label drawn 110
        ' units to their left.
        e.Graphics.DrawString(":" & jsItem.jobno, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Date", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl4, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString(":" & jsItem.jobdate, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '2nd row 

        topMargin = topMargin + 30


        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Name", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        ' The customer name comes from comname; on this row's right half, Tel shows office_no2,
        ' and on the next row H/P shows office_no.
        e.Graphics.DrawString(":" & clsItem(0).Item("comname"), printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Tel", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl4, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString(":" & clsItem(0).Item("office_no2"), printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '3rd row 

        topMargin = topMargin + 30


        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("IC", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString(":" & clsItem(0).Item("ic"), printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("H/P", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl4, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString(":" & clsItem(0).Item("office_no"), printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '4th row 

        topMargin = topMargin + 30


        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Email", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        ' The Email value box is 250 wide instead of 150. Starting at x 150, it ends exactly at
        ' 400, where the Occupation label begins, so longer addresses use the gap without
        ' overlapping.
        rect.Width = 250
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString(":" & clsItem(0).Item("email"), printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Occupation", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl4, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString(":" & clsItem(0).Item("job_field"), printFont, BrushWhiteFont, rect, clsStringFormatRight)


        '5th row 
        topMargin = topMargin + 30
        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Add", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        ' Only add1 is printed for the address. The 250 width matches the Email box, and the right
        ' half of this row is left empty.
        rect.Width = 250
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString(":" & clsItem(0).Item("add1"), printFont, BrushWhiteFont, rect, clsStringFormatRight)


        '6th row 
        topMargin = topMargin + 30

        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("City", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString(":" & clsItem(0).Item("city"), printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '7th row 
        topMargin = topMargin + 30

        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("State", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString(":" & clsItem(0).Item("state"), printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '8th row 
        topMargin = topMargin + 30

        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Postcode", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString(":" & clsItem(0).Item("postcode"), printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '9th row 
        topMargin = topMargin + 30

        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        ' From this row to Remark, only the left half is used. Values are printed without a colon
        ' and centred in the 150-wide box at cl2, which spans x 150 to 300.
        e.Graphics.DrawString("PD", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.N_PD, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '10th row 
        topMargin = topMargin + 30

        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Seg HT", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.R_SEG_HT, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '11th row 
        topMargin = topMargin + 30

        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("OC HT", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.R_OC_HT, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '12th row 
        topMargin = topMargin + 30

        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Frame", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.frame, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        ' Lenses and Remark continue the same left-only, centred layout; Remark shares the 20-high
        ' clipping, so only about one line of it fits.
        topMargin = topMargin + 30

        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Lenses", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.lenses, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        topMargin = topMargin + 30

        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Remark", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.remark, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '13th row 
        topMargin = topMargin + 30
        ' Grid headings: Left is centred over the cl2 box (x 150 to 300) and Right over the cl3
        ' box (x 400 to 550), matching where the L_ and R_ values are drawn below.
        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString("Left", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString("Right", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '14th row 
        topMargin = topMargin + 30
        ' Each grid row pairs an L_ field at cl2 with the matching R_ field at cl3. With the fixed
        ' start and 30-unit steps, SPH lands at 510, CYL at 540, AX at 570, ADD at 600 and VA at
        ' 630.
        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("SPH", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.L_SPH, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.R_SPH, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '14th row 
        topMargin = topMargin + 30
        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("CYL", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.L_CYL, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.R_CYL, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '15th row 
        topMargin = topMargin + 30
        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("AX", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.L_AX, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.R_AX, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '15th row 
        topMargin = topMargin + 30
        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("ADD", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.L_ADD, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.R_ADD, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '15th row 
        topMargin = topMargin + 30
        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Near
        e.Graphics.DrawString("VA", printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl2, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.L_VA, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.R_VA, printFont, BrushWhiteFont, rect, clsStringFormatRight)


        '17th row 
        topMargin = topMargin + 30


        ' Heights start at 0, so a photo that fails to load adds nothing when the row advance is
        ' chosen below.
        Dim photo1Height As Integer = 0
        Dim photo2Height As Integer = 0

        Dim photo1Bitmap As Image = Nothing
        ' FromFile throws for a missing, unreadable or non-image file. The exception is swallowed,
        ' so that slot is left blank and the rest of the sheet still prints. The path is
        ' generalImgPath joined to the stored file name with a backslash.
        Try
            photo1Bitmap = Image.FromFile(generalImgPath & "\" & jsItem.photo1)
        Catch ex As Exception

        End Try

        If Not photo1Bitmap Is Nothing Then
            ' DrawImage with only a point gets no target size, so the photo is not fitted to the
            ' column or the page; its left edge lines up with the left label column.
            e.Graphics.DrawImage(photo1Bitmap, cl1, topMargin)
            photo1Height = photo1Bitmap.Height
        End If

        Dim photo2Bitmap As Image = Nothing
        Try
            photo2Bitmap = Image.FromFile(generalImgPath & "\" & jsItem.photo2)
        Catch ex As Exception

        End Try

        If Not photo2Bitmap Is Nothing Then
            ' The second photo aligns with the right half at cl3 (x 400), on the same top line as
            ' the first.
            e.Graphics.DrawImage(photo2Bitmap, cl3, topMargin)
            photo2Height = photo2Bitmap.Height
        End If

        ' The next row starts below the taller of the two photos. For example, heights of 200 and
        ' 250 starting at 660 advance to 910, and the 30 added next puts the remarks at 940.
        If photo2Height > photo1Height Then
            topMargin = topMargin + photo2Height
        Else
            topMargin = topMargin + photo1Height
        End If


        '18th row 
        topMargin = topMargin + 30
        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        ' Each remark is centred in a 150-wide box starting at its photo's left edge, cl1 or cl3,
        ' so long remarks wrap and are clipped to one 20-high line.
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.photo_remark1, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.photo_remark2, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        '19th row 
        topMargin = topMargin + 30
        ' Photos 3 and 4 repeat the pattern of photos 1 and 2 one row lower; continuing the
        ' example above, they start at 970.
        Dim photo3Height As Integer = 0
        Dim photo4Height As Integer = 0

        Dim photo3Bitmap As Image = Nothing
        Try
            ' Same load-or-skip handling as the first pair: a failed load leaves this slot empty
            ' and its height at 0.
            photo3Bitmap = Image.FromFile(generalImgPath & "\" & jsItem.photo3)
        Catch ex As Exception

        End Try

        If Not photo3Bitmap Is Nothing Then
            e.Graphics.DrawImage(photo3Bitmap, cl1, topMargin)
            photo3Height = photo3Bitmap.Height
        End If

        Dim photo4Bitmap As Image = Nothing
        Try
            photo4Bitmap = Image.FromFile(generalImgPath & "\" & jsItem.photo4)
        Catch ex As Exception

        End Try

        If Not photo4Bitmap Is Nothing Then
            e.Graphics.DrawImage(photo4Bitmap, cl3, topMargin)
            photo4Height = photo4Bitmap.Height
        End If

        ' Advance by the taller of photos 3 and 4. If neither loads, both heights stay 0 and the
        ' final remarks sit just 30 below the photo row.
        If photo4Height > photo3Height Then
            topMargin = topMargin + photo4Height
        Else
            topMargin = topMargin + photo3Height
        End If


        '19th row 
        topMargin = topMargin + 30
        rect.X = CType(cl1, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        ' These remarks are the last items drawn. Their position depends on all four photo
        ' heights, and anything that ends up below the page edge is simply not printed.
        e.Graphics.DrawString(jsItem.photo_remark3, printFont, BrushWhiteFont, rect, clsStringFormatRight)

        rect.X = CType(cl3, Integer)
        rect.Y = topMargin
        rect.Width = 150
        rect.Height = 20
        clsStringFormatRight.Alignment = StringAlignment.Center
        e.Graphics.DrawString(jsItem.photo_remark4, printFont, BrushWhiteFont, rect, clsStringFormatRight)

    End Sub

End Class
