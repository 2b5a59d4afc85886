' Chooses a layout builder for receipts, invoices and OR documents from layout names in
' modGlobals.WELSALIXAdmin3x, prints kitchen item slips, and produces daily report files for
' upload. Each dispatcher compares the configured name against fixed strings and returns the
' chosen builder's text, or an empty string when no name matches. The kitchen routines overwrite
' shared global flags for the length of a print job and then write the saved values back. The
' report routines pick a report date, build a report string, convert it with exportCSV, write it
' under SettingLoc's rpt folder and pass the file name, date text and record count to ftpUpload.
Imports System.Drawing.Printing
Imports System.Linq
Imports ixlavel
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Math
Imports DevExpress.XtraReports.UI
Imports MySql.Data.MySqlClient
Imports JalveRio.modMySqlDB
Imports Ionic.Zip
Imports WinSCP
Imports System.Data.SqlServerCe

Partial Public Class clsReportPrinter3x

	''' <summary>
	''' Text that a new instance is given before print() is called, as prepareFullKitchenItemString
	''' does with the string its layout builder returns.
	''' </summary>
	Public g_dataToPrint As String
	''' <summary>
	''' Font size copied onto new instances, taken from varItemFontSize in the kitchen printing
	''' routines.
	''' </summary>
	Public fontsize As Integer

	''' <summary>
	''' Returns the 80 mm receipt text for posuuid by matching varReceiptLayout80 against fixed
	''' layout names. The first matching branch wins. A "Custom Layout" setting whose file does not
	''' exist matches none of the later names, so the result is "".
	''' </summary>
	Function prepareReceipt80Layout(ByVal posuuid As String, ByVal type As receiptContent, ByVal dummy As Boolean, Optional ByVal reprint As Boolean = False) As String
		Dim dataToPrint = ""

		If modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Custom Layout" And IO.File.Exists(modGlobals.WELSALIXAdmin3x.varReceiptCustomLayout80) Then
			' The custom branch returns the layout setting string itself rather than text built
			' from posuuid.
			dataToPrint = modGlobals.WELSALIXAdmin3x.varReceiptLayout80
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 1" Then
			dataToPrint = prepareReceipt80Layout1(rptType_selection.receipt80Layout1, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 2" Then
			dataToPrint = prepareReceipt80Layout2(rptType_selection.receipt80Layout2, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 3" Then
			dataToPrint = prepareReceipt80Layout3(rptType_selection.receipt80Layout3, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 4" Then
			dataToPrint = prepareReceipt80Layout4(rptType_selection.receipt80Layout4, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 5" Then
			' "Layout 5" reuses the Layout 1 builder and differs only in the rptType_selection
			' value passed in, receipt80Layout5.
			dataToPrint = prepareReceipt80Layout1(rptType_selection.receipt80Layout5, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 6" Then
			dataToPrint = prepareReceipt80Layout6(rptType_selection.receipt80Layout6, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 7" Then
			dataToPrint = prepareReceipt80Layout7(rptType_selection.receipt80Layout7, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 8" Then
			dataToPrint = prepareReceipt80Layout8(rptType_selection.receipt80Layout8, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 9" Then
			dataToPrint = prepareReceipt80Layout9(rptType_selection.receipt80Layout9, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 10" Then
			dataToPrint = prepareReceipt80Layout10(rptType_selection.receipt80Layout10, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Layout 11" Then
			' "Layout 11" likewise reuses the Layout 8 builder with receipt80Layout11.
			dataToPrint = prepareReceipt80Layout8(rptType_selection.receipt80Layout11, posuuid, type, dummy, reprint)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayout80 = "Malay Version" Then
			dataToPrint = prepareReceipt80Malay(rptType_selection.receipt80Malay, posuuid, type, dummy, reprint)

		End If

		' Stays "" when the configured name matches none of the branches above.
		Return dataToPrint
	End Function

	''' <summary>
	''' Same dispatch for A4 invoices keyed on varInvoiceLayoutA4. "Layout 4" goes to a dedicated
	''' builder, and "Customized Like DO" builds a delivery order from the invoice without the dummy
	''' flag.
	''' </summary>
	Function prepareInvoiceA4layout(ByVal posuuid As String, ByVal dummy As Boolean) As String
		Dim dataToPrint = ""

		If modGlobals.WELSALIXAdmin3x.varInvoiceLayoutA4 = "Layout 1" Then
			dataToPrint = prepareInvoiceA4layout1(rptType_selection.invoiceA4Layout1, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varInvoiceLayoutA4 = "Layout 2" Then
			dataToPrint = prepareInvoiceA4layout2(rptType_selection.invoiceA4Layout2, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varInvoiceLayoutA4 = "Layout 3" Then
			dataToPrint = prepareInvoiceA4layout3(rptType_selection.invoiceA4Layout3, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varInvoiceLayoutA4 = "Layout 4" Then
			dataToPrint = prepareInvoiceA4CustomLayoutForCYVELIN(rptType_selection.invoiceCustomLayoutForCYVELIN, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varInvoiceLayoutA4 = "Layout 5" Then
			dataToPrint = prepareInvoiceA4layout5(rptType_selection.invoiceA4Layout5, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varInvoiceLayoutA4 = "Custom Layout 1" Then
			dataToPrint = prepareInvoiceCustomlayout1(rptType_selection.invoiceCustomLayout1, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varInvoiceLayoutA4 = "Custom Layout 2" Then
			dataToPrint = prepareInvoiceCustomlayout2(rptType_selection.invoiceCustomLayout2, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varInvoiceLayoutA4 = "Layout 6" Then
			dataToPrint = prepareInvoiceA4layout6(rptType_selection.invoiceA4Layout6, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varInvoiceLayoutA4 = "Customized Like DO" Then
			dataToPrint = prepareDeliveryOrderFromInvoice(rptType_selection.delivery_order_from_invoice, posuuid)
		End If

		' An unrecognised layout name returns "".
		Return dataToPrint
	End Function

	''' <summary>
	''' A4 receipt dispatch keyed on varReceiptLayoutA4. As in the 80 mm version, "Custom Layout"
	''' applies only when varReceiptCustomLayoutA4 names an existing file, and the returned value is
	''' the setting string.
	''' </summary>
	Function prepareReceiptA4layout(ByVal posuuid As String, ByVal dummy As Boolean) As String
		Dim dataToPrint As String = ""

		If modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Custom Layout" And IO.File.Exists(modGlobals.WELSALIXAdmin3x.varReceiptCustomLayoutA4) Then
			dataToPrint = modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 1" Then
			dataToPrint = prepareReceiptA4layout1(rptType_selection.receiptA4Layout1, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 2" Then
			dataToPrint = prepareReceiptA4layout2(rptType_selection.receiptA4Layout2, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 3" Then
			dataToPrint = prepareReceiptA4layout3(rptType_selection.receiptA4Layout3, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 4" Then
			dataToPrint = prepareReceiptA4layout4(rptType_selection.receiptA4Layout4, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 5" Then
			dataToPrint = prepareReceiptA4layout5(rptType_selection.receiptA4Layout5, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 6" Then
			dataToPrint = prepareReceiptA4layout6(rptType_selection.receiptA4Layout6, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 7" Then
			dataToPrint = prepareReceiptA4layout7(rptType_selection.receiptA4Layout7, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 8" Then
			dataToPrint = prepareReceiptA4layout8(rptType_selection.receiptA4Layout8, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 9" Then
			dataToPrint = prepareReceiptA4layout9(rptType_selection.receiptA4Layout9, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 10" Then
			dataToPrint = prepareReceiptA4layout10(rptType_selection.receiptA4Layout10, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 11" Then
			dataToPrint = prepareReceiptA4layout11(rptType_selection.receiptA4Layout11, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 12" Then
			dataToPrint = prepareReceiptA4layout12(rptType_selection.receiptA4Layout12, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout 13" Then
			dataToPrint = prepareReceiptA4layout13(rptType_selection.receiptA4Layout13, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Malay Version" Then
			dataToPrint = prepareReceiptA4Malay(rptType_selection.receiptA4Malay, posuuid, dummy)
		ElseIf modGlobals.WELSALIXAdmin3x.varReceiptLayoutA4 = "Layout No Price" Then
			' "Layout No Price" calls the no-price builder and passes the receiptA4Malay selection
			' value.
			dataToPrint = prepareReceiptA4layoutDO(rptType_selection.receiptA4Malay, posuuid, dummy)
		End If

		Return dataToPrint
	End Function

	''' <summary>
	''' OR dispatch keyed on varORA4Layout. The dummy argument is not forwarded: every builder
	''' receives False. Any other layout name gives "".
	''' </summary>
	Function prepareORA4layout(ByVal oruuid As String, ByVal dummy As Boolean) As String
		Dim dataToPrint As String = ""

		If modGlobals.WELSALIXAdmin3x.varORA4Layout = "Layout 1" Then
			dataToPrint = prepareORA4layout1(oruuid, False)
		ElseIf modGlobals.WELSALIXAdmin3x.varORA4Layout = "Layout 2" Then
			dataToPrint = prepareORA4layout2(oruuid, False)
		ElseIf modGlobals.WELSALIXAdmin3x.varORA4Layout = "Layout 3" Then
			dataToPrint = prepareORA4layout3(oruuid, False)
		ElseIf modGlobals.WELSALIXAdmin3x.varORA4Layout = "Layout 4" Then
			dataToPrint = prepareORA4layout4(oruuid, False)
		End If

		Return dataToPrint
	End Function

	''' <summary>
	''' Prints the kitchen item slip for posuuid through a new instance bound to printerSetting.
	''' varPrintRecent and varSeparateEachItem are saved, forced to False for the duration of the
	''' build and print, and then written back, so the layout builders see those two options off.
	''' </summary>
	Sub prepareFullKitchenItemString(ByVal printerSetting As Printing.PrinterSettings, ByVal posuuid As String, Optional ByVal previousTable As Integer = 0, Optional ByVal newTable As Integer = 0)
		Dim rptItem As New clsReportPrinter3x(printerSetting)
		rptItem.fontsize = modGlobals.WELSALIXAdmin3x.varItemFontSize

		Dim i As Integer
		Dim tempSeparateSetting As Boolean = modGlobals.WELSALIXAdmin3x.varSeparateEachItem
		Dim tempPrintRecent As Boolean = modGlobals.WELSALIXAdmin3x.varPrintRecent

		modGlobals.WELSALIXAdmin3x.varPrintRecent = False
		modGlobals.WELSALIXAdmin3x.varSeparateEachItem = False

		Dim dataToPrint As String = ""
		Dim sourceData As Object
		' "Custom Layout" shares the Layout 1 builder. That builder is the only one given
		' sourceData, which the custom report later binds as its data source.
		If modGlobals.WELSALIXAdmin3x.varItemPrinterLayout = "Layout 1" Or modGlobals.WELSALIXAdmin3x.varItemPrinterLayout = "Custom Layout" Then
			dataToPrint = rptItem.prepareKitchenItemString(posuuid, "", "", "", False, sourceData, previousTable, newTable)
		ElseIf modGlobals.WELSALIXAdmin3x.varItemPrinterLayout = "Layout 2" Then
			dataToPrint = rptItem.prepareKitchenItemStringLayout2(posuuid, "", "", "", previousTable, newTable)
		ElseIf modGlobals.WELSALIXAdmin3x.varItemPrinterLayout = "Layout 3" Then
			dataToPrint = rptItem.prepareKitchenItemStringLayout3(posuuid, "", "", "", previousTable, newTable)
		End If

		' The built text is attached to the instance before print() in the non-custom branch.
		rptItem.g_dataToPrint = dataToPrint
		' For the custom layout the built text is not printed. A DevExpress report loaded from
		' varKitchenCustomLayoutCustomer, bound to sourceData, is sent to the printer named in
		' printerSetting instead.
		If modGlobals.WELSALIXAdmin3x.varItemPrinterLayout = "Custom Layout" Then

			Dim clsDB As New clsReportDB()
			Dim popup As XtraReport = XtraReport.FromFile(modGlobals.WELSALIXAdmin3x.varKitchenCustomLayoutCustomer, True)
			popup.DataSource = sourceData

			Dim rpt As New ReportPrintTool(popup)
			' varItemCopy sets the number of copies; for example, 3 prints three times. Zero or a
			' negative value still prints once through the Else branch.
			If modGlobals.WELSALIXAdmin3x.varItemCopy > 0 Then
				Dim a As Integer

				For a = 1 To modGlobals.WELSALIXAdmin3x.varItemCopy
					rpt.Print(printerSetting.PrinterName)
				Next

			Else
				rpt.Print(printerSetting.PrinterName)
			End If
		Else
			' The same copy rule applies to the plain-text print path.
			If modGlobals.WELSALIXAdmin3x.varItemCopy > 0 Then
				Dim a As Integer

				For a = 1 To modGlobals.WELSALIXAdmin3x.varItemCopy
					rptItem.print()
				Next
			Else
				rptItem.print()
			End If
		End If

		' Puts back the values captured before the layout builders ran.
		modGlobals.WELSALIXAdmin3x.varPrintRecent = tempPrintRecent
		modGlobals.WELSALIXAdmin3x.varSeparateEachItem = tempSeparateSetting

	End Sub

	''' <summary>
	''' Calls pos_cls.printItem for the receipt currently on the POS form, with varSeparateEachItem
	''' and varCutItemCategoryNoMerge temporarily set to False. Their previous values are restored
	''' afterwards. The table numbers and splitPay are passed through unchanged.
	''' </summary>
	Sub prepareFullCategoryKitchenItemString(ByVal printerSetting As Printing.PrinterSettings, ByVal posuuid As String, Optional ByVal previousTable As Integer = 0, Optional ByVal newTable As Integer = 0, Optional ByVal splitPay As Boolean = False)
		Dim rptItem As New clsReportPrinter3x(printerSetting)
		rptItem.fontsize = modGlobals.WELSALIXAdmin3x.varItemFontSize

		Dim tempSeparateSetting As Boolean = modGlobals.WELSALIXAdmin3x.varSeparateEachItem
		Dim tempCutItemCategoryNoMerge As Boolean = modGlobals.WELSALIXAdmin3x.varCutItemCategoryNoMerge

		modGlobals.WELSALIXAdmin3x.varSeparateEachItem = False
		modGlobals.WELSALIXAdmin3x.varCutItemCategoryNoMerge = False
		modGlobals.pos_cls.printItem(My.Forms.frmPOS25x.posReceipt.posuuid, modGlobals.getPOSfrm.txtReceiptNo, previousTable, newTable, splitPay)

		modGlobals.WELSALIXAdmin3x.varSeparateEachItem = tempSeparateSetting
		modGlobals.WELSALIXAdmin3x.varCutItemCategoryNoMerge = tempCutItemCategoryNoMerge

	End Sub

	''' <summary>
	''' Builds the hourly report for one day and writes it as machineID_yyyyMMdd_HHmmss.txt in the
	''' rpt folder before uploading it. The record count comes back through rptCount.
	''' </summary>
	Sub ftpUploadJalraVanReport(Optional ByVal manualTriggerDate As Date = Nothing)
		Dim rptCount As Integer

		Dim clsRpt As New clsReportPrinter3x(modGlobals.WELSALIXAdmin3x.varReceiptPrinterSetting)
		Dim printedDate As Date
		Dim fileName, dataString As String
		Dim sw As System.IO.StreamWriter

		Dim payList As paid_selection = paid_selection.all

		' A Date parameter left unset equals Nothing, so this test separates a caller-supplied
		' date from the default. Without a supplied date, the current time is used, moved back one
		' day when varFTPReportDay is "Yesterday's".
		If manualTriggerDate <> Nothing Then
			printedDate = manualTriggerDate
		Else
			printedDate = Date.Now
			If modGlobals.WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
				Dim oneDay As New TimeSpan(1, 0, 0, 0)
				printedDate = printedDate.Subtract(oneDay)
			End If
		End If

		rptCount = 0

		' The same printedDate is passed as both start and end of the report range, and rptCount
		' starts at 0 before the builder fills it.
		dataString = clsRpt.prepareHourlyReportDesignVillageString(printedDate, printedDate, rptType_selection.hourly_report_jurong_point, rptCount)

		fileName = printedDate.ToString("yyyyMMdd_HHmmss")
		' A timestamp at exactly midnight, such as ..._000000, becomes ..._000001 in the file
		' name.
		If fileName.Contains("000000") Then
			fileName = fileName.Replace("000000", "000001")
		End If

		Dim newDataString As String = clsRpt.exportCSV(dataString, ",")

		sw = Nothing

		Dim reportFn As String = modGlobals.WELSALIXAdmin3x.varMachineID + "_" + fileName + ".txt"
		sw = New System.IO.StreamWriter(modGlobals.SettingLoc & "rpt\" & reportFn)
		sw.Write(newDataString)
		sw.Close()

		' The date text and the count produced by the report builder accompany the file name to
		' ftpUpload.
		ftpUpload(reportFn, printedDate.ToString, rptCount)

	End Sub

	''' <summary>
	''' Variant whose report string carries its own record count. The string is split on "|" and the
	''' fourth field is read as the count.
	''' </summary>
	Sub ftpUploadFarEastReport(Optional ByVal manualTriggerDate As Date = Nothing)

		Dim clsRpt As New clsReportPrinter3x(modGlobals.WELSALIXAdmin3x.varReceiptPrinterSetting)
		Dim printedDate As Date
		Dim dataString As String
		Dim sw As System.IO.StreamWriter

		Dim payList As paid_selection = paid_selection.all

		If manualTriggerDate <> Nothing Then
			printedDate = manualTriggerDate
		Else
			printedDate = Date.Now
			If modGlobals.WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
				Dim oneDay As New TimeSpan(1, 0, 0, 0)
				printedDate = printedDate.Subtract(oneDay)
			End If
		End If

		dataString = clsRpt.prepareReportFarEastString(printedDate, printedDate, rptType_selection.report_far_east_organization)

		Dim tmpStrArr() As String = dataString.Split("|")

		' With three or fewer fields nothing is written or uploaded. Val turns a non-numeric
		' fourth field into 0.
		If tmpStrArr.Count > 3 Then

			Dim rptCount As Integer = Val(tmpStrArr(3))

			Dim newDataString As String = clsRpt.exportCSV(dataString, ",")

			sw = Nothing
			' The name joins varReportPrefix, machine ID, POS ID, the record count and a
			' yyMMddHHmm timestamp, so runs with different counts or minutes produce separate
			' files.
			Dim fileName = modGlobals.WELSALIXAdmin3x.varReportPrefix & modGlobals.WELSALIXAdmin3x.varMachineID & "_" & modGlobals.WELSALIXAdmin3x.varPOSID & "_" & rptCount & "_" & printedDate.ToString("yyMMddHHmm") & ".txt"

			sw = New System.IO.StreamWriter(modGlobals.SettingLoc & "rpt\" & fileName)
			sw.Write(newDataString)
			sw.Close()

			ftpUpload(fileName, printedDate.ToString, rptCount)
		End If

	End Sub

    ''' <summary>
    ''' Writes the day's report as machineID-ddMMyyyy.csv and packs it into a zip of the same base
    ''' name with DotNetZip. The zip file, not the CSV, is what gets uploaded.
    ''' </summary>
    Sub ftpUploadQuillCityReport(Optional ByVal manualTriggerDate As Date = Nothing)
        Dim rptCount As Integer

        Dim clsRpt As New clsReportPrinter3x(modGlobals.WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim printedDate As Date
        Dim fileName, dataString As String
        Dim sw As System.IO.StreamWriter

        Dim payList As paid_selection = paid_selection.all

        If manualTriggerDate <> Nothing Then
            printedDate = manualTriggerDate
        Else
            printedDate = Date.Now
            If modGlobals.WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As New TimeSpan(1, 0, 0, 0)
                printedDate = printedDate.Subtract(oneDay)
            End If
        End If

        rptCount = 0

        dataString = clsRpt.prepareReportQuillCityString(printedDate, printedDate, rptType_selection.report_quill_city_mall, rptCount)

        Dim newDataString As String = clsRpt.exportCSV(dataString, ",")

        sw = Nothing

        fileName = modGlobals.WELSALIXAdmin3x.varMachineID & "-" & printedDate.ToString("ddMMyyyy") & ".csv"
        sw = New System.IO.StreamWriter(modGlobals.SettingLoc & "rpt\" & fileName)
        sw.Write(newDataString)
        sw.Close()

        Dim zip As New ZipFile()

        Dim zipFileName = modGlobals.WELSALIXAdmin3x.varMachineID & "-" & printedDate.ToString("ddMMyyyy") & ".zip"
        Using zip
            ' The CSV is added under the archive path "\", so the zip does not hold the local rpt
            ' directory path.
            zip.AddFile(modGlobals.SettingLoc & "rpt\" & fileName, "\")
        End Using
        zip.Save(modGlobals.SettingLoc & "rpt\" & zipFileName)

        ' rptCount is the count returned by the report builder.
        ftpUpload(zipFileName, printedDate.ToString, rptCount)

    End Sub

	''' <summary>
	''' Writes the day's report to a file whose last character is a letter from A to Z. This lets
	''' several runs on the same date keep separate files. The routine then calls
	''' ftpReUploadParadigmMallReport to regenerate earlier days.
	''' </summary>
	Sub ftpUploadParadigmMallReport(Optional ByVal manualTriggerDate As Date = Nothing)
		Dim rptCount, i As Integer

		Dim clsRpt As New clsReportPrinter3x(modGlobals.WELSALIXAdmin3x.varReceiptPrinterSetting)
		Dim printedDate As Date
		Dim fileName, dataString As String
		Dim sw As System.IO.StreamWriter

		Dim payList As paid_selection = paid_selection.all

        If manualTriggerDate <> Nothing Then
            printedDate = manualTriggerDate
        Else
            printedDate = Date.Now
            If modGlobals.WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As New TimeSpan(1, 0, 0, 0)
                printedDate = printedDate.Subtract(oneDay)
            End If
        End If

		rptCount = 0

		dataString = clsRpt.prepareReportParadigmMallString(printedDate, printedDate, rptType_selection.report_paradigm_mall, rptCount)

        Dim newDataString As String = clsRpt.exportCSV(dataString, ",")
        sw = Nothing
        ' Convert.ToChar(65) is "A", so the first candidate name ends in _A.txt.
        i = 65
        fileName = modGlobals.WELSALIXAdmin3x.varMachineID + "_" + printedDate.ToString("yyyyMMdd") + "_" + Convert.ToChar(i) + ".txt"

        ' Moves to the next letter while a file with that name exists: _A, then _B, and so on up
        ' to _Z at 90.
        While IO.File.Exists(modGlobals.SettingLoc & "rpt\" & fileName)
            i = i + 1   '66
            ' Reaching 91 means every letter is taken. An FTP report alert is raised and the loop
            ' stops with the _Z name still selected, so that file is written over.
            If i = 91 Then
                modGlobals.alert_dll.insertAlert("", "", "", modGlobals.WELSALIXAdmin3x.varFTPReportDay + " report failed on " + Date.Now + ", file limit exceeded", ixlavel.clsAlert3x.alertType.FTPReport, WELSALIX3x.currentAdminUUID, "", 1, False)
                Exit While
            End If
            fileName = modGlobals.WELSALIXAdmin3x.varMachineID + "_" + printedDate.ToString("yyyyMMdd") + "_" + Convert.ToChar(i) + ".txt"
        End While
        sw = New System.IO.StreamWriter(modGlobals.SettingLoc & "rpt\" & fileName)
        sw.Write(newDataString)
        sw.Close()

        ftpUpload(fileName, printedDate.ToString, rptCount)
        ' Runs after every upload of the current report, whether or not anything needed
        ' regenerating.
        ftpReUploadParadigmMallReport()
    End Sub

	''' <summary>
	''' Finds earlier transaction dates whose data changed on the report day and regenerates and
	''' uploads the report for each of them. The report day is today, or yesterday when
	''' varFTPReportDay is "Yesterday's".
	''' </summary>
	Sub ftpReUploadParadigmMallReport()

		Dim clsRpt As New clsReportPrinter3x(modGlobals.WELSALIXAdmin3x.varReceiptPrinterSetting)
		Dim printedDate As Date
		Dim sw As System.IO.StreamWriter
        Dim payList As paid_selection = paid_selection.all

        printedDate = Date.Now
        If modGlobals.WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
            Dim oneDay As New TimeSpan(1, 0, 0, 0)
            printedDate = printedDate.Subtract(oneDay)
        End If

		'get the retracted date, and loop through and generate report for each day that previously failed to genetare report due to 
		Dim cmd As SqlCommand = getCmd()
		' The connection stays open until the reader has been read to the end and closed.
		cmd.Connection.Open()
		Dim sqlStr As String = ""
		' Selects transactions dated before the report day that were voided, or had detail lines
		' created, during the report day. Grouping on the first 13 characters of style-20 text
		' (yyyy-mm-dd hh) returns one row, the latest transdate, per hour in which such
		' transactions fall.
		sqlStr = "select max(transdate) as transdate from pos p left join posdetail pd on pd.posuuid = p.posuuid where p.companyid = @companyid and p.transdate < @dayStart and ((p.voiddate >= @dayStart and p.voiddate <= @dayEnd) or (pd.datecreation >= @dayStart and pd.datecreation <= @dayEnd)) group by substring(convert(nvarchar(50), p.transdate, 20), 1, 13);"

		cmd.CommandText = sqlStr
		' A missing company id is sent as an empty string rather than Nothing.
		cmd.Parameters.AddWithValue("@companyid", If(modGlobals.WELSALIX3x.companyid, ""))
		' The bounds are sent as text covering the whole report day, from 00:00:00 to 23:59:59.
		cmd.Parameters.AddWithValue("@dayStart", printedDate.ToString("yyyy-MM-dd 00:00:00"))
		cmd.Parameters.AddWithValue("@dayEnd", printedDate.ToString("yyyy-MM-dd 23:59:59"))

		Dim dr As SqlDataReader = cmd.ExecuteReader

		Dim rptCount, i As Integer

		Dim fileName, dataString As String

		While dr.Read

			' Each returned date becomes the start and end of a regenerated report. Two rows on
			' the same day regenerate that day twice, and the second run takes the next free
			' letter suffix.
			printedDate = dr.Item("transdate").ToString

			rptCount = 0

			dataString = clsRpt.prepareReportParadigmMallString(printedDate, printedDate, rptType_selection.report_paradigm_mall, rptCount)

			Dim newDataString As String = clsRpt.exportCSV(dataString, ",")
			sw = Nothing
			' File naming and the A-to-Z suffix search follow ftpUploadParadigmMallReport. The
			' name uses the transaction's date rather than the report day.
			i = 65
			fileName = modGlobals.WELSALIXAdmin3x.varMachineID + "_" + printedDate.ToString("yyyyMMdd") + "_" + Convert.ToChar(i) + ".txt"

			While IO.File.Exists(modGlobals.SettingLoc & "rpt\" & fileName)
				i = i + 1   '66
				If i = 91 Then
					modGlobals.alert_dll.insertAlert("", "", "", modGlobals.WELSALIXAdmin3x.varFTPReportDay + " report failed on " + Date.Now + ", file limit exceeded", ixlavel.clsAlert3x.alertType.FTPReport, WELSALIX3x.currentAdminUUID, "", 1, False)
					Exit While
				End If
				fileName = modGlobals.WELSALIXAdmin3x.varMachineID + "_" + printedDate.ToString("yyyyMMdd") + "_" + Convert.ToChar(i) + ".txt"
			End While
			sw = New System.IO.StreamWriter(modGlobals.SettingLoc & "rpt\" & fileName)
			sw.Write(newDataString)
			sw.Close()

			' Each regenerated file is uploaded as soon as it is written, inside the read loop.
			ftpUpload(fileName, printedDate.ToString, rptCount)
		End While

		' The reader is closed before its connection.
		dr.Close()
		cmd.Connection.Close()

	End Sub

End Class
