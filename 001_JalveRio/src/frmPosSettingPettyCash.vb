''' <summary>
''' A settings form for petty cash and close-shift behaviour, backed by the shared fields of
''' WELSALIXAdmin3x. When the form is shown, each stored value is copied into its control. The
''' report grid is built from three comma-separated report lists, and the stored category uuids are
''' selected in a list loaded from the database. On save, every control is copied back, the lists
''' are rebuilt from the grid's "Yes" cells and the selected categories, and saveSetting_Adhoc is
''' called. CheckedChanged handlers enable or disable dependent controls, and the grid clicks and
''' two combos let one Yes/No cell be edited at a time.
''' </summary>
Public Class frmPosSettingPettyCash



    Private Sub frmPosSettingPettyCash_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        loadPrintableReports()
        ' Setting Checked raises CheckedChanged only when the value actually changes, so the
        ' dependency handlers below can run during this load. The order of these assignments can
        ' therefore decide which boxes end up enabled or forced off.
        chkPettyCashLimitEnable.Checked = WELSALIXAdmin3x.varPettyCashLimitEnable
        chkPettyCashLimitEnableEmail.Checked = WELSALIXAdmin3x.varPettyCashLimitEnableEmail
        ' The save handler reads this text back with CInt, which rounds to even ("12.5" becomes
        ' 12, "13.5" becomes 14) and throws on empty or non-numeric text.
        txtPettyCashLimit.Text = CStr(WELSALIXAdmin3x.varPettyCashLimit)
        chkPettyCashBlockLimitReach.Checked = WELSALIXAdmin3x.varPettyCashBlockLimitReach
        chkEnableBtnCloseShift.Checked = WELSALIXAdmin3x.varEnableBtnCloseShift
        chkPettyCashOutAuto.Checked = WELSALIXAdmin3x.varPettyCashOutAuto
        chkCloseShiftPettyCashNote.Checked = WELSALIXAdmin3x.varCloseShiftPettyCashNote
        chkLogOutAndCloseAuto.Checked = WELSALIXAdmin3x.varLogOutAndCloseAuto
        chkAutoPrintReportCloseShift.Checked = WELSALIXAdmin3x.varAutoPrintReportCloseShift
        chkAutoEmailReportCloseShift.Checked = WELSALIXAdmin3x.varAutoEmailReportCloseShift
        chkOpenCashDrawerCloseShift.Checked = WELSALIXAdmin3x.varOpenCashDrawerCloseShift
        ' NumericUpDown throws if the stored minutes fall outside the control's Minimum and
        ' Maximum.
        nuLateCloseShiftDiffMinutes.Value = WELSALIXAdmin3x.varLateCloseShiftDiffMinutes
        chkPettyCashInAuto.Checked = WELSALIXAdmin3x.varPettyCashInAuto
        txtPettyCashInAutoValue.Text = WELSALIXAdmin3x.varPettyCashInAutoValue.ToString
        chkGeneratePDFReport.Checked = WELSALIXAdmin3x.varGeneratePDFReport
        chkAutoEmailReportCloseShiftAttachCSV.Checked = WELSALIXAdmin3x.varAutoEmailReportCloseShiftAttachCSV
        chkCloseShiftNoUnpaid.Checked = WELSALIXAdmin3x.varCloseShiftNoUnpaid
        populateLstItem()
        ' The stored value is a comma-joined list of category uuids. An empty string splits into
        ' one empty element, which matches no uuid and selects nothing.
        Dim selectedCategoryArr() As String = WELSALIXAdmin3x.varCloseShiftReportCategory.Split(","c)
        ' This maps each uuid to its list position so that stored uuids can be selected by index.
        ' Add throws if the query returns the same uuid twice.
        Dim uuidIndexDic As New Dictionary(Of String, Integer)
        Dim searchRowIndex As Integer = 0
        ' Column 0 is category_uuid from populateLstItem's query, so this loop depends on
        ' populateLstItem having run first.
        For Each rowView As DataRowView In listCategory.Items
            uuidIndexDic.Add(CStr(rowView(0)), searchRowIndex)
            searchRowIndex += 1
        Next
        ' Stored uuids that no longer exist in the list are skipped, so they drop out at the next
        ' save.
        For Each uuid As String In selectedCategoryArr
            If uuidIndexDic.ContainsKey(uuid) Then
                listCategory.SetSelected(uuidIndexDic(uuid), True)
            End If
        Next

        txtSavePDFAt.Text = WELSALIXAdmin3x.varSavePDFAt
    End Sub
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        WELSALIXAdmin3x.varPettyCashLimitEnable = chkPettyCashLimitEnable.Checked
        WELSALIXAdmin3x.varPettyCashLimitEnableEmail = chkPettyCashLimitEnableEmail.Checked

        ' Text that CInt cannot convert throws here, before any of the later fields are assigned.
        WELSALIXAdmin3x.varPettyCashLimit = CInt(txtPettyCashLimit.Text)
        WELSALIXAdmin3x.varPettyCashBlockLimitReach = chkPettyCashBlockLimitReach.Checked
        WELSALIXAdmin3x.varEnableBtnCloseShift = chkEnableBtnCloseShift.Checked
        WELSALIXAdmin3x.varPettyCashOutAuto = chkPettyCashOutAuto.Checked
        WELSALIXAdmin3x.varCloseShiftPettyCashNote = chkCloseShiftPettyCashNote.Checked
        WELSALIXAdmin3x.varLogOutAndCloseAuto = chkLogOutAndCloseAuto.Checked
        WELSALIXAdmin3x.varAutoPrintReportCloseShift = chkAutoPrintReportCloseShift.Checked
        WELSALIXAdmin3x.varAutoEmailReportCloseShift = chkAutoEmailReportCloseShift.Checked
        WELSALIXAdmin3x.varOpenCashDrawerCloseShift = chkOpenCashDrawerCloseShift.Checked

        WELSALIXAdmin3x.varPettyCashInAuto = chkPettyCashInAuto.Checked
        ' CDbl parses using the current culture, and an empty box throws.
        WELSALIXAdmin3x.varPettyCashInAutoValue = CDbl(txtPettyCashInAutoValue.Text)
        WELSALIXAdmin3x.varGeneratePDFReport = chkGeneratePDFReport.Checked
        WELSALIXAdmin3x.varAutoEmailReportCloseShiftAttachCSV = chkAutoEmailReportCloseShiftAttachCSV.Checked
        WELSALIXAdmin3x.varCloseShiftNoUnpaid = chkCloseShiftNoUnpaid.Checked
        ' Each list is built from the rows whose cell says "Yes", and a comma is added only after
        ' the first name. For example, if Print is Yes on "Petty Cash" and "Z Report",
        ' printableReports becomes "Petty Cash,Z Report". This is the format loadPrintableReports
        ' splits.
        Dim printableReports As String = ""
        Dim emailableReports As String = ""
        Dim PDFReports As String = ""
        For i As Integer = 0 To dgwPrintableReports.RowCount - 1
            If dgwPrintableReports.Item("Print", i).Value.ToString = "Yes" Then
                If printableReports = "" Then
                    printableReports = dgwPrintableReports.Item("Report", i).Value.ToString
                Else
                    printableReports &= "," & dgwPrintableReports.Item("Report", i).Value.ToString
                End If
            End If
            If dgwPrintableReports.Item("Email", i).Value.ToString = "Yes" Then
                If emailableReports = "" Then
                    emailableReports = dgwPrintableReports.Item("Report", i).Value.ToString
                Else
                    emailableReports &= "," & dgwPrintableReports.Item("Report", i).Value.ToString
                End If
            End If
            If dgwPrintableReports.Item("PDF", i).Value.ToString = "Yes" Then
                If PDFReports = "" Then
                    PDFReports = dgwPrintableReports.Item("Report", i).Value.ToString
                Else
                    PDFReports &= "," & dgwPrintableReports.Item("Report", i).Value.ToString
                End If
            End If
        Next
        WELSALIXAdmin3x.varPrintableReportCloseShift = printableReports
        WELSALIXAdmin3x.varEmailableReportCloseShift = emailableReports
        WELSALIXAdmin3x.varSavePdfReportCloseShift = PDFReports
        WELSALIXAdmin3x.varLateCloseShiftDiffMinutes = CInt(nuLateCloseShiftDiffMinutes.Value)
        Dim lstReportCategory As String = ""
        ' SelectedItems comes back in list order, and the uuid in column 0 is stored, not the
        ' description. Selecting nothing stores an empty string.
        For Each rowView As DataRowView In listCategory.SelectedItems
            If lstReportCategory = "" Then
                lstReportCategory = CStr(rowView(0))
            Else
                lstReportCategory = CStr(lstReportCategory & "," & rowView(0))
            End If
        Next
        WELSALIXAdmin3x.varCloseShiftReportCategory = lstReportCategory

        WELSALIXAdmin3x.varSavePDFAt = txtSavePDFAt.Text

        ' All settings fields are assigned before this call. The message box appears only if the
        ' call returns without throwing.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
    End Sub
    ''' <summary>
    ''' Load runs before Shown, so the title and topmost state are set before the settings are
    ''' filled in.
    ''' </summary>
    Private Sub frmReceiptConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' The result of setVersionName is appended to the designer caption.
        Me.Text = Me.Text & modGlobals.setVersionName(Me.Text)
    End Sub

    ''' <summary>
    ''' This rule matches the email handler: the limit textbox and the block option stay usable
    ''' while either limit box is checked. Both handlers need to keep the same rule.
    ''' </summary>
    Private Sub chkPettyCashLimitEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPettyCashLimitEnable.CheckedChanged
        If chkPettyCashLimitEnableEmail.Checked Or chkPettyCashLimitEnable.Checked Then
            txtPettyCashLimit.Enabled = True
            chkPettyCashBlockLimitReach.Enabled = True
        Else
            txtPettyCashLimit.Enabled = False
            chkPettyCashBlockLimitReach.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The grid is rebuilt from scratch. The column names "Report", "Print", "Email" and "PDF" are
    ''' the keys used by the save loop and by cboReportColumn.
    ''' </summary>
    Private Sub loadPrintableReports()
        dgwPrintableReports.Columns.Clear()
        dgwPrintableReports.Rows.Clear()
        dgwPrintableReports.Columns.Add("Report", "Report")
        dgwPrintableReports.Columns("Report").Width = 200
        ' All columns are read-only, so values change only through the double-click toggle and the
        ' Yes/No combo.
        dgwPrintableReports.Columns("Report").ReadOnly = True
        dgwPrintableReports.Columns.Add("Print", "Print")
        dgwPrintableReports.Columns("Print").Width = 40
        dgwPrintableReports.Columns("Print").ReadOnly = True
        dgwPrintableReports.Columns.Add("Email", "Email")
        dgwPrintableReports.Columns("Email").Width = 40
        dgwPrintableReports.Columns("Email").ReadOnly = True
        dgwPrintableReports.Columns.Add("PDF", "PDF")
        dgwPrintableReports.Columns("PDF").Width = 40
        dgwPrintableReports.Columns("PDF").ReadOnly = True
        ' Only these exact names get a row. A stored name outside this list gets no row and is
        ' therefore dropped the next time settings are saved.
        Dim varReports() As String = New String() {"Petty Cash", "Z Report", "Cash Drawer Opened",
                                                   "Average Sales Per Pax", "Item Sales (80mm)", "Item Sales With Set (80mm)", "Category", "Profit", "Customer", "Payment Type", "Service By", "Service By Detail", "Opened By", "Voided",
                                                   "Service By Category", "Items By Category", "Hourly Item Sales",
                                                   "Receipt Details with Remark", "Item Sales", "Hourly Report", "Petty Cash Details", "Stock Reorder/Max Level", "Close Shift Stock Balance"}

        ' Splitting an empty setting gives a single empty element, so every report shows "No".
        Dim varPrintReport() As String = Split(WELSALIXAdmin3x.varPrintableReportCloseShift, ",")
        Dim varEmailReport() As String = Split(WELSALIXAdmin3x.varEmailableReportCloseShift, ",")
        Dim varSavePDFReport() As String = Split(WELSALIXAdmin3x.varSavePdfReportCloseShift, ",")

        Dim report, email, reprint, pdf As String
        For Each item As String In varReports
            report = item
            reprint = "No"
            email = "No"
            pdf = "No"
            ' Contains needs an exact, case-sensitive match of the whole report name.
            If varPrintReport.Contains(item) Then reprint = "Yes"
            If varEmailReport.Contains(item) Then email = "Yes"
            If varSavePDFReport.Contains(item) Then pdf = "Yes"

            dgwPrintableReports.Rows.Add(New String() {report, reprint, email, pdf})
        Next

    End Sub
    ''' <summary>
    ''' A double-click flips a Yes or No cell and mirrors the new value in the combo. Report-name
    ''' cells hold neither value, so nothing changes for them.
    ''' </summary>
    Private Sub dgwPrintableReports_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgwPrintableReports.CellMouseDoubleClick
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        If dgwPrintableReports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "No" Then
            dgwPrintableReports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "Yes"
            cboReportSendStat.Text = "Yes"
        ElseIf dgwPrintableReports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "Yes" Then
            dgwPrintableReports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "No"
            cboReportSendStat.Text = "No"
        End If
    End Sub
    ''' <summary>
    ''' A single click loads the report name, the column name and the cell's current value into the
    ''' editing controls that cboReportSendStat_SelectedIndexChanged uses.
    ''' </summary>
    Private Sub dgwPrintableReports_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgwPrintableReports.CellMouseClick
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        lblSelectReport.Text = CStr(dgwPrintableReports.Rows(e.RowIndex).Cells(0).Value)
        cboReportColumn.Text = dgwPrintableReports.Columns(e.ColumnIndex).Name
        cboReportSendStat.Text = CStr(dgwPrintableReports.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
    End Sub

    Private Sub cboReportSendStat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportSendStat.SelectedIndexChanged
        ' The target is the grid's current row and the column whose name is in cboReportColumn,
        ' both set by the last cell click.
        dgwPrintableReports.Rows(dgwPrintableReports.CurrentCellAddress.Y).Cells(cboReportColumn.Text).Value = cboReportSendStat.Text
    End Sub

    ''' <summary>
    ''' The automatic petty-cash-out option and the close-shift note are kept mutually exclusive.
    ''' Automatic petty-cash-in is only allowed while automatic out is on, so turning out off also
    ''' clears in.
    ''' </summary>
    Private Sub chkPettyCashOutAuto_CheckedChanged(sender As Object, e As EventArgs) Handles chkPettyCashOutAuto.CheckedChanged
        If chkPettyCashOutAuto.Checked Then
            chkCloseShiftPettyCashNote.Checked = False
            chkCloseShiftPettyCashNote.Enabled = False
            chkPettyCashInAuto.Enabled = True
        Else
            chkCloseShiftPettyCashNote.Enabled = True
            chkPettyCashInAuto.Checked = False
            chkPettyCashInAuto.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This is the other half of the exclusion: checking the note forces automatic out off and
    ''' locks it until the note is cleared.
    ''' </summary>
    Private Sub chkCloseShiftPettyCashNote_CheckedChanged(sender As Object, e As EventArgs) Handles chkCloseShiftPettyCashNote.CheckedChanged
        If chkCloseShiftPettyCashNote.Checked Then
            chkPettyCashOutAuto.Checked = False
            chkPettyCashOutAuto.Enabled = False
        Else
            chkPettyCashOutAuto.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The same enable rule as chkPettyCashLimitEnable_CheckedChanged.
    ''' </summary>
    Private Sub chkPettyCashLimitEnableEmail_CheckedChanged(sender As Object, e As EventArgs) Handles chkPettyCashLimitEnableEmail.CheckedChanged
        If chkPettyCashLimitEnableEmail.Checked Or chkPettyCashLimitEnable.Checked Then
            txtPettyCashLimit.Enabled = True
            chkPettyCashBlockLimitReach.Enabled = True
        Else
            txtPettyCashLimit.Enabled = False
            chkPettyCashBlockLimitReach.Enabled = False
        End If
    End Sub

    Private Sub populateLstItem()
        Dim dt As New DataTable
        Dim lstCategoryQuery As String = ""

        ' Categories whose offline value is '3' are left out, and rows with a null offline value
        ' are kept.
        lstCategoryQuery = "select category_uuid, category_desc from category_display where companyid = @companyid and (offline != '3' or offline is null);"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(lstCategoryQuery)
        ' A Nothing companyid is sent as an empty string instead of a null parameter.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        ' The uuid stays in column 0, which the Shown handler and the save handler both read by
        ' position.
        listCategory.DataSource = dt
        listCategory.DisplayMember = "category_desc"
        listCategory.ValueMember = "category_uuid"
        ' Binding a DataSource normally selects the first item, so the selection is cleared here.
        ' That way only the stored uuids applied by the Shown handler end up selected.
        listCategory.ClearSelected()
        listCategory.SelectedIndex = -1
    End Sub

    Private Sub btnSavePDFAt_Click(sender As Object, e As EventArgs) Handles btnSavePDFAt.Click
        ' The path is changed only when the dialog returns OK, so cancelling keeps the current
        ' text.
        If folderDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtSavePDFAt.Text = folderDlg.SelectedPath
        End If
    End Sub

    Private Sub btnClearSavePDFAt_Click(sender As Object, e As EventArgs) Handles btnClearSavePDFAt.Click
        ' An empty path is what gets stored if the form is saved after this.
        txtSavePDFAt.Text = ""
    End Sub

End Class
