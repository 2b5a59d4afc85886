' Draws one line of a marker-based report template onto a GDI+ print page. When
' varGeneratePDFReport is set, it repeats the same drawing on a PDFsharp page, scaled by
' pdf_scale. Markers wrapped in "~~" do one of two things: they change state that later calls read
' (font, colour, column widths, alignment, straight-line bookkeeping), or they draw a standalone
' element (logo, barcode, rule, blank line) and move nextY down; both kinds return 2. Any other
' line is split at "|" into cells, laid out left to right from the left margin using the stored
' widths and alignment, and returns 0. The caller must pass the same columnssize, alignDef,
' straightline_col, printFont and nextY variables from one call to the next, and must send width
' and alignment lines before the rows that use them.
Imports System.Data.SqlServerCe
Imports System.Data.SQLite
Imports System.Drawing.Printing
Imports Zen.Barcode
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports JalveRio.WELSALIXAdmin3x
Imports System.Drawing.Drawing2D
Imports PdfSharp.Drawing.Layout
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Preview
Imports QRCoder
Imports PdfSharp.Fonts


Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Handles one template line per call. The ByRef parameters carry layout state between calls:
    ''' mx ends at the right edge of the last cell, nextY at the top of the next free row, and the
    ''' arrays and printFont keep whatever a directive set. Returns 2 for directive and
    ''' standalone-element lines and 0 for lines laid out as cells, including straight-line start
    ''' and end rows.
    ''' </summary>
    Private Function drawDef(ByRef mx As Integer, ByRef nextY As Integer, ByVal line As String, ByRef columnssize() As String, ByRef alignDef() As String, ByRef e As PrintPageEventArgs, ByRef printFont As System.Drawing.Font, ByRef straightline_col() As String, ByRef paperMargin As paperMargin) As Integer
        Dim lineList() As String
        Dim maxY As Integer
        Dim tmpY As Integer
        Dim colMaxWidth As Integer
        Dim linecount As Integer
        Dim line_Breakdown_split_count As Integer
        Dim i As Integer
        Dim ismultiline As Boolean = False
        Dim isstraightline_Close As Boolean = False

        ' These markers are matched at index 1 or later, so they must come after the leading "~~".
        ' Example: "~~font size~~12~~font style~~bold~~" splits into empty, key, value, key,
        ' value, empty, and each key reads the entry right after it.
        If line.IndexOf("font size~~") > 0 Or line.IndexOf("font style~~") > 0 Then
            Dim font_option_list() As String = Split(line, "~~")
            Dim v_fontsize As Integer
            Dim v_new_font_style As FontStyle

            v_fontsize = fontsize
            v_new_font_style = FontStyle.Regular
            Try
                Dim i1 As Integer = 0
                ' Any failure in this loop, such as a size that is not a number or a key with
                ' nothing after it, is caught before either font is rebuilt, so both fonts stay as
                ' they were.
                For Each x In font_option_list
                    If x = "font size" Then
                        ' "default" restores the class-level fontsize. A style word that is not
                        ' recognised leaves the style Regular.
                        If font_option_list(i1 + 1) = "default" Then
                            v_fontsize = fontsize
                        Else
                            v_fontsize = font_option_list(i1 + 1)
                        End If
                    ElseIf x = "font style" Then
                        If font_option_list(i1 + 1) = "default" Then
                            v_new_font_style = FontStyle.Regular
                        ElseIf font_option_list(i1 + 1) = "bold" Then
                            v_new_font_style = FontStyle.Bold
                        ElseIf font_option_list(i1 + 1) = "italic" Then
                            v_new_font_style = FontStyle.Italic
                        ElseIf font_option_list(i1 + 1) = "strikeout" Then
                            v_new_font_style = FontStyle.Strikeout
                        ElseIf font_option_list(i1 + 1) = "underline" Then
                            v_new_font_style = FontStyle.Underline
                        End If
                    End If
                    i1 += 1
                Next
                ' The GDI+ font keeps its family and takes the new size and style. The PDF font
                ' keeps its family and pdf_options and takes only the size, with
                ' XFontStyleEx.Regular.
                printFont = New Font(printFont.FontFamily.Name, v_fontsize, v_new_font_style)
                pdf_font = New XFont(pdf_font.FontFamily.Name, v_fontsize, XFontStyleEx.Regular, pdf_options)
            Catch ex As Exception

            End Try

            Return 2
        End If

        ' Replaces both brushes used for all later cell text, so the colour lasts until the next
        ' font color line. Names go through Color.FromName and XColor.FromName, and "default"
        ' returns to black.
        If line.IndexOf("font color~~") > 0 Then
            Dim font_option_list() As String = Split(line, "~~")
            Dim v_fontsize As Integer


            v_fontsize = fontsize
            Try
                Dim i1 As Integer = 0
                For Each x In font_option_list
                    If x = "font color" Then
                        If font_option_list(i1 + 1) = "default" Then
                            Brush_black = New SolidBrush(Color.Black)
                            pdf_Brush_black = New XSolidBrush(PdfSharp.Drawing.XColor.FromName("Black"))
                        Else
                            Brush_black = New SolidBrush(Color.FromName(font_option_list(i1 + 1)))
                            pdf_Brush_black = New XSolidBrush(PdfSharp.Drawing.XColor.FromName(font_option_list(i1 + 1)))
                        End If
                    End If
                    i1 += 1
                Next
            Catch ex As Exception

            End Try

            Return 2
        End If

        ' Margin markers are consumed as directives: nothing is drawn and nextY does not change.
        If line.IndexOf("left margin~~") > 0 Then
            line = line.Replace("~~left margin~~", "")
            Return 2
        End If
        If line.IndexOf("right margin~~") > 0 Then
            line = line.Replace("~~right margin~~", "")
            Return 2
        End If
        ' Reads receiptLogoA4.jpg from the folder in My.Settings.fileLoc. A missing or unreadable
        ' file is caught, and the line still returns 2 with nextY untouched.
        If line = "~~corporate logo~~" Then
            Dim myPicture As System.Drawing.Image = Nothing
            Dim myPicture_pdf As PdfSharp.Drawing.XImage = Nothing
            Try
                Dim tfilename As String
                tfilename = My.Settings.fileLoc + "\receiptLogoA4.jpg"
                myPicture = System.Drawing.Image.FromFile(tfilename)
                myPicture_pdf = toXImage(myPicture)
                If Not myPicture Is Nothing Then
                    nextY = nextY + 10
                    ' The page width minus 40 is the width bound for resizing, and the image is
                    ' centred. Example: on an 850-wide page, an image resized to 810 starts
                    ' Floor(40 / 2) = 20 in from the page's left edge. nextY gains 10 above the
                    ' image and 10 below it.
                    myPicture = resizePhoto(myPicture, e.PageBounds.Width - 40)
                    Dim destrect As New Rectangle(e.PageBounds.Left + Math.Floor(((e.PageBounds.Width) - myPicture.Width) / 2), nextY, myPicture.Width, myPicture.Height)
                    ' The centring offset, the top and the size are all multiplied by pdf_scale,
                    ' so the PDF page gets the same placement in its own units.
                    Dim destrect_pdf As New XRect(e.PageBounds.Left + Math.Floor((e.PageBounds.Width - myPicture.Width) / 2 * pdf_scale), CInt(nextY * pdf_scale), myPicture.Width * pdf_scale, myPicture.Height * pdf_scale)
                    e.Graphics.DrawImage(myPicture, destrect)
                    If varGeneratePDFReport = True Then
                        pdf_gfx.DrawImage(myPicture_pdf, destrect_pdf)
                    End If
                    nextY = nextY + myPicture.Height + 10
                End If

            Catch ex As Exception

            End Try
            Return 2
        End If

        ' Same steps as the receipt logo, reading reportLogoA4.jpg instead.
        If line = "~~corporate report logo~~" Then
            Dim myPicture As System.Drawing.Image = Nothing
            Dim myPicture_pdf As PdfSharp.Drawing.XImage = Nothing
            Try
                Dim tfilename As String
                tfilename = My.Settings.fileLoc + "\reportLogoA4.jpg"
                myPicture = System.Drawing.Image.FromFile(tfilename)
                myPicture_pdf = toXImage(myPicture)
                If Not myPicture Is Nothing Then
                    nextY = nextY + 10
                    myPicture = resizePhoto(myPicture, e.PageBounds.Width - 40)
                    Dim destrect As New Rectangle(e.PageBounds.Left + Math.Floor(((e.PageBounds.Width) - myPicture.Width) / 2), nextY, myPicture.Width, myPicture.Height)
                    Dim destrect_pdf As New XRect(e.PageBounds.Left + Math.Floor((e.PageBounds.Width - myPicture.Width) / 2 * pdf_scale), CInt(nextY * pdf_scale), myPicture.Width * pdf_scale, myPicture.Height * pdf_scale)
                    e.Graphics.DrawImage(myPicture, destrect)
                    If varGeneratePDFReport = True Then
                        pdf_gfx.DrawImage(myPicture_pdf, destrect_pdf)
                    End If
                    nextY = nextY + myPicture.Height + 10
                End If

            Catch ex As Exception

            End Try
            Return 2
        End If

        If line.IndexOf("barcode_start~~") > 0 Then
            Dim cmb_txt As String

            ' Example: in "~~barcode_start~~12345~~barcode_end~~" the text starts at index 17 and
            ' the end marker sits at 22, so the length 22 - 17 = 5 gives "12345".
            cmb_txt = line.Substring(line.IndexOf("~~barcode_start~~") + "~~barcode_start~~".Length, line.IndexOf("~~barcode_end~~") - "~~barcode_start~~".Length)

            Dim myPicture As System.Drawing.Image = Nothing
            Dim myPicture_pdf As PdfSharp.Drawing.XImage = Nothing
            Try
                ' The barcode image is made with 20 as bdf.Draw's second argument, bounded to the
                ' page width minus 70, and centred. nextY moves down by its height with no gap,
                ' and any error leaves nextY unchanged.
                myPicture = bdf.Draw(cmb_txt, 20)
                myPicture_pdf = toXImage(myPicture)
                If Not myPicture Is Nothing Then
                    myPicture = resizePhoto(myPicture, e.PageBounds.Width - 70)
                    Dim destrect As New Rectangle(e.PageBounds.Left + Math.Floor(((e.PageBounds.Width) - myPicture.Width) / 2), nextY, myPicture.Width, myPicture.Height)
                    Dim destrect_pdf As New XRect(e.PageBounds.Left + Math.Floor((e.PageBounds.Width - myPicture.Width) / 2 * pdf_scale), CInt(nextY * pdf_scale), myPicture.Width * pdf_scale, myPicture.Height * pdf_scale)
                    e.Graphics.DrawImage(myPicture, destrect)
                    If varGeneratePDFReport = True Then
                        pdf_gfx.DrawImage(myPicture_pdf, destrect_pdf)
                    End If

                    nextY = nextY + myPicture.Height
                End If

            Catch ex As Exception

            End Try
            Return 2
        End If

        ' A full rule runs from the left margin to the page width minus the right margin. It adds
        ' 2 above and 2 below, so the line moves nextY down by 4.
        If line = "~~line~~" Then
            nextY = nextY + 2
            e.Graphics.DrawLine(System.Drawing.Pens.Black, paperMargin.leftMargin, nextY, e.PageBounds.Width - paperMargin.rightMargin, nextY)
            pdf_gfx.DrawLine(XPens.Black, paperMargin.leftMargin * pdf_scale, nextY * pdf_scale, (e.PageBounds.Width - paperMargin.rightMargin) * pdf_scale, nextY * pdf_scale)
            nextY = nextY + 2
            Return 2
        End If
        ' A bounded rule such as "~~line~~100~~400~~" splits into empty, "line", "100", "400",
        ' empty. The start is offset by the left margin and the end is absolute, so with a left
        ' margin of 20 the rule runs from 120 to 400.
        If line.Contains("~~line~~") Then
            nextY = nextY + 2
            Dim t_lineSize() As String = Split(line, "~~")
            Dim x_start As Integer = Val(t_lineSize(2))
            Dim x_end As Integer = Val(t_lineSize(3))
            e.Graphics.DrawLine(System.Drawing.Pens.Black, paperMargin.leftMargin + x_start, nextY, x_end, nextY)
            pdf_gfx.DrawLine(XPens.Black, (paperMargin.leftMargin + x_start) * pdf_scale, nextY * pdf_scale, x_end * pdf_scale, nextY * pdf_scale)
            nextY = nextY + 2
            Return 2
        End If

        ' Two full-width rules drawn 2 apart, moving nextY down by 6 in total.
        If line = "~~Double line~~" Then
            nextY = nextY + 2
            e.Graphics.DrawLine(System.Drawing.Pens.Black, paperMargin.leftMargin, nextY, e.PageBounds.Width - paperMargin.rightMargin, nextY)
            If varGeneratePDFReport = True Then
                pdf_gfx.DrawLine(XPens.Black, paperMargin.leftMargin * pdf_scale, nextY * pdf_scale, (e.PageBounds.Width - paperMargin.rightMargin) * pdf_scale, nextY * pdf_scale)
            End If
            nextY = nextY + 2
            e.Graphics.DrawLine(System.Drawing.Pens.Black, paperMargin.leftMargin, nextY, e.PageBounds.Width - paperMargin.rightMargin, nextY)
            If varGeneratePDFReport = True Then
                pdf_gfx.DrawLine(XPens.Black, paperMargin.leftMargin * pdf_scale, nextY * pdf_scale, (e.PageBounds.Width - paperMargin.rightMargin) * pdf_scale, nextY * pdf_scale)
            End If
            nextY = nextY + 2
            Return 2
        End If

        If line = "~~dashline~~" Then
            nextY = nextY + 2
            Dim myDashArray As Single() = {5, 2, 5, 2}
            ' Spaces are stripped from the configured colour, so a setting such as "Light Gray"
            ' matches the named colour LightGray. The pattern draws 5 units and skips 2.
            Dim myPen As New Pen(Color.FromName(varReportDashlineColor.Replace(" ", "")))
            Dim myDashArray_pdf As Double() = {5, 2, 5, 2}
            Dim myPen_pdf As New XPen(PdfSharp.Drawing.XColor.FromName(varReportDashlineColor.Replace(" ", "")))
            myPen.DashPattern = myDashArray
            myPen_pdf.DashPattern = myDashArray_pdf
            e.Graphics.DrawLine(myPen, paperMargin.leftMargin, nextY, e.PageBounds.Width - paperMargin.rightMargin, nextY)
            If varGeneratePDFReport = True Then
                pdf_gfx.DrawLine(myPen_pdf, paperMargin.leftMargin * pdf_scale, nextY * pdf_scale, (e.PageBounds.Width - paperMargin.rightMargin) * pdf_scale, nextY * pdf_scale)
            End If
            nextY = nextY + 2
            Return 2
        End If

        ' The dotted rule ignores the margins and runs from x 0 to the page's right edge. On the
        ' printed page it draws 1 unit and skips 1.
        If line = "~~dottedline~~" Then
            nextY = nextY + 2
            Dim myDashArray As Single() = {1, 1, 1, 1}
            Dim myPen As New Pen(Color.Black)
            Dim myDashArray_pdf As Double() = {1, 1, 1, 1}
            Dim myPen_pdf As New XPen(PdfSharp.Drawing.XColor.FromName("Black"))
            myPen.DashPattern = myDashArray
            e.Graphics.DrawLine(myPen, 0, nextY, e.PageBounds.Right, nextY)

            If varGeneratePDFReport = True Then
                pdf_gfx.DrawLine(myPen_pdf, 0, nextY * pdf_scale, e.PageBounds.Right * pdf_scale, nextY * pdf_scale)
            End If
            nextY = nextY + 2
            Return 2
        End If

        ' Moves nextY down by the height of a space in the current printFont, so the gap follows
        ' any earlier font size change.
        If line = "~~emptyline~~" Then
            Dim stringSize As SizeF = e.Graphics.MeasureString(" ", printFont)
            Dim DrawBox As New Rectangle(mx, nextY, stringSize.Width, stringSize.Height)
            e.Graphics.DrawString(" ", printFont, Brush_black, DrawBox)
            nextY = nextY + stringSize.Height
            Return 2
        End If

        ' Widths here are on an 827-wide scale (or the layout's own total when wider) and are stretched to the page width. Each nonzero
        ' column then gives up the two margins divided by the entry count, with zero entries
        ' included. Example: page 850, margins 20 and 20, four entries, value 100: 850 * 100 / 827
        ' rounds to 103, and 103 - 40 / 4 = 93.
        If line.IndexOf("~~column size~~") = 0 Then
            line = line.Replace("~~column size~~", "")
            columnssize = Split(line, "|")

            Dim i_Total_Column_width As Integer = 827
            ' A layout wider than 827 (the receipts' 850) is laid on its own width, so its last column stays on the page.
            Dim i_layout_width As Integer = 0
            For Each cs As String In columnssize
                If Val(cs) > 0 Then i_layout_width += Val(cs)
            Next
            If i_layout_width > i_Total_Column_width Then i_Total_Column_width = i_layout_width
            ' The scaled widths are fitted to the actual page width.
            Dim i_Total_Column_width_from_macro As Integer = e.PageBounds.Width
            Dim d_diff_total_width As Double = 0
            Dim i_real_column_counter As Integer = 0

            For rc = 0 To columnssize.Count - 1
                Dim d_tcolumn_width As Integer = Val(columnssize(rc))
                ' Zero and non-numeric entries are left as they are. The row layout's fixed-width
                ' sum skips them.
                If d_tcolumn_width > 0 Then
                    d_tcolumn_width = i_Total_Column_width_from_macro * (d_tcolumn_width / i_Total_Column_width)
                    columnssize(rc) = (d_tcolumn_width) - (paperMargin.leftMargin + paperMargin.rightMargin) / columnssize.Count
                    ' A column pushed below 1 by its margin share is set to 1, and the width it
                    ' gained is recorded as a negative total. Example: a result of -3 becomes 1
                    ' and adds -1 + -3 = -4 to d_diff_total_width.
                    If columnssize(rc) < 1 Then
                        d_diff_total_width = d_diff_total_width - 1 + Val(columnssize(rc))
                        columnssize(rc) = "1"
                    Else
                        i_real_column_counter += 1
                    End If
                End If
            Next

            ' That deficit is divided by the count of columns that were not clamped, and the share
            ' is subtracted from each column wider than 1. Example: -4 with two such columns takes
            ' 2 from each.
            If d_diff_total_width < 0 Then
                For t = 0 To columnssize.Count - 1
                    If Val(columnssize(t)) > 1 Then
                        columnssize(t) = (Val(columnssize(t)) + (d_diff_total_width / i_real_column_counter)).ToString
                    End If
                Next
            End If

            Return 2


        End If

        ' Percentages apply to the page width less both margins and are floored, and a blank or
        ' zero entry gets an equal share of 100. Example: page 850, margins 20 and 20, "25|": 0.25
        ' * 810 = 202.5 floors to 202, the blank becomes 50 and gives 405, so columnssize is
        ' "202|405".
        If line.IndexOf("~~column size percent~~") = 0 Then
            line = line.Replace("~~column size percent~~", "")
            Dim t_column_size_percent() As String = Split(line, "|")
            Dim column_size_real As String = ""
            For Each t_col In t_column_size_percent
                If t_col = "" Or Val(t_col) = 0 Then
                    t_col = (100 / t_column_size_percent.Count)
                End If
                If column_size_real = "" Then
                    column_size_real = Math.Floor(t_col / 100 * (e.PageBounds.Width - (paperMargin.leftMargin + paperMargin.rightMargin)))
                Else
                    column_size_real = column_size_real & "|" & Math.Floor(t_col / 100 * (e.PageBounds.Width - (paperMargin.leftMargin + paperMargin.rightMargin)))
                End If
            Next
            columnssize = Split(column_size_real, "|")


            Return 2


        End If

        ' A straight-line start row does not return here. It falls through to the cell layout with
        ' its per-column flags, and the layout records coordinates instead of drawing text.
        If line.IndexOf("~~straightline_start~~") = 0 Then
            line = line.Replace("~~straightline_start~~", "")
            ismultiline = True
            straightline_col = Split(line, "|")
        End If

        ' An end row likewise falls through, so the cell loop can append the closing coordinates
        ' for each flagged column.
        If line.IndexOf("~~straightline_end~~") = 0 Then
            line = line.Replace("~~straightline_end~~", "")
            isstraightline_Close = True
        End If

        ' An alignment line such as "~~alignDef~~R|L|C" replaces the per-column alignment for
        ' every later row until the next alignment line. Entry i applies to cell i.
        If line.IndexOf("alignDef~~") > 0 Then
            line = line.Replace("~~alignDef~~", "")
            alignDef = Split(line, "|")
            Return 2
        End If

        ' Page footer markers on a line of their own draw nothing and leave nextY unchanged.
        If line.IndexOf("pagefooter_start~~") > 0 Then
            line = line.Replace("~~pagefooter_start~~", vbNewLine)
            Return 2
        End If
        If line.IndexOf("pagefooter_end~~") > 0 Then
            line = line.Replace("~~pagefooter_end~~", vbNewLine)
            Return 2
        End If

        ' Any other line is a row: its cells are separated by "|".
        lineList = Split(line, "|")
        linecount = lineList.GetLength(0)
        maxY = 0
        tmpY = 0
        line_Breakdown_split_count = 0
        i = 0

        Try
            ' i becomes the sum of the positive fixed widths. linecount becomes the cell count
            ' minus the number of fixed columns, with a floor of 1 below.
            If Not (columnssize Is Nothing) Then
                If columnssize.Length > 0 Then
                    For z = 0 To columnssize.Length - 1
                        If Val(columnssize(z)) > 0 Then
                            line_Breakdown_split_count += 1
                            i = i + Val(columnssize(z))
                        End If
                    Next
                    linecount = linecount - line_Breakdown_split_count
                End If
            End If
        Catch ex As Exception
        End Try
        If linecount <= 0 Then
            linecount = 1
        End If

        ' Fallback width for cells without a usable fixed width. Example: page 850, margins 20 and
        ' 20, sizes "100|200" and a three-cell row give i = 300, linecount = 1 and (850 - 60 - 300
        ' - 40) / 1 = 450.
        colMaxWidth = (e.PageBounds.Width - 60 - i - (paperMargin.leftMargin + paperMargin.rightMargin)) / linecount
        mx = paperMargin.leftMargin  'reset x position to left margin
        Dim displayColumn As Integer = 1

        For Each sPart As String In lineList
            Dim stringSizeMaxX As Integer = colMaxWidth
            Try
                If Not (columnssize Is Nothing) Then
                    ' Fixed widths apply only when the row has as many cells as columnssize has
                    ' entries. Otherwise every cell uses colMaxWidth.
                    If lineList.GetLength(0) = columnssize.GetLength(0) Then
                        If columnssize(displayColumn - 1) <> "" Then
                            stringSizeMaxX = Val(columnssize(displayColumn - 1))
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            Dim isRightAlign As Boolean = False
            Dim isLeftAlign As Boolean = False
            Dim isCenterAlign As Boolean = False
            Dim isRec As Boolean = False

            Dim t_img As Image = Nothing
            Dim t_img_pdf As PdfSharp.Drawing.XImage = Nothing
            ' Alignment is looked up by column position. Only "R", "L" and "C" set a flag;
            ' anything else keeps the default near alignment.
            If Not alignDef Is Nothing Then
                If alignDef.Count - 1 >= displayColumn - 1 Then
                    Try
                        If alignDef(displayColumn - 1) = "R" Then isRightAlign = True
                        If alignDef(displayColumn - 1) = "L" Then isLeftAlign = True
                        If alignDef(displayColumn - 1) = "C" Then isCenterAlign = True
                    Catch ex As Exception
                    End Try
                End If
            End If

            If sPart.IndexOf("pagefooter_start~~") > 0 Then
                sPart = sPart.Replace("~~pagefooter_start~~", vbNewLine)
            End If
            If sPart.IndexOf("pagefooter_end~~") > 0 Then
                sPart = sPart.Replace("~~pagefooter_end~~", vbNewLine)
            End If
            If sPart.IndexOf("newline~~") > 0 Then
                sPart = sPart.Replace("~~newline~~", vbNewLine)
            End If

            ' An inline right align marker is set alongside any alignDef flag. The format below
            ' applies right, then left, then centre, so a left or centre from alignDef outranks an
            ' inline right align.
            If sPart.IndexOf("right align~~") > 0 Then
                isRightAlign = True
                sPart = sPart.Replace("~~right align~~", "")
            End If

            ' Marks the cell for a black border, 1 unit wide, around its box.
            If sPart.IndexOf("rec~~") > 0 Then
                isRec = True
                sPart = sPart.Replace("~~rec~~", "")
            End If

            If sPart.IndexOf("imgpathstart~~") > 0 Then
                ' Example: in "~~imgpathstart~~logo.png~~imgpathend~~", "imgpathstart~~" is at 2,
                ' so the path starts at 16, and "imgpathend~~" at 26 gives length 26 - 18 = 8,
                ' which is "logo.png". The image is resized to the cell width, and a load error
                ' leaves the cell without an image.
                Dim imgFile As String = sPart.Substring(sPart.IndexOf("imgpathstart~~") + 14, sPart.IndexOf("imgpathend~~") - 18)
                Try
                    t_img = resizePhoto(System.Drawing.Image.FromFile(imgFile), stringSizeMaxX)
                    t_img_pdf = toXImage(t_img)
                Catch ex As Exception
                End Try
                ' Cuts the whole marker, from "~~imgpathstart~~" through "~~imgpathend~~", out of
                ' the cell text.
                Dim t_str As String = sPart.Substring(sPart.IndexOf("~~imgpathstart~~"), sPart.IndexOf("~~imgpathend~~")) & "~~imgpathend~~"
                sPart = sPart.Replace(t_str, "")
            End If

            If sPart.IndexOf("barcode_start~~") > 0 Then
                Dim cmb_txt As String

                ' The same slicing as the standalone barcode, but with 30 as the Draw argument. A
                ' failure shows a message box and the cell is drawn with no image.
                cmb_txt = sPart.Substring(sPart.IndexOf("~~barcode_start~~") + "~~barcode_start~~".Length, sPart.IndexOf("~~barcode_end~~") - "~~barcode_start~~".Length)
                Try
                    t_img = Nothing
                    t_img = bdf.Draw(cmb_txt, 30)
                    t_img_pdf = Nothing
                    t_img_pdf = toXImage(t_img)
                Catch ex As Exception
                    t_img = Nothing
                    t_img_pdf = Nothing
                    MsgBox("Barcode Image Error")
                End Try
                Dim t_str As String = sPart.Substring(sPart.IndexOf("~~barcode_start~~"), sPart.IndexOf("~~barcode_end~~")) & "~~barcode_end~~"
                sPart = sPart.Replace(t_str, "")
            End If

            ' tmpY is not reset between cells. An image sets it to the image height, and text can
            ' only raise it. An image narrower than the cell also narrows the box to the image
            ' width.
            If Not t_img Is Nothing Then
                tmpY = t_img.Height
                If t_img.Width < stringSizeMaxX Then
                    stringSizeMaxX = t_img.Width
                End If
            End If

            ' Measuring with the cell width as the limit returns the height of the text after
            ' wrapping.
            Dim stringSize As SizeF = e.Graphics.MeasureString(sPart, printFont, stringSizeMaxX)

            Dim stringSizeY As Integer = stringSize.Height

            If stringSizeY > tmpY Then
                tmpY = stringSizeY
            End If
            Dim drawFormatSetting = New StringFormat
            Dim drawFormatSetting_pdf = New XStringFormat
            If isRightAlign = True Then
                drawFormatSetting.Alignment = StringAlignment.Far
                drawFormatSetting_pdf.Alignment = XStringAlignment.Far
            End If
            If isLeftAlign = True Then
                drawFormatSetting.Alignment = StringAlignment.Near
                drawFormatSetting_pdf.Alignment = XStringAlignment.Near
            End If
            If isCenterAlign = True Then
                drawFormatSetting.Alignment = StringAlignment.Center
                drawFormatSetting_pdf.Alignment = XStringAlignment.Center
            End If

            Try
                ' Rows inside a straight-line block draw nothing. For each column whose flag
                ' starts with "1", the top corners 2 above nextY are appended after
                ' "~~line_coor~~". Example: mx 20, width 93, nextY 100 appends
                ' "~~line_coor~~20,98;113,98". mx still moves by the cell width.
                If ismultiline = True Then
                    If Not straightline_col Is Nothing Then
                        If straightline_col(displayColumn - 1).StartsWith("1") Then
                            Dim line_margin As Integer = 2
                            straightline_col(displayColumn - 1) = straightline_col(displayColumn - 1) & "~~line_coor~~" & mx.ToString & "," & (nextY - line_margin).ToString
                            straightline_col(displayColumn - 1) = straightline_col(displayColumn - 1) & ";" & (mx + stringSizeMaxX).ToString & "," & (nextY - line_margin).ToString
                        End If
                        displayColumn += 1
                        mx += stringSizeMaxX
                        Continue For
                    End If
                End If
                ' The closing row appends the bottom-left and bottom-right corners 2 below nextY,
                ' so each flagged entry ends up with four points.
                If isstraightline_Close = True Then
                    If straightline_col(displayColumn - 1).StartsWith("1") Then
                        Dim line_margin As Integer = 2
                        straightline_col(displayColumn - 1) = straightline_col(displayColumn - 1) & ";" & mx.ToString & "," & (nextY + line_margin).ToString
                        straightline_col(displayColumn - 1) = straightline_col(displayColumn - 1) & ";" & (mx + stringSizeMaxX).ToString & "," & (nextY + line_margin).ToString
                    End If
                    displayColumn += 1
                    mx += stringSizeMaxX
                    Continue For
                End If
            Catch ex As Exception
            End Try
            If stringSizeMaxX < 0 Then
                stringSizeMaxX = 0
            End If
            ' The cell box has its left at mx, its top at nextY, the cell width as width and tmpY
            ' as height. The PDF box is the same box multiplied by pdf_scale.
            Dim stringPosition As Rectangle = New Rectangle(mx, nextY, stringSizeMaxX, tmpY)
            Dim stringPosition_pdf As XRect = New XRect(mx * pdf_scale, nextY * pdf_scale, stringSizeMaxX * pdf_scale, tmpY * pdf_scale)
            If isRec = True Then
                e.Graphics.DrawRectangle(New System.Drawing.Pen(System.Drawing.Color.Black, 1), stringPosition)
                If varGeneratePDFReport = True Then
                    pdf_gfx.DrawRectangle(New XPen(PdfSharp.Drawing.XColor.FromName("Black"), 1), stringPosition_pdf)
                End If
            End If

            ' The image is drawn into the cell box before the text, so any text is painted over
            ' it.
            If Not t_img Is Nothing Then
                e.Graphics.DrawImage(t_img, stringPosition)
                If varGeneratePDFReport = True Then
                    pdf_gfx.DrawImage(t_img_pdf, stringPosition_pdf)
                End If
            End If

            e.Graphics.DrawString(sPart, printFont, Brush_black, stringPosition, drawFormatSetting)

            If varGeneratePDFReport = True Then
                Try
                    ' PDF text is written one line break at a time, with the cell height split
                    ' evenly among the lines. Example: tmpY 45 with three lines gives bands 15
                    ' high at nextY, nextY + 15 and nextY + 30.
                    Dim t_cloumnContent() As String = Split(sPart, vbNewLine)
                    Dim t_line_no As Integer = 0
                    Dim nextY_tmp As Integer = nextY
                    Dim t_lineHi As Double = tmpY / t_cloumnContent.Count
                    For Each i_row In t_cloumnContent
                        nextY_tmp = nextY + t_line_no * t_lineHi
                        Dim stringPosition_pdf_tmp As XRect = New XRect(mx * pdf_scale, nextY_tmp * pdf_scale, stringSizeMaxX * pdf_scale, t_lineHi * pdf_scale)
                        If drawFormatSetting_pdf.Alignment = XStringAlignment.Center Then
                            pdf_tf.Alignment = XParagraphAlignment.Center
                        ElseIf drawFormatSetting_pdf.Alignment = XStringAlignment.Far Then
                            pdf_tf.Alignment = XParagraphAlignment.Right
                        Else
                            pdf_tf.Alignment = XParagraphAlignment.Left
                        End If
                        ' The alignment comes from pdf_tf.Alignment set just above, and the format
                        ' passed in stays TopLeft.
                        pdf_tf.DrawString(i_row, pdf_font, pdf_Brush_black, stringPosition_pdf_tmp, XStringFormat.TopLeft)
                        t_line_no += 1
                    Next
                Catch ex As Exception

                End Try

            End If


            displayColumn += 1

            ' The next cell starts where this one ends. The tallest cell so far becomes the row
            ' height.
            mx += stringSizeMaxX
            If tmpY > maxY Then
                maxY = tmpY
            End If
        Next

        ' Straight-line start and end rows leave nextY where it was, so the next line is drawn at
        ' the same height. Every other row moves down by its tallest cell.
        If ismultiline = False And isstraightline_Close = False Then
            nextY += maxY
        End If
        Return 0
    End Function

End Class
