' Sets up the receipt list grid, gvReceipt inside gcReceipt, in a single method. It first loads
' the admin table into a lookup editor so that the admin-ID columns show usernames instead of raw
' IDs. It then sets each column's caption, width, visibility, header alignment, display format,
' auto-filter condition and footer summary by field name. Two permission checks shape the result:
' one controls whether the amount and paid columns get footer totals, and one blocks users from
' showing or hiding columns. Saved layout settings are loaded after all the hard-coded defaults,
' and the column-chooser lock is applied last.
Imports System.Data.SqlClient

Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraBars

Partial Public Class frmReceipt3x
    Inherits System.Windows.Forms.Form

#Region "layouts"

    ''' <summary>
    ''' Must run once the grid's columns exist, because every step after the lookup setup looks up a
    ''' column by field name in gvReceipt.Columns. The method also reads the database to build the
    ''' admin lookup, so calling it again repeats that query and registers another lookup item.
    ''' </summary>
    Private Sub layoutReceiptGV()
        ' Only the ID and display name are fetched, which is all the lookup needs to map a stored
        ' admin_id to a username.
        Dim sqladm As String = "Select admin_id, username from admin;"
        Dim dtadm As New DataTable
        Dim adpadm As SqlDataAdapter = getAdp(sqladm)
        ' The whole admin table is read into memory once, and the lookup then resolves every grid
        ' row against this local copy.
        adpadm.Fill(dtadm)
        dtadm.TableName = "admin"
        Dim riletadm As New RepositoryItemLookUpEdit
        riletadm.DataSource = dtadm
        riletadm.DisplayMember = "username"
        riletadm.ValueMember = "admin_id"
        ' PopulateColumns creates one popup column for each field in the data source, so both
        ' admin_id and username exist before the loop below sets their visibility and captions.
        riletadm.PopulateColumns()

        ' An empty NullText means a row whose admin value is null, or matches no admin, shows a
        ' blank cell instead of the editor's default placeholder text.
        riletadm.NullText = ""
        ' Each popup column is hidden first and only username is turned back on, so any other
        ' field in the data source stays out of the dropdown.
        For Each clm As LookUpColumnInfo In riletadm.Columns
            clm.Visible = False
            Select Case clm.FieldName
                Case "username"
                    clm.Visible = True
                    clm.Caption = "Admin"
                Case "admin_id"
                    clm.Visible = False
            End Select
        Next
        ' Fixes the dropdown width so the single Admin column is readable, whatever the width of
        ' the grid column the editor sits in.
        riletadm.PopupWidth = 300
        ' The item is registered with the grid control before being assigned as ColumnEdit below,
        ' and the one instance is shared by both the openby and insertby columns.
        gcReceipt.RepositoryItems.Add(riletadm)


        ' The no column is hidden and also removed from the customization form, so users cannot
        ' bring it back, yet the date column's count summary still reads it.
        gvReceipt.Columns("no").Visible = False
        gvReceipt.Columns("no").OptionsColumn.ShowInCustomizationForm = False

        gvReceipt.Columns("transno").Caption = "Trans-No"
        gvReceipt.Columns("transno").Width = 75
        gvReceipt.Columns("transno").Visible = True
        gvReceipt.Columns("transno").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("date").Caption = "Date"
        gvReceipt.Columns("date").Width = 125
        gvReceipt.Columns("date").Visible = True
        gvReceipt.Columns("date").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("date").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' The record count sits in the date column's footer but counts the no field, which keeps
        ' the footer tied to a column that is always hidden.
        gvReceipt.Columns("date").Summary.Clear()
        ' The n2 format applies to the count too, so 12 rows display as 12.00.
        gvReceipt.Columns("date").Summary.Add(DevExpress.Data.SummaryItemType.Count, "no", "{0:n2}")

        ' posuuid is hidden and kept out of the customization form in the same way as no, so it
        ' stays available in the data but never appears on screen.
        gvReceipt.Columns("posuuid").Visible = False
        gvReceipt.Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceipt.Columns("comname").Caption = "Contact"
        gvReceipt.Columns("comname").Width = 50
        gvReceipt.Columns("comname").Visible = True
        gvReceipt.Columns("comname").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains


        ' customeruuid gets the same treatment: it stays in the row data but cannot be shown
        ' through the column chooser.
        gvReceipt.Columns("customeruuid").Visible = False
        gvReceipt.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False

        ' amount keeps a fixed width, and its values and total are right-aligned under a matching
        ' header.
        gvReceipt.Columns("amount").Caption = "Amount"
        gvReceipt.Columns("amount").Width = 50
        gvReceipt.Columns("amount").Visible = True

        gvReceipt.Columns("amount").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("amount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        ' Cells use 0.00, with no thousands separator, while the footer total uses n2, with
        ' separators. For example, 1234.5 shows as 1234.50 in a cell and as 1,234.50 in the footer
        ' under a culture that groups by thousands.
        gvReceipt.Columns("amount").DisplayFormat.FormatString = "0.00"

        ' Without this permission, the amount column keeps whatever summary it already had,
        ' because Clear and Add are both skipped.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Receipt_List_Total) Then
            gvReceipt.Columns("amount").Summary.Clear()
            gvReceipt.Columns("amount").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "amount", "{0:n2}")
        End If

        ' Contains is set for auto-filtering here even though the column is numeric, so typed
        ' filter text is matched as a substring, not as a number comparison.
        gvReceipt.Columns("amount").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' pos_payment mirrors the amount setup: the same fixed-decimal cell format and a footer
        ' sum gated by the same permission.
        gvReceipt.Columns("pos_payment").Caption = "Paid"
        gvReceipt.Columns("pos_payment").Width = 50
        gvReceipt.Columns("pos_payment").Visible = True
        gvReceipt.Columns("pos_payment").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("pos_payment").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvReceipt.Columns("pos_payment").DisplayFormat.FormatString = "0.00"

        ' The same permission flag is checked again independently, so both totals appear together
        ' or neither does.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Receipt_List_Total) Then
            gvReceipt.Columns("pos_payment").Summary.Clear()
            gvReceipt.Columns("pos_payment").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "pos_payment", "{0:n2}")
        End If

        gvReceipt.Columns("pos_payment").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains


        ' The payment type is shown as stored, with no lookup or display format, and is filterable
        ' by substring.
        gvReceipt.Columns("payment_type").Caption = "Type"
        gvReceipt.Columns("payment_type").Width = 40
        gvReceipt.Columns("payment_type").Visible = True
        gvReceipt.Columns("payment_type").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("openby").Caption = "Open By"
        gvReceipt.Columns("openby").Width = 70
        gvReceipt.Columns("openby").Visible = True
        ' A checked-list filter popup lets users pick several admins at once. Because the column
        ' uses the lookup editor, the listed values come through it.
        gvReceipt.Columns("openby").OptionsFilter.FilterPopupMode = FilterPopupMode.CheckedList
        gvReceipt.Columns("openby").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        ' The column stores admin_id but displays the matching username from the lookup, so
        ' sorting and filtering work on values the editor resolves.
        gvReceipt.Columns("openby").ColumnEdit = riletadm

        ' The table name is visible and narrow by default, filterable by substring like most text
        ' columns.
        gvReceipt.Columns("tablename").Caption = "Table Name"
        gvReceipt.Columns("tablename").Width = 45
        gvReceipt.Columns("tablename").Visible = True
        gvReceipt.Columns("tablename").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' insertby reuses the same lookup item and checked-list filter as openby, so both admin
        ' columns resolve names from the single admin query above.
        gvReceipt.Columns("insertby").Caption = "Insert By"
        gvReceipt.Columns("insertby").Width = 45
        gvReceipt.Columns("insertby").Visible = True
        gvReceipt.Columns("insertby").OptionsFilter.FilterPopupMode = FilterPopupMode.CheckedList
        gvReceipt.Columns("insertby").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvReceipt.Columns("insertby").ColumnEdit = riletadm


        ' From here on, many columns are hidden by default but not removed from the customization
        ' form, unlike no, posuuid and tableno. Users can therefore show them through the column
        ' chooser unless the permission at the end locks it.
        gvReceipt.Columns("custom_member_no").Caption = "Member No"
        gvReceipt.Columns("custom_member_no").Width = 50
        gvReceipt.Columns("custom_member_no").Visible = False
        gvReceipt.Columns("custom_member_no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' The void column is configured but hidden. Its caption is kept in lowercase as it appears
        ' to users when shown.
        gvReceipt.Columns("void").Caption = "void"
        gvReceipt.Columns("void").Width = 50
        gvReceipt.Columns("void").Visible = False
        gvReceipt.Columns("void").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("otax_type").Caption = "tax type"
        gvReceipt.Columns("otax_type").Width = 40
        gvReceipt.Columns("otax_type").Visible = False
        gvReceipt.Columns("otax_type").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' The tax and service-charge amounts are visible with right-aligned headers, but unlike
        ' amount they get no numeric display format, so they show in the value's default
        ' formatting.
        gvReceipt.Columns("otax_amount").Caption = "Tax"
        gvReceipt.Columns("otax_amount").Width = 45
        gvReceipt.Columns("otax_amount").Visible = True
        gvReceipt.Columns("otax_amount").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("otax_amount").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("s_charge_type").Caption = "Srvc type"
        gvReceipt.Columns("s_charge_type").Width = 40
        gvReceipt.Columns("s_charge_type").Visible = False
        gvReceipt.Columns("s_charge_type").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("s_charge_amount").Caption = "Srvc"
        gvReceipt.Columns("s_charge_amount").Width = 45
        gvReceipt.Columns("s_charge_amount").Visible = True
        gvReceipt.Columns("s_charge_amount").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("s_charge_amount").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' All date columns that get a display format use the same 24-hour, second-precision
        ' pattern. For example, 5 March at 2:07:09 PM shows as yyyy-03-05 14:07:09 in that layout.
        gvReceipt.Columns("pickup_date").Caption = "Pickup"
        gvReceipt.Columns("pickup_date").Width = 110
        gvReceipt.Columns("pickup_date").Visible = False
        gvReceipt.Columns("pickup_date").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("pickup_date").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvReceipt.Columns("pickup_date").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"
        gvReceipt.Columns("pickup_date").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("warranty_date").Caption = "Warranty"
        gvReceipt.Columns("warranty_date").Width = 110
        gvReceipt.Columns("warranty_date").Visible = False
        gvReceipt.Columns("warranty_date").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("warranty_date").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvReceipt.Columns("warranty_date").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"
        gvReceipt.Columns("warranty_date").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("service_date").Caption = "Service"
        gvReceipt.Columns("service_date").Width = 110
        gvReceipt.Columns("service_date").Visible = False
        gvReceipt.Columns("service_date").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("service_date").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvReceipt.Columns("service_date").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"
        gvReceipt.Columns("service_date").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' tableno is hidden and kept out of the column chooser, while tablename above stays
        ' visible for display.
        gvReceipt.Columns("tableno").Visible = False
        gvReceipt.Columns("tableno").OptionsColumn.ShowInCustomizationForm = False

        gvReceipt.Columns("voiddate").Caption = "Voided On"
        gvReceipt.Columns("voiddate").Width = 110
        gvReceipt.Columns("voiddate").Visible = False
        gvReceipt.Columns("voiddate").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("voiddate").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvReceipt.Columns("voiddate").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"
        gvReceipt.Columns("voiddate").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("refund").Caption = "Refund"
        gvReceipt.Columns("refund").Width = 50
        gvReceipt.Columns("refund").Visible = False
        gvReceipt.Columns("refund").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("refund").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("void_return").Caption = "Return Item"
        gvReceipt.Columns("void_return").Width = 50
        gvReceipt.Columns("void_return").Visible = False
        gvReceipt.Columns("void_return").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("void_return").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains


        ' The done-date columns get alignment and filtering but no date display format, so they
        ' render with the editor's default date formatting, unlike the scheduled-date columns
        ' above.
        gvReceipt.Columns("pickup_donedate").Caption = "Pickup Done"
        gvReceipt.Columns("pickup_donedate").Width = 110
        gvReceipt.Columns("pickup_donedate").Visible = False
        gvReceipt.Columns("pickup_donedate").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("pickup_donedate").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("service_donedate").Caption = "Service Done"
        gvReceipt.Columns("service_donedate").Width = 110
        gvReceipt.Columns("service_donedate").Visible = False
        gvReceipt.Columns("service_donedate").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("service_donedate").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("warranty_donedate").Caption = "Warranty Done"
        gvReceipt.Columns("warranty_donedate").Width = 110
        gvReceipt.Columns("warranty_donedate").Visible = False
        gvReceipt.Columns("warranty_donedate").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("warranty_donedate").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' pax and duration are hidden by default with wide columns and right-aligned headers, and
        ' can be shown through the column chooser unless it is locked.
        gvReceipt.Columns("pax").Caption = "Pax"
        gvReceipt.Columns("pax").Width = 110
        gvReceipt.Columns("pax").Visible = False
        gvReceipt.Columns("pax").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("pax").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("duration").Caption = "Stay Duration"
        gvReceipt.Columns("duration").Width = 110
        gvReceipt.Columns("duration").Visible = False
        gvReceipt.Columns("duration").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("duration").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains


        ' status and void_reason are the only columns past the admin pair that are visible by
        ' default.
        gvReceipt.Columns("status").Caption = "Status"
        gvReceipt.Columns("status").Width = 60
        gvReceipt.Columns("status").Visible = True
        gvReceipt.Columns("status").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("status").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' tendered sets no AutoFilterCondition, so its auto-filter row uses the grid's default
        ' condition instead of Contains.
        gvReceipt.Columns("tendered").Caption = "Tendered"
        gvReceipt.Columns("tendered").Width = 70
        gvReceipt.Columns("tendered").Visible = False
        gvReceipt.Columns("tendered").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far

        gvReceipt.Columns("void_reason").Caption = "Void Reason"
        gvReceipt.Columns("void_reason").Width = 70
        gvReceipt.Columns("void_reason").Visible = True
        gvReceipt.Columns("void_reason").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("void_reason").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("post_date").Caption = "Post Date"
        gvReceipt.Columns("post_date").Width = 110
        gvReceipt.Columns("post_date").Visible = False
        gvReceipt.Columns("post_date").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("post_date").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' discount uses the same fixed two-decimal cell format as amount but gets no footer total.
        gvReceipt.Columns("discount").Caption = "Discount"
        gvReceipt.Columns("discount").Width = 50
        gvReceipt.Columns("discount").Visible = False
        gvReceipt.Columns("discount").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("discount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvReceipt.Columns("discount").DisplayFormat.FormatString = "0.00"
        gvReceipt.Columns("discount").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("tourism_tax_value").Caption = "Tourism Tax"
        gvReceipt.Columns("tourism_tax_value").Width = 50
        gvReceipt.Columns("tourism_tax_value").Visible = False
        gvReceipt.Columns("tourism_tax_value").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("tourism_tax_value").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvReceipt.Columns("tourism_tax_value").DisplayFormat.FormatString = "0.00"
        gvReceipt.Columns("tourism_tax_value").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        ' This total is added whatever the permission checked for amount and paid. The n format
        ' uses the current culture's default number of decimals instead of a fixed two.
        gvReceipt.Columns("tourism_tax_value").Summary.Clear()
        gvReceipt.Columns("tourism_tax_value").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "tourism_tax_value", "{0:n}")

        gvReceipt.Columns("next_serv_date").Caption = "Next Serv. Date"
        gvReceipt.Columns("next_serv_date").Width = 110
        gvReceipt.Columns("next_serv_date").Visible = False
        gvReceipt.Columns("next_serv_date").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("next_serv_date").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvReceipt.Columns("next_serv_date").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"
        gvReceipt.Columns("next_serv_date").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' taxttl is hidden and gets no numeric display format, unlike the other money columns that
        ' have 0.00.
        gvReceipt.Columns("taxttl").Caption = "Total Tax"
        gvReceipt.Columns("taxttl").Width = 110
        gvReceipt.Columns("taxttl").Visible = False
        gvReceipt.Columns("taxttl").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("taxttl").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' office_no is the only one of the office, pager and terminal columns that keeps the
        ' default header alignment.
        gvReceipt.Columns("office_no").Caption = "Office No."
        gvReceipt.Columns("office_no").Width = 110
        gvReceipt.Columns("office_no").Visible = False
        gvReceipt.Columns("office_no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("pager_no").Caption = "Pager No."
        gvReceipt.Columns("pager_no").Width = 110
        gvReceipt.Columns("pager_no").Visible = False
        gvReceipt.Columns("pager_no").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("pager_no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvReceipt.Columns("terminal_no").Caption = "Terminal No."
        gvReceipt.Columns("terminal_no").Width = 110
        gvReceipt.Columns("terminal_no").Visible = False
        gvReceipt.Columns("terminal_no").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("terminal_no").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' updatedate uses the same date-time pattern as the other scheduled dates and is hidden by
        ' default.
        gvReceipt.Columns("updatedate").Caption = "Last Update"
        gvReceipt.Columns("updatedate").Width = 110
        gvReceipt.Columns("updatedate").Visible = False
        gvReceipt.Columns("updatedate").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        gvReceipt.Columns("updatedate").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvReceipt.Columns("updatedate").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"
        gvReceipt.Columns("updatedate").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' regno is the last hard-coded column and is hidden by default. Like the other hidden
        ' columns still listed in the chooser, it can be shown unless the lock below applies.
        gvReceipt.Columns("regno").Caption = "Vehicle Reg. No."
        gvReceipt.Columns("regno").Width = 110
        gvReceipt.Columns("regno").Visible = False
        gvReceipt.Columns("regno").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        ' The saved layout is loaded only after every default above has been set, so whatever
        ' loadSetting applies to gvReceipt is layered on top of those defaults. This stored layout
        ' belongs to the receipt list grid.
        Dim stReceipt As New clsLayoutSetting(SettingLoc)
        stReceipt.loadSetting(gvReceipt, clsLayoutSetting.GridName.ReceiptList)

        ' Runs after the saved layout is loaded, so the lock covers every column in
        ' gvReceipt.Columns, including ones the loaded layout made visible.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each clm As GridColumn In gvReceipt.Columns
                ' Turning off AllowShowHide for each column prevents users from showing or hiding
                ' any column, which freezes the visibility that the defaults and the saved layout
                ' produced.
                clm.OptionsColumn.AllowShowHide = False
            Next

        End If

    End Sub

#End Region


End Class
