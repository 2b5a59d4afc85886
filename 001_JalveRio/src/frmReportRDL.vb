' Displays an RDL report in Viewer1 and lets the user open, zoom, print, export and send it. A
' report definition reaches the viewer in one of three ways: reportFile or Source_str set before
' the form loads, processRDL called from outside, or the toolbar open and load buttons. Every one
' of these paths assigns SourceRdl first and then sets the zoom mode to page width. Exports all go
' through Viewer1.SaveAs with a format string, and the email and VocoText buttons write fixed
' temporary files under SettingLoc before handing the content on.
Imports System.IO
Public Class frmReportRDL
    ''' <summary>
    ''' Path of an RDL file to show on load; when non-empty it takes precedence over Source_str and
    ''' also fills the report list.
    ''' </summary>
    Public reportFile As String = ""
    ''' <summary>
    ''' RDL text shown on load when reportFile is empty; processRDL also stores into it.
    ''' </summary>
    Public Source_str As String = ""

    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        ' The filter names match the format strings passed to SaveAs, which are taken from the
        ' file extension below.
        sfd.Filter = "pdf|*.pdf|csv|*.csv|html|*.html|Xml|*.xml|rtf|*.rtf|excel|*.xls|tif|*.tif"
        Dim result As DialogResult = sfd.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            Dim fn As String = sfd.FileName
            ' Example: "C:\out\sales.pdf" gives ".pdf", stripped to "pdf"; the format follows the
            ' typed extension, not the selected filter entry.
            Dim ext As String = Path.GetExtension(fn)
            ext = ext.Replace(".", "")
            Viewer1.SaveAs(sfd.FileName, ext)
            MsgBox(sfd.FileName & " saved")
        End If
    End Sub

    Private Sub tsBtnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnOpen.Click

        ofd.Filter = "rdl|*.rdl"
        ofd.FileName = ""
        Dim result As DialogResult = ofd.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            Try
                If IO.File.Exists(ofd.FileName) Then

                    ' The string returned by OpenRDL is assigned as the report source text, not as
                    ' a path.
                    Dim strHTML As String = frmReportOption.OpenRDL(ofd.FileName)
                    Viewer1.SourceRdl = strHTML
                    Viewer1.ZoomMode = ReportingCloud.Viewer.ZoomEnum.PageWidth

                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Pushes RDL text into the form from outside; keeping it in Source_str means a later Load
    ''' shows the same report when reportFile is empty.
    ''' </summary>
    Public Sub processRDL(result As String)
        Source_str = result
        Viewer1.SourceRdl = result
        Viewer1.ZoomMode = ReportingCloud.Viewer.ZoomEnum.PageWidth
    End Sub

    Private Sub tsBtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPrint.Click
        Try
            Dim pdoc As New System.Drawing.Printing.PrintDocument
            ' Printer settings come from a shared value, so every print from this form uses the
            ' same printer setup.
            pdoc.PrinterSettings = WELSALIXAdmin3x.varReportPrinterSetting
            Viewer1.Print(pdoc)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub frmReportRDL_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A failed delete is swallowed so closing the form never raises.
        If File.Exists(Application.StartupPath & "\temp") Then
            Try
                File.Delete(Application.StartupPath & "\temp")
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub populateReports()
        ' Only bare file names are listed; tsbtnLoad rebuilds the full path from this same folder.
        Dim di As New IO.DirectoryInfo(Application.StartupPath & "\reports")
        Dim aryFi As IO.FileInfo() = di.GetFiles()
        Dim fi As IO.FileInfo

        For Each fi In aryFi
            tsCboFile.Items.Add(Path.GetFileName(fi.FullName))
        Next
    End Sub

    Private Sub frmReportRDL_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim frm = Nothing
        ' First pass clears TopMost on every open form except WaitForm; the Try leaves frm Nothing
        ' when an index cannot be read, and that entry is skipped.
        For loopCounter = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
            frm = Nothing
            Try
                frm = Application.OpenForms.Item(loopCounter)
            Catch exp As Exception

            End Try

            If Not frm Is Nothing Then
                If frm.Name = "WaitForm" Then Continue For
                frm.TopMost = False
            End If

        Next

        ' Second pass sets TopMost again on all forms except frmPOS25x and WaitForm, so frmPOS25x
        ' ends up below the others.
        For loopCounter = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
            frm = Nothing
            Try
                frm = Application.OpenForms.Item(loopCounter)
            Catch exp As Exception

            End Try

            If Not frm Is Nothing Then
                If frm.Name <> frmPOS25x.Name And frm.Name <> "WaitForm" Then
                    frm.TopMost = True
                End If
            End If

        Next

        ' A file path wins over stored text, and stored text wins over the built-in placeholder.
        If Not reportFile = "" Then
            populateReports()
            Dim strHTML As String = frmReportOption.OpenRDL(reportFile)
            Viewer1.SourceRdl = strHTML
            Viewer1.ZoomMode = ReportingCloud.Viewer.ZoomEnum.PageWidth

        Else
            If Not Source_str = "" Then
                Viewer1.SourceRdl = Source_str
                Viewer1.ZoomMode = ReportingCloud.Viewer.ZoomEnum.PageWidth
            Else
                ' Fallback definition with one empty bold text box, so the viewer always has a
                ' report to render.
                Viewer1.SourceRdl = "<Report><Width>8.5in</Width><Body><Height>1in</Height><ReportItems><Textbox><Value></Value><Style><FontWeight>Bold</FontWeight></Style><Height>.3in</Height><Width>5 in</Width></Textbox></ReportItems></Body></Report>"
                Viewer1.ZoomMode = ReportingCloud.Viewer.ZoomEnum.PageWidth

            End If
        End If

    End Sub


    Private Sub tsBtnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnZoomIn.Click
        ' Zoom compounds: from 1.0, two clicks give 1.2 then 1.44.
        Viewer1.Zoom = Viewer1.Zoom * 1.2
    End Sub

    Private Sub tsBtnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnZoomOut.Click
        ' Not the inverse of zoom in: 1.2 × 0.8 gives 0.96, not 1.0.
        Viewer1.Zoom = Viewer1.Zoom * 0.8
    End Sub

    Private Sub tsbtnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnLoad.Click
        If tsCboFile.SelectedItem Is Nothing Then Exit Sub
        Dim fn As String = Application.StartupPath & "\reports\" & tsCboFile.SelectedItem.ToString
        Try
            If IO.File.Exists(fn) Then

                Dim strHTML As String = frmReportOption.OpenRDL(fn)
                Viewer1.SourceRdl = strHTML
                Viewer1.ZoomMode = ReportingCloud.Viewer.ZoomEnum.PageWidth

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub tsBtnEmailAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnEmailAttach.Click

        ' Fixed file names under SettingLoc are overwritten on each click; the copy passes True to
        ' allow overwriting.
        Viewer1.SaveAs(SettingLoc & "temp_pdf_file.pdf", "pdf")
        System.IO.File.Copy(SettingLoc & "temp_pdf_file.pdf", SettingLoc & "email_attachment.pdf", True) 'copy the pdf file for email attachment
        frmiSMSEmail_widget.txtAttachment1.Text = SettingLoc & "email_attachment.pdf"

        Dim body As String = "<HTML><BODY contentEditable='true'>Report send on " & Now.ToString("yyyy-MM-dd") & "</BODY></HTML>"

        ' reset_text stays False only while the modal dialog is open, so the prefilled subject and
        ' body are shown, and it is set back to True once the dialog closes.
        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = body
        frmiSMSEmail_widget.txtSubject.Text = "Report send on " & Now.ToString("yyyy-MM-dd")
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True

    End Sub

    Private Sub tsBtnPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPDF.Click
        Dim myStream1 As IO.StreamWriter
        SaveFileDialog1.InitialDirectory = "c:\"
        SaveFileDialog1.Filter = "PDF files (*.pdf)|*.PDF"
        SaveFileDialog1.FilterIndex = 2
        SaveFileDialog1.RestoreDirectory = True
        Dim temp_file As String = ""
        ' On Cancel, temp_file stays empty and nothing is saved.
        If Me.SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            temp_file = SaveFileDialog1.FileName
        End If
        Try
            If temp_file <> "" Then
                Viewer1.SaveAs(temp_file, "pdf")
                MsgBox("PDF saved to " & temp_file)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub tsBtnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnEmail.Click

    End Sub

    Private Sub tsVocoText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsVocoText.Click
        Dim temp_file_name As String = SettingLoc & "temp_html_file.html"
        ' The HTML export is read back below and sent as the message body.
        Viewer1.SaveAs(temp_file_name, "html")

        If File.Exists(temp_file_name) Then
            Dim strSub As String = "Report send on " & Now.ToString("yyyy-MM-dd")
            Dim strMsg As String = File.ReadAllText(temp_file_name)

            If Not WELSALIXAdmin3x.varVTdest = "" Then
                ' Destinations are comma-separated and each one gets its own sendReport call;
                ' entries are not trimmed, so a space after a comma stays part of the destination.
                Dim aryVTdest() As String = WELSALIXAdmin3x.varVTdest.Split(","c)

                Dim vSend As New ixlavel.vocotext
                For Each a As String In aryVTdest
                    vSend.sendReport(WELSALIXAdmin3x.varVTusername, WELSALIXAdmin3x.varVTpassword, a, strSub, strMsg)
                Next
                ' Shown once, after the loop has gone through every destination.
                MsgBox("VocoText report sent")
            End If
        End If

    End Sub
End Class
