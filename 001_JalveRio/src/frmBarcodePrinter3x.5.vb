' Drives a barcode printing form: it prints or previews a single QR label, saves and reloads the
' tBarcode grid as a 22-column CSV, picks a .repx layout file, and opens the report designer on
' the grid's data. Each label record is built as field values joined by "~~", and records are
' joined by "|~|". The text in txtCustomLayout80 decides the output path. When it is empty, the
' records go to barcodePrt's print or print2 methods. Otherwise clsReportDB binds them to an
' XtraReport loaded from that file. getBarcodeProp supplies the settings object that every print,
' preview and design path passes along.
Imports ixlavel.WelsalixOnline
Imports DevExpress.XtraReports.UI
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Partial Public Class frmBarcodePrinter3x
    Inherits System.Windows.Forms.Form


    Private Sub btnPreviewQR_Click(sender As Object, e As EventArgs) Handles btnPreviewQR.Click
        ' The barcode type and the serialtext flag are overwritten after getBarcodeProp, so this
        ' handler uses "QR Code" whatever those two settings held before.
        Dim barcodes As clsBarcodePrinter3x.barcode = getBarcodeProp()
        barcodes.barcodeType = "QR Code"
        barcodes.serialtext = True
        ' Splitting this string on "~~" gives eight fields: the description first, the QR text
        ' fifth and "1" seventh, with the rest empty. The fifth and seventh slots are where
        ' btnDesign places Nickname and the print quantity.
        Dim ItemList As String = ""
        ItemList = ItemList & txtDesc.Text
        ItemList = ItemList & "~~"
        ItemList = ItemList & "~~"
        ItemList = ItemList & "~~"
        ItemList = ItemList & "~~" & txtQRCode.Text
        ItemList = ItemList & "~~"
        ItemList = ItemList & "~~1"
        ItemList = ItemList & "~~"

        Dim ProdInfo As String = ItemList

        Dim col As Integer
        For col = 1 To CInt(col < barcodes.page_column)
            ItemList = ItemList & "|~|" & ProdInfo
        Next

        ' The combo's selected index is used directly as a position in the printer's PaperSizes
        ' collection, so the combo items must be listed in that same order.
        If Me.cboPaperSize.SelectedIndex <> -1 Then
            barcodePrt.printDoc.DefaultPageSettings.PaperSize = barcodePrt.printDoc.PrinterSettings.PaperSizes.Item(cboPaperSize.SelectedIndex)
        End If

        ' The loop exits after its first pass, so only the first "|~|" record is previewed in this
        ' mode.
        If chkOneBarcodePerPaper.Checked Then
            Dim prodinfos As String() = Split(ItemList, "|~|")
            For Each prodinfo In prodinfos
                ' An empty layout path selects the native printer object; any other value is
                ' treated as a .repx file to load.
                If txtCustomLayout80.Text = "" Then
                    ' printed_row is reset to 1 before every print or print2 call in this form, so
                    ' a job does not continue from a value left by an earlier job on the shared
                    ' barcodePrt.
                    barcodePrt.printed_row = 1
                    ' prodinfo holds no "|~|", so this Split returns a one-element array holding
                    ' just that record.
                    barcodePrt.print2(Split(prodinfo, "|~|"), barcodes)
                    Exit For
                End If
                Dim bd As New clsReportDB
                Dim objdt As DataTable = bd.setBarcodeDataSource(Split(prodinfo, "|~|"), barcodes)
                Dim report As XtraReport = XtraReport.FromFile(txtCustomLayout80.Text, True)
                ' The same record array goes to both clsReportDB calls; the second one receives
                ' the loaded report so the data can be attached to it.
                bd.getBarcodeDataSource(report, Split(prodinfo, "|~|"), barcodes)
                Dim pt As ReportPrintTool = New ReportPrintTool(report)
                pt.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
                Exit For

            Next

        Else
            ' Without the per-paper option, the whole record list goes out in one call or one
            ' report.
            If txtCustomLayout80.Text = "" Then
                barcodePrt.printed_row = 1
                barcodePrt.print2(Split(ItemList, "|~|"), barcodes)
                Exit Sub
            End If
            Dim bd As New clsReportDB
            Dim objdt As DataTable = bd.setBarcodeDataSource(Split(ItemList, "|~|"), barcodes)
            Dim report As XtraReport = XtraReport.FromFile(txtCustomLayout80.Text, True)
            bd.getBarcodeDataSource(report, Split(ItemList, "|~|"), barcodes)
            Dim pt As ReportPrintTool = New ReportPrintTool(report)
            pt.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)

        End If
    End Sub

    ''' <summary>
    ''' Mirrors the preview handler step for step, except that it calls print instead of print2 and
    ''' sends reports straight to a printer instead of a preview window.
    ''' </summary>
    Private Sub btnPrintQR_Click(sender As Object, e As EventArgs) Handles btnPrintQR.Click
        Dim barcodes As clsBarcodePrinter3x.barcode = getBarcodeProp()
        barcodes.barcodeType = "QR Code"
        barcodes.serialtext = True
        Dim ItemList As String = ""
        ItemList = ItemList & txtDesc.Text
        ItemList = ItemList & "~~"
        ItemList = ItemList & "~~"
        ItemList = ItemList & "~~"
        ItemList = ItemList & "~~" & txtQRCode.Text
        ItemList = ItemList & "~~"
        ItemList = ItemList & "~~1"
        ItemList = ItemList & "~~"

        Dim ProdInfo As String = ItemList

        Dim col As Integer
        For col = 1 To CInt(col < barcodes.page_column)
            ItemList = ItemList & "|~|" & ProdInfo
        Next

        If Me.cboPaperSize.SelectedIndex <> -1 Then
            barcodePrt.printDoc.DefaultPageSettings.PaperSize = barcodePrt.printDoc.PrinterSettings.PaperSizes.Item(cboPaperSize.SelectedIndex)
        End If

        If chkOneBarcodePerPaper.Checked Then
            Dim prodinfos As String() = Split(ItemList, "|~|")
            For Each prodinfo In prodinfos
                If txtCustomLayout80.Text = "" Then
                    barcodePrt.printed_row = 1
                    barcodePrt.print(Split(prodinfo, "|~|"), barcodes)
                    Exit For
                End If
                Dim bd As New clsReportDB
                Dim objdt As DataTable = bd.setBarcodeDataSource(Split(prodinfo, "|~|"), barcodes)
                Dim report As XtraReport = XtraReport.FromFile(txtCustomLayout80.Text, True)
                bd.getBarcodeDataSource(report, Split(prodinfo, "|~|"), barcodes)
                Dim pt As ReportPrintTool = New ReportPrintTool(report)
                ' The report is sent to the printer named in barcodePrt's PrintDocument, so both
                ' output paths use the same printer.
                pt.Print(barcodePrt.printDoc.PrinterSettings.PrinterName)
                Exit For

            Next

        Else
            If txtCustomLayout80.Text = "" Then
                barcodePrt.printed_row = 1
                barcodePrt.print(Split(ItemList, "|~|"), barcodes)
                Exit Sub
            End If
            Dim bd As New clsReportDB
            Dim objdt As DataTable = bd.setBarcodeDataSource(Split(ItemList, "|~|"), barcodes)
            Dim report As XtraReport = XtraReport.FromFile(txtCustomLayout80.Text, True)
            bd.getBarcodeDataSource(report, Split(ItemList, "|~|"), barcodes)
            Dim pt As ReportPrintTool = New ReportPrintTool(report)
            pt.Print(barcodePrt.printDoc.PrinterSettings.PrinterName)

        End If

    End Sub

    ''' <summary>
    ''' Exports the tBarcode rows so that btnOpen can read them back.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim saveFleDlg As New SaveFileDialog
        saveFleDlg.DefaultExt = "csv"
        saveFleDlg.AddExtension = True
        Dim txt As String
        Dim result As DialogResult = saveFleDlg.ShowDialog()

        If (result = Windows.Forms.DialogResult.OK) Then
            txt = saveFleDlg.FileName
            ' Passing False overwrites an existing file instead of appending to it.
            Dim sw As New System.IO.StreamWriter(txt, False)
            Dim hdr As String
            Dim itemData As String
            Dim printqty As Integer
            ' This column order must stay identical to the indices btnOpen reads (Tax fifth,
            ' printQty sixth). It differs from the field order btnDesign builds.
            hdr = """Mfg Code"",""Price"",""ItemCode"",""Description"",""Tax"",""printQty"",""Nickname"",""Pricecode"",""CustomField1"",""CustomField2"",""CustomField3"",""CustomField4"",""CustomField5"",""CustomField6"",""CustomField7"",""CustomField8"",""CustomField9"",""CustomField10"",""Category"",""Type"",""Workmanship"",""Weight(KG)"""
            sw.Write(hdr)
            For Each row As DataRow In Me.tBarcode.Rows
                itemData = ""
                ' Val turns blank or non-numeric text into 0, and 0 or any negative value is
                ' written as 1. For example, "" is saved as "1" and "3" is saved as "3".
                printqty = Val(row.Item("PrintQty").ToString)
                If printqty <= 0 Then printqty = 1
                ' Each data line starts with vbNewLine instead of ending with one, so the file has
                ' no trailing newline after the last row.
                itemData = vbNewLine & """" & row("Mfg Code") & """" & ",""" & row("Price") & """" & ",""" & row("ItemCode") & """" & ",""" & row("Description") & """" & ",""" & row("Tax") & """" &
                ",""" & printqty.ToString & """" & ",""" & row("Nickname") & """" & ",""" & row("Pricecode") & """" &
                           ",""" & row("CustomField1") & """" & ",""" & row("CustomField2") & """" &
                           ",""" & row("CustomField3") & """" & ",""" & row("CustomField4") & """" &
                           ",""" & row("CustomField5") & """" & ",""" & row("CustomField6") & """" &
                           ",""" & row("CustomField7") & """" & ",""" & row("CustomField8") & """" &
                           ",""" & row("CustomField9") & """" & ",""" & row("CustomField10") & """" & ",""" & row("Category") & """" & ",""" & row("Type") & """" & ",""" & row("Workmanship") & """" & ",""" & row("Weight(KG)") & """"

                sw.Write(itemData)
            Next


            sw.Close()
            MessageBox.Show("Data written to file")

        End If

    End Sub

    ''' <summary>
    ''' Replaces the grid contents with the rows of a CSV file in the layout btnSave writes.
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Dim openFleDlg As New OpenFileDialog
        openFleDlg.DefaultExt = "csv"
        openFleDlg.Filter = "csv files (*.csv)|*.csv"
        Dim result As DialogResult = openFleDlg.ShowDialog()

        If (result = Windows.Forms.DialogResult.OK) Then
            ' The table is cleared only after the user confirms a file, so cancelling the dialog
            ' keeps the current rows.
            Me.tBarcode.Rows.Clear()
            Using MyReader As New FileIO.TextFieldParser(openFleDlg.FileName)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(",")
                ' Quoted fields are unwrapped by the parser, which matches the quoting btnSave
                ' puts around every value.
                MyReader.HasFieldsEnclosedInQuotes = True
                Dim currentRow As String()
                While Not MyReader.EndOfData
                    ' A line the parser cannot read raises MalformedLineException. The empty Catch
                    ' drops that line, and reading goes on with the next one.
                    Try
                        currentRow = MyReader.ReadFields()
                        ' Any line whose first two fields match the header names is skipped,
                        ' wherever it appears in the file.
                        If currentRow(0) = "Mfg Code" And currentRow(1) = "Price" Then
                            Continue While
                        End If

                        Dim row As DataRow = tBarcode.NewRow
                        row.Item("Mfg Code") = currentRow(0)
                        row.Item("Price") = currentRow(1)
                        row.Item("ItemCode") = currentRow(2)
                        row.Item("Description") = currentRow(3)
                        row.Item("Tax") = currentRow(4)
                        ' Val stores a number here, so text such as "abc" becomes 0.
                        row.Item("PrintQty") = Val(currentRow(5))
                        row.Item("Nickname") = currentRow(6)
                        row.Item("Pricecode") = currentRow(7)
                        row.Item("CustomField1") = currentRow(8)
                        row.Item("CustomField2") = currentRow(9)
                        row.Item("CustomField3") = currentRow(10)
                        row.Item("CustomField4") = currentRow(11)
                        row.Item("CustomField5") = currentRow(12)
                        row.Item("CustomField6") = currentRow(13)
                        row.Item("CustomField7") = currentRow(14)
                        row.Item("CustomField8") = currentRow(15)
                        row.Item("CustomField9") = currentRow(16)
                        row.Item("CustomField10") = currentRow(17)
                        row.Item("Category") = currentRow(18)
                        row.Item("Type") = currentRow(19)
                        row.Item("Workmanship") = currentRow(20)
                        row.Item("Weight(KG)") = currentRow(21)
                        Me.tBarcode.Rows.Add(row)
                    Catch ex As MalformedLineException

                    End Try
                End While
            End Using
        End If
    End Sub

    Private Sub btnAbout_Click(sender As Object, e As EventArgs) Handles btnAbout.Click
        frmInfo3x.ShowDialog()
    End Sub

    Private Sub btnCustomLayout_Click(sender As Object, e As EventArgs) Handles btnCustomLayout80.Click
        ' The chosen path only fills the text box. The preview, print and design handlers read it
        ' later, and it must name a .repx layout.
        OpenFileDlg.Filter = "supported files|*.repx"
        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCustomLayout80.Text = OpenFileDlg.FileName
        End If
    End Sub

    ''' <summary>
    ''' Builds the full record list from the grid and opens frmReportDesigner on it, together with
    ''' the current layout path.
    ''' </summary>
    Private Sub btnDesign_Click(sender As Object, e As EventArgs) Handles btnDesign.Click
        Dim col As Integer
        ' With no rows, only the error message is shown and the designer does not open.
        If Me.tBarcode.Rows.Count > 0 Then
            Dim barcodes As clsBarcodePrinter3x.barcode = getBarcodeProp()
            Dim dt As DataTable
            Dim ItemList As String = ""
            Dim ProdInfo As String
            For Each row As DataRow In Me.tBarcode.Rows
                ' Each grid row becomes PrintQty records. A row with "2" adds two identical
                ' records, and a blank or 0 value adds one.
                Dim printqty As Integer = Val(row.Item("PrintQty").ToString)
                If printqty <= 0 Then printqty = 1
                For i As Integer = 1 To printqty
                    ' The "|~|" separator is added only between records, so Split later yields
                    ' exactly one element per copy. Values must not themselves contain "~~" or
                    ' "|~|", or the fields would shift when split.
                    If ItemList <> "" Then
                        ItemList = ItemList & "|~|"
                    End If
                    ' qty repeats the printqty calculation, so the seventh field always equals the
                    ' number of copies made for this row.
                    Dim qty As Integer = Val(row.Item("PrintQty").ToString)
                    If qty <= 0 Then qty = 1
                    ItemList = ItemList & row.Item("Mfg Code")
                    ItemList = ItemList & "~~" & row.Item("Price")
                    ItemList = ItemList & "~~" & row.Item("ItemCode")
                    ItemList = ItemList & "~~" & row.Item("Description")
                    ' Nickname comes before Tax here, and the quantity follows Tax, unlike the CSV
                    ' column order. clsReportDB receives this order.
                    ItemList = ItemList & "~~" & row.Item("Nickname")
                    ItemList = ItemList & "~~" & row.Item("Tax")
                    ItemList = ItemList & "~~" & qty.ToString

                    ItemList = ItemList & "~~" & row.Item("Pricecode")
                    ItemList = ItemList & "~~" & row.Item("CustomField1")
                    ItemList = ItemList & "~~" & row.Item("CustomField2")
                    ItemList = ItemList & "~~" & row.Item("CustomField3")
                    ItemList = ItemList & "~~" & row.Item("CustomField4")
                    ItemList = ItemList & "~~" & row.Item("CustomField5")
                    ItemList = ItemList & "~~" & row.Item("CustomField6")
                    ItemList = ItemList & "~~" & row.Item("CustomField7")
                    ItemList = ItemList & "~~" & row.Item("CustomField8")
                    ItemList = ItemList & "~~" & row.Item("CustomField9")
                    ItemList = ItemList & "~~" & row.Item("CustomField10")
                    ItemList = ItemList & "~~" & row.Item("Category")
                    ItemList = ItemList & "~~" & row.Item("Type")
                    ItemList = ItemList & "~~" & row.Item("Workmanship")
                    ItemList = ItemList & "~~" & row.Item("Weight(KG)")

                Next

            Next
            ProdInfo = ItemList

            For col = 1 To CInt(col < barcodes.page_column)
                ItemList = ItemList & "|~|" & ProdInfo
            Next

            Dim bd As New clsReportDB

            ' clsReportDB converts the "|~|" records into the DataTable the designer binds to.
            dt = bd.setBarcodeDataSource(Split(ItemList, "|~|"), barcodes)
            ' The data, tag and layout path are set on frmReportDesigner's members before Show, so
            ' the designer has them when it opens. Show returns at once without waiting for the
            ' designer to close.
            frmReportDesigner.barcodePrinter = True
            frmReportDesigner.reportTag = "barcodeprinterdata"
            frmReportDesigner.barcodedt = dt
            frmReportDesigner.barcodeReport = txtCustomLayout80.Text
            frmReportDesigner.Show()

        Else
            ' clsTopMostMessageBox shows the error here, with an empty first argument.
            clsTopMostMessageBox.Show("", "No barcode in the list to design", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

End Class
