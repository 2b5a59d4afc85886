' Lists member consignments for the current company in a master grid, filtered by number, customer
' name and a date range, and shows the selected consignment's item lines in a detail grid. Filters
' are collected from the form's controls and passed to populateMemberConsignmentList, which builds
' the SQL text and rebinds the master grid. A row click stores the chosen uuid in
' selectedmember_consignmentuuid, loads its lines and sets which actions are allowed. Open, print,
' layout editing and invoice creation read that uuid or the selected row. After each modal edit
' form closes, the list is reloaded with the same filters.
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Columns
Imports ixlavel
Public Class frmMemberConsignList
    Private Sub frmInvoiceList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Whether the form stays above other windows comes from a shared admin setting.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim reportDate As clsReport.reportDate
        Dim tR As New clsReport
        ' The first load always uses the "This Week" range from getRange, whatever cboReportDay
        ' shows.
        reportDate = tR.getRange("This Week")

        dtpFrom.Value = reportDate.dtFrom
        dtpTo.Value = reportDate.dtTo

        populateMemberConsignmentList(txtMemberConsignmentNo.Text, dtpFrom.Value, dtpTo.Value, txtCustomer.Text)
    End Sub

    ''' <summary>
    ''' The date defaults are midnight of year 1, so a call without dates adds no date condition
    ''' because of the year test below.
    ''' </summary>
    Private Sub populateMemberConsignmentList(Optional ByVal memberConsignmentNo As String = "", Optional ByVal dateFrom As Date = #12:00:00 AM#, Optional ByVal dateTo As Date = #12:00:00 AM#, Optional ByVal Customer As String = "")
        ' Emptying the detail columns means the lines of a previously clicked consignment are not
        ' left showing against a refreshed list; the layout loop that follows then has no columns
        ' to visit.
        gvMemberConsignmentDtl.Columns.Clear()

        layoutMemberConsignmentDtl()

        ' Each filter starts with " and" so it can be appended after the companyid condition in
        ' the main query; an empty string adds nothing.
        Dim Fixed_SQL As String = ""
        If Not memberConsignmentNo = "" Then
            ' Doubling single quotes keeps the typed value inside the SQL literal (ab'c becomes
            ' ab''c), and the surrounding % signs make this a substring match.
            Fixed_SQL = Fixed_SQL & " and mc.member_consignmentno like '%" & Replace(memberConsignmentNo, "'", "''") & "%' "
        End If
        If Not Customer = "" Then
            Fixed_SQL = Fixed_SQL & " and c.comname like '%" & Replace(Customer, "'", "''") & "%' "
        End If
        ' The Year > "2010" test turns away default or unset dates; VB converts the string operand
        ' for the numeric comparison.
        If Not dateFrom.ToString = "" And dateFrom.Year > "2010" Then
            ' The From date is cut to 00:00:00 and the To date below is stretched to 23:59:59, so
            ' both end days are included whole, whatever time the pickers hold.
            Fixed_SQL = Fixed_SQL & " and member_consignmentdate >= '" & dateFrom.ToString("yyyy-MM-dd 00:00:00") & "' "
        End If
        If Not dateTo.ToString = "" And dateTo.Year > "2010" Then
            Fixed_SQL = Fixed_SQL & " and member_consignmentdate <= '" & dateTo.ToString("yyyy-MM-dd 23:59:59") & "' "
        End If

        ' Left joins keep consignments that have no customer or no invoice, and coalesce turns a
        ' missing invoice number into an empty string. Rows whose offline flag is '3' are left
        ' out, but rows with a null flag are kept.
        Dim sqlstr As String = "select mc.member_consignmentuuid, mc.member_consignmentno, mc.member_consignmentdate, c.comname, mc.totalamount, mc.status, coalesce(i.invoiceno, '') as invoiceno " & _
                        "from member_consignment mc " & _
                        "left join customer c on c.customeruuid = mc.customeruuid " & _
                        "left join invoice i on i.invoiceuuid = mc.invoiceuuid " & _
                        "where mc.companyid = '" & WELSALIX3x.companyid & "' " & Fixed_SQL & " and (mc.offline != '3' or mc.offline is null);"
        Dim SalesRtn As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        Dim SalesRtnDt As DataTable = New DataTable
        SalesRtn.Fill(SalesRtnDt)
        gcMemberConsignment.DataSource = SalesRtnDt

        ' Every column starts hidden and out of the customization form; only the six named fields
        ' are shown again, so member_consignmentuuid stays in the bound data for the click
        ' handlers while the user never sees it.
        For Each column As GridColumn In gvMemberConsignment.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False
            Select Case column.FieldName
                Case "member_consignmentno"
                    column.Caption = "Member Consignment No"
                    column.Visible = True
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "comname"
                    column.Caption = "Contact"
                    column.Visible = True
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "member_consignmentdate"
                    column.Caption = "Member Consignment Date"
                    column.Visible = True
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "totalamount"
                    column.Caption = "Total"
                    column.Visible = True
                    ' The summary is cleared before being added because this method runs on every
                    ' search and refresh, and the grid keeps its columns between runs.
                    column.Summary.Clear()
                    ' The sum of totalamount is formatted with thousands separators and two
                    ' decimals.
                    column.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "totalamount", "{0:n2}")
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "status"
                    column.Caption = "Status"
                    column.Visible = True
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "invoiceno"
                    column.Caption = "Invoice"
                    column.Visible = True
                    column.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Holds the uuid of the last consignment clicked or opened; printing and layout editing read
    ''' it, and an empty value means none has been chosen yet. A list refresh does not reset it.
    ''' </summary>
    Dim selectedmember_consignmentuuid As String = ""
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        If gvMemberConsignment.SelectedRowsCount > 0 Then
            ' Only the first selected row is used when several are selected.
            selectedmember_consignmentuuid = gvMemberConsignment.GetRowCellValue(gvMemberConsignment.GetSelectedRows(0), "member_consignmentuuid")
            frmMemberConsignNew.selectedmember_consignmentuuid = selectedmember_consignmentuuid

            ' The consignment is loaded into the edit form before ShowDialog so it is filled in
            ' when it appears.
            frmMemberConsignNew.openMemberConsignment(selectedmember_consignmentuuid)

            frmMemberConsignNew.ShowDialog()

            ' Reloading with the current filters after the modal form closes shows any changes
            ' saved there.
            Call populateMemberConsignmentList(txtMemberConsignmentNo.Text, dtpFrom.Value, dtpTo.Value, txtCustomer.Text)
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateMemberConsignmentList(txtMemberConsignmentNo.Text, dtpFrom.Value, dtpTo.Value, txtCustomer.Text)
    End Sub

    ''' <summary>
    ''' Only the two text filters are emptied; the dates stay as they are and the list is not
    ''' reloaded until Search is pressed.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clear()

    End Sub

    Private Sub clear()
        txtMemberConsignmentNo.Text = ""
        txtCustomer.Text = ""
    End Sub

    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click
        frmSearchCustomer3x.ShowDialog()
        ' The customer search dialog is modal, so its chosen name and uuid are read only after it
        ' closes. The name drives the like filter and the uuid is kept in Tag.
        txtCustomer.Text = frmSearchCustomer3x.customername
        Dim customeruuid As String = frmSearchCustomer3x.customeruuid
        txtCustomer.Tag = customeruuid
    End Sub

    Private Sub showMemberConsignmentDtl(ByVal member_consignmentuuid As String)
        ' Lines are returned in orderno order, and lines flagged offline '3' are left out in the
        ' same way as in the master query.
        Dim sqlstr As String = "select itemcode, itemdesc, quantity, price from member_consignmentdtl mcd " & _
                      "where mcd.member_consignmentuuid = '" & Replace(member_consignmentuuid, "'", "''") & "' and (offline <> '3' or offline is null) order by orderno;"
        Dim Rtn As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        Dim RtnDt As DataTable = New DataTable
        Rtn.Fill(RtnDt)
        gcMemberConsignmentDtl.DataSource = RtnDt
    End Sub

    ''' <summary>
    ''' Applies captions and visibility to the detail grid's current columns, so it only takes
    ''' effect after showMemberConsignmentDtl has bound data.
    ''' </summary>
    Private Sub layoutMemberConsignmentDtl()
        For Each column As GridColumn In gvMemberConsignmentDtl.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False
            Select Case column.FieldName
                Case "itemcode"
                    column.Caption = "Item"
                    column.Visible = True
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "itemdesc"
                    column.Caption = "Description"
                    column.Visible = True
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "quantity"
                    column.Caption = "Qty"
                    column.Visible = True
                    column.OptionsColumn.ShowInCustomizationForm = True
                Case "price"
                    column.Caption = "Price"
                    column.Visible = True
                    column.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next
    End Sub

    Private Sub NewInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewMemberConsignmentToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' An empty uuid on the edit form makes it start a new consignment rather than reopen the
        ' last one.
        frmMemberConsignNew.selectedmember_consignmentuuid = ""
        frmMemberConsignNew.ShowDialog()
        Call populateMemberConsignmentList(txtMemberConsignmentNo.Text, dtpFrom.Value, dtpTo.Value, txtCustomer.Text)
    End Sub


    Private Sub PrintMemberConsignmentToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PrintMemberConsignmentToolStripMenuItem1.Click
        ' Printing needs a uuid already stored by a row click or Open; a grid selection alone does
        ' not get past this check.
        If selectedmember_consignmentuuid = "" Then
            MsgBox("Nothing to print")
            Exit Sub
        End If
        If gvMemberConsignment.SelectedRowsCount > 0 Then
            If selectedmember_consignmentuuid = "" Then
                selectedmember_consignmentuuid = gvMemberConsignment.GetDataRow(gvMemberConsignment.GetSelectedRows(0))("member_consignmentuuid").ToString
            End If
            If Not selectedmember_consignmentuuid = "" Then
                Dim tReportDB As clsReportDB
                Dim report As DevExpress.XtraReports.UI.XtraReport
                tReportDB = New clsReportDB
                ' The layout is read from memberConsignmentSingle.repx in the xreports folder
                ' under SettingLoc, the same file the layout designer edits.
                report = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\" & "memberConsignmentSingle.repx", True)
                ' The extra condition is an " and" fragment in the same style as the list filters,
                ' limiting the report data to the one consignment.
                tReportDB.setReportDataSource(report, " and mc.member_consignmentuuid = '" & Replace(selectedmember_consignmentuuid, "'", "''") & "'", "", Nothing, "")
                Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
                ' A preview window is shown rather than sending straight to a printer.
                printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
            End If
        End If
    End Sub

    Private Sub gvMemberConsignment_Click(sender As Object, e As EventArgs) Handles gvMemberConsignment.Click
        If gvMemberConsignment.SelectedRowsCount > 0 Then
            selectedmember_consignmentuuid = gvMemberConsignment.GetRowCellValue(gvMemberConsignment.GetSelectedRows(0), "member_consignmentuuid")
            Call showMemberConsignmentDtl(selectedmember_consignmentuuid)
            ' The layout is applied after the data is bound so the newly generated detail columns
            ' get their captions.
            Call layoutMemberConsignmentDtl()

            ' Completed and Void consignments can be neither opened nor invoiced; any other status
            ' turns both buttons back on. The buttons keep this state until another row is
            ' clicked.
            If gvMemberConsignment.GetRowCellValue(gvMemberConsignment.GetSelectedRows(0), "status") = "Completed" _
                Or gvMemberConsignment.GetRowCellValue(gvMemberConsignment.GetSelectedRows(0), "status") = "Void" Then
                btnOpen.Enabled = False
                btnCreateInv.Enabled = False
            Else
                btnOpen.Enabled = True
                btnCreateInv.Enabled = True
            End If
        End If
    End Sub

    Private Sub gvMemberConsignment_DoubleClick(sender As Object, e As EventArgs) Handles gvMemberConsignment.DoubleClick
        ' A double-click goes through the Open button, so it follows the same selection check and
        ' refresh.
        btnOpen.PerformClick()
    End Sub

    Private Sub cboReportDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim reportDate As clsReport.reportDate
        Dim tR As New clsReport
        ' Choosing a range only updates the two pickers; the list changes when Search is pressed.
        reportDate = tR.getRange(cboReportDay.Text)

        dtpFrom.Value = reportDate.dtFrom
        dtpTo.Value = reportDate.dtTo
    End Sub

    Private Sub EditPrintLayoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditPrintLayoutToolStripMenuItem.Click
        If gvMemberConsignment.SelectedRowsCount > 0 Then
            If selectedmember_consignmentuuid = "" Then
                selectedmember_consignmentuuid = gvMemberConsignment.GetDataRow(gvMemberConsignment.GetSelectedRows(0))("member_consignmentuuid").ToString
            End If
            If Not selectedmember_consignmentuuid = "" Then
                ' The designer gets the same report file and single-consignment filter as
                ' printing, so edits can be checked against real data.
                frmReportDesigner.autoLoadReport = SettingLoc & "xreports\" & "memberConsignmentSingle.repx"
                frmReportDesigner.autoConnDetails = " and mc.member_consignmentuuid = '" & Replace(selectedmember_consignmentuuid, "'", "''") & "'"
                ' Show is non-modal, so the list stays usable while the designer is open.
                frmReportDesigner.Show()
            End If
        Else
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please select/create a member consigment.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub SBtnSave_Click(sender As Object, e As EventArgs) Handles SBtnSave.Click
        Dim tMC As clsMemberConsignment = New clsMemberConsignment

        ' A blank prefix or suffix field is skipped rather than saved, so clearing a box leaves
        ' the stored value unchanged.
        If txtMemberConsignmentPrefix.Text <> "" Then
            Call tMC.saveMemberConsignmentPrefix(txtMemberConsignmentPrefix.Text)
        End If

        If txtMemberConsignmentSuffix.Text <> "" Then
            Call tMC.saveMemberConsignmentSuffix(txtMemberConsignmentSuffix.Text)
        End If

        ' The general settings are saved in addition to the prefix and suffix before the settings
        ' popup is closed.
        Call WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        FPSettings.HideBeakForm()
    End Sub

    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        Dim tMC As clsMemberConsignment = New clsMemberConsignment

        ' The stored prefix and suffix are loaded into the popup fields just before it opens, so
        ' they show the current values.
        txtMemberConsignmentPrefix.Text = tMC.getMemberConsignmentPrefix
        txtMemberConsignmentSuffix.Text = tMC.getMemberConsignmentSuffix

        FPSettings.ShowPopup()
    End Sub

    Private Sub btnCreateInv_Click(sender As Object, e As EventArgs) Handles btnCreateInv.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The password dialog appears only when the disable-add-invoice permission is set for the
        ' user; otherwise the check at the next step passes without asking.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_invoice) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_invoice
            frmPassword3x.ShowDialog()
        End If
        ' The refusal needs both the permission flag and a failed authentication, so users without
        ' the flag go straight to invoice creation.
        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_invoice) Then
            MsgBox("You do not have permission to issue new invoice.", MsgBoxStyle.OkOnly, "")
        Else
            If gvMemberConsignment.SelectedRowsCount > 0 Then
                ' The consignment's uuid and number are handed to the invoice form before it is
                ' shown modally.
                frmAccNewInvoice.selectedMemberConsignmentuuid = gvMemberConsignment.GetDataRow(gvMemberConsignment.GetSelectedRows(0))("member_consignmentuuid").ToString
                frmAccNewInvoice.selectedMemberConsignmentno = gvMemberConsignment.GetDataRow(gvMemberConsignment.GetSelectedRows(0))("member_consignmentno").ToString

                frmAccNewInvoice.ShowDialog()
                ' The refresh goes through the Search button so the current filters are reused.
                btnSearch.PerformClick()

            End If
        End If
    End Sub
End Class
