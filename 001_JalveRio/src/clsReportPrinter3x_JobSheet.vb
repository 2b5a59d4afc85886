' Builds the job sheet for one job as a single markup string and returns it for printing. It loads
' the main job record, the "previous" and "prescription" extension records, and the customer data,
' then appends a header, a customer block, the sections switched on in config, and a grid of
' chosen photos. Each output line ends with vbCrLf, cells within a line are split by "|", and
' tokens wrapped in "~~" carry layout directives. Every "~~column size~~" line sets the widths for
' the rows after it, so each row is padded with empty cells to match that count.
Imports JalveRio.clsPrintDoc3x

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Only jobuuid and config shape the output; the extension records are loaded even when their
    ''' sections are turned off.
    ''' </summary>
    Public Function prepareOptoJobSheet(ByVal rpt_type As rptType_selection, ByVal jobuuid As String, config As jobSheetPrintConfig) As String
        Dim customer_addr As String
        Dim customer_info_dt As New DataTable
        Dim toPrint As String

        Dim js As clsOptoJobSheet.optoJobSheet
        Dim prev_js As clsOptoJobSheet.optoJobSheet_ext
        Dim pres_js As clsOptoJobSheet.optoJobSheet_ext
        Dim jobsheet As New clsOptoJobSheet

        ' Pulls the main record first because its customeruuid is needed for the customer queries
        ' below.
        js = jobsheet.loadJS(jobuuid)
        prev_js = jobsheet.loadJSExt(jobuuid, "previous")
        pres_js = jobsheet.loadJSExt(jobuuid, "prescription")

        customer_info_dt = jobsheet.loadCustomerInfo(js.customeruuid)
        customer_addr = contact_dll.getAddress(js.customeruuid)
        ' Each vbCrLf ends an output line, so a multi-line address would break the table row; the
        ' "~~newline~~" token keeps the address inside its single cell.
        customer_addr = customer_addr.Replace(vbCrLf, "~~newline~~")

        toPrint = ""
        toPrint &= "~~header start~~" & vbCrLf
        toPrint &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        toPrint &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        toPrint &= "~~corporate logo~~" & vbCrLf
        toPrint &= "~~line~~" & vbCrLf
        toPrint &= "~~line~~" & vbCrLf
        toPrint &= "~~font size~~16" & vbCrLf
        toPrint &= "Job Sheet" & vbCrLf
        toPrint &= "Job No " & js.jobprefix & js.jobno & vbCrLf
        toPrint &= "~~font size~~default" & vbCrLf
        toPrint &= "Date " & js.jobdate & vbCrLf
        ' The receipt line is left out entirely when the job has no transaction number, rather
        ' than printed blank.
        If js.transno <> "" Then
            toPrint &= "Receipt No. " & js.transno & vbCrLf
        End If
        toPrint &= "~~header end~~" & vbCrLf
        toPrint &= " " & vbCrLf

        'customer info
        toPrint &= "Customer" & vbCrLf
        toPrint &= "~~line~~" & vbCrLf
        ' Five widths give a label, value, empty gap, label, value layout; the "||" in each row
        ' below supplies the empty middle cell.
        toPrint &= "~~column size~~100|300|50|100|200" & vbCrLf
        ' All customer fields come from the first row of the returned table.
        toPrint &= "Name|" & customer_info_dt(0).Item("comname") & "||Mobile|" & customer_info_dt(0).Item("office_no") & vbCrLf
        toPrint &= "IC|" & customer_info_dt(0).Item("ic") & "||Phone 2|" & customer_info_dt(0).Item("office_no2") & vbCrLf
        toPrint &= "Address|" & customer_addr & "||City|" & customer_info_dt(0).Item("city") & vbCrLf
        toPrint &= "Postcode|" & customer_info_dt(0).Item("postcode") & "||State|" & customer_info_dt(0).Item("state") & vbCrLf
        toPrint &= "Email|" & customer_info_dt(0).Item("email") & "||Occupation|" & customer_info_dt(0).Item("job_field") & vbCrLf
        toPrint &= " " & vbCrLf
        toPrint &= "~~line~~" & vbCrLf

        ' Previous prescription
        If config.info_prev Then
            toPrint &= "~~column size~~400|80|120|50|80" & vbCrLf
            ' The title fills the wide first column and "||||" pads it to the five columns just
            ' set; the lens type is appended in brackets only when it is non-empty.
            toPrint &= "Previous Record" & If(prev_js.lens_type <> "", "(" & prev_js.lens_type & ")", "") & "||||" & vbCrLf
            ' Swaps the widths so the short label column comes first for the PD row.
            toPrint &= "~~column size~~80|120|50|80|400" & vbCrLf

            ' Prints N_PD, then L_PD/R_PD, e.g. "62 31/31" for values 62, 31 and 31.
            toPrint &= WELSALIXAdmin3x.varJobSheetNPDText & "|" & prev_js.N_PD & " " & prev_js.L_PD & "/" & prev_js.R_PD & "|||" & vbCrLf
            toPrint &= "~~dashline~~" & vbCrLf
            ' One 150-wide label column plus nine 77-wide columns, matching the nine measurement
            ' headings on the next line.
            toPrint &= "~~column size~~150|77|77|77|77|77|77|77|77|77" & vbCrLf
            toPrint &= "|SPH|CYL|AX|ADD|VA|Seg HT|OC HT|BC|DIA" & vbCrLf
            toPrint &= "~~line~~" & vbCrLf
            toPrint &= "Right|" & prev_js.R_SPH & "|" & prev_js.R_CYL & "|" & prev_js.R_AX & "|" & prev_js.R_ADD & "|" & prev_js.R_VA & "|" & prev_js.R_SEG_HT & "|" & prev_js.R_OC_HT & "|" & prev_js.R_BC & "|" & prev_js.R_DIA & vbCrLf
            toPrint &= "~~dashline~~" & vbCrLf
            toPrint &= "Left|" & prev_js.L_SPH & "|" & prev_js.L_CYL & "|" & prev_js.L_AX & "|" & prev_js.L_ADD & "|" & prev_js.L_VA & "|" & prev_js.L_SEG_HT & "|" & prev_js.L_OC_HT & "|" & prev_js.L_BC & "|" & prev_js.L_DIA & vbCrLf
            toPrint &= "~~Double line~~" & vbCrLf
        End If

        ' Current order/info
        If config.info Then
            ' The "Current Record" heading is added only when a previous record is shown above it,
            ' so the two blocks can be told apart.
            If config.info_prev Then
                toPrint &= "~~column size~~400|80|120|50|80" & vbCrLf
                toPrint &= "Current Record" & "||||" & vbCrLf
            End If
            toPrint &= "~~column size~~80|120|50|80|400" & vbCrLf

            toPrint &= WELSALIXAdmin3x.varJobSheetNPDText & "|" & js.N_PD & " " & js.L_PD & "/" & js.R_PD & "||Frame|" & js.frame & vbCrLf
            toPrint &= "~~dashline~~" & vbCrLf
            toPrint &= "Type|" & js.lens_type & "||Lenses|" & js.lenses & vbCrLf
            toPrint &= "~~dashline~~" & vbCrLf
            ' The leading "|||" leaves the first three cells empty so the remark sits in the
            ' right-hand label and value cells.
            toPrint &= "|||Remark|" & js.remark & vbCrLf
            toPrint &= "~~dashline~~" & vbCrLf
            toPrint &= "~~column size~~150|77|77|77|77|77|77|77|77|77" & vbCrLf
            toPrint &= "|SPH|CYL|AX|ADD|VA|Seg HT|OC HT|BC|DIA" & vbCrLf
            toPrint &= "~~line~~" & vbCrLf
            toPrint &= "Right|" & js.R_SPH & "|" & js.R_CYL & "|" & js.R_AX & "|" & js.R_ADD & "|" & js.R_VA & "|" & js.R_SEG_HT & "|" & js.R_OC_HT & "|" & js.R_BC & "|" & js.R_DIA & vbCrLf
            toPrint &= "~~dashline~~" & vbCrLf
            toPrint &= "Left|" & js.L_SPH & "|" & js.L_CYL & "|" & js.L_AX & "|" & js.L_ADD & "|" & js.L_VA & "|" & js.L_SEG_HT & "|" & js.L_OC_HT & "|" & js.L_BC & "|" & js.L_DIA & vbCrLf
            toPrint &= "~~Double line~~" & vbCrLf
        End If

        ' The prescription block repeats the previous-record layout but reads from the
        ' prescription extension record.
        If config.info_pres Then
            toPrint &= "~~column size~~400|80|120|50|80" & vbCrLf
            toPrint &= "Prescription" & If(pres_js.lens_type <> "", "(" & pres_js.lens_type & ")", "") & "||||" & vbCrLf
            toPrint &= "~~column size~~80|120|50|80|400" & vbCrLf

            toPrint &= WELSALIXAdmin3x.varJobSheetNPDText & "|" & pres_js.N_PD & " " & pres_js.L_PD & "/" & pres_js.R_PD & "|||" & vbCrLf
            toPrint &= "~~dashline~~" & vbCrLf
            toPrint &= "~~column size~~150|77|77|77|77|77|77|77|77|77" & vbCrLf
            toPrint &= "|SPH|CYL|AX|ADD|VA|Seg HT|OC HT|BC|DIA" & vbCrLf
            toPrint &= "~~line~~" & vbCrLf
            toPrint &= "Right|" & pres_js.R_SPH & "|" & pres_js.R_CYL & "|" & pres_js.R_AX & "|" & pres_js.R_ADD & "|" & pres_js.R_VA & "|" & pres_js.R_SEG_HT & "|" & pres_js.R_OC_HT & "|" & pres_js.R_BC & "|" & pres_js.R_DIA & vbCrLf
            toPrint &= "~~dashline~~" & vbCrLf
            toPrint &= "Left|" & pres_js.L_SPH & "|" & pres_js.L_CYL & "|" & pres_js.L_AX & "|" & pres_js.L_ADD & "|" & pres_js.L_VA & "|" & pres_js.L_SEG_HT & "|" & pres_js.L_OC_HT & "|" & pres_js.L_BC & "|" & pres_js.L_DIA & vbCrLf
            toPrint &= "~~Double line~~" & vbCrLf
        End If



        ' pics
        Dim pic As String
        Dim pic_remark As String
        ' Five columns alternate 220-wide photo cells with 60-wide gaps, so a full row holds three
        ' photos.
        toPrint &= "~~column size~~220|60|220|60|220" & vbCrLf
        pic = ""
        pic_remark = ""
        ' Each enabled photo is appended in order 1 to 6; the first one starts the string and
        ' later ones are joined with "|@|". The remark string is built in step, so both lists have
        ' equal length and matching positions.
        If config.pic1 Then
            If pic = "" Then
                ' Photo files are expected under the general image path, in a jobsheet folder
                ' named by job number.
                pic = "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo1 & "~~imgpathend~~"
                pic_remark = js.photo_remark1
            Else
                pic &= "|@|" & "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo1 & "~~imgpathend~~"
                pic_remark &= "|@|" & js.photo_remark1
            End If
        End If
        If config.pic2 Then
            If pic = "" Then
                pic = "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo2 & "~~imgpathend~~"
                pic_remark = js.photo_remark2
            Else
                pic &= "|@|" & "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo2 & "~~imgpathend~~"
                pic_remark &= "|@|" & js.photo_remark2
            End If
        End If
        If config.pic3 Then
            If pic = "" Then
                pic = "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo3 & "~~imgpathend~~"
                pic_remark = js.photo_remark3
            Else
                pic &= "|@|" & "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo3 & "~~imgpathend~~"
                pic_remark &= "|@|" & js.photo_remark3
            End If
        End If
        If config.pic4 Then
            If pic = "" Then
                pic = "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo4 & "~~imgpathend~~"
                pic_remark = js.photo_remark4
            Else
                pic &= "|@|" & "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo4 & "~~imgpathend~~"
                pic_remark &= "|@|" & js.photo_remark4
            End If
        End If
        If config.pic5 Then
            If pic = "" Then
                pic = "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo5 & "~~imgpathend~~"
                pic_remark = js.photo_remark5
            Else
                pic &= "|@|" & "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo5 & "~~imgpathend~~"
                pic_remark &= "|@|" & js.photo_remark5
            End If
        End If
        If config.pic6 Then
            If pic = "" Then
                pic = "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo6 & "~~imgpathend~~"
                pic_remark = js.photo_remark6
            Else
                pic &= "|@|" & "~~imgpathstart~~" & generalImgPath & "\jobsheet\" & js.jobno & "\" & js.photo6 & "~~imgpathend~~"
                pic_remark &= "|@|" & js.photo_remark6
            End If
        End If
        ' When no photo is enabled, Split on the empty string yields one empty element, so the
        ' loop still runs once.
        Dim pic_arr() As String = Split(pic, "|@|")
        Dim picremark_arr() As String = Split(pic_remark, "|@|")
        Dim pic_line1 As String = ""
        Dim pic_line2 As String = ""
        ' Builds two parallel lines per row, one for the images and one for their remarks.
        For i As Integer = 0 To pic_arr.Count - 1
            ' Every third photo flushes the lines built so far and starts a new row; at index 0
            ' the lines are still empty, so two blank lines and a spacer are written first.
            If i Mod 3 = 0 Then
                toPrint &= pic_line1 & vbCrLf
                toPrint &= pic_line2 & vbCrLf
                toPrint &= " " & vbCrLf
                pic_line1 = ""
                pic_line2 = ""
            Else
                ' Photos after the first in a row get "||" first, which puts an empty gap cell
                ' before them.
                pic_line1 &= "||"
                pic_line2 &= "||"
            End If
            pic_line1 &= pic_arr(i)
            pic_line2 &= picremark_arr(i)
        Next
        ' Flushes the last, possibly partial row. With four photos, index 3 starts a new row
        ' holding only photo 4, which is printed here.
        If pic_line1 <> "" Then
            ' A row with two photos ("a||b") is three cells and needs "||" to reach five. A single
            ' photo has no "||" and needs "||||". A full row also contains "||" and gets two extra
            ' empty cells.
            If pic_line1.Contains("||") Then
                toPrint &= pic_line1 & "||" & vbCrLf
                toPrint &= pic_line2 & "||" & vbCrLf
            Else
                toPrint &= pic_line1 & "||||" & vbCrLf
                toPrint &= pic_line2 & "||||" & vbCrLf
            End If
            toPrint &= " " & vbCrLf
        End If

        ' Closes the photo section with a double line, even when no photo was printed.
        toPrint &= "~~Double line~~" & vbCrLf

        Return toPrint

    End Function

End Class
