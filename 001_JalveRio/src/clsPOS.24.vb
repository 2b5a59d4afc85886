' Helpers for the POS screen that run SqlClient queries with named parameters and then update
' fields on getPOSfrm and frmPOS25x or open modal dialogs. A few of them share state across calls.
' getTotalReceiptsToday stores todaysReceiptCount, which updateTotalReceiptsTodayView later shows.
' populateTableNameCbo raises populatingTableName so that pos_txtTableNameSelectedIndexChanged
' ignores the events fired while the combo is bound. checkKitchenQueueCancelledItem compares a
' receipt's saved detail rows with an edited list and records quantity cuts and additions through
' runningReceipt3x.insertCancelProgress.
Imports System.Data.SqlClient
Imports ixlavel
Imports Zen.Barcode
Imports System.Management
Imports System.Drawing.Printing
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Partial Public Class clsPOS
#Region "29/09/2020"

    ''' <summary>
    ''' Returns the total itemqty of one item bought by one customer on the current calendar day,
    ''' skipping receipts where void = 1. An empty customeruuid returns 0 without querying. Because
    ''' the WHERE clause filters on pd.itemuuid, only receipts that have a matching detail row are
    ''' counted.
    ''' </summary>
    Public Function getCustomerPurchaseHistorySumToday(customeruuid As String, itemuuid As String) As Double
        Dim sum As Double = 0
        If customeruuid <> "" Then
            Dim sql As String = ""
            ' The window runs from 00:00:00 to 23:59:59 of the local date when the call is made,
            ' so this always reflects the calendar day and ignores the business-day settings used
            ' by getTotalReceiptsToday.
            sql = "select coalesce(sum(itemqty), 0) from pos p left join posdetail pd on pd.posuuid = p.posuuid where pd.itemuuid = @itemuuid and p.customeruuid = @customeruuid and (p.void != 1 or p.void is null) and transdate >= '" & DateTime.Now.ToString("yyyy-MM-dd 00:00:00") & "' and transdate <= '" & DateTime.Now.ToString("yyyy-MM-dd 23:59:59") & "';"
            Dim dt As New DataTable
            Dim da As SqlDataAdapter = getAdp(sql)
            ' A Nothing itemuuid is passed as an empty string so the parameter always has a value.
            da.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            da.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                ' coalesce makes the aggregate return a single row, so this reads 0 rather than
                ' DBNull when nothing matches.
                sum = dt(0)(0)
            End If
        End If
        Return sum
    End Function

#End Region
#Region "30-12-2019"
    ''' <summary>
    ''' Counts the company's receipts in the current day window and caches the count in
    ''' todaysReceiptCount. By default the window is the calendar day. When varForceDayStart is set,
    ''' the window ends at the next configured day-start time and reaches back varDayStartDuration
    ''' hours.
    ''' </summary>
    Sub getTotalReceiptsToday()
        Dim varHour As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
        Dim varMin As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")
        ' Converts the 12-hour start setting to 24-hour form: 03 PM becomes 15, and 12 PM stays
        ' 12.
        If WELSALIXAdmin3x.varDayStartAMPM = "PM" And varHour <> "12" Then
            Dim hourValue As Double = Val(varHour) + 12
            varHour = hourValue.ToString
        End If
        Dim dateToday As Date = Date.Today
        Dim varDateFrom As String = Date.Now.ToString("yyyy-MM-dd 00:00:00")
        Dim varDateTo As String = Date.Now.ToString("yyyy-MM-dd 23:59:59")
        If WELSALIXAdmin3x.varForceDayStart Then
            ' varHour and varMin are strings compared with integers by implicit conversion.
            ' Example with start 06:00 and duration 24: at 07:30 the start has passed, so the
            ' window runs from today 06:00 to tomorrow 06:00. At 05:00 it runs from yesterday
            ' 06:00 to today 06:00.
            If Date.Now.Hour > varHour Or (Date.Now.Hour = varHour And Date.Now.Minute > varMin) Then
                dateToday = dateToday.Add(New TimeSpan(24, 0, 0))
            End If
            Dim dateNow As Date = dateToday.Add(New TimeSpan(CInt(varHour), CInt(varMin), 0))
            Dim dateFrom As Date = dateNow.Subtract(New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0))
            varDateFrom = dateFrom.ToString("yyyy-MM-dd HH:mm:00")
            varDateTo = dateNow.ToString("yyyy-MM-dd HH:mm:00")
        End If
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Only receipts whose void is '3' are left out, so other void values still count here.
        Dim sql As String = "select count(posuuid) from pos where companyid = @companyid and transdate >= '" & varDateFrom & "' and transdate <= '" & varDateTo & "' and (void is null or void <> '3');"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim total As Integer = cmd.ExecuteScalar()
        cmd.Connection.Close()
        ' updateTotalReceiptsTodayView shows this cached value, so call this method first to get a
        ' current number.
        todaysReceiptCount = total
    End Sub

    Sub updateTotalReceiptsTodayView()
        ' languageSwitcher receives the same label in three languages. The receipt count is
        ' appended in brackets, for example "Today's Receipt (12)".
        getPOSfrm.TodaysReceiptsToolStripMenuItem.Text = "" & WELSALIXAdmin3x.languageSwitcher("Today's Receipt", "Resit Hari Ini", "今天的收据") & " (" & todaysReceiptCount.ToString & ")"
        getPOSfrm.btnContact.Text = WELSALIXAdmin3x.languageSwitcher("Contact List", "Senarai Kenalan", "联系人列表")
    End Sub

    ''' <summary>
    ''' Clears the current order first, then places the "Today" range from clsReport.getRange into
    ''' env, where the modal receipt list reads it.
    ''' </summary>
    Sub pos_btnTodayReceiptClick()
        pos_cls.pos_btnClearClick(False, False)
        Dim clsRep As New clsReport
        Dim rptDate As clsReport.reportDate = clsRep.getRange("Today")
        env.receiptList_from = rptDate.dtFrom
        env.receiptList_to = rptDate.dtTo
        frmReceipt3x.reportDay = "Today"
        frmReceipt3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns True when at least one payment type row exists. The count is not filtered by
    ''' company.
    ''' </summary>
    Function checkIsPaymentTypeExist() As Boolean
        Dim result As Boolean = False
        Dim countID As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String
        sql = ""
        sql = "select count(payment_type_id) from pos_payment_type"
        cmd.CommandText = sql
        countID = cmd.ExecuteScalar

        If countID > 0 Then
            result = True
        Else
            result = False
        End If
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' When the company has no usable default currency row, warns the user, sets varCurrency to
    ''' "RM" as a fallback and opens frmCurrency modally. The connection stays open until that
    ''' dialog closes.
    ''' </summary>
    Sub checkCurrency()
        Dim targetID As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String
        sql = ""
        sql = "select count(currencies_uuid) from currencies where default_currency = '1' and currencies_uuid is not null and currencies_uuid != '' and companyid = @companyid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        targetID = cmd.ExecuteScalar

        If targetID = 0 Then
            MsgBox("No default currency set, please make setting")
            WELSALIXAdmin3x.varCurrency = "RM"
            frmCurrency.ShowDialog()
        End If
        cmd.Connection.Close()
    End Sub
#End Region
#Region "other sub-modules cleanup"
    ''' <summary>
    ''' Prints kitchen or item tickets. Nothing is printed when printerSetting is Nothing or
    ''' itemCopy is 0 or less. Any exception is caught and dropped, so a printing failure never
    ''' reaches the caller.
    ''' </summary>
    Sub checkPrintToItemPrinter(posuuid As String, data As String, printerSetting As PrinterSettings, itemCopy As Integer, ds As Object, Optional previousTable As Integer = 0, Optional newTable As Integer = 0)
        Try
            If printerSetting IsNot Nothing Then
                Dim rptLabel As New clsReportPrinter3x(printerSetting)
                rptLabel.fontsize = WELSALIXAdmin3x.varItemFontSize
                ' varSeparateEachItem chooses one ticket per item over one ticket for the whole
                ' order, and varItemPrinterKitchenLayout chooses a DevExpress custom report over
                ' the plain label printer.
                If WELSALIXAdmin3x.varSeparateEachItem Then
                    If itemCopy > 0 Then
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim clsReportDB As New clsReportDB
                            ' In separate mode ds is late-bound: its Values collection is
                            ' enumerated and each entry is treated as a DataSet that gets its own
                            ' report.
                            For Each ds2 As DataSet In ds.Values
                                ' The report layout is reloaded from the
                                ' varKitchenCustomLayoutKitchen file for each DataSet, so no
                                ' report instance is shared between items.
                                Dim rptBase2 As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)
                                rptBase2.DataSource = ds2
                                Dim rptKotCustomKitchen As New DevExpress.XtraReports.UI.ReportPrintTool(rptBase2)
                                For i As Integer = 1 To itemCopy
                                    rptKotCustomKitchen.Print(printerSetting.PrinterName)
                                Next
                            Next
                        Else
                            ' In text mode, items inside data are separated by the "(^-^)" marker.
                            ' For example, "A(^-^)B" with itemCopy 2 prints A, A, B, B.
                            Dim dataPerItem() As String = Split(data, "(^-^)")
                            For Each datas As String In dataPerItem
                                rptLabel.g_dataToPrint = datas
                                Dim labelNo As Integer
                                For labelNo = 1 To itemCopy
                                    rptLabel.print()
                                Next
                            Next
                        End If
                    End If
                Else
                    If itemCopy > 0 Then
                        If WELSALIXAdmin3x.varItemPrinterKitchenLayout = "Custom Layout" Then
                            Dim clsReportDB As New clsReportDB
                            Dim rptBase2 As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutKitchen, True)

                            ' In combined mode ds is bound directly as the report's data source,
                            ' and the whole report prints itemCopy times.
                            rptBase2.DataSource = ds
                            Dim rptKotCustomKitchen As New DevExpress.XtraReports.UI.ReportPrintTool(rptBase2)
                            For i As Integer = 1 To itemCopy
                                rptKotCustomKitchen.Print(printerSetting.PrinterName)
                            Next
                        Else
                            ' The whole data string goes on one label, printed itemCopy times.
                            rptLabel.g_dataToPrint = data
                            For i As Integer = 1 To itemCopy
                                rptLabel.print()
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "refactor"
    ''' <summary>
    ''' Sets the selected customer's prepaid credit to zero. It does nothing when the current
    ''' balance is already 0 or the user answers No. The customer uuid is looked up from the text
    ''' shown in leContacts.
    ''' </summary>
    Sub pos_btnClearPrepaidCreditClick()
        If frmPOS25x.rcpPayment.curentPrepaid = 0 Then Exit Sub
        Dim choice As MsgBoxResult = MsgBox("Are you sure you want to reset prepaid credit to zero?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information)
        If choice = MsgBoxResult.No Then Exit Sub
        Dim customeruuid As String = contact_dll.selectContactbyname_returnuuid(getPOSfrm.leContacts.Text).ToString
        Dim amount As Double = frmPOS25x.rcpPayment.curentPrepaid
        ' A positive balance is posted as a negative adjustment, so a balance of 50 produces an
        ' adjustCredit of -50 tagged "RESET".
        If amount > 0 Then amount *= -1
        Dim adjustCredit As New clsContact3x
        adjustCredit.adjustCredit(amount, customeruuid, "RESET", "Manual Reset To Zero")
        MsgBox("Prepaid credit has been reset to Zero")
        frmPOS25x.rcpPayment.curentPrepaid = 0
    End Sub

    ''' <summary>
    ''' Opens the set editor for the focused order line. In this grid a setid of "3" marks a set
    ''' header row and "1" marks a component row. Other setid values do nothing.
    ''' </summary>
    Sub editSetItemOnTheFly(ByRef gvpos As DevExpress.XtraGrid.Views.Grid.GridView, tb As DataTable)
        If gvpos.RowCount > 0 Then
            frmItemSetOnTheFly.postbl = tb
            Dim currentRow As DataRow = gvpos.GetFocusedDataRow
            If currentRow("setid") = "3" Then
                frmItemSetOnTheFly.itemuuid = currentRow("itemuuid").ToString
                frmItemSetOnTheFly.itemSetName = currentRow("item").ToString
                frmItemSetOnTheFly.ShowDialog()
            ElseIf currentRow("setid").ToString = "1" Then
                Dim rowHandle As Integer = gvpos.FocusedRowHandle
                Dim row As DataRow
                Dim parentSetRowHandle As Integer = 0
                ' Walks upward from the component to the nearest header row and marks it with chk.
                ' For example, a focus on row 4 with the header at row 2 checks rows 3 and then 2.
                ' If no header is found, parentSetRowHandle stays 0, and row 0 is opened without
                ' being checked.
                For i As Integer = rowHandle - 1 To 0 Step -1
                    row = gvpos.GetDataRow(i)
                    If row("setid") = "3" Then
                        parentSetRowHandle = i
                        row("chk") = True
                        Exit For
                    End If
                Next
                Dim rowData As DataRow = gvpos.GetDataRow(parentSetRowHandle)
                frmItemSetOnTheFly.itemuuid = rowData("itemuuid").ToString
                frmItemSetOnTheFly.itemSetName = rowData("item").ToString
                frmItemSetOnTheFly.ShowDialog()
            End If
        End If
    End Sub

    Sub pos_btnCustomHeaderClick()
        If WELSALIXAdmin3x.varUseHeaderCustom Then frmReceiptHeader.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fills the receipt header combo with the company's headers whose offline is not '3'. The
    ''' query text is first passed through t_my_select.
    ''' </summary>
    Sub populateReceiptHeaderCbo(ByRef cboReceiptHeader As ComboBox)
        Dim dtable As New DataTable
        Dim sql As String = ""
        sql = "select p.pos_headeruuid, coalesce(p.pos_header_name, '') as pos_header_name from [pos_header] p where p.companyid = @companyid and (p.offline != '3' or p.offline is null);"
        sql = t_my_select(sql)
        Dim da As SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        da.Fill(dtable)
        ' When no header exists, a blank row is added so the combo still has a bound row.
        If dtable.Rows.Count = 0 Then
            Dim myrow As String()
            myrow = {"", ""}
            dtable.Rows.Add(myrow)
        End If

        cboReceiptHeader.DataSource = dtable
        cboReceiptHeader.DisplayMember = "pos_header_name"
        cboReceiptHeader.ValueMember = "pos_headeruuid"
        ' The combo starts with nothing selected, even when rows exist.
        cboReceiptHeader.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Returns the itemsetuuid of an active set, not offline '3', whose item has the given mfgcode.
    ''' It returns an empty string for an empty code or when there is no match. With several matches
    ''' the first returned row wins, and the query sets no order.
    ''' </summary>
    Function isSet(mfgcode As String) As String
        Dim result As String = ""
        If mfgcode <> "" Then
            Dim sql As String = ""

            sql = "select itemsetuuid from item_set iset left join inventoryitem i on "
            sql &= "i.itemuuid = iset.itemuuid where i.mfgcode = @mfgcode and "
            sql &= "(iset.offline != '3' or iset.offline is null) and iset.status = 'Active';"

            Dim dta As DataTable = New DataTable()
            Dim da As SqlDataAdapter = getAdp(sql)
            da.SelectCommand.Parameters.AddWithValue("@mfgcode", mfgcode)
            da.Fill(dta)

            If dta.Rows.Count > 0 Then
                result = dta(0)("itemsetuuid")
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Loads the branch's unscrapped tables into the table combo. populatingTableName is True while
    ''' binding so the selection handler skips the events the binding raises.
    ''' </summary>
    Sub populateTableNameCbo(ByRef txtTableName As ComboBox)
        populatingTableName = True
        Dim tb As New DataTable
        Dim dtr As DataRow
        Dim sql As String = ""
        sql = "Select pos_layout_id, pos_layout_name + '(' + pos_floor + ')' as pos_layout_name From pos_layout where companyid = @companyid and pos_layout_name != '' and pos_layout_type = 'tbl' and pos_layout_scrapped = '0' and (offline != '3' or offline is null) and branchuuid = @branchuuid order by pos_layout_name;"
        Dim da As SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        da.SelectCommand.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
        da.Fill(tb)
        Dim selectRow As String()
        ' A placeholder row with id "0" and a blank name is inserted at index 0. Selecting it
        ' makes tableNo 0, which the handler treats as "no table".
        selectRow = {0, ""}
        dtr = tb.NewRow
        dtr.ItemArray = selectRow
        tb.Rows.InsertAt(dtr, 0)

        For i = 0 To tb.Rows.Count - 1
            ' Names are built as name(floor). When the floor is empty the leftover "()" is
            ' removed, so "T1()" becomes "T1".
            If Not tb(i)("pos_layout_name").ToString.Contains("()") Then Continue For
            tb(i)("pos_layout_name") = tb(i)("pos_layout_name").ToString.Replace("()", "")
        Next

        txtTableName.SuspendLayout()
        txtTableName.DataSource = tb
        txtTableName.ValueMember = "pos_layout_id"
        txtTableName.DisplayMember = "pos_layout_name"
        txtTableName.ResumeLayout()

        populatingTableName = False
    End Sub

    ''' <summary>
    ''' Handles a table choice. It loads that table's unpaid receipt if one exists. Otherwise it
    ''' copies the customer and event from frmLayout3x and may clear the order.
    ''' </summary>
    Sub pos_txtTableNameSelectedIndexChanged(pos_layout_id As String)
        If populatingTableName Then Exit Sub
        frmPOS25x.rcpPayment.tableNo = CInt(pos_layout_id)
        If frmPOS25x.rcpPayment.tableNo > 0 Then
            ' tableNo is saved and written back after the receipt loads, so the selected table
            ' remains current whatever populatePOS leaves in rcpPayment.
            Dim existingTableNo As Integer = frmPOS25x.rcpPayment.tableNo
            frmPOS25x.tsLblTable.Text = getPOSfrm.txtTableName.Text
            Dim posuuid As String = runningReceipt3x.findReceiptByTable_notpaid(frmPOS25x.rcpPayment.tableNo, "", "")

            If posuuid <> "" Then
                Dim receiptno As String = runningReceipt3x.getReceiptNo(posuuid)
                getPOSfrm.txtReceiptNo.Text = receiptno
                populatePOS(posuuid, False, "", False)
            End If
            frmPOS25x.rcpPayment.tableNo = existingTableNo
            If posuuid = "" Then
                getPOSfrm.leContacts.Text = frmLayout3x.customeruuid
                getPOSfrm.txtAppt.Text = frmLayout3x.eventbody
                getPOSfrm.txtAppt.Tag = frmLayout3x.eventuuid
                ' The order is cleared only when auto-clear on table change is on, a receipt is
                ' currently loaded and no contact has been filled.
                If WELSALIXAdmin3x.varAutoClearOrderChangeTable And frmPOS25x.posReceipt.posuuid <> "" And getPOSfrm.leContacts.Text = "" Then
                    pos_btnClearClick(False, True)
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Builds a vehicle record from the given fields. Remark and photos are set to empty strings
    ''' and both prices to 0.
    ''' </summary>
    Function populateVehicle(vhcuuid As String, customeruuid As String, regno As String, maker As String, model As String, color As String, mileage As Integer) As clsVehicle.vehicle
        Dim vcl As New clsVehicle.vehicle
        vcl.vhcuuid = vhcuuid
        vcl.regno = regno
        vcl.customeruuid = customeruuid
        vcl.model = model
        vcl.maker = maker
        vcl.mileage = mileage
        vcl.color = color
        vcl.remark = ""
        vcl.buyingprice = 0
        vcl.sellingprice = 0
        vcl.photo1 = ""
        vcl.photo2 = ""
        vcl.photo3 = ""
        vcl.photo4 = ""
        vcl.photo5 = ""
        vcl.photo6 = ""
        vcl.photo7 = ""
        vcl.photo8 = ""
        vcl.photo9 = ""
        vcl.photo10 = ""
        Return vcl
    End Function

#Region "populate data to txt/cbo"

    Sub clearVehicleInfo()
        getPOSfrm.txtVehicleNo.Text = ""
        getPOSfrm.txtVehicleNo.Tag = ""
        getPOSfrm.txtVehicleMileage.Text = 0
        getPOSfrm.cboColor.Text = ""
        getPOSfrm.cboModel.Text = ""
        getPOSfrm.cboMaker.Text = ""
        ' The date 1900-01-01 is used as the empty value for the next service date.
        getPOSfrm.dtpVehicleNextServiceDate.Value = "1900-01-01 00:00:00"
        getPOSfrm.txtRemark.Text = ""
        getPOSfrm.txtNextServiceMileage.Text = ""
    End Sub

    Sub pos_btnSearchVehicleClick()
        ' The current vehicle uuid is passed in as a preselection. The dialog's results are copied
        ' back after it closes.
        frmSearchVehicle.selectedVehicle = getPOSfrm.txtVehicleNo.Tag
        frmSearchVehicle.ShowDialog()
        getPOSfrm.txtVehicleNo.Text = frmSearchVehicle.selectedVehicleName
        getPOSfrm.txtVehicleNo.Tag = frmSearchVehicle.selectedVehicle
        getPOSfrm.cboMaker.Text = frmSearchVehicle.selectedVehicleMaker
        getPOSfrm.cboModel.Text = frmSearchVehicle.selectedVehicleModel
        getPOSfrm.cboColor.Text = frmSearchVehicle.selectedVehicleColor
        getPOSfrm.txtVehicleMileage.Text = frmSearchVehicle.selectedVehicleMileage
        ' The vehicle's customer is used only when no contact has been chosen, so an existing
        ' choice is kept.
        If getPOSfrm.leContacts.EditValue = "" Then
            getPOSfrm.leContacts.EditValue = frmSearchVehicle.customeruuid
        End If
    End Sub

    ''' <summary>
    ''' Compares the receipt's detail rows saved in the database with posdetailuuidArr, whose
    ''' entries have the form "posdetailuuid~qty". The result is only meaningful while the table
    ''' still holds the previous rows. Nothing is recorded when posdetailuuidArr is Nothing.
    ''' </summary>
    Sub checkKitchenQueueCancelledItem(posuuid As String, posdetailuuidArr() As String)
        '--------------------------------------
        'one new flow i. add new query pull out all the current posdetailuuid from posdetail
        'items not found in latest modified items will be slected as canceled item
        '--------------------------------------
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select posdetailuuid, locid, itemuuid, itemcode, itemqty from posdetail where posuuid=@posuuid;"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dr As SqlDataReader = cmd.ExecuteReader
        Dim posdetailuuid As String = ""
        'item,uuid, itemcode, qty
        Dim itemDataDIc As New Dictionary(Of String, String)
        While dr.Read
            ' Builds a comma-separated list of saved detail uuids. The dictionary maps each uuid
            ' to itemuuid~itemcode~qty for the later comparisons.
            If posdetailuuid = "" Then posdetailuuid = dr("posdetailuuid").ToString Else posdetailuuid = posdetailuuid & "," & dr("posdetailuuid").ToString
            'K = posdetailuuid   V(itemuuid~itemcode~qty)
            itemDataDIc.Add(dr("posdetailuuid").ToString, dr("itemuuid").ToString & "~" & dr("itemcode").ToString & "~" & dr("itemqty").ToString)
        End While
        dr.Close()
        cmd.Connection.Close()

        If posdetailuuidArr IsNot Nothing Then
            Dim currentArr() As String = posdetailuuid.Split(",")

            Dim currentPdt As String
            Dim currentPdtArr() As String
            Dim scancurrentPDT As String
            Dim scanPDTcode As String
            Dim scanPDTQty As String

            ' Each incoming entry removes its own uuid from currentArr, so once the loop ends only
            ' saved rows missing from the new list remain. Example: saved A qty 3 and B qty 2, new
            ' list "A~1". The loop records CANCEL A 2, and B is left in currentArr.
            For Each currentPdt In posdetailuuidArr
                If currentPdt <> "" Then
                    currentPdtArr = currentPdt.Split("~")
                    scancurrentPDT = currentPdtArr(0)
                    scanPDTQty = currentPdtArr(1)
                    scanPDTcode = ""
                    For Each pdt In currentArr
                        'find the cancelled item in the current posdetail and add in to new array, so posdetail not in the list get into cancel item comparision
                        If pdt <> scancurrentPDT Then
                            If scanPDTcode = "" Then scanPDTcode = pdt Else scanPDTcode = scanPDTcode & "," & pdt
                        End If
                    Next
                    If scanPDTcode IsNot Nothing Then
                        If scanPDTcode <> "" Then
                            Dim newCurrentArr1() As String = scanPDTcode.Split(",")
                            ' ReDim with Count gives one extra slot that stays Nothing. That is
                            ' why later loops check IsNot Nothing and skip empty strings.
                            ReDim currentArr(newCurrentArr1.Count)
                            For y As Integer = 0 To newCurrentArr1.Count - 1
                                currentArr(y) = newCurrentArr1(y)
                            Next
                        Else
                            ReDim currentArr(1)
                        End If
                    Else
                        ReDim currentArr(1)
                    End If

                    Dim currentItemData As String = ""
                    'get original saved detail
                    If itemDataDIc.ContainsKey(scancurrentPDT) Then currentItemData = itemDataDIc(scancurrentPDT)
                    If currentItemData <> "" Then
                        Dim currentDatas() As String = currentItemData.Split("~")
                        ' Val turns the quantity strings into numbers. A lower new quantity
                        ' records the difference as CANCEL. A higher one records the difference as
                        ' ADD, but only when varPrintRecent is on.
                        If Val(currentDatas(2)) > Val(scanPDTQty) Then
                            runningReceipt3x.insertCancelProgress("CANCEL", posuuid, scancurrentPDT, currentDatas(0), currentDatas(1), Val(currentDatas(2)) - Val(scanPDTQty))
                        ElseIf Val(currentDatas(2)) < Val(scanPDTQty) Then
                            If WELSALIXAdmin3x.varPrintRecent Then
                                runningReceipt3x.insertCancelProgress("ADD", posuuid, scancurrentPDT, currentDatas(0), currentDatas(1), Val(scanPDTQty) - Val(currentDatas(2)))
                            End If
                        End If
                        'currentArr array contain posdetail which still not exists in the latest posdetail list
                    End If
                End If
            Next

            Dim pdtNotFound As String
            ' Every saved row absent from the new list is recorded as a CANCEL of its full saved
            ' quantity, with an empty posdetailuuid.
            For Each pdtNotFound In currentArr
                If pdtNotFound IsNot Nothing Then
                    If pdtNotFound <> "" Then
                        Dim currentItemData As String = ""
                        'get original saved detail
                        If itemDataDIc.ContainsKey(pdtNotFound) Then currentItemData = itemDataDIc(pdtNotFound)
                        If currentItemData <> "" Then
                            Dim currentDatas() As String = currentItemData.Split("~")
                            runningReceipt3x.insertCancelProgress("CANCEL", posuuid, "", currentDatas(0), currentDatas(1), currentDatas(2))
                        End If
                    End If
                End If
            Next
        End If
    End Sub
#End Region

#Region "Item price applicable by qty"
    ''' <summary>
    ''' Returns the number of price rows for the item in this company that have qty above 1 and are
    ''' not offline '3'. A result above 0 means the item has quantity-based prices.
    ''' </summary>
    Function calcItemPriceQty(itemuuid As String) As Integer
        Dim targetID As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String
        sql = ""
        sql = "select count(priceuuid) as priceCount from itemprice where companyid = @companyid and itemuuid = @itemuuid and qty > '1' and (offline != '3' or offline is null);"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        targetID = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return targetID
    End Function
#End Region


End Class
