' Handles actions on the receipts selected in the gvReceipt grid: picking receipts for the combine
' workflow on frmTableOperation3x, reprinting on the 80 or A4 layout, exporting to PDF in batches,
' opening the tools, reports, settings and item-cost dialogs, and saving the grid layout. Most
' handlers act only on the first selected row and read its posuuid. Printing takes one of two
' paths. If layout preparation returns "Custom Layout", a report file is loaded and printed or
' exported. Otherwise the prepared text and rp.printDoc are handed to frmReportPreview. The
' combineReceipt field picks which combine slot is filled, and populatingReceipt stops column
' changes from being saved to the layout.
Imports JalveRio.modGlobals
Imports JalveRio.clsPOS3x
Imports JalveRio.clsPOS3x.receiptLayoutSetting
Imports JalveRio.clsPOS3x.receiptContent
Imports JalveRio.clsPOS3x.cashTransLayoutSetting

Imports MultiColumnComboBoxDemo
Imports MultiColumnComboBoxDemo.ComboBoxFormatRules
Imports MultiColumnComboBoxDemo.Automation
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository

Imports Zen.Barcode
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.Drawing
Imports ixlavel.clsdriveractivationdll
Imports DevExpress.XtraGrid.Columns
Imports ixlavel.WelsalixOnline
Imports DevExpress.XtraGrid.Views.Base

Partial Public Class frmReceipt3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills one of two receipt slots on frmTableOperation3x from the first selected row. When
    ''' combineReceipt is 1 it fills the first slot, and when it is 2 it fills the second slot and
    ''' switches that form into combine-only mode. Posted receipts are refused. Once a row is
    ''' selected and the receipt is not posted, the form closes, even after the "already selected"
    ''' message. With no selection it stays open.
    ''' </summary>
    Private Sub btnCombineReceipt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCombineReceipt.Click
        'populate frmTableOperation3x
        If gvReceipt.SelectedRowsCount > 0 Then
            ' checkReceiptPosted shows its own message, so this only leaves the handler.
            If checkReceiptPosted() Then Exit Sub
            If Me.combineReceipt = 1 Then
                ' posuuid1, stored a few lines below, is what the second-slot branch compares
                ' against to stop the same receipt from filling both slots.
                frmTableOperation3x.populatePOS(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"))
                frmTableOperation3x.txtReceiptNo1.Text = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("transno")
                frmTableOperation3x.txtTblNo.Text = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("tableno")
                frmTableOperation3x.txtTableName1.Text = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("tablename")
                frmTableOperation3x.tableNo1 = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("tableno")
                frmTableOperation3x.posuuid1 = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")
            ElseIf Me.combineReceipt = 2 Then
                ' Compares against the posuuid kept from the first pick. A match shows a message
                ' and fills nothing, but the form still closes below.
                If frmTableOperation3x.posuuid1 = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid") Then
                    MsgBox("Receipt already selected")
                Else
                    frmTableOperation3x.populatePOS2(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"))
                    frmTableOperation3x.txtReceiptNo2.Text = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("transno")
                    frmTableOperation3x.txtTblNo2.Text = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("tableno")
                    frmTableOperation3x.txtTableName2.Text = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("tablename")

                    frmTableOperation3x.posuuid2 = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")
                    ' Hiding the item-transfer, split and save-open buttons and disabling btnSave
                    ' leaves btnCombineSave as the only enabled save action for the pair.
                    frmTableOperation3x.btnToLeft.Visible = False
                    frmTableOperation3x.btnToRight.Visible = False

                    frmTableOperation3x.btnAllLeft.Visible = False
                    frmTableOperation3x.btnAllRight.Visible = False

                    frmTableOperation3x.btnSplitItemQty.Visible = False
                    frmTableOperation3x.btnSaveOpen1.Visible = False
                    frmTableOperation3x.btnSaveOpen2.Visible = False


                    frmTableOperation3x.btnSave.Enabled = False
                    frmTableOperation3x.btnCombineSave.Enabled = True
                End If

            End If
            Me.Close()
        End If
    End Sub

    Private Sub ReceiptToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiptToolStripMenuItem.Click
        frmReceiptTools.ShowDialog()
    End Sub


    Private Sub ReportsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportsToolStripMenuItem.Click
        frmReports.ShowDialog()
    End Sub

    Private Sub SettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingToolStripMenuItem.Click
        ' The expired flag is checked before any permission prompt, so an expired account never
        ' reaches the password dialog.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        'check user rights
        Try
            ' A user without perm_Setting is asked to authenticate for that permission through
            ' frmPassword3x, and only a successful result continues. Any exception during the
            ' check shows its message and stops without opening settings.
            If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Setting) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                frmPassword3x.ShowDialog()
                If Not frmPassword3x.permission_authenticated Then Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try


        frmPosSetting.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns True, after warning the user, when the first selected row's post_date falls in a
    ''' year after 2010. For example, a 2015 date gives True and a 1900 date gives False. With no
    ''' selection it returns False without a message.
    ''' </summary>
    Private Function checkReceiptPosted() As Boolean
        Dim status As Boolean = False
        If gvReceipt.SelectedRowsCount > 0 Then
            If CDate(gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "post_date")).Year > 2010 Then
                MsgBox("Receipt posted and cannot be edited")
                status = True
            End If
        End If
        Return status
    End Function







    ''' <summary>
    ''' Reprints the first selected receipt on the 80 layout with every section switched on. The
    ''' reprint limit is checked first. The receipt then prints through a custom report file or
    ''' through the text preview path.
    ''' </summary>
    Private Sub MmPrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MmPrintToolStripMenuItem.Click
        If gvReceipt.SelectedRowsCount > 0 Then
            Dim rc As New clsReportPrinter3x.receiptContent
            With rc
                .Logo = True
                .Header = True
                .TransInfo = True
                .ItemDetails = True
                .PaymentInfo = True
                .Footer = True
            End With
            Dim rp As clsReportPrinter3x
            rp = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)

            Dim layout As String = ""
            ' The layout is prepared before the reprint limit is checked, and
            ' varLimitReceiptReprint is passed through as the fourth argument.
            layout = rp.prepareReceipt80Layout(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"), rc, False, WELSALIXAdmin3x.varLimitReceiptReprint)

            ' For example, with a limit of 2, a receipt already printed twice is blocked, while
            ' one printed once is recorded and printed. The copy is counted before any printing
            ' starts.
            If WELSALIXAdmin3x.varLimitReceiptReprint Then
                Dim reprintCopy As Integer = reportprinter_dll.getReceiptPrintedCopy(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"))
                If reprintCopy >= WELSALIXAdmin3x.varLimitReceiptReprintCopy Then
                    MsgBox("Maximum " & WELSALIXAdmin3x.varLimitReceiptReprintCopy.ToString & " reprint limit reached.")
                    ' Leaves the shared posuuid empty on this early exit, the same state it has
                    ' after a normal print finishes.
                    frmReportPreview.posuuid = ""
                    Exit Sub
                End If

                reportprinter_dll.recordReceiptReprintCopy(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"))
            End If

            ' "Custom Layout" means the text layout is not used. The report file is bound with a
            ' filter on this posuuid, with single quotes doubled inside the literal, and sent
            ' straight to the configured printer. The handler then returns before the preview
            ' path.
            If layout = "Custom Layout" Then
                Dim rd As New clsReportDB
                Dim rpt As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
                rd.setReportDataSource(rpt, " and p.posuuid = '" & Replace(CStr(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")), "'", "''") & "'", "", Nothing, "")

                Dim reportPrintTool1 As ReportPrintTool = New ReportPrintTool(rpt)

                reportPrintTool1.Print(WELSALIXAdmin3x.varReceiptPrinterSetting.PrinterName)
                Exit Sub
            End If
            ' The text path shares state through the default frmReportPreview instance: printer
            ' setting, text, posuuid and the print document are set before print_preview and
            ' print. posuuid is cleared afterwards.
            rp.g_dataToPrint = layout
            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            frmReportPreview.g_dataToPrint = rp.g_dataToPrint
            frmReportPreview.posuuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")
            frmReportPreview.prtPreview.Document = rp.printDoc

            rp.print_preview()
            rp.print()
            frmReportPreview.posuuid = ""
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the 80 reprint, but it uses the A4 printer setting and prepareReceiptA4layout,
    ''' which takes no section flags. The limit uses the same per-receipt printed-copy counter, so
    ''' 80 and A4 reprints count against one total.
    ''' </summary>
    Private Sub A4PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles A4PrintToolStripMenuItem.Click
        If gvReceipt.SelectedRowsCount > 0 Then
            Dim rp As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)

            Dim layout As String = ""
            layout = rp.prepareReceiptA4layout(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"), False)

            If WELSALIXAdmin3x.varLimitReceiptReprint Then
                Dim reprintCopy As Integer = reportprinter_dll.getReceiptPrintedCopy(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"))
                If reprintCopy >= WELSALIXAdmin3x.varLimitReceiptReprintCopy Then
                    MsgBox("Maximum " & WELSALIXAdmin3x.varLimitReceiptReprintCopy.ToString & " reprint limit reached.")
                    frmReportPreview.posuuid = ""
                    Exit Sub
                End If

                reportprinter_dll.recordReceiptReprintCopy(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid"))
            End If

            If layout = "Custom Layout" Then
                Dim rd As New clsReportDB
                Dim rpt As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
                rd.setReportDataSource(rpt, " and p.posuuid = '" & Replace(CStr(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")), "'", "''") & "'", "", Nothing, "")

                Dim reportPrintTool1 As ReportPrintTool = New ReportPrintTool(rpt)

                reportPrintTool1.Print(WELSALIXAdmin3x.varReceiptPrinterA4Setting.PrinterName)
                Exit Sub
            End If
            rp.g_dataToPrint = layout
            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
            frmReportPreview.g_dataToPrint = rp.g_dataToPrint
            frmReportPreview.posuuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")
            frmReportPreview.prtPreview.Document = rp.printDoc

            rp.print_preview()
            rp.print()
            frmReportPreview.posuuid = ""
        End If
    End Sub

    ''' <summary>
    ''' Exports every selected receipt on the 80 layout. Each receipt is first rendered to the fixed
    ''' temporary file SettingLoc &amp; "temp_pdf_file.pdf" and then copied into the chosen folder
    ''' as transno.pdf. The export does not check or record the reprint counter.
    ''' </summary>
    Private Sub SaveSelectedToPDFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSelectedToPDFToolStripMenuItem.Click
        Dim fbd As New FolderBrowserDialog
        Dim result As DialogResult = fbd.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then
        End If
        Dim cld As New clsLoading
        cld.Showloading()
        Dim i As Integer = 0


        For i = 0 To gvReceipt.SelectedRowsCount - 1

            cld.display = "Processing receipt " & CStr(i + 1) & " of " & gvReceipt.SelectedRowsCount()
            Dim prec As Integer = 0
            ' Progress is a whole-number percentage of receipts started. With 3 selected rows, i=0
            ' gives Floor(100/3)=33, i=1 gives 66, and the last one is set to 100.
            prec = Math.Floor((i + 1) * 100 / gvReceipt.SelectedRowsCount)

            If gvReceipt.SelectedRowsCount = (i + 1) Then prec = 100

            cld.ValueProgBetween1to100 = prec


            Dim rc As New clsReportPrinter3x.receiptContent
            With rc
                .Logo = True
                .Header = True
                .TransInfo = True
                .ItemDetails = True
                .PaymentInfo = True
                .Footer = True
            End With
            Dim rp As clsReportPrinter3x
            rp = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)

            Dim layout As String = ""
            ' False is passed as the fourth argument here, whereas the single reprint passes the
            ' limit setting.
            layout = rp.prepareReceipt80Layout(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(i))("posuuid"), rc, False, False)
            If layout = "Custom Layout" Then
                Dim rd As New clsReportDB
                Dim rpt As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
                rd.setReportDataSource(rpt, " and p.posuuid = '" & Replace(CStr(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(i))("posuuid")), "'", "''") & "'", "", Nothing, "")
                ' Both branches must leave the PDF at the temporary path, because the copy below
                ' reads it from there. Each receipt overwrites the file left by the previous one.
                rpt.ExportToPdf(SettingLoc & "temp_pdf_file.pdf")
            Else
                rp.g_dataToPrint = layout
                ' A fresh, small preview form is created for each receipt with
                ' autoExportPDFAndClose set. ShowDialog is modal, so the loop waits until that
                ' form closes before copying.
                Dim frm As New frmReportPreview
                frm.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
                frm.g_dataToPrint = rp.g_dataToPrint
                frm.posuuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(i))("posuuid")
                frm.prtPreview.Document = rp.printDoc

                rp.print_preview()
                frm.Height = 150
                frm.Width = 300
                frm.autoExportPDFAndClose = True
                frm.ShowDialog()
            End If
            Dim writer As System.IO.StreamWriter = Nothing
            Dim path_dest As String
            ' The file name comes from transno. The copy overwrites, so two selected rows with the
            ' same transno leave only the later receipt's PDF.
            path_dest = fbd.SelectedPath & "\" & gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(i))("transno") & ".pdf"

            Try
                If Not path_dest = "" Then
                    System.IO.File.Copy(SettingLoc & "temp_pdf_file.pdf", path_dest, True)
                End If
            Catch ex As Exception
                ' A failed copy only shows a message, and the loop goes on to the next receipt.
                MsgBox(ex.Message)
            End Try
        Next

        cld.running = False
        clsTopMostMessageBox.Show("", "Operation completed", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    Private Sub ReceiptItemCostsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiptItemCostsToolStripMenuItem.Click
        If gvReceipt.SelectedRowsCount > 0 Then
            frmItemCost.posuuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(0))("posuuid")
            frmItemCost.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' A4 counterpart of the 80 PDF export. Each receipt goes through prepareReceiptA4layout and
    ''' the A4 custom report file, using the same temporary file and transno.pdf naming.
    ''' </summary>
    Private Sub SaveSelectedToPDFA4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSelectedToPDFA4ToolStripMenuItem.Click
        Dim fbd As New FolderBrowserDialog
        Dim result As DialogResult = fbd.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then
        End If
        Dim cld As New clsLoading
        cld.Showloading()
        Dim i As Integer = 0


        For i = 0 To gvReceipt.SelectedRowsCount - 1

            cld.display = "Processing receipt " & CStr(i + 1) & " of " & gvReceipt.SelectedRowsCount()
            Dim prec As Integer = 0
            ' Same percentage rule as the 80 export. For example, with 4 rows the values are 25,
            ' 50, 75 and 100.
            prec = Math.Floor((i + 1) * 100 / gvReceipt.SelectedRowsCount)

            If gvReceipt.SelectedRowsCount = (i + 1) Then prec = 100

            cld.ValueProgBetween1to100 = prec


            Dim rc As New clsReportPrinter3x.receiptContent
            With rc
                .Logo = True
                .Header = True
                .TransInfo = True
                .ItemDetails = True
                .PaymentInfo = True
                .Footer = True
            End With
            Dim rp As clsReportPrinter3x
            rp = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)

            Dim layout As String = ""
            layout = rp.prepareReceiptA4layout(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(i))("posuuid"), False)
            If layout = "Custom Layout" Then
                Dim rd As New clsReportDB
                Dim rpt As XtraReport = XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
                rd.setReportDataSource(rpt, " and p.posuuid = '" & Replace(CStr(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(i))("posuuid")), "'", "''") & "'", "", Nothing, "")
                ' As in the 80 export, the copy below reads this temporary path in both branches.
                rpt.ExportToPdf(SettingLoc & "temp_pdf_file.pdf")
            Else
                rp.g_dataToPrint = layout
                Dim frm As New frmReportPreview
                frm.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
                frm.g_dataToPrint = rp.g_dataToPrint
                frm.posuuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(i))("posuuid")
                frm.prtPreview.Document = rp.printDoc

                rp.print_preview()
                frm.Height = 150
                frm.Width = 300
                frm.autoExportPDFAndClose = True
                ' The modal preview must close before the loop moves on, so each receipt's PDF is
                ' in place before it is copied.
                frm.ShowDialog()
            End If
            Dim writer As System.IO.StreamWriter = Nothing
            Dim path_dest As String
            path_dest = fbd.SelectedPath & "\" & gvReceipt.GetDataRow(gvReceipt.GetSelectedRows(i))("transno") & ".pdf"

            Try
                If Not path_dest = "" Then
                    System.IO.File.Copy(SettingLoc & "temp_pdf_file.pdf", path_dest, True)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Next

        cld.running = False
        clsTopMostMessageBox.Show("", "Operation completed", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub


    ''' <summary>
    ''' Saves the grid layout under key "19" on every column move. Changes made while
    ''' populatingReceipt is True are not saved, so building the grid does not overwrite the stored
    ''' layout.
    ''' </summary>
    Private Sub gvReceipt_ColumnPositionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gvReceipt.ColumnPositionChanged
        If populatingReceipt Then
            Exit Sub
        End If

        Dim ly As New clsLayoutSetting(SettingLoc)
        ly.saveLayout(gvReceipt, CStr(19))
    End Sub

    ''' <summary>
    ''' Same rule as column moves: width changes are saved under the same key unless the grid is
    ''' being populated.
    ''' </summary>
    Private Sub gvReceipt_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvReceipt.ColumnWidthChanged
        If populatingReceipt Then
            Exit Sub
        End If
        Dim ly As New clsLayoutSetting(SettingLoc)
        ly.saveLayout(gvReceipt, CStr(19))
    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the indicator column, so row handle 0 displays "1". Negative
    ''' handles, which the grid uses for non-data rows, keep their default text.
    ''' </summary>
    Private Sub gvReceipt_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvReceipt.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub

    ''' <summary>
    ''' Greys a row whose void column displays "1". The event fires for each cell, so the whole row
    ''' turns grey, and negative row handles are skipped.
    ''' </summary>
    Private Sub gvReceipt_RowCellStyle(ByVal sender As Object, ByVal e As RowCellStyleEventArgs) Handles gvReceipt.RowCellStyle
        Dim View As GridView = DirectCast(sender, GridView)

        If e.RowHandle >= 0 Then
            Dim category As String = View.GetRowCellDisplayText(e.RowHandle, View.Columns("void"))

            If (category = "1") Then e.Appearance.BackColor = Color.Gray
        End If
    End Sub


End Class
