' Holds the menu and button handlers of the contact list form, and the export that builds a flat
' contact table on a worker thread. On export, the click handler checks the grid's columns, shows
' a wait form, starts a polling timer and launches exportContact on a new thread. The worker fills
' contactDTTemp and clears fillingContact; tExportContact_Tick polls that flag, closes the wait
' form and passes the table to the printer form. The other handlers open related forms. Many are
' gated by a module check, the expired flag or a password permission dialog; the prepaid reset
' zeroes the credit balance of each selected contact.
Imports Zen.Barcode

Imports ixlavel

Imports websocket_sharp

Imports DevExpress.XtraGrid.Columns

Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Paint
Imports DevExpress.Utils.Text
Imports DevExpress.Utils.Frames
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraPrinting
Imports Winsoft
Imports DevExpress.Utils.Internal
Imports DevExpress.Utils.Design
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraSplashScreen

Partial Public Class frmContactList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared between the export worker, which fills it, and tExportContact_Tick, which hands it to
    ''' the printer form. Each export replaces it with a new table.
    ''' </summary>
    Dim contactDTTemp As DataTable

    ''' <summary>
    ''' Starts an export of the selected contacts. The work runs on a background thread, and the
    ''' timer detects when it has finished.
    ''' </summary>
    Private Sub ExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToolStripMenuItem.Click
        ' Set before the worker starts; the timer treats True as "export still running", and
        ' exportContact sets it back to False when its loop ends.
        fillingContact = True

        ' The export stops with a message unless contactDT already has both of these columns.
        Dim field As New ArrayList
        field.Add("ContactGroup")
        field.Add("alternate_email")

        For Each myitem In field
            If Not contactDT.Columns.Contains(myitem) Then
                MsgBox("Please show  " & myitem & " column before export")
                Exit Sub
            End If
        Next

        ' The full UUID list is computed on the UI thread and captured by the thread lambda as
        ' exportContact's argument.
        Dim selectedUUID = getSelectedContactUUID_full()

        ' The wait form stays open for the whole export; the worker updates its description once
        ' per contact, and the timer closes it.
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)

        ' Enabled before the thread starts so polling is running by the time the worker clears
        ' fillingContact.
        tExportContact.Enabled = True

        ' A separate thread keeps the form responsive while each contact is looked up
        ' individually.
        Dim thread = New Threading.Thread(Sub() exportContact(selectedUUID))
        thread.Start()
    End Sub

    ''' <summary>
    ''' Builds contactDTTemp with one row per selected grid row, re-reading each contact through
    ''' search_contact and adding redeem totals and upline, referrer, recommender and sponsor names.
    ''' </summary>
    Private Sub exportContact(ByVal customeruuid_arr As String)
        ' Maps receiver_uuid to total redeemed. It stays empty when the redeem option is off, so
        ' every row then gets "0" for redeem.
        Dim dict_total_redeem As New Dictionary(Of String, Double)
        ' The SQL sums amount_given per receiver_uuid. For example, history rows of 10 and 5 for
        ' one receiver give a single entry of 15 in the dictionary.
        If WELSALIXAdmin3x.varExportContRedeem Then
            Dim cmd = getCmd()
            cmd.Connection.Open()
            Dim redeemSQL = "Select receiver_uuid, sum(amount_given) as redeem From affiliate_commission_history ach group by receiver_uuid;"
            cmd.CommandText = redeemSQL
            Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
            While reader.Read()
                ' GROUP BY yields one row per receiver, and the check keeps only the first value
                ' if a key repeats. Val turns the summed text into a Double.
                If Not dict_total_redeem.ContainsKey(reader("receiver_uuid").ToString) Then
                    dict_total_redeem.Add(reader("receiver_uuid").ToString, Val(reader("redeem").ToString))
                End If
            End While
            reader.Close()
            cmd.Connection.Close()
        End If

        ' The column order here must match the order of the getInfo array below, because Rows.Add
        ' fills the columns by position.
        contactDTTemp = New DataTable
        'add columns
        contactDTTemp.Columns.Add("comname")
        contactDTTemp.Columns.Add("address")
        contactDTTemp.Columns.Add("postcode")
        contactDTTemp.Columns.Add("city")
        contactDTTemp.Columns.Add("state")
        contactDTTemp.Columns.Add("customeruuid")
        contactDTTemp.Columns.Add("category_desc")
        contactDTTemp.Columns.Add("custom_member_no")
        contactDTTemp.Columns.Add("membership_category_uuid")
        contactDTTemp.Columns.Add("mobileno")
        contactDTTemp.Columns.Add("office_no2")
        contactDTTemp.Columns.Add("office_no3")
        contactDTTemp.Columns.Add("fax_no")
        contactDTTemp.Columns.Add("remark")
        contactDTTemp.Columns.Add("member_status")
        contactDTTemp.Columns.Add("startdate")
        contactDTTemp.Columns.Add("enddate")
        contactDTTemp.Columns.Add("job_position")
        contactDTTemp.Columns.Add("job_field")
        contactDTTemp.Columns.Add("job_company")
        contactDTTemp.Columns.Add("email")
        contactDTTemp.Columns.Add("salutation")
        contactDTTemp.Columns.Add("contact_person")
        contactDTTemp.Columns.Add("ic")
        contactDTTemp.Columns.Add("sex")
        contactDTTemp.Columns.Add("dob")
        contactDTTemp.Columns.Add("age")
        contactDTTemp.Columns.Add("ContactGroup")
        contactDTTemp.Columns.Add("datecreation")
        contactDTTemp.Columns.Add("alternate_email")
        contactDTTemp.Columns.Add("country")
        contactDTTemp.Columns.Add("add1")
        contactDTTemp.Columns.Add("add2")
        contactDTTemp.Columns.Add("add3")
        contactDTTemp.Columns.Add("webadd")
        contactDTTemp.Columns.Add("member_date_elected")
        contactDTTemp.Columns.Add("credit_balance_decimal")
        ' Filled from dict_total_redeem, not from the contact record.
        contactDTTemp.Columns.Add("redeem")
        contactDTTemp.Columns.Add("glacc")
        contactDTTemp.Columns.Add("credit_limit")
        contactDTTemp.Columns.Add("verbal")
        contactDTTemp.Columns.Add("customerbrn")
        contactDTTemp.Columns.Add("gstno")
        contactDTTemp.Columns.Add("nationality")
        contactDTTemp.Columns.Add("race")
        contactDTTemp.Columns.Add("credit_balance_reset_frequency")
        contactDTTemp.Columns.Add("credit_balance_reset_value")
        contactDTTemp.Columns.Add("branch_name")
        contactDTTemp.Columns.Add("status")
        ' The four relationship columns hold names, not UUIDs; the row builder resolves each UUID
        ' through contact_dll.getComName.
        contactDTTemp.Columns.Add("upline")
        contactDTTemp.Columns.Add("referrer")
        contactDTTemp.Columns.Add("recommender")
        contactDTTemp.Columns.Add("sponsor")
        contactDTTemp.Columns.Add("ibo")


        Dim customeruuid As String
        customeruuid = ""


        ' Iterates the grid's current selection. Each selected handle is turned into its DataRow,
        ' and only its customeruuid is used.
        For u = 0 To gvContact.SelectedRowsCount - 1
            SplashScreenManager.Default.SetWaitFormDescription("Loading contact " & u + 1 & " of " & gvContact.SelectedRowsCount)
            Dim dr As DataRow = gvContact.GetDataRow(gvContact.GetSelectedRows(u))

            ' The grid row is only a key; every exported value comes from a fresh search_contact
            ' lookup on that UUID.
            Dim cl_dt As DataTable = search_contact(dr.Item("customeruuid").ToString)
            ' Takes the first row of the lookup result.
            Dim cldr As DataRow = cl_dt.AsEnumerable.ElementAtOrDefault(0)
            ' One value per column, in column order. The redeem entry is the dictionary total when
            ' this contact's UUID has one, otherwise "0". The uplineuuid, referreruuid,
            ' recommenderuuid and sponsoruuid entries are replaced by the names getComName
            ' returns.
            Dim getInfo() As String = {cldr.Item("comname").ToString,
                                       cldr.Item("address").ToString,
                                       cldr.Item("postcode").ToString,
                                       cldr.Item("city").ToString,
                                       cldr.Item("state").ToString,
                                       cldr.Item("customeruuid").ToString,
                                       cldr.Item("category_desc").ToString,
                                       cldr.Item("custom_member_no").ToString,
                                       cldr.Item("membership_category_uuid").ToString,
                                       cldr.Item("mobileno").ToString,
                                       cldr.Item("office_no2").ToString,
                                       cldr.Item("office_no3").ToString,
                                       cldr.Item("fax_no").ToString,
                                       cldr.Item("remark").ToString,
                                       cldr.Item("member_status").ToString,
                                       cldr.Item("startdate").ToString,
                                       cldr.Item("enddate").ToString,
                                       cldr.Item("job_position").ToString,
                                       cldr.Item("job_field").ToString,
                                       cldr.Item("job_company").ToString,
                                       cldr.Item("email").ToString,
                                       cldr.Item("salutation").ToString,
                                       cldr.Item("contact_person").ToString,
                                       cldr.Item("ic").ToString,
                                       cldr.Item("sex").ToString,
                                       cldr.Item("dob").ToString,
                                       cldr.Item("age").ToString,
                                       cldr.Item("ContactGroup").ToString,
                                       cldr.Item("datecreation").ToString,
                                       cldr.Item("alternate_email").ToString,
                                       cldr.Item("country").ToString,
                                       cldr.Item("add1").ToString,
                                       cldr.Item("add2").ToString,
                                       cldr.Item("add3").ToString,
                                       cldr.Item("webadd").ToString,
                                       cldr.Item("member_date_elected").ToString,
                                       cldr.Item("credit_balance_decimal").ToString,
                                       If(dict_total_redeem.ContainsKey(cldr.Item("customeruuid").ToString), dict_total_redeem.Item(cldr.Item("customeruuid").ToString), "0"),
                                       cldr.Item("glacc").ToString,
                                       cldr.Item("credit_limit").ToString,
                                       cldr.Item("verbal").ToString,
                                       cldr.Item("customerbrn").ToString,
                                       cldr.Item("gstno").ToString,
                                       cldr.Item("nationality").ToString,
                                       cldr.Item("race").ToString,
                                       cldr.Item("credit_balance_reset_frequency").ToString,
                                       cldr.Item("credit_balance_reset_value").ToString,
                                       cldr.Item("branch_name").ToString,
                                       cldr.Item("status").ToString,
                                       contact_dll.getComName(cldr.Item("uplineuuid").ToString),
                                       contact_dll.getComName(cldr.Item("referreruuid").ToString),
                                       contact_dll.getComName(cldr.Item("recommenderuuid").ToString),
                                       contact_dll.getComName(cldr.Item("sponsoruuid").ToString),
                                       cldr.Item("ibo").ToString}
            contactDTTemp.Rows.Add(getInfo)
        Next
        ' Signals the polling timer that contactDTTemp is complete.
        fillingContact = False
    End Sub

    ''' <summary>
    ''' Polls until the export worker finishes, then opens the printer form with the finished table.
    ''' </summary>
    Private Sub tExportContact_Tick(sender As Object, e As EventArgs) Handles tExportContact.Tick
        ' While the worker still has fillingContact set to True, the tick does nothing and the
        ' timer keeps firing.
        If Not fillingContact Then
            SplashScreenManager.CloseForm(False)
            ' Disabled before ShowDialog because timer ticks keep firing during a modal dialog and
            ' would otherwise open the printer form again.
            tExportContact.Enabled = False
            ' The printer form receives the table built by the worker, not the grid's own
            ' contactDT.
            frmContactPrinter3x.contactDT = contactDTTemp
            frmContactPrinter3x.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Previews the grid control, but only after confirming that printing is available;
    ''' btnPrint_Click previews the view without that check.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click
        If Not gcContact.IsPrintingAvailable Then
            MessageBox.Show("The printing is not found", "Error")
            Return
        End If

        ' Opens the Preview window.
        gcContact.ShowPrintPreview()
    End Sub

    ''' <summary>
    ''' The importer is a shared form whose mode is set before it opens, here to import custom
    ''' contact fields.
    ''' </summary>
    Private Sub ImportCustomFieldToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportCustomFieldToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmImportContact.im_type = frmImportContact.importType.importContactCustom
        frmImportContact.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens the settings form on its Contact page.
    ''' </summary>
    Private Sub SettingToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem1.Click
        ' Disposing the default instance first means the next reference creates a fresh settings
        ' form.
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            ' Looks for the tree node whose Setting field is "Contact". When it is found, the node
            ' is focused and contact() loads that page; otherwise the form opens unfocused. Any
            ' exception here is caught and ignored.
            Dim node = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Contact")
            If node IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = node
                frmSetting3x.contact()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The general table editor is opened in its event category mode.
    ''' </summary>
    Private Sub EventCategoryToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles EventCategoryToolStripMenuItem1.Click
        Dim frmTC As New frmGeneralTable(frmGeneralTable.table_available.event_category)
        frmTC.ShowDialog()

    End Sub

    ''' <summary>
    ''' Keeps a single event list open: an existing instance is brought forward, and a new one is
    ''' created only when none is found.
    ''' </summary>
    Private Sub EventListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EventListToolStripMenuItem.Click
        For Each form As Form In Application.OpenForms
            If TypeOf form Is frmEventList Then
                form.Activate()
                Exit Sub
            End If
        Next
        Dim Frmev As New frmEventList
        Frmev.Show()
    End Sub

    ''' <summary>
    ''' checkModule returning False for "appointment" ends the handler without opening the calendar.
    ''' </summary>
    Private Sub CalendarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CalendarToolStripMenuItem.Click
        If Not SN3x.checkModule("appointment", False) Then Exit Sub
        frmNewCalendar.Show()
    End Sub

    ''' <summary>
    ''' Checks the attendance module first and the expired flag second, so a missing module ends the
    ''' handler before the expiry message.
    ''' </summary>
    Private Sub AttendanceClockToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AttendanceClockToolStripMenuItem.Click
        If Not SN3x.checkModule("attendance", False) Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmAttendance3x.StartPosition = FormStartPosition.CenterScreen
        frmAttendance3x.Show()
    End Sub

    Private Sub AttendanceListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AttendanceListToolStripMenuItem.Click
        If Not SN3x.checkModule("attendance", False) Then Exit Sub
        frmAttendanceList3x.StartPosition = FormStartPosition.CenterScreen
        frmAttendanceList3x.Show()
    End Sub

    ''' <summary>
    ''' Opens the attendance clock settings behind the same module and expiry checks, plus a
    ''' password prompt.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        If Not SN3x.checkModule("attendance", False) Then Exit Sub

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The first permission field is cleared and the second carries the action text; the
        ' settings dialog opens only if the password form reports permission_authenticated as True
        ' afterwards.
        frmPassword3x.permission_to_verify = ""
        frmPassword3x.permission_to_verify2 = "open attendance setting"
        frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = True Then
            frmAttendanceClockSetting.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Uses the same module and expiry gates as the other attendance actions before handing tLabel
    ''' to uploadAttendance.
    ''' </summary>
    Private Sub UploadAttendanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UploadAttendanceToolStripMenuItem.Click
        If Not SN3x.checkModule("attendance", False) Then Exit Sub

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        WELSALIX3x.uploadAttendance(tLabel)
    End Sub

    ''' <summary>
    ''' Works like the event list handler: an open event attendance form is activated instead of
    ''' opening a second one.
    ''' </summary>
    Private Sub EventAttendanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EventAttendanceToolStripMenuItem.Click
        For Each form As Form In Application.OpenForms
            If TypeOf form Is frmEventAttendance Then
                form.Activate()
                Exit Sub
            End If
        Next
        Dim Frmev As New frmEventAttendance
        Frmev.Show()
    End Sub

    Private Sub MembershipConsignmentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MembershipConsignmentToolStripMenuItem.Click
        frmMemberConsignList.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs once the form is first displayed: it resets the contact table, checks unfinished calls
    ''' under a wait form and then loads contacts.
    ''' </summary>
    Private Sub frmContactList_Shown(sender As Object, e As EventArgs) Handles Me.Shown


        ' Any earlier contents are discarded; the search reloads the table.
        contactDT = New DataTable("contact")

        SplashScreenManager.ShowForm(GetType(WaitForm), True, True)
        SplashScreenManager.Default.SetWaitFormDescription("Checking unfinisned call...")
        checkUnfinishedCallList()
        SplashScreenManager.Default.SetWaitFormDescription("Loading contacts...")
        SplashScreenManager.CloseForm(False)

        ' The search runs after the wait form has closed.
        btnSearch_click()
    End Sub

    ''' <summary>
    ''' Opens the vehicle list for the focused row, which can differ from the multi-row selection
    ''' used elsewhere.
    ''' </summary>
    Private Sub btnVehicle_Click(sender As Object, e As EventArgs) Handles btnVehicle.Click
        Dim dr As DataRow = gvContact.GetFocusedDataRow

        Dim customerUUID As String = dr.Item("customeruuid")
        frmVehicleList.selectedcustomeruuid = customerUUID
        frmVehicleList.Show()
        ' Called after Show, with empty text filters and Nothing for both remaining object
        ' arguments, so the list is limited only by the customer UUID.
        frmVehicleList.populateVehicle(customerUUID, "", "", "", "", "", "", Nothing, Nothing, False)
    End Sub

    ''' <summary>
    ''' Starts a contact sync from page 0.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim page As Integer = 0
        WELSALIX3x.syncContact(page)
    End Sub

    ''' <summary>
    ''' Sets the prepaid credit balance of each selected contact to zero by posting an opposite
    ''' adjustment. Nothing happens when no rows are selected.
    ''' </summary>
    Private Sub btnResetSelectedPrepaid_Click(sender As Object, e As EventArgs) Handles btnResetSelectedPrepaid.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim selectedcounter As Integer = gvContact.SelectedRowsCount
            Dim xform As New frmTopMsgBox
            ' This runs only with a selection, so the prompt shows the count; for example, three
            ' selected rows give "reset 3 contacts".
            xform.Label1.Text = "Are you sure you want to reset " & If(selectedcounter > 0, selectedcounter.ToString, "ALL") & " contacts prepaid credits?"
            xform.Label1.Visible = True
            xform.Button1.Visible = True
            xform.Button1.Text = "No"
            xform.Button2.Visible = True
            xform.Button2.Text = "Yes"
            ' The auto-close timer is disabled, so the confirmation waits for a click.
            xform.Timer_autooff.Interval = 1500
            xform.Timer_autooff.Enabled = False
            xform.ShowDialog()
            ' A clicked value of 1 ends the reset without changing any balance.
            If xform.clicked = 1 Then
                Exit Sub
            End If

            ' The password dialog appears only when the current user lacks the prepaid adjustment
            ' permission.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_prepaid_credit) = False Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_allow_adjust_prepaid_credit
                frmPassword3x.ShowDialog()
            End If

            ' Continues if either the user already holds the permission or the password dialog
            ' authenticated it.
            If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_prepaid_credit) = False Then
                MsgBox("You do not have permission to adjust prepaid credit.",, "")
                Exit Sub
            End If

            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            SplashScreenManager.Default.SetWaitFormDescription("Reseting Credit...")

            ' Each selected contact is processed independently, and progress is shown as a count
            ' such as "(2/5)".
            For u = 0 To gvContact.SelectedRowsCount - 1

                SplashScreenManager.Default.SetWaitFormDescription("Loading all customers' balance...(" & (u + 1).ToString & "/" & gvContact.SelectedRowsCount.ToString & ")")

                Dim customeruuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows(u)).Item("customeruuid").ToString
                Dim remark As String = "Manual Reset Prepaid Credits"
                Dim remark2 As String = "RESET"

                ' The balance is returned as text and converted implicitly for the comparison and
                ' negation below.
                Dim accbal As String = contact_dll.getMemberCreditBalance(customeruuid)
                ' A zero balance is skipped, so no empty adjustment is recorded.
                If accbal <> 0 Then
                    ' The negated balance is posted as the adjustment; for example, a balance of
                    ' 40 gives an adjustment of -40, bringing it to 0, tagged "RESET" with the
                    ' manual reset remark.
                    accbal = accbal * -1
                    Dim contactdll As New clsContact3x
                    contactdll.adjustCreditBalance(accbal, customeruuid, remark2, remark)
                End If
            Next
            SplashScreenManager.CloseForm(False)
            WelsalixOnline.clsTopMostMessageBox.Show("", "Prepaid credit adjusted", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor for the first selected row only, and only when at least one row is
    ''' selected.
    ''' </summary>
    Private Sub Edit4xToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Edit4xToolStripMenuItem.Click
        If gvContact.SelectedRowsCount < 1 Then Exit Sub
        Dim form As New frmContactEdit4x

        Dim customeruuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows(0)).Item("customeruuid").ToString

        form.selectedCustomeruuid = customeruuid
        ' The UUID is set before clearTextBox and Show, so the new form starts empty and bound to
        ' that contact.
        form.clearTextBox()
        form.Show()

    End Sub

    Private Sub DocumentScanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentScanToolStripMenuItem.Click
        frmDocScan.Show()
    End Sub

    Private Sub ListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem1.Click
        Dim customeruuid As String = getSelectedContactUUID_full()

        frmReportDevList.ShowDialog()
    End Sub

    Private Sub DesignToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesignToolStripMenuItem.Click
        frmReportDesigner.ShowDialog()
    End Sub

    ''' <summary>
    ''' Previews the grid view directly, without the availability check used by
    ''' PrintToolStripMenuItem_Click.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        gvContact.ShowPrintPreview()
    End Sub

    Private Sub RecurrenceToolToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecurrenceToolToolStripMenuItem.Click
        frmContactGroupRecurTool.Show()
    End Sub

End Class
