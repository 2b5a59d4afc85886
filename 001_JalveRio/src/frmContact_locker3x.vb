''' <summary>
''' Manages items that contacts leave in numbered lockers: checking items in, taking them out in
''' full or part, reviewing each record's out-movements, and printing in and out slips. The left
''' grid lists customers with a count of their open items. Selecting a customer, searching or
''' resetting rebuilds the locker-record grid through populateContactLocker. Clicking a record there
''' loads it into the take-out panel (showItem) and its history grid (showHistory). The
''' fillingDgwLocker flag is held True for the whole of Load so that change handlers which query,
''' prompt or save settings stay quiet while controls are first filled.
''' </summary>
Public Class frmContact_locker3x
    Public cuuid As String = ""
    Dim fillingContact As Boolean
    Dim fillingDgwLocker As Boolean
    ''' <summary>
    ''' Holds the final SQL text of the last locker-grid query, rebuilt on every
    ''' populateContactLocker call and exposed publicly.
    ''' </summary>
    Public passQ As String = ""
    ''' <summary>
    ''' Set to the selected contact's customeruuid just before the print-option dialog opens, so the
    ''' dialog can read which contact to print for.
    ''' </summary>
    Public index As String = ""
    ''' <summary>
    ''' Built once in Load from the admin's SMS settings and reused for every check-in notification.
    ''' </summary>
    Private ismscls As Isms
    ''' <summary>
    ''' Keeps a reference to the most recent background thread that sends a check-in SMS; each
    ''' insert that sends a message replaces it.
    ''' </summary>
    Private sendingSMS As Threading.Thread
    ''' <summary>
    ''' Locker records for the top grid; the same instance is re-registered in the shared dataset
    ''' under "contact_locker" and refilled in place on every search.
    ''' </summary>
    Private contactLockerDT As New DataTable
    ''' <summary>
    ''' Out-movement rows for the selected locker record, registered in the shared dataset as
    ''' "contact_locker_dtl".
    ''' </summary>
    Private contactLockerDtlDT As New DataTable
    ''' <summary>
    ''' Customer summary rows behind gvContact; cleared and refilled by populateContact.
    ''' </summary>
    Private contactListDT As New DataTable

    ''' <summary>
    ''' Row handle of the contact selected last, or -1 when there is none; SelectionChanged uses it
    ''' to unselect the previous row when a new one is picked.
    ''' </summary>
    Private checkedRowIndex As Integer = -1

    ''' <summary>
    ''' Order matters here: the flag is raised before any combo is filled, both DataTables are
    ''' registered before the first populateContactLocker call, and the flag is lowered only after
    ''' the print checkboxes take their saved values, so none of those assignments triggers a
    ''' setting save or a locker prompt.
    ''' </summary>
    Private Sub frmContact_locker_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TopMost = WELSALIXAdmin3x.varTopMost
        ismscls = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)
        Me.fillingDgwLocker = True
        populateContact()
        populateItemCombo()
        Dim clslocker As New clsContactLocker3x(generalImgPath)
        clslocker.populateLockerNoCbo(cboLockerNo)
        clslocker.populateLockerNoCbo(cboLockerNoSearch)
        ' Every date picker shows a 12-hour clock with AM/PM; only the database strings built
        ' later use 24-hour time.
        dtpDateInFrom.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpDateInTo.CustomFormat = "dd MMM yyyy hh:mm tt"
        ' The format string turns today into the first of its month at midnight, and the string is
        ' then converted back to a Date. If today is the 15th, the default search runs from the
        ' 1st at 00:00 through 23:59 today.
        dtpDateInFrom.Value = DateTime.Now.ToString("01 MMM yyyy 00:00")
        dtpDateInTo.Value = DateTime.Now.ToString("dd MMM yyyy 23:59")
        dtpDateIn.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpDateExpiry.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpDateOut.CustomFormat = "dd MMM yyyy hh:mm tt"
        contactLockerDT = New DataTable("contact_locker")
        ' The dataset can already hold a table with this name, so the add is conditional.
        ' populateContactLocker then swaps in this form's instance.
        If Not Welsalix3xDataSet.Tables.Contains("contact_locker") Then
            Welsalix3xDataSet.Tables.Add(contactLockerDT)
        End If
        contactLockerDtlDT = New DataTable("contact_locker_dtl")
        If Not Welsalix3xDataSet.Tables.Contains("contact_locker_dtl") Then
            Welsalix3xDataSet.Tables.Add(contactLockerDtlDT)
        End If
        cboAvailability.Text = "Items available"
        ' The first load always shows available items within the current-month range.
        populateContactLocker("", "Items available")
        Dim clsI As New clsInvoice
        clsI.populateEmployeeToCbo(cboTakenOutBy)
        clsI.populateEmployeeToCbo(cboEditTakenOutBy)
        clear()
        ' Both checkboxes are set while fillingDgwLocker is still True, so their CheckedChanged
        ' handlers do not write the same values straight back to settings.
        chkLockerPrintOutSlip.Checked = WELSALIXAdmin3x.varLockerPrintOutSlip
        chkLockerPrintInSlip.Checked = WELSALIXAdmin3x.varLockerPrintInSlip
        Me.fillingDgwLocker = False
        ' Runs after the flag is cleared. By default the take-out is credited to the signed-in
        ' admin.
        cboTakenOutBy.SelectedValue = WELSALIX3x.currentAdminUUID
    End Sub

    ''' <summary>
    ''' Resets only the check-in side of the form: quantity returns to 1, and the expiry preset,
    ''' locker choice, remark and photo are cleared. The photo path and picture box are shared with
    ''' the take-out side.
    ''' </summary>
    Private Sub clear()
        txtInMfgCode.Text = ""
        nuInQty.Value = 1
        cboInExpiry.SelectedIndex = -1
        txtRemark.Text = ""
        cboLockerNo.SelectedValue = ""
        txtImgPath.Text = ""
        picItem.Image = Nothing
    End Sub

    ''' <summary>
    ''' Resets the take-out side. Clearing btnOut.Tag is what marks "no record loaded", which
    ''' btnOut_Click and the reprint menu both test.
    ''' </summary>
    Private Sub clearTaken()
        txtOutItem.Text = ""
        btnOut.Tag = ""
        nuOutQty.Value = 0
        txtRemark.Text = ""
        txtImgPath.Text = ""
        lblMaxAmt.Text = "Max"
        picItem.Image = Nothing
        cboTakenOutBy.SelectedValue = WELSALIX3x.currentAdminUUID
    End Sub

    ''' <summary>
    ''' One row per customer, including customers with no locker items, because of the LEFT JOIN.
    ''' Only open records are joined, meaning date_end is null, empty, or earlier than 2010.
    ''' itemcount counts those open rows, not their quantities. date_expiry is the earliest expiry
    ''' among them, so one overdue item is enough to flag the contact.
    ''' </summary>
    Private Sub populateContact()
        contactListDT.Clear()
        Dim sql As String = "Select max(c.comname) as comname ,count(L.itemuuid) as itemcount, max(L.date_start) as start ,min(L.date_expiry) as date_expiry, max(c.customeruuid) as customeruuid, max(custom_member_no) as custom_member_no From customer c LEFT JOIN (select * from customer_locker CL where ( CL.date_end is null or CL.date_end = '' or CL.date_end < '2010-1-1') ) L on c.customeruuid = L.customeruuid group by c.customeruuid order by comname"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.Fill(contactListDT)

        gcContact.DataSource = contactListDT
        ' Every column starts hidden and out of the customization form. Only name, item count,
        ' expiry and member number are then shown, each filtering by "contains".
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvContact.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False

            Select Case col.FieldName
                Case "comname"
                    col.Caption = "Contact"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "itemcount"
                    col.Caption = "Item Count"
                    col.Visible = True
                    col.Width = 50
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

                Case "date_expiry"
                    col.Visible = True
                    col.Caption = "Expiry"
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "custom_member_no"
                    col.Visible = True
                    col.Caption = "Member No."
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            End Select

        Next

    End Sub

    ''' <summary>
    ''' Fills the check-in item combo with items that have a price for the current location or a
    ''' price flagged for all branches. Grouping by item removes duplicates that arise when an item
    ''' has several price rows.
    ''' </summary>
    Private Sub populateItemCombo()
        Dim sql As String = ""
        sql = "Select i.itemcode,i.itemuuid  From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Where i.companyid = " & WELSALIX3x.companyid & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1) group by i.itemuuid, i.itemcode order by i.itemcode"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        Dim dt As New DataTable

        adp.Fill(dt)
        cboItemIn.SuspendLayout()
        cboItemIn.DataSource = dt
        cboItemIn.DisplayMember = "itemcode"
        cboItemIn.ValueMember = "itemuuid"
        ' Starting with no selection forces the user to pick an item, and btnInsert_Click rejects
        ' an empty SelectedValue.
        cboItemIn.SelectedIndex = -1
        cboItemIn.AutoCompleteSource = AutoCompleteSource.ListItems
        cboItemIn.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Rebuilds the locker-record grid from the database. The filters come from the availability
    ''' text, the date-in range, the selected contact and the locker-number search combo. The grid
    ''' columns are cleared and then configured again on every call, and the history grid is emptied
    ''' because the selected record may no longer be listed.
    ''' </summary>
    Private Sub populateContactLocker(Optional ByVal items As String = "", Optional ByVal availability As String = "")
        gcContactLocker.DataSource = Nothing
        gvContactLocker.Columns.Clear()
        ' Removing and re-adding the table makes the dataset's "contact_locker" entry this form's
        ' contactLockerDT. Without the swap, the grid, which binds through the dataset by name,
        ' could show a table this form never fills.
        If Welsalix3xDataSet.Tables.Contains("contact_locker") Then
            Welsalix3xDataSet.Tables.Remove("contact_locker")
            Welsalix3xDataSet.Tables.Add(contactLockerDT)
        End If
        Dim additionalCriteria As String = ""
        ' With an availability value, the date-in range always applies as well. "Items available"
        ' keeps records whose date_end is null, empty, or earlier than 2010. "Items taken out"
        ' keeps only those with a date_end year above 2010. Any other text drops the date_end test
        ' and keeps just the range.
        If availability <> "" Then
            If availability = "Items available" Then
                additionalCriteria = " and (cl.date_end is null or cl.date_end='' or DATEPART(year,cl.date_end)<'2010') "
            ElseIf availability = "Items taken out" Then
                additionalCriteria = " and (DATEPART(year,cl.date_end)>'2010') "
            Else
                additionalCriteria = ""
            End If

            additionalCriteria &= " and cl.date_start >= '" & dtpDateInFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' and cl.date_start <= '" & dtpDateInTo.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' "
        Else
            additionalCriteria = " and (cl.date_end is null or cl.date_end='' or DATEPART(year,cl.date_end)<'2010') "
        End If

        Dim custuuid As String
        ' The contact filter comes from the first selected row of the customer grid. It is not
        ' taken from the focused row.
        If gvContact.SelectedRowsCount > 0 Then
            custuuid = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid")
        End If


        Dim line As String = ""
        If custuuid <> "" Then
            line = "and cl.customeruuid = '" & custuuid & "' "
        Else
            line = ""
        End If

        ' An empty locker-number search value adds no locker filter.
        If cboLockerNoSearch.SelectedValue <> "" Then
            additionalCriteria &= " and cl.locker_no = '" & cboLockerNoSearch.SelectedValue & "' "
        End If

        Dim sql As String = ""
        sql = "Select cl.lockeruuid, cl.customeruuid, cl.itemuuid, i.itemcode, cl.qty, coalesce(cl.amount, 0) as amount, cl.date_start, cl.date_expiry, cl.remark, COALESCE(cl.date_end,'') as date_end, coalesce(comname, '') as comname, coalesce(p.transno, '') as transno, cl.locker_no, coalesce(cl.imgPath, '') as imgPath From customer_locker cl Left Join inventoryitem i On cl.itemuuid = i.itemuuid left join customer c on c.customeruuid = cl.customeruuid left join pos p on p.posuuid = cl.refuuid where cl.companyid='" & WELSALIX3x.companyid & "' "
        sql &= line
        sql &= "  and (cl.date_expiry != '' or not cl.date_expiry is null) " & additionalCriteria & " order by cl.date_start;"
        ' The assembled SELECT passes through ixlavel.tsql_mysql.t_my_select before it runs, and
        ' passQ keeps that final text.
        sql = ixlavel.tsql_mysql.t_my_select(sql)
        passQ = sql
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        ' The table is cleared and refilled in place, so the dataset entry and the grid binding
        ' keep pointing at the same object.
        contactLockerDT.Clear()
        adp.Fill(contactLockerDT)


        gcContactLocker.DataSource = Welsalix3xDataSet.Tables("contact_locker").DefaultView
        gcContactLocker.RefreshDataSource()
        gvContactLocker.RefreshData()

        gvContactLocker.OptionsView.ShowAutoFilterRow = True
        ' The three id columns stay in the data for later lookups but are hidden and cannot be
        ' re-shown through the customization form. The lines below index columns by field name, so
        ' each name must match the SELECT aliases above.
        gvContactLocker.Columns("lockeruuid").Visible = False
        gvContactLocker.Columns("lockeruuid").OptionsColumn.ShowInCustomizationForm = False
        gvContactLocker.Columns("customeruuid").Visible = False
        gvContactLocker.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False
        gvContactLocker.Columns("itemuuid").Visible = False
        gvContactLocker.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvContactLocker.Columns("itemcode").Width = 100
        gvContactLocker.Columns("itemcode").Caption = "Item Name"
        gvContactLocker.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLocker.Columns("qty").Width = 50
        gvContactLocker.Columns("qty").Caption = "Quantity"
        gvContactLocker.Columns("qty").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLocker.Columns("date_start").Width = 120
        gvContactLocker.Columns("date_start").Caption = "Date In"
        gvContactLocker.Columns("date_start").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLocker.Columns("date_expiry").Width = 120
        gvContactLocker.Columns("date_expiry").Caption = "Expiry"
        gvContactLocker.Columns("date_expiry").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLocker.Columns("remark").Width = 60
        gvContactLocker.Columns("remark").Caption = "Remark"
        gvContactLocker.Columns("remark").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLocker.Columns("date_end").Width = 120
        gvContactLocker.Columns("date_end").Caption = "Date Out"
        gvContactLocker.Columns("date_end").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLocker.Columns("comname").Width = 120
        gvContactLocker.Columns("comname").Caption = "Customer"
        gvContactLocker.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLocker.Columns("locker_no").Width = 80
        gvContactLocker.Columns("locker_no").Caption = "Locker No"
        gvContactLocker.Columns("locker_no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLocker.Columns("amount").Width = 50
        gvContactLocker.Columns("amount").Caption = "Amount"
        gvContactLocker.Columns("amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLocker.Columns("transno").Width = 50
        gvContactLocker.Columns("transno").Caption = "Receipt No."
        gvContactLocker.Columns("transno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLocker.Columns("imgPath").Visible = False
        gvContactLocker.Columns("imgPath").OptionsColumn.ShowInCustomizationForm = False
        ' Clears the history-edit controls, since the history grid is emptied at the end of this
        ' method.
        txtEditRemark.Text = ""
        cboEditTakenOutBy.SelectedValue = ""

        gcContactLockerDtl.DataSource = Nothing
        gvContactLockerDtl.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Checks an item into a locker for the focused contact. It then optionally sends an SMS and
    ''' prints an in-slip, shows a one-second notice, and refreshes the grid.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        ' getPermission returning True for this "disable" permission means a password is needed.
        ' The password dialog can grant the right. Afterwards the action is blocked only when the
        ' permission applies and the dialog did not authenticate.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_item_to_locker) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_item_to_locker
            frmPassword3x.ShowDialog()
        End If
        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_item_to_locker) Then
            MsgBox("You do not have permission to add item to locker.", MsgBoxStyle.OkOnly, "")
            Return
        End If
        Dim custLock As New clsContactLocker3x.custLocker

        Dim custuuid As String
        ' Uses the focused contact row, not the selected one. An empty customeruuid stops the
        ' insert.
        custuuid = gvContact.GetDataRow(gvContact.FocusedRowHandle)("customeruuid").ToString
        If custuuid = "" Then
            MsgBox("Please select a contact")
            Return
        End If
        If cboItemIn.SelectedValue = "" Then
            MsgBox("Please select an item")
            Return
        End If
        custLock.customeruuid = custuuid
        custLock.itemuuid = cboItemIn.SelectedValue
        custLock.qty = nuInQty.Value
        ' Seconds are forced to 00 in both stored dates, so a pick of 14:37:52 is saved as
        ' 14:37:00.
        custLock.date_start = dtpDateIn.Value.ToString("yyyy-MM-dd HH:mm:00")
        custLock.remark = txtRemark.Text
        custLock.date_expiry = dtpDateExpiry.Value.ToString("yyyy-MM-dd HH:mm:00")
        custLock.insert_by = WELSALIX3x.currentAdminID
        custLock.adminuuid = WELSALIX3x.currentAdminUUID
        ' The locker number is taken from the combo's Text, so a value typed by the user is
        ' accepted as well.
        custLock.locker_no = cboLockerNo.Text
        custLock.amount = nuInAmt.Value
        custLock.imgPath = txtImgPath.Text

        Dim clsL As New clsContactLocker3x(generalImgPath)
        ' insertCustLocker returns the new record's lockeruuid. An empty string is treated as
        ' failure, which skips everything below.
        Dim lockerTransUUID As String = clsL.insertCustLocker(custLock)

        If lockerTransUUID <> "" Then
            Dim dr As DataRow = gvContact.GetDataRow(gvContact.FocusedRowHandle)
            ' The contact grid's count is updated locally rather than reloaded. Checking in 3 for
            ' a contact showing 2 makes it show 5.
            Dim itemcount As Double = Val(dr("itemcount").ToString) + nuInQty.Value
            dr("itemcount") = itemcount
        End If


        If lockerTransUUID <> "" Then

            If chkSendISMS.Checked Then
                ' SMS is attempted only when both the username and password are configured;
                ' otherwise the user is told and the insert still completes.
                If WELSALIXAdmin3x.variSMSusername = "" Or WELSALIXAdmin3x.variSMSpassword = "" Then
                    MsgBox("Please configure your ISMS account before use it.")
                Else

                    Dim msgHeader As String = WELSALIX3x.getBranchName(WELSALIX3x.branchid) & " Locker"
                    Dim msg As String = msgHeader
                    msg &= vbCrLf & "You have stored " & nuInQty.Value.ToString & " " & cboItemIn.Text & " into locker"
                    msg &= " on " & dtpDateIn.Value.ToString("yyyy-MM-dd hh:mm:ss tt") & "."

                    ' The message is queued only when ismscls.chkInvalidChar accepts the text;
                    ' otherwise nothing is sent and no notice is shown.
                    If ismscls.chkInvalidChar(msg) Then

                        Dim contactPhone As String
                        Dim contactDTR As DataRow
                        Dim campaignid As String

                        Dim msgType As String = "1"
                        ' Message type "1" is used for plain text, and "2" when Isms.IsUnicode
                        ' detects characters that need Unicode encoding.
                        If Isms.IsUnicode(msg) Then msgType = "2"
                        contactDTR = gvContact.GetDataRow(gvContact.FocusedRowHandle)
                        contactPhone = contact_dll.getPhoneNumber(contactDTR("comname"))
                        Dim apiStr As String = ""
                        ' The gateway label depends on the admin settings. The ISMS setting takes
                        ' precedence over the waiter-app setting, and the label stays empty when
                        ' neither is on.
                        If WELSALIXAdmin3x.varuseISMS Then apiStr = "isms.com.my" Else If WELSALIXAdmin3x.varuseXpressWaiterApp Then apiStr = "XW Gateway"
                        ' The campaign record is created first, so that its id can be passed to
                        ' the send call.
                        campaignid = ismscls.insertCampaign(msgHeader, contactPhone, msg, msgType, apiStr, "", "", False, DateTime.MinValue, 0, "")

                        Dim errStr As String = ""

                        ' Sending runs on a separate thread so the form does not wait for the SMS
                        ' gateway. The lambda captures the contact row and the message built
                        ' above.
                        sendingSMS = New System.Threading.Thread(Sub() ismscls.SendSMS(campaignid, contactPhone, contactDTR("customeruuid"), msg, msgHeader, msgType, False, DateTime.MinValue, 0, WELSALIXAdmin3x.variSMSUserAgreement))
                        sendingSMS.Start()
                    End If
                End If
            End If
            If lockerTransUUID <> "" Then
                ' The in-slip report is filtered to the lockeruuid just created.
                If WELSALIXAdmin3x.varLockerPrintInSlip Then
                    Dim clsR As New clsReportDB
                    Dim report As DevExpress.XtraReports.UI.XtraReport
                    report = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\lockerInSlip.repx", True)
                    clsR.setReportDataSource(report, " and cl.lockeruuid = '" & lockerTransUUID & "'")
                    Dim tool As New DevExpress.XtraReports.UI.ReportPrintTool(report)
                    tool.Print()
                End If
            End If
            Dim frm As New frmTopMsgBox
            frm.Label1.Visible = True
            ' The notice closes itself after 1000 ms through its timer, with both buttons hidden.
            frm.Timer_autooff.Interval = 1000
            frm.Timer_autooff.Enabled = True
            frm.Label1.Text = "Item Inserted"
            frm.Button1.Visible = False
            frm.Button2.Visible = False
            frm.ShowDialog()
            clear()
            populateContactLocker("", cboAvailability.Text)
        End If
    End Sub

    Private Sub cboContact_SelectedIndexChanged(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Loads a locker record into the take-out panel. A record whose date_end parses to a year
    ''' after 2000 counts as already taken out, and the panel is cleared instead.
    ''' </summary>
    Private Sub showItem(ByVal custLock As clsContactLocker3x.custLocker)
        If custLock.date_end <> "" Then
            If CDate(custLock.date_end).Year > 2000 Then
                clearTaken()
                Return
            End If
        End If
        txtOutItem.Text = custLock.itemcode
        nuOutQty.Value = 0
        ' btnAll.Tag carries the full stored quantity for the "all" button, and btnOut.Tag carries
        ' the lockeruuid that btnOut_Click and the in-slip reprint use.
        btnAll.Tag = custLock.qty
        btnOut.Tag = custLock.lockeruuid
        txtOriQty.Text = custLock.qty

        ' The take-out amount is capped at the amount on the selected grid row, and the field
        ' starts at that full amount. For an amount of 30, the label reads "Max 30".
        nuOutAmt.Properties.MaxValue = Val(gvContactLocker.GetDataRow(gvContactLocker.GetSelectedRows()(0))("amount").ToString)
        nuOutAmt.Value = custLock.amount
        lblMaxAmt.Text = "Max " & CStr(custLock.amount)

        txtImgPath.Text = custLock.imgPath


        ' The stored picture is shown only when a path is recorded and the file still exists;
        ' otherwise the built-in no-photo image is used.
        If custLock.imgPath <> "" And IO.File.Exists(txtImgPath.Text) Then
            picItem.Image = Image.FromFile(txtImgPath.Text)
        Else
            picItem.Image = My.Resources.noPhoto
        End If
    End Sub

    ''' <summary>
    ''' Takes some or all of the loaded record's quantity out of the locker. It then prints an
    ''' out-slip when that option is on, adjusts the counts shown, and refreshes the grid.
    ''' </summary>
    Private Sub btnOut_Click(sender As Object, e As EventArgs) Handles btnOut.Click
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_take_item_from_locker) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_take_item_from_locker
            frmPassword3x.ShowDialog()
        End If
        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_take_item_from_locker) Then
            MsgBox("You do not have permission to take item from locker.", MsgBoxStyle.OkOnly, "")
            Return
        End If


        ' btnOut.Tag is non-empty only after showItem has loaded a record that is still open.
        If btnOut.Tag <> "" Then
            Dim dr As DataRow = gvContact.GetDataRow(gvContact.FocusedRowHandle)


            ' The quantity must be between 1 and the stored quantity. With 4 stored, entering 5 or
            ' 0 is refused.
            If nuOutQty.Value > Val(txtOriQty.Text) Or nuOutQty.Value = 0 Then
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Invalid out quantity or item has already been taken out", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            Dim clsL As New clsContactLocker3x(generalImgPath)

            ' removeCustLocker receives the lockeruuid, the quantity out and the original
            ' quantity, along with the remark, employee and amount. It returns the id of the
            ' out-movement it records, and the out-slip is filtered by that id.
            Dim lockerTransUUID As String = clsL.removeCustLocker(btnOut.Tag.ToString, nuOutQty.Value, Val(txtOriQty.Text), txtOutRemark.Text, cboTakenOutBy.SelectedValue, nuOutAmt.Value)

            If lockerTransUUID <> "" Then
                If WELSALIXAdmin3x.varLockerPrintOutSlip Then
                    Dim clsR As New clsReportDB
                    Dim report As DevExpress.XtraReports.UI.XtraReport
                    report = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\lockerOutSlip.repx", True)
                    clsR.setReportDataSource(report, " and clt.lockertransuuid = '" & lockerTransUUID & "'")
                    Dim tool As New DevExpress.XtraReports.UI.ReportPrintTool(report)
                    tool.Print()
                End If
            End If

            ' Both the contact's item count and the stored-quantity box are reduced locally.
            ' Taking 1 of 4 leaves 3 in txtOriQty.
            dr("itemcount") = Val(dr("itemcount").ToString) - nuOutQty.Value
            txtOriQty.Text = Val(txtOriQty.Text) - nuOutQty.Value
            populateContactLocker("", cboAvailability.Text)
            clearTaken()
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Item taken out", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "No item to take out", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Sets the expiry picker from the date-in picker plus the period in the preset text. Val reads
    ''' the leading number and the first unit word found decides the scale. "2 months" becomes 60
    ''' days, "1 year" 365 days and "3 hours" three hours. Text with no matching unit leaves expiry
    ''' equal to date-in.
    ''' </summary>
    Private Sub cboInExpiry_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboInExpiry.SelectedIndexChanged
        Dim expiryDate As Date
        Dim countDays As Integer = 0
        Dim ts As TimeSpan
        Dim dttm As Date
        Dim countHours As Integer = 0
        Dim CountMin As Integer = 0
        If cboInExpiry.Text.Contains("year") Then
            countDays = Val(cboInExpiry.Text) * 365
        ElseIf cboInExpiry.Text.Contains("month") Then
            countDays = Val(cboInExpiry.Text) * 30
        ElseIf cboInExpiry.Text.Contains("week") Then
            countDays = Val(cboInExpiry.Text) * 7
        ElseIf cboInExpiry.Text.Contains("day") Then
            countDays = Val(cboInExpiry.Text)
        ElseIf cboInExpiry.Text.Contains("hour") Then
            countHours = Val(cboInExpiry.Text)
        ElseIf cboInExpiry.Text.Contains("minute") Then
            CountMin = Val(cboInExpiry.Text)
        End If

        expiryDate = dtpDateIn.Value
        ts = New TimeSpan(countDays, countHours, CountMin, 0)
        dttm = expiryDate.Add(ts)
        dtpDateExpiry.Value = dttm
    End Sub

    ''' <summary>
    ''' Pressing Enter looks up an item by manufacturer code and selects it in the check-in combo.
    ''' </summary>
    Private Sub txtInMfgCode_KeyDown(sender As Object, e As KeyEventArgs) Handles txtInMfgCode.KeyDown
        If e.KeyCode = Keys.Return Then
            Dim itemuuid As String = searchItemByMfgCode(txtInMfgCode.Text)

            If itemuuid <> "" Then
                cboItemIn.SelectedValue = itemuuid
            Else
                MsgBox("No matching manufacturer code found")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fits the grids to their split panels. The locker grid fills what the search box leaves, the
    ''' bottom tabs leave room for the picture panel, and the history grid sits above the edit box.
    ''' </summary>
    Private Sub frmContact_locker3x_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        gcContactLocker.Height = SplitContainer2.Panel1.Height - grpSearchLocker.Height
        tcBottom.Width = SplitContainer2.Panel2.Width - p_picture.Width
        gcContactLockerDtl.Height = tTransDtl.Height - grpEditInfo.Height
    End Sub

    Private Sub frmContact_locker_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtInMfgCode.Focus()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' The current availability text is passed through, so searching always applies the date-in
        ' range as well.
        populateContactLocker(txtItem.Text, cboAvailability.Text)
    End Sub

    ''' <summary>
    ''' Restores the defaults used at load: the current month to date, "Items available", and no
    ''' item or locker filter.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtItem.Text = ""
        txtItem.Tag = ""
        txtMfgCodeSearch.Text = ""
        dtpDateInFrom.Value = DateTime.Now.ToString("01 MMM yyyy 00:00")
        dtpDateInTo.Value = DateTime.Now.ToString("dd MMM yyyy 23:59")
        cboAvailability.Text = "Items available"
        populateContactLocker("", "Items available")
        ' The locker filter is cleared only after the grid has reloaded, so this reload may still
        ' use the previous locker number.
        cboLockerNoSearch.SelectedValue = ""
    End Sub

    Private Sub txtMfgCodeSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtMfgCodeSearch.KeyDown
        If e.KeyCode = Keys.Return Then
            Dim itemuuid As String = searchItemByMfgCode(txtMfgCodeSearch.Text)

            If itemuuid <> "" Then
                cboItemIn.SelectedValue = itemuuid
            Else
                MsgBox("No matching manufacturer code found")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the first matching itemuuid, or an empty string when the query fails, because the
    ''' exception is swallowed. When no row matches, ExecuteScalar returns Nothing, which VB
    ''' compares equal to "", so callers report no match.
    ''' </summary>
    Private Function searchItemByMfgCode(ByVal itemuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""
        ' Same location and all-branch price rule as the item combo, so a code only resolves to
        ' items that the combo can show.
        sql = "Select COALESCE(i.itemuuid,'')  From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Where i.companyid = " & WELSALIX3x.companyid & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1) and i.mfgcode = @mfgcode;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@mfgcode", txtInMfgCode.Text)

        Dim datafound As String = ""
        Try
            datafound = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try

        cmd.Connection.Close()
        Return datafound
    End Function

    Private Sub PrintLockerSearchDetail_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Shows the out-movement rows of one locker record, with the admin's user code as "Taken Out
    ''' By". It repeats the remove-and-add step so the dataset's "contact_locker_dtl" entry is this
    ''' form's table.
    ''' </summary>
    Private Sub showHistory(ByVal lockeruuid As String)
        gcContactLockerDtl.DataSource = Nothing
        gvContactLockerDtl.Columns.Clear()
        If Welsalix3xDataSet.Tables.Contains("contact_locker_dtl") Then
            Welsalix3xDataSet.Tables.Remove("contact_locker_dtl")
            Welsalix3xDataSet.Tables.Add(contactLockerDtlDT)
        End If

        Dim sql As String = ""
        ' A missing admin leaves usercode and adminuuid empty rather than null, so the edit combo
        ' can be set from them directly.
        sql = "select clt.lockertransuuid, clt.qty, clt.date_created, clt.remark, coalesce(a.usercode, '') as usercode, coalesce(a.adminuuid, '') as adminuuid, coalesce(clt.amount, '') as amount from customer_locker_trans clt left join admin a on a.adminuuid = clt.adminuuid where clt.lockeruuid = '" & lockeruuid & "';"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        contactLockerDtlDT.Clear()
        adp.Fill(contactLockerDtlDT)


        gcContactLockerDtl.DataSource = Welsalix3xDataSet.Tables("contact_locker_dtl").DefaultView
        gcContactLockerDtl.RefreshDataSource()
        gvContactLockerDtl.RefreshData()

        gvContactLockerDtl.OptionsView.ShowAutoFilterRow = True
        gvContactLockerDtl.Columns("lockertransuuid").Visible = False
        gvContactLockerDtl.Columns("lockertransuuid").OptionsColumn.ShowInCustomizationForm = False

        gvContactLockerDtl.Columns("qty").Width = 50
        gvContactLockerDtl.Columns("qty").Caption = "Quantity"
        gvContactLockerDtl.Columns("qty").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLockerDtl.Columns("date_created").Width = 120
        gvContactLockerDtl.Columns("date_created").Caption = "Trans. Date"
        gvContactLockerDtl.Columns("date_created").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvContactLockerDtl.Columns("date_created").DisplayFormat.FormatString = "yyyy-MM-dd hh:mm:ss tt"
        gvContactLockerDtl.Columns("date_created").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLockerDtl.Columns("remark").Width = 300
        gvContactLockerDtl.Columns("remark").Caption = "Remark"
        gvContactLockerDtl.Columns("remark").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLockerDtl.Columns("usercode").Width = 120
        gvContactLockerDtl.Columns("usercode").Caption = "Taken Out By"
        gvContactLockerDtl.Columns("usercode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLockerDtl.Columns("amount").Width = 50
        gvContactLockerDtl.Columns("amount").Caption = "Amount"
        gvContactLockerDtl.Columns("amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvContactLockerDtl.Columns("adminuuid").Visible = False
        gvContactLockerDtl.Columns("adminuuid").OptionsColumn.ShowInCustomizationForm = False

        txtEditRemark.Text = ""
        cboEditTakenOutBy.SelectedValue = ""

    End Sub

    ''' <summary>
    ''' Scans the view's rows in order and returns the first row whose field equals the given value.
    ''' Integer.MinValue is the "not found" result, since it can never be a real row index here.
    ''' </summary>
    Private Function GetRowHandleByColumnValue(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal ColumnFieldName As String, ByVal value As Object) As Integer
        Dim RowHandle As Integer = Integer.MinValue
        For i As Integer = 0 To view.RowCount - 1
            If view.GetDataRow(i)(ColumnFieldName).Equals(value) Then
                Return i
            End If
        Next
        Return RowHandle
    End Function

    ''' <summary>
    ''' Lets the user pick a customer from the search dialog, then focuses that customer's row. It
    ''' refreshes the locker grid and empties the history grid. An empty choice does nothing.
    ''' </summary>
    Private Sub btnContacts_Click(sender As Object, e As EventArgs) Handles btnContacts.Click
        frmSearchCustomer3x.ShowDialog()
        Dim selCustomer As String
        selCustomer = frmSearchCustomer3x.customeruuid
        If selCustomer <> "" Then
            Dim r As Integer
            r = GetRowHandleByColumnValue(gvContact, "customeruuid", selCustomer)
            If Not r = Integer.MinValue Then
                gvContact.FocusedColumn = gvContact.Columns.ColumnByFieldName("CustomerID")
                gvContact.FocusedRowHandle = r
                populateContactLocker("", cboAvailability.Text)
                gcContactLockerDtl.DataSource = Nothing
                gvContactLockerDtl.Columns.Clear()
                If Welsalix3xDataSet.Tables.Contains("contact_locker_dtl") Then
                    Welsalix3xDataSet.Tables.Remove("contact_locker_dtl")
                    Welsalix3xDataSet.Tables.Add(contactLockerDtlDT)
                End If
            Else
                MessageBox.Show("Not found!")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the edited remark and employee onto the selected out-movement row, and sets its
    ''' offline column to '2'. The remark goes through qualifySQL before being placed in the SQL
    ''' text.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If gvContactLockerDtl.SelectedRowsCount > 0 Then
            Dim lockeruuid As String
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql As String = ""
            sql = "update customer_locker_trans set adminuuid = '" & cboEditTakenOutBy.SelectedValue & "', remark = '" & qualifySQL(txtEditRemark.Text) & "', offline = '2' where lockertransuuid = '" & gvContactLockerDtl.GetDataRow(gvContactLockerDtl.GetSelectedRows(0))("lockertransuuid").ToString & "';"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            ' History is reloaded for the record still selected in the locker grid, so that grid
            ' must have a selection when this runs.
            lockeruuid = gvContactLocker.GetDataRow(gvContactLocker.GetSelectedRows(0))("lockeruuid").ToString
            showHistory(lockeruuid)
        End If
    End Sub

    ''' <summary>
    ''' When a locker number is picked for check-in, the handler looks for open records already in
    ''' that locker, and offers to list them. It is skipped during Load.
    ''' </summary>
    Private Sub cboLockerNo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLockerNo.SelectedIndexChanged
        If Not fillingDgwLocker Then
            If cboLockerNo.SelectedValue <> "" Then
                Dim cmd As SqlClient.SqlCommand = getCmd()
                cmd.Connection.Open()
                Dim lockerNo As String = cboLockerNo.SelectedValue
                Dim reader As SqlClient.SqlDataReader
                Dim additionalCriteria As String = " "
                additionalCriteria = " and (cl.date_end is null or cl.date_end='' or DATEPART(year,cl.date_end)<'2010') "
                Dim sql As String = ""
                ' The rows come newest first. After the loop, dtStart holds the start of the
                ' oldest open record. With starts at 09:00 and 15:00, dtStart ends as 09:00.
                sql = "Select cl.lockeruuid, convert(nvarchar(50), cl.date_start, 20) as date_start from customer_locker cl where cl.companyid='" & WELSALIX3x.companyid & "' and (cl.date_expiry != '' or not cl.date_expiry is null) and locker_no = @locker_no " & additionalCriteria & " order by cl.date_start desc;"
                sql = ixlavel.tsql_mysql.t_my_select(sql)
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@locker_no", lockerNo)
                reader = cmd.ExecuteReader
                Dim count As Integer = 0
                Dim dtStart As Date
                While reader.Read
                    count += 1
                    dtStart = CDate(reader("date_start").ToString)
                End While
                reader.Close()

                cmd.Connection.Close()
                If count > 0 Then
                    Dim frm As New frmTopMsgBox
                    frm.Label1.Visible = True
                    frm.Timer_autooff.Interval = 1500
                    ' The timer is disabled, so the prompt stays until the user answers. Button2
                    ' ("Ok") reports clicked = 2.
                    frm.Timer_autooff.Enabled = False
                    frm.Label1.Text = "The locker still has an unfinished transaction, press Ok to list the transaction, or cancel to proceed with selection."
                    frm.Button1.Visible = True
                    frm.Button1.Text = "Cancel"
                    frm.Button2.Visible = True
                    frm.Button2.Text = "Ok"
                    frm.Button2.Select()
                    frm.ShowDialog()
                    If frm.clicked = 2 Then
                        cboLockerNoSearch.SelectedValue = lockerNo
                        ' Moving the From date back to the oldest start keeps every open record
                        ' for this locker inside the search range. PerformClick then runs the
                        ' normal search with the locker filter.
                        dtpDateInFrom.Value = dtStart
                        btnSearch.PerformClick()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub gvContactLocker_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvContactLocker.CustomDrawRowIndicator
        ' Row numbers start at 1. Negative handles, used for non-data rows, keep their default
        ' indicator.
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

    ''' <summary>
    ''' Opening a record switches to the take-out tab, reloads the full record through
    ''' selectCustLocker, and fills both the take-out panel and the history grid.
    ''' </summary>
    Private Sub gvContactLocker_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvContactLocker.RowClick
        If fillingDgwLocker Then Return
        If gvContactLocker.SelectedRowsCount > 0 And e.RowHandle >= 0 Then
            tcBottom.SelectTab("tOutput")
            Dim custlock As New clsContactLocker3x.custLocker
            Dim clsLock As New clsContactLocker3x(generalImgPath)
            Dim lockeruuid As String = gvContactLocker.GetDataRow(gvContactLocker.GetSelectedRows(0))("lockeruuid").ToString

            custlock = clsLock.selectCustLocker(lockeruuid)

            showItem(custlock)
            showHistory(lockeruuid)
        End If
    End Sub

    Private Sub gvContactLockerDtl_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvContactLockerDtl.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

    Private Sub gvContactLockerDtl_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvContactLockerDtl.RowClick
        ' Copies the clicked movement's remark and employee into the edit controls that
        ' btnUpdate_Click saves back.
        If gvContactLockerDtl.SelectedRowsCount > 0 And e.RowHandle >= 0 Then
            txtEditRemark.Text = gvContactLockerDtl.GetDataRow(gvContactLockerDtl.GetSelectedRows(0))("remark").ToString
            cboEditTakenOutBy.SelectedValue = gvContactLockerDtl.GetDataRow(gvContactLockerDtl.GetSelectedRows(0))("adminuuid").ToString

        End If
    End Sub

    ''' <summary>
    ''' Repaints past expiry dates in the contact grid as a day count on a pink gradient. An expiry
    ''' three days ago shows "-3 day(s)". Today and later dates return early and keep the default
    ''' drawing.
    ''' </summary>
    Private Sub gvContact_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvContact.CustomDrawCell
        If e.RowHandle > -1 Then
            If e.Column.FieldName = "date_expiry" Then
                If Not (e.CellValue).ToString = "" Then
                    Dim dtexpire As Date = CDate(e.CellValue)
                    Dim expTxt As String
                    If dtexpire >= Date.Today Then Return
                    If dtexpire < Date.Today Then
                        expTxt = (dtexpire - Date.Today).Days.ToString & " day(s)"
                    Else
                        expTxt = e.DisplayText
                    End If
                    ' The brush is created per cell and disposed by the Using block right after
                    ' the fill.
                    Dim linGrBrush As New System.Drawing.Drawing2D.LinearGradientBrush(e.Bounds, Color.Pink, Color.White, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
                    Using (linGrBrush)
                        e.Cache.FillRectangle(linGrBrush, e.Bounds)
                    End Using

                    e.Cache.DrawString(expTxt, e.Appearance.Font, Brushes.Black, e.Bounds, StringFormat.GenericDefault)
                    ' Marking the event handled stops the grid from drawing the date again over
                    ' the custom text.
                    e.Handled = True

                End If
            End If

        End If
    End Sub

    Private Sub gvContact_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvContact.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

    Private Sub PrintLockerDetailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintLockerDetailToolStripMenuItem.Click
        ' The print options open only when both grids have rows. index carries the selected
        ' contact, if any, to the dialog.
        If gvContactLocker.RowCount > 0 And gvContact.RowCount > 0 Then
            If gvContact.SelectedRowsCount > 0 Then index = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid").ToString
            frmContactLockerPrintOption.ShowDialog()

        Else
            Dim cant As String = "No locker item found within the selected period of time"
            MsgBox(cant)
        End If

    End Sub

    Private Sub btnSearchItem_Click(sender As Object, e As EventArgs) Handles btnSearchItem.Click
        frmItemList3x.ShowDialog()
        ' A picked item is shown in the search text box, with its uuid kept in Tag, and the input
        ' tab is brought forward.
        If frmItemList3x.selectedItemuuid <> "" Then
            tcBottom.SelectTab("tInput")
            txtItem.Text = frmItemList3x.selectedItemcode
            txtItem.Tag = frmItemList3x.selectedItemuuid
        End If
    End Sub

    ''' <summary>
    ''' clsReport.getRange turns the chosen period name into From and To dates, which the next
    ''' search uses.
    ''' </summary>
    Private Sub cboReportDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim clsR As New clsReport
        Dim rprtDate As clsReport.reportDate
        rprtDate = clsR.getRange(cboReportDay.Text)
        dtpDateInFrom.Value = rprtDate.dtFrom
        dtpDateInTo.Value = rprtDate.dtTo
    End Sub

    ''' <summary>
    ''' The camera saves into the "locker" folder under the general image path, which is created
    ''' when absent. Its last saved file becomes the record's photo; if no file path comes back, the
    ''' picture stays unchanged.
    ''' </summary>
    Private Sub btnPhoto_Click(sender As Object, e As EventArgs) Handles btnPhoto.Click
        Dim selPath As String = generalImgPath
        selPath += "\locker"
        If Not IO.Directory.Exists(selPath) Then
            IO.Directory.CreateDirectory(selPath)
        End If
        frmCamera.savePath = selPath
        frmCamera.TopMost = WELSALIXAdmin3x.varTopMost
        frmCamera.ShowDialog()
        txtImgPath.Text = frmCamera.lastSavedFile
        If txtImgPath.Text <> "" Then picItem.Image = Image.FromFile(txtImgPath.Text)
    End Sub


    ''' <summary>
    ''' Hands the photo path to Process.Start, and shows any failure, such as an empty path, as a
    ''' message.
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Try
            Dim open As New System.Diagnostics.Process

            ' Add the Image location and file name in the FileName property'

            open.StartInfo.FileName = txtImgPath.Text

            ' Then start the process.

            open.Start()
        Catch ex As Exception

            MsgBox(ex.Message)

        End Try
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        clear()
    End Sub

    ''' <summary>
    ''' Copies a chosen JPEG into a year-month subfolder of the locker image folder, for example
    ''' "locker\" followed by the yyyyMM of today, and records the copy's path, not the original's.
    ''' </summary>
    Private Sub btnGetImg_Click(sender As Object, e As EventArgs) Handles btnGetImg.Click
        Dim selPath As String = generalImgPath
        selPath += "\locker"
        If Not IO.Directory.Exists(selPath) Then
            IO.Directory.CreateDirectory(selPath)
        End If
        Dim ifd As New OpenFileDialog
        ifd.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        If ifd.ShowDialog = Windows.Forms.DialogResult.OK Then
            If ifd.FileName <> "" Then
                Dim yyyyMMPath As String
                Dim Newpath As String
                yyyyMMPath = selPath & "\" & Now.ToString("yyyyMM")
                If Not IO.Directory.Exists(yyyyMMPath) Then
                    IO.Directory.CreateDirectory(yyyyMMPath)
                End If

                Newpath = inventory3x_cls.copyPhotoToPOS(ifd.FileName, 0, yyyyMMPath)
                txtImgPath.Text = Newpath
                If txtImgPath.Text <> "" Then picItem.Image = Image.FromFile(txtImgPath.Text)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Remembers the newly selected row so the next selection change can unselect it, then clears
    ''' the check-in fields and reloads the locker grid for the new contact. The history grid is
    ''' emptied.
    ''' </summary>
    Private Sub gvContact_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvContact.SelectionChanged
        If checkedRowIndex > -1 Then
            gvContact.UnselectRow(checkedRowIndex)
            checkedRowIndex = -1
        End If
        If gvContact.SelectedRowsCount > 0 Then
            checkedRowIndex = gvContact.GetVisibleRowHandle(gvContact.GetSelectedRows(0))
        End If

        clear()
        populateContactLocker("", cboAvailability.Text)
        gcContactLockerDtl.DataSource = Nothing
        gvContactLockerDtl.Columns.Clear()
        If Welsalix3xDataSet.Tables.Contains("contact_locker_dtl") Then
            Welsalix3xDataSet.Tables.Remove("contact_locker_dtl")
            Welsalix3xDataSet.Tables.Add(contactLockerDtlDT)
        End If
    End Sub

    Private Sub EmailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Saves the out-slip print option as soon as it changes. The guard stops the Load-time
    ''' assignment from writing the setting back.
    ''' </summary>
    Private Sub chkLockerPrintOutSlip_CheckedChanged(sender As Object, e As EventArgs) Handles chkLockerPrintOutSlip.CheckedChanged
        If fillingDgwLocker Then Return
        WELSALIXAdmin3x.varLockerPrintOutSlip = chkLockerPrintOutSlip.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID)
    End Sub

    ''' <summary>
    ''' Opens the out-slip layout in the report designer with the same filter shape used when
    ''' printing, but with an empty transaction id.
    ''' </summary>
    Private Sub PEEditLockerOutSlipLayout_Click(sender As Object, e As EventArgs) Handles PEEditLockerOutSlipLayout.Click
        frmReportDesigner.autoLoadReport = SettingLoc & "xreports\lockerOutSlip.repx"
        frmReportDesigner.autoConnDetails = " and clt.lockertransuuid = '' "
        frmReportDesigner.Show()
    End Sub

    ''' <summary>
    ''' Pro-rates the amount to the quantity taken out, to two decimals. With an amount of 30 on a
    ''' stored quantity of 3, taking 2 gives 20.00. Any failure, such as a zero stored quantity or
    ''' no selected row, falls back to the field's maximum.
    ''' </summary>
    Private Sub nuOutQty_ValueChanged(sender As Object, e As EventArgs)

        Try
            nuOutAmt.Value = (CDbl(Val(gvContactLocker.GetDataRow(gvContactLocker.GetSelectedRows()(0))("amount").ToString)) / Val(txtOriQty.Text) * CDbl(nuOutQty.Value)).ToString("0.00")
        Catch ex As Exception
            nuOutAmt.Value = nuOutAmt.Properties.MaxValue
        End Try
    End Sub

    ''' <summary>
    ''' The check-in amount is the item's selling price times the quantity. A price of 12.50 and a
    ''' quantity of 2 give 25.
    ''' </summary>
    Private Sub nuInQty_ValueChanged(sender As Object, e As EventArgs)
        'calculate inamount
        Dim itemuuid As String
        itemuuid = cboItemIn.SelectedValue
        Dim sellingprice As Double
        sellingprice = inventory3x_cls.getSellingPrice(itemuuid)
        nuInAmt.Value = CDbl(sellingprice) * CDbl(nuInQty.Value)
    End Sub

    ''' <summary>
    ''' Recomputes the check-in amount when a different item is chosen. It is skipped during Load,
    ''' while the combo is being filled.
    ''' </summary>
    Private Sub cboItemIn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboItemIn.SelectedIndexChanged
        If fillingDgwLocker Then Return
        Dim itemuuid As String
        itemuuid = cboItemIn.SelectedValue
        Dim sellingprice As Double
        sellingprice = inventory3x_cls.getSellingPrice(itemuuid)
        nuInAmt.Value = CDbl(sellingprice) * CDbl(nuInQty.Value)

    End Sub

    Private Sub tsSetting_Click(sender As Object, e As EventArgs) Handles tsSetting.Click
        ' Disposing the default instance first makes Show open a new settings form, which is then
        ' moved to its "Locker" node.
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim findnode As DevExpress.XtraTreeList.Nodes.TreeListNode
            findnode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Locker")

            If findnode IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = findnode
                frmSetting3x.System_Locker()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        ' Fills the take-out quantity with the full stored quantity that showItem placed in the
        ' button's Tag.
        nuOutQty.Value = btnAll.Tag
    End Sub

    ''' <summary>
    ''' Same immediate save as the out-slip option, for the in-slip setting that btnInsert_Click
    ''' reads.
    ''' </summary>
    Private Sub chkLockerPrintInSlip_CheckedChanged(sender As Object, e As EventArgs) Handles chkLockerPrintInSlip.CheckedChanged
        If fillingDgwLocker Then Return
        WELSALIXAdmin3x.varLockerPrintInSlip = chkLockerPrintInSlip.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID)

    End Sub

    Private Sub PEEditLockerInSlipLayout_Click(sender As Object, e As EventArgs) Handles PEEditLockerInSlipLayout.Click
        frmReportDesigner.autoLoadReport = SettingLoc & "xreports\lockerInSlip.repx"
        frmReportDesigner.autoConnDetails = " and cl.lockeruuid = '' "
        frmReportDesigner.Show()
    End Sub

    ''' <summary>
    ''' Reprints the in-slip for the record loaded in the take-out panel, using the lockeruuid held
    ''' in btnOut.Tag. It refuses when no open record is loaded.
    ''' </summary>
    Private Sub ReprintInputToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReprintInputToolStripMenuItem.Click
        If btnOut.Tag <> "" Then
            Dim lockertransuuid As String
            lockertransuuid = btnOut.Tag.ToString

            Dim clsR As New clsReportDB
            Dim report As DevExpress.XtraReports.UI.XtraReport
            report = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\lockerInSlip.repx", True)
            clsR.setReportDataSource(report, " and cl.lockeruuid = '" & lockertransuuid & "'")
            Dim tool As New DevExpress.XtraReports.UI.ReportPrintTool(report)
            tool.Print()
        Else

            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Nothing to print", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

    End Sub

    ''' <summary>
    ''' Reprints the out-slip for the selected history row, filtered by its lockertransuuid. Nothing
    ''' happens when no row is selected.
    ''' </summary>
    Private Sub btnReprintOutSlip_Click(sender As Object, e As EventArgs) Handles btnReprintOutSlip.Click
        If gvContactLockerDtl.SelectedRowsCount > 0 Then
            Dim lockertransuuid As String
            lockertransuuid = gvContactLockerDtl.GetDataRow(gvContactLockerDtl.GetSelectedRows(0))("lockertransuuid").ToString

            Dim clsR As New clsReportDB
            Dim report As DevExpress.XtraReports.UI.XtraReport
            report = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\lockerOutSlip.repx", True)
            clsR.setReportDataSource(report, " and clt.lockertransuuid = '" & lockertransuuid & "'")
            Dim tool As New DevExpress.XtraReports.UI.ReportPrintTool(report)
            tool.Print()

        End If
    End Sub

End Class
