' Sets up and runs the contact grid of the contact list form. layoutContactGV loads company-scoped
' lookup tables for call source and member status, then sets each column's caption, visibility and
' filter mode, and applies the saved layout and the column-chooser permission last. The grid's
' cell-draw handler works out a live outstanding balance for each row and colours date cells near
' a day threshold. A double-click opens the edit form for the selected contact. write_ttl_spend
' walks contactDT and pushes one receipt total per row onto ttl_spent_dt, updating ttl_spent_count
' and ttl_spent_current and stopping early when fillingContact is set or chkTtlSpending is
' cleared.
Imports Welsalix.PhoneSystem
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Card
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Partial Public Class frmContactList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters. The lookup tables are filled before the column loop so their
    ''' repository items exist when sourceuuid and member_status are reached. Defaults are applied
    ''' before loadSetting so the stored layout comes after them. The permission lock is applied
    ''' last so it holds over both.
    ''' </summary>
    Private Sub layoutContactGV()

        Dim dt1 As New DataTable
        Dim SQL As String = ""

        ' Only sources whose offline value is not 3 are listed, sorted by name so the dropdown
        ' reads alphabetically.
        SQL = "Select sourceuuid, mycall_source from crm_my_calls_source where companyid=@companyid and offline!=3 order by mycall_source"
        Dim da As Data.SqlClient.SqlDataAdapter = getAdp(SQL)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        da.Fill(dt1)
        Dim RepositoryItemLookUpEdit1 As RepositoryItemLookUpEdit = New RepositoryItemLookUpEdit()
        RepositoryItemLookUpEdit1.DataSource = dt1
        RepositoryItemLookUpEdit1.DisplayMember = "mycall_source"
        RepositoryItemLookUpEdit1.ValueMember = "sourceuuid"
        ' An empty NullText makes a cell blank when its sourceuuid is null.
        RepositoryItemLookUpEdit1.NullText = ""
        ' PopulateColumns creates one popup column per field of dt1. The loop below hides them all
        ' and then shows only mycall_source, so the uuid never appears in the dropdown.
        RepositoryItemLookUpEdit1.PopulateColumns()
        Dim col1 As LookUpColumnInfo
        For Each col1 In RepositoryItemLookUpEdit1.Columns
            col1.Visible = False
            Select Case col1.FieldName
                Case "mycall_source"
                    col1.Visible = True
                    col1.Caption = "Source"
            End Select

        Next
        RepositoryItemLookUpEdit1.PopupWidth = 550

        Dim dt2 As New DataTable
        ' The rows are sorted by status_name even though only status_id and status_desc are
        ' selected. The popup order therefore follows a field that is not displayed.
        SQL = "Select status_id, status_desc from member_status where companyid=@companyid order by status_name"
        ' The adapter variable is reused for a second query with its own @companyid parameter. The
        ' first adapter has already filled dt1 by this point.
        da = getAdp(SQL)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        da.Fill(dt2)
        Dim repo_statusItem As New RepositoryItemLookUpEdit
        repo_statusItem.DataSource = dt2
        repo_statusItem.DisplayMember = "status_desc"
        repo_statusItem.ValueMember = "status_id"
        repo_statusItem.NullText = ""
        repo_statusItem.PopulateColumns()
        Dim col3 As LookUpColumnInfo
        ' As with the source lookup, every popup column is hidden and only status_desc is shown,
        ' captioned Member Status.
        For Each col3 In repo_statusItem.Columns
            col3.Visible = False
            Select Case col3.FieldName

                Case "status_desc"
                    col3.Visible = True
                    col3.Caption = "Member Status"
            End Select

        Next
        repo_statusItem.PopupWidth = 550
        With gvContact
            Dim Col As GridColumn
            ' Every column starts hidden and uses a Contains auto-filter, so a case only has to
            ' set Visible True to show it. Columns that match no case stay hidden. So do status
            ' and nationality, whose cases only set a caption.
            For Each Col In .Columns


                Col.Visible = False
                Col.OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
                Select Case Col.FieldName
                    Case "comname"
                        Col.Caption = "Contact"
                        Col.Width = 100
                        Col.Visible = True
                        Col.OptionsColumn.AllowMove = False
                        ' The Contact column is pinned to the left and cannot be dragged, so it
                        ' stays in view while the user scrolls sideways.
                        Col.Fixed = FixedStyle.Left
                        Col.Summary.Clear()
                        ' A Count summary is attached to this column with format {0:n}, so the
                        ' footer shows the number of rows formatted as a number.
                        Col.Summary.Add(DevExpress.Data.SummaryItemType.Count, "no", "{0:n}")
                    Case "sourceuuid"
                        Col.Caption = "Source"
                        Col.Visible = False
                        ' The lookup is registered with the grid control before it becomes the
                        ' column editor. The column stores sourceuuid but displays the matching
                        ' mycall_source text.
                        gcContact.RepositoryItems.Add(RepositoryItemLookUpEdit1)
                        Col.ColumnEdit = RepositoryItemLookUpEdit1
                    Case "glacc"
                        Col.Caption = "Acc Code"
                        Col.Visible = False
                    Case "address"
                        Col.Caption = "Address"
                        Col.Visible = False
                    Case "postcode"
                        Col.Caption = "Postcode"
                        Col.Visible = False
                    Case "city"
                        Col.Caption = "City"
                        Col.Visible = False
                    Case "state"
                        Col.Caption = "State"
                        Col.Visible = False
                    Case "customeruuid"
                        Col.Visible = False
                        ' Hiding a column from the customization form keeps internal keys such as
                        ' this uuid out of the column chooser, so users cannot turn them on. The
                        ' string1 to string5 columns below set the opposite on purpose.
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "category_desc"
                        Col.Caption = "Mem Cat"
                        Col.Visible = True
                    Case "custom_member_no"
                        Col.Caption = "Mem No"
                        Col.Visible = True
                    Case "membership_category_uuid"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "mobileno"
                        Col.Caption = "Mobile"
                        Col.Visible = True
                    Case "office_no2"
                        Col.Caption = "Phone 2"
                        Col.Visible = False
                    Case "office_no3"
                        Col.Caption = "Phone 3"
                        Col.Visible = False
                    Case "fax_no"
                        Col.Caption = "Fax"
                        Col.Visible = False
                    Case "remark"
                        Col.Caption = "Remark"
                        Col.Visible = False
                    Case "member_status"
                        Col.Caption = "Mem. Status"
                        Col.Visible = False
                        ' member_status gets the same treatment as sourceuuid: it holds a
                        ' status_id and shows its status_desc through repo_statusItem.
                        gcContact.RepositoryItems.Add(repo_statusItem)
                        Col.ColumnEdit = repo_statusItem
                    Case "member_refno"
                        Col.Caption = "Mem. Referer No"
                        Col.Visible = False
                    Case "startdate"
                        Col.Caption = "Mem. Fr."
                        Col.Visible = False
                    Case "enddate"
                        Col.Caption = "Mem. To"
                        Col.Visible = True
                    Case "job_position"
                        Col.Caption = "Job Position"
                        Col.Visible = False
                    Case "job_field"
                        Col.Caption = "Job Field"
                        Col.Visible = False
                    Case "job_company"
                        Col.Caption = "Job Company"
                        Col.Visible = True

                    Case "email"
                        ' Only the Email caption goes through languageSwitcher with three language
                        ' variants. All other captions here are fixed English text.
                        Col.Caption = WELSALIXAdmin3x.languageSwitcher("Email", "Email", "电子邮件")
                        Col.Visible = True
                    Case "salutation"
                        Col.Caption = "Salutation"
                        Col.Visible = False
                    Case "contact_person"
                        Col.Caption = "Contact Person"
                        Col.Visible = False
                    Case "ic"
                        Col.Caption = "NRIC"
                        Col.Visible = False
                    Case "sex"
                        Col.Caption = "Gender"
                        Col.Visible = False
                    Case "total_spent"
                        Col.Caption = "Spent"
                        Col.Visible = False
                    Case "relation_uuid"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "relation_name"
                        Col.Caption = "Relation"
                        Col.Visible = False
                    Case "relation_contact_name"
                        Col.Caption = "Relative"
                        Col.Visible = False
                    Case "dob"
                        Col.Caption = "DOB"
                        Col.Visible = True
                    Case "age"
                        Col.Caption = "Age"
                        Col.Visible = False
                    Case "credit_balance_decimal"
                        Col.Caption = "Credit Balance"
                        Col.Visible = True
                    Case "duedate"
                        Col.Caption = "Pickup Date"
                        Col.Visible = False
                    Case "PickTransno"
                        Col.Caption = "Pickup Trans No."
                        Col.Visible = False
                    Case "servicedate"
                        Col.Caption = "Service Date"
                        Col.Visible = False
                    Case "SerTransno"
                        Col.Caption = "Service Trans No."
                        Col.Visible = False
                    Case "warrantydate"
                        Col.Caption = "Warranty Date"
                        Col.Visible = False
                    Case "WarTransno"
                        Col.Caption = "Warranty Trans No."
                        Col.Visible = False
                    Case "cvoucher_from"
                        Col.Caption = "Voucher Fr."
                        Col.Visible = False
                    Case "cvoucher_to"
                        Col.Caption = "Voucher To"
                        Col.Visible = False
                    Case "ContactGroup"
                        Col.Caption = "Contact Group"
                        ' Contact Group and Group Expiry become visible only when the show-group
                        ' checkbox is ticked. Otherwise they keep the hidden default set at the
                        ' top of the loop.
                        If chkContactListShowGroup.Checked Then
                            Col.Visible = True
                        End If
                    Case "cgm_stopdate"
                        Col.Caption = "Group Expiry"
                        If chkContactListShowGroup.Checked Then
                            Col.Visible = True
                        End If
                    Case "recurrencefee"
                        Col.Caption = "Group Fee"
                        Col.Visible = False
                    Case "fpcuuid"
                        Col.Caption = "Fingerprint"
                        Col.Visible = False
                    Case "datecreation"
                        Col.Caption = "Entry"
                        Col.Visible = False
                    Case "string1"
                        Col.Caption = "String 1"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = True
                    Case "string2"
                        Col.Caption = "String 2"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = True
                    Case "string3"
                        Col.Caption = "String 3"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = True
                    Case "string4"
                        Col.Caption = "String 4"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = True
                    Case "string5"
                        Col.Caption = "String 5"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = True
                    Case "alternate_email"
                        Col.Caption = "Alternate Email"
                        Col.Width = 150
                        Col.Visible = False
                    Case "country"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "add1"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "add2"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "add3"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "webadd"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "member_date_elected"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "credit_limit"
                        Col.Caption = "Credit Limit"
                        Col.Width = 50
                        Col.Visible = False
                    Case "verbal"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "customerbrn"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "gstno"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "status"
                        Col.Caption = "Status"
                    Case "nationality"
                        Col.Caption = "Nationality"
                    Case "race"
                        Col.Visible = False
                        Col.Caption = "Race"
                    Case "credit_balance_reset_frequency"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "credit_balance_reset_value"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "branch_name"
                        Col.Caption = "Branch"
                        Col.Visible = False
                    Case "bal"
                        Col.Caption = "POS Aging"
                        Col.Visible = False
                    Case "uplineuuid"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "referreruuid"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "recommenderuuid"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "sponsoruuid"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                    Case "ibo"
                        Col.Visible = False
                        Col.OptionsColumn.ShowInCustomizationForm = False
                End Select

            Next

            ' assigned_to matches no case in the loop, so it stays hidden here. It is captioned,
            ' given Contains filtering and listed in the column chooser only while its checkbox is
            ' ticked.
            If Me.chkContactListShowAssign.Checked = True Then
                .Columns("assigned_to").Caption = "Assigned To"
                .Columns("assigned_to").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
                .Columns("assigned_to").OptionsColumn.ShowInCustomizationForm = True
            End If

            ' The vehicle columns regno and model are set up only when the vehicle option is
            ' ticked. Like assigned_to they stay hidden but can be picked from the column chooser.
            If Me.chkEnableVehicle.Checked = True Then
                .Columns("regno").Caption = "Vehicle"
                .Columns("regno").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
                .Columns("regno").OptionsColumn.ShowInCustomizationForm = True

                .Columns("model").Caption = "Model"
                .Columns("model").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
                .Columns("model").OptionsColumn.ShowInCustomizationForm = True
            End If
            ' aging is set up whatever the checkboxes say, so this line looks it up by name every
            ' time the layout runs.
            .Columns("aging").Caption = "CRM Aging"
            .Columns("aging").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

            ' Columns are best-fitted to their content before the saved layout is applied. Any
            ' widths the layout sets therefore come after these fitted widths.
            .BestFitColumns(True)
        End With

        Dim settinger As New clsLayoutSetting(SettingLoc)

        ' loadSetting runs only after every default above, so whatever it applies to gvContact is
        ' layered on top of them.
        settinger.loadSetting(gvContact, clsLayoutSetting.GridName.ContactList)
        ' When this permission is granted, every column's show/hide is switched off. That freezes
        ' the column set produced by the defaults and the loaded layout.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) Then
            With gvContact
                Dim col As GridColumn
                For Each col In .Columns
                    col.OptionsColumn.AllowShowHide = False
                Next
            End With
        End If
    End Sub
    ''' <summary>
    ''' This fires for each cell as it is painted. Only data rows with a non-negative handle are
    ''' handled; group and other special rows are skipped.
    ''' </summary>
    Private Sub gvContact_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvContact.CustomDrawCell
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        If e.RowHandle >= 0 Then

            Select Case e.Column.FieldName
                Case "bal"
                    If IsDBNull(e.CellValue) Then

                    Else
                        'here we will count from pos_payment
                        Dim customeruuid As String = view.GetRowCellDisplayText(e.RowHandle, view.Columns("customeruuid"))
                        ' The balance column's own value is used only to decide whether to query.
                        ' The text shown comes from a fresh database query on every paint of this
                        ' cell, using the row's customeruuid as displayed text.
                        Dim cmd As SqlClient.SqlCommand = getCmd()
                        cmd.Connection.Open()
                        cmd.CommandText = "Select Cast(sum(pp.amount - pp.paidamount) AS DEC(12, 2)) AS bal  From pos " _
                            & "Left Join pos_payment pp On pos.posuuid = pp.posuuid  " _
                            & "Where pos.customeruuid = @customeruuid and pp.amount > pp.paidamount;"
                        cmd.Parameters.AddWithValue("@customeruuid", customeruuid)

                        e.DisplayText = cmd.ExecuteScalar.ToString
                        ' The connection is opened and closed around each single scalar query.
                        cmd.Connection.Close()
                    End If
                Case "enddate"
                    If IsDBNull(e.CellValue) Then

                    Else
                        Dim dt As New Date
                        ' If parsing fails, dt keeps the minimum date. That puts it hundreds of
                        ' thousands of days from today, which falls outside any ordinary
                        ' threshold.
                        Date.TryParse(e.CellValue, dt)
                        Dim day As Integer
                        ' DateDiff from the end date to today is positive once the date has passed
                        ' and negative while it is still ahead. With a threshold of 7, an end date
                        ' 3 days ahead gives -3 and is shown red. One 2 days past gives 2 and is
                        ' shown orange-red. One 10 days past gives 10 and is not highlighted.
                        day = DateDiff(DateInterval.Day, dt, Now.Date)
                        ' The comparison uses the absolute value, so dates on either side of today
                        ' within the threshold are coloured. Today itself counts as 0 and gets
                        ' orange-red.
                        If Math.Abs(day) <= WELSALIXAdmin3x.varContactListMemberExpiryHighlightDays Then
                            If day < 0 Then
                                e.Appearance.BackColor = Color.Red
                                e.Appearance.ForeColor = Color.White
                            Else
                                e.Appearance.BackColor = Color.OrangeRed
                                e.Appearance.ForeColor = Color.White
                            End If
                        End If

                    End If
                Case "dob"
                    If IsDBNull(e.CellValue) Then

                    Else
                        Dim dt As New Date
                        Date.TryParse(e.CellValue, dt)
                        Dim prevailing_dob_dist As Integer
                        ' This uses the same sign rule as the end date, measured from the stored
                        ' date-of-birth value to today and compared against the separate dob
                        ' threshold.
                        prevailing_dob_dist = DateDiff(DateInterval.Day, dt, Now.Date)
                        If Math.Abs(prevailing_dob_dist) <= WELSALIXAdmin3x.vardob_highlight_days Then
                            If prevailing_dob_dist < 0 Then
                                e.Appearance.BackColor = Color.Red
                                e.Appearance.ForeColor = Color.White
                            Else
                                e.Appearance.BackColor = Color.OrangeRed
                                e.Appearance.ForeColor = Color.White
                            End If
                        End If

                    End If
                Case "cgm_stopdate"
                    If IsDBNull(e.CellValue) Then

                    Else
                        Dim dt As New Date
                        Date.TryParse(e.CellValue, dt)
                        Dim prevailing_exp_dist As Integer
                        ' Group expiry follows the same rule: negative means the stop date is
                        ' still ahead and is shown red, while zero or positive within the group
                        ' threshold is shown orange-red.
                        prevailing_exp_dist = DateDiff(DateInterval.Day, dt, Now.Date)
                        If Math.Abs(prevailing_exp_dist) <= WELSALIXAdmin3x.vargroup_Expiry_highlight_days Then
                            If prevailing_exp_dist < 0 Then
                                e.Appearance.BackColor = Color.Red
                                e.Appearance.ForeColor = Color.White
                            Else
                                e.Appearance.BackColor = Color.OrangeRed
                                e.Appearance.ForeColor = Color.White
                            End If
                        End If

                    End If
            End Select
        End If

    End Sub

    Private Sub gvContact_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvContact.DoubleClick

        ' Nothing happens unless at least one row is selected. When several are selected, only the
        ' first selected row is opened.
        If gvContact.SelectedRowsCount > 0 Then
            Dim frmC4x As New frmContactEdit4x
            Dim op_customeruuid As String
            ' GetDataRow returns the underlying DataRow, so customeruuid is read from the data
            ' even when that column is hidden in the grid.
            Dim drv As DataRow = gvContact.GetDataRow(gvContact.GetSelectedRows(0))
            op_customeruuid = drv("customeruuid").ToString


            ' The customer id is set before clearTextBox and Show, so the edit form already has it
            ' when it is prepared and displayed. Each double-click creates a separate, non-modal
            ' form.
            frmC4x.selectedCustomeruuid = op_customeruuid
            frmC4x.clearTextBox()
            frmC4x.Show()

        End If

    End Sub
    ''' <summary>
    ''' Progress is published through shared fields. ttl_spent_count is the total number of rows and
    ''' ttl_spent_current is the number of rows handled so far. Each result goes onto ttl_spent_dt
    ''' as the text "rowIndex~~sum", for example "2~~150". Any exception is shown in a message box,
    ''' and the remaining rows are skipped.
    ''' </summary>
    Private Sub write_ttl_spend()
        Try
            Dim i As Integer = 0

            ' With an empty table last_call is -1, so the count becomes 0 and the loop body never
            ' runs.
            Dim last_call As Integer = contactDT.Rows.Count - 1
            ttl_spent_count = last_call + 1
            For i = 0 To last_call
                ' This is checked before every row. Setting i past the end makes Next step beyond
                ' last_call, which ends the loop without pushing anything further, and
                ' ttl_spent_current keeps its last value.
                If fillingContact = True Or Not chkTtlSpending.Checked Then
                    i = last_call + 1
                Else
                    Dim customeruuid As String = contactDT.Rows(i).Item("customeruuid")
                    ' Val turns the receipt sum into a number by reading its leading numeric part,
                    ' so text with no leading number becomes 0. Because ttl_spent_dt is pushed,
                    ' the most recently processed row ends up on top.
                    ttl_spent_dt.Push(i & "~~" & Val(runningReceipt3x.getReceiptSum(customeruuid)))

                    ' Storing i + 1 means that after the row at index 2 is processed, three rows
                    ' are reported as done, which matches ttl_spent_count when the loop completes.
                    ttl_spent_current = i + 1
                End If

            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
