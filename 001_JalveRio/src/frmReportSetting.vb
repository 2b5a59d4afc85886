' Edits the report and upload settings held on WELSALIXAdmin3x: report headers, logo images,
' signature roles, CSV export format, upload target, credentials and timing, meal time ranges,
' shift periods and Z-report options. The Load handler copies each stored value into its control
' while the loading flag is set, so the server-type handler cannot reset ports during that copy.
' The Shown handler then fills the shift grid from the comma-and-bar string that
' SetShiftPeriodSetting builds. The grid is read-only and is edited only through the name box, the
' two time combos and the Insert, Update and Delete buttons. Saving checks the SFTP fingerprint,
' serialises the grid, copies every control back, persists through saveSetting_Adhoc and closes
' the form.
Imports System.IO
Imports ixlavel.WelsalixOnline

''' <summary>
''' Settings screen that copies report, upload, Z-report and shift-period values between the
''' controls and WELSALIXAdmin3x.
''' </summary>
Public Class frmReportSetting
    ''' <summary>
    ''' Set to True for the whole of the Load handler. cboServerType_SelectedIndexChanged checks it,
    ''' so assigning the stored server type during load does not overwrite the stored port or text
    ''' delimiter or show its message box.
    ''' </summary>
    Dim loading As Boolean = False
    Private Sub frmReportSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loading = True

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        '1607005
        Me.Text = Me.Text & setVersionName(Me.Text)

        ' Only a module value of exactly 1 keeps the FTP group usable. The group is disabled
        ' rather than hidden, so its stored values are still loaded below and written back on
        ' save.
        If SN3x.getModule("ftp_mall") <> 1 Then
            GroupBox63.Enabled = False
            GroupBox63.Text = "FTP Upload (Module Not Available)"
        End If

        '1610005
        txtReportPrefix.Text = WELSALIXAdmin3x.varReportPrefix
        txtPOSID.Text = WELSALIXAdmin3x.varPOSID
        txtmachineID.Text = WELSALIXAdmin3x.varMachineID
        txtCSVSeparator.Text = WELSALIXAdmin3x.varCSVSeparator
        txtTextDelimiter.Text = WELSALIXAdmin3x.varTextDelimiter
        chkExportLF.Checked = WELSALIXAdmin3x.varExportLF
        chkExportCR.Checked = WELSALIXAdmin3x.varExportCR

        ' This assignment can raise SelectedIndexChanged on the server-type combo. It happens
        ' while loading is True, so the handler skips the port and delimiter defaults.
        cboServerType.Text = WELSALIXAdmin3x.varFTPServerType

        '1611013

        txtFTPSSHFingerprint.Text = WELSALIXAdmin3x.varFTPSshHostKeyFingerprint

        chkFTPEnable.Checked = WELSALIXAdmin3x.varFTPEnable
        txtFTPAddress.Text = WELSALIXAdmin3x.varFTPAddress
        txtFTPPort.Text = WELSALIXAdmin3x.varFTPPort
        txtFTPUsername.Text = WELSALIXAdmin3x.varFTPUsername
        txtFTPPassword.Text = WELSALIXAdmin3x.varFTPPassword
        cboFTPReport.Text = WELSALIXAdmin3x.varFTPReport
        cboFTPReportDay.Text = WELSALIXAdmin3x.varFTPReportDay
        ' NumericUpDown.Value throws if the stored hour or minute lies outside the control's
        ' Minimum and Maximum, so stored values must stay within the ranges set on these controls.
        nuFTPHour.Value = WELSALIXAdmin3x.varFTPHour
        nuFTPMinute.Value = WELSALIXAdmin3x.varFTPMinute
        cboFTPAMPM.Text = WELSALIXAdmin3x.varFTPAMPM
        chkNoSubCat.Checked = WELSALIXAdmin3x.varReportNoSubCat

        '1610212
        txtFTPSaveCopyAt.Text = WELSALIXAdmin3x.varFTPSaveCopyAt

        '1612201
        chkFTPPOSOff.Checked = WELSALIXAdmin3x.varFTPPOSOff

        '1703084
        txtFTPDatabase.Text = WELSALIXAdmin3x.varFTPDatabase

        '1708173
        txtFTPTable.Text = WELSALIXAdmin3x.varFTPTable

        '1710105
        chkFTPPOSOffBetween.Checked = WELSALIXAdmin3x.varFTPPOSOffBetween
        nuFTPPOSOffBetweenTime.Value = WELSALIXAdmin3x.varFTPPOSOffBetweenTime
        cboFTPPOSOffBetweenAMPM.Text = WELSALIXAdmin3x.varFTPPOSOffBetweenAMPM
        nuFTPPOSOffBetweenHours.Value = WELSALIXAdmin3x.varFTPPOSOffBetweenHours

        '1712127
        txtFTPPath.Text = WELSALIXAdmin3x.varFTPPath

        ' Each of the six report header boxes falls back to the matching receipt header when the
        ' report header is empty. For example, if varReportHeader1 is "" and varReceiptHeader1 is
        ' "Shop A", the box shows "Shop A", and saving then stores "Shop A" as varReportHeader1.
        If WELSALIXAdmin3x.varReportHeader1 <> "" Then
            txtReportHeader1.Text = WELSALIXAdmin3x.varReportHeader1
        Else
            txtReportHeader1.Text = WELSALIXAdmin3x.varReceiptHeader1
        End If

        If WELSALIXAdmin3x.varReportHeader2 <> "" Then
            txtReportHeader2.Text = WELSALIXAdmin3x.varReportHeader2
        Else
            txtReportHeader2.Text = WELSALIXAdmin3x.varReceiptHeader2
        End If

        If WELSALIXAdmin3x.varReportHeader3 <> "" Then
            txtReportHeader3.Text = WELSALIXAdmin3x.varReportHeader3
        Else
            txtReportHeader3.Text = WELSALIXAdmin3x.varReceiptHeader3
        End If

        If WELSALIXAdmin3x.varReportHeader4 <> "" Then
            txtReportHeader4.Text = WELSALIXAdmin3x.varReportHeader4
        Else
            txtReportHeader4.Text = WELSALIXAdmin3x.varReceiptHeader4
        End If

        If WELSALIXAdmin3x.varReportHeader5 <> "" Then
            txtReportHeader5.Text = WELSALIXAdmin3x.varReportHeader5
        Else
            txtReportHeader5.Text = WELSALIXAdmin3x.varReceiptHeader5
        End If

        If WELSALIXAdmin3x.varReportHeader6 <> "" Then
            txtReportHeader6.Text = WELSALIXAdmin3x.varReportHeader6
        Else
            txtReportHeader6.Text = WELSALIXAdmin3x.varReceiptHeader6
        End If


        chkUseReportHeader.Checked = WELSALIXAdmin3x.varReportHeaderCustom
        chkUseReportImage.Checked = WELSALIXAdmin3x.varReportImageCustom

        chkReportLeftSignature.Checked = WELSALIXAdmin3x.varReportLeftSignature
        chkReportCenterSignature.Checked = WELSALIXAdmin3x.varReportCenterSignature
        chkReportRightSignature.Checked = WELSALIXAdmin3x.varReportRightSignature

        txtReportLeftSignatureRole.Text = WELSALIXAdmin3x.varReportLeftSignatureRole
        txtReportCenterSignatureRole.Text = WELSALIXAdmin3x.varReportCenterSignatureRole
        txtReportRightSignatureRole.Text = WELSALIXAdmin3x.varReportRightSignatureRole

        ' Setting Checked to its stored value raises CheckedChanged only when the value changes
        ' from the default. A stored False raises no event, so these lines disable the role boxes
        ' that the signature handlers would otherwise leave enabled.
        If Not WELSALIXAdmin3x.varReportLeftSignature Then txtReportLeftSignatureRole.Enabled = False
        If Not WELSALIXAdmin3x.varReportCenterSignature Then txtReportCenterSignatureRole.Enabled = False
        If Not WELSALIXAdmin3x.varReportRightSignature Then txtReportRightSignatureRole.Enabled = False

        txtReportImage.Text = WELSALIXAdmin3x.varReportHeaderImage
        ' The preview is only pointed at a path when one is stored, so an empty setting leaves the
        ' picture box blank.
        If txtReportImage.Text <> "" Then picReportHeader.ImageLocation = txtReportImage.Text

        txtReportLogo.Text = WELSALIXAdmin3x.varReportLogo
        If txtReportLogo.Text <> "" Then picReportLogo.ImageLocation = txtReportLogo.Text

        chkUseReportLogo.Checked = WELSALIXAdmin3x.varUseReportLogo
        chkUseLogoReportFooter.Checked = WELSALIXAdmin3x.varUseLogoReportFooter
        dtpBreakfastFrom.Value = WELSALIXAdmin3x.varBreakfastFrom
        dtpBreakfastTo.Value = WELSALIXAdmin3x.varBreakfastTo
        dtpLunchFrom.Value = WELSALIXAdmin3x.varLunchFrom
        dtpLunchTo.Value = WELSALIXAdmin3x.varLunchTo
        dtpDinnerFrom.Value = WELSALIXAdmin3x.varDinnerFrom
        dtpDinnerTo.Value = WELSALIXAdmin3x.varDinnerTo

        '1512074
        dgwShiftPeriod.Columns.Clear()
        ' The columns are rebuilt on every load and all three are read-only. Rows can therefore
        ' only be changed through the Insert, Update and Delete buttons. The Shown handler adds
        ' rows later and relies on these three columns already existing.
        dgwShiftPeriod.Rows.Clear()

        dgwShiftPeriod.Columns.Add("shiftPeriod", "Shift")
        dgwShiftPeriod.Columns(0).Width = 120
        dgwShiftPeriod.Columns(0).ReadOnly = True
        dgwShiftPeriod.Columns(0).Visible = True

        dgwShiftPeriod.Columns.Add("From", "From")
        dgwShiftPeriod.Columns(1).Width = 100
        dgwShiftPeriod.Columns(1).ReadOnly = True
        dgwShiftPeriod.Columns(1).Visible = True

        dgwShiftPeriod.Columns.Add("To", "To")
        dgwShiftPeriod.Columns(2).Width = 100
        dgwShiftPeriod.Columns(2).ReadOnly = True
        dgwShiftPeriod.Columns(2).Visible = True

        '1609016
        cboReportDashlineColor.Text = WELSALIXAdmin3x.varReportDashlineColor
        ' Color.FromName needs names without spaces, so "Light Gray" becomes "LightGray". The
        ' label previews the colour; the combo's change handler also sets a readable text colour.
        lbldashlinecolor.BackColor = Color.FromName(WELSALIXAdmin3x.varReportDashlineColor.Replace(" ", "").ToString())

        ' Fills the time combos and resets the edit controls. Stored shift rows are added later,
        ' in the Shown handler.
        LoadShiftPeriod()

        '1708236
        chkZReportGrossIncNet.Checked = WELSALIXAdmin3x.varZReportGrossIncNet
        chkZReportGrossIncTax.Checked = WELSALIXAdmin3x.varZReportGrossIncTax
        chkZReportGrossIncService.Checked = WELSALIXAdmin3x.varZReportGrossIncService
        chkZReportGrossIncDiscount.Checked = WELSALIXAdmin3x.varZReportGrossIncDiscount

        '1709254
        rdoZReportCollectedInsertDate.Checked = WELSALIXAdmin3x.varZReportCollectedInsertDate
        ' Both radio flags are read and saved separately. If the two buttons share a container,
        ' checking one clears the other, so only the last True assignment stays visible.
        rdoZReportCollectedReceiptDate.Checked = WELSALIXAdmin3x.varZReportCollectedReceiptDate

        '1712124
        chkZReportFloat.Checked = WELSALIXAdmin3x.varZReportFloat

        '1803226
        chkZReportTaxInSales.Checked = WELSALIXAdmin3x.varZReportTaxInSales
        chkZReportVirtualInCollected.Checked = WELSALIXAdmin3x.varZReportVirtualInCollected

        '1804174
        chkReportCustomerIC.Checked = WELSALIXAdmin3x.varReportCustomerIC
        chkReportCustomerCustomMemberNo.Checked = WELSALIXAdmin3x.varReportCustomerCustomMemberNo

        loading = False
    End Sub

    ''' <summary>
    ''' The SFTP fingerprint check runs before any value is copied, so a rejected save changes
    ''' nothing. Shift periods are serialised first, then all fields are copied into WELSALIXAdmin3x
    ''' and persisted.
    ''' </summary>
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        '1611013
        If cboServerType.Text = "SFTP" And txtFTPSSHFingerprint.Text = "" Then
            ' Returns before SetShiftPeriodSetting or any copy, so a missing SFTP fingerprint
            ' leaves every stored value as it was.
            clsTopMostMessageBox.Show("", "Please insert SSH RSA Host Key Fingerprint for SFTP upload.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Runs first so varShiftPeriod holds the grid's current rows before saveSetting_Adhoc
        ' persists the settings.
        SetShiftPeriodSetting()

        '1610005
        WELSALIXAdmin3x.varReportPrefix = txtReportPrefix.Text
        WELSALIXAdmin3x.varPOSID = txtPOSID.Text
        WELSALIXAdmin3x.varMachineID = txtmachineID.Text
        WELSALIXAdmin3x.varCSVSeparator = txtCSVSeparator.Text
        WELSALIXAdmin3x.varTextDelimiter = txtTextDelimiter.Text
        WELSALIXAdmin3x.varExportLF = chkExportLF.Checked
        WELSALIXAdmin3x.varExportCR = chkExportCR.Checked

        WELSALIXAdmin3x.varFTPServerType = cboServerType.Text

        '1611013
        WELSALIXAdmin3x.varFTPSshHostKeyFingerprint = txtFTPSSHFingerprint.Text

        WELSALIXAdmin3x.varFTPEnable = chkFTPEnable.Checked
        WELSALIXAdmin3x.varFTPAddress = txtFTPAddress.Text
        ' The port is stored as the box's text. cboServerType_SelectedIndexChanged fills it with
        ' 1433, 22 or 21 when the server type changes.
        WELSALIXAdmin3x.varFTPPort = txtFTPPort.Text
        WELSALIXAdmin3x.varFTPUsername = txtFTPUsername.Text
        WELSALIXAdmin3x.varFTPPassword = txtFTPPassword.Text
        WELSALIXAdmin3x.varFTPReport = cboFTPReport.Text
        WELSALIXAdmin3x.varFTPReportDay = cboFTPReportDay.Text
        WELSALIXAdmin3x.varFTPHour = nuFTPHour.Value
        WELSALIXAdmin3x.varFTPMinute = nuFTPMinute.Value
        WELSALIXAdmin3x.varFTPAMPM = cboFTPAMPM.Text
        WELSALIXAdmin3x.varReportNoSubCat = chkNoSubCat.Checked

        '1610212
        WELSALIXAdmin3x.varFTPSaveCopyAt = txtFTPSaveCopyAt.Text

        '1612201
        WELSALIXAdmin3x.varFTPPOSOff = chkFTPPOSOff.Checked

        '1703084
        WELSALIXAdmin3x.varFTPDatabase = txtFTPDatabase.Text

        '1708173
        WELSALIXAdmin3x.varFTPTable = txtFTPTable.Text

        '1710105
        WELSALIXAdmin3x.varFTPPOSOffBetween = chkFTPPOSOffBetween.Checked
        WELSALIXAdmin3x.varFTPPOSOffBetweenTime = nuFTPPOSOffBetweenTime.Value
        WELSALIXAdmin3x.varFTPPOSOffBetweenAMPM = cboFTPPOSOffBetweenAMPM.Text
        WELSALIXAdmin3x.varFTPPOSOffBetweenHours = nuFTPPOSOffBetweenHours.Value

        '1712127
        WELSALIXAdmin3x.varFTPPath = txtFTPPath.Text

        WELSALIXAdmin3x.varReportHeader1 = txtReportHeader1.Text
        WELSALIXAdmin3x.varReportHeader2 = txtReportHeader2.Text
        WELSALIXAdmin3x.varReportHeader3 = txtReportHeader3.Text
        WELSALIXAdmin3x.varReportHeader4 = txtReportHeader4.Text
        WELSALIXAdmin3x.varReportHeader5 = txtReportHeader5.Text
        WELSALIXAdmin3x.varReportHeader6 = txtReportHeader6.Text

        WELSALIXAdmin3x.varReportHeaderCustom = chkUseReportHeader.Checked
        WELSALIXAdmin3x.varReportImageCustom = chkUseReportImage.Checked

        WELSALIXAdmin3x.varReportHeaderCustom = chkUseReportHeader.Checked
        WELSALIXAdmin3x.varReportHeaderImage = txtReportImage.Text

        WELSALIXAdmin3x.varReportLogo = txtReportLogo.Text
        WELSALIXAdmin3x.varUseReportLogo = chkUseReportLogo.Checked
        WELSALIXAdmin3x.varUseLogoReportFooter = chkUseLogoReportFooter.Checked
        WELSALIXAdmin3x.varBreakfastFrom = dtpBreakfastFrom.Value
        WELSALIXAdmin3x.varBreakfastTo = dtpBreakfastTo.Value
        WELSALIXAdmin3x.varLunchFrom = dtpLunchFrom.Value
        WELSALIXAdmin3x.varLunchTo = dtpLunchTo.Value
        WELSALIXAdmin3x.varDinnerFrom = dtpDinnerFrom.Value
        WELSALIXAdmin3x.varDinnerTo = dtpDinnerTo.Value

        WELSALIXAdmin3x.varReportLeftSignature = chkReportLeftSignature.Checked
        WELSALIXAdmin3x.varReportCenterSignature = chkReportCenterSignature.Checked
        WELSALIXAdmin3x.varReportRightSignature = chkReportRightSignature.Checked

        WELSALIXAdmin3x.varReportLeftSignatureRole = txtReportLeftSignatureRole.Text
        WELSALIXAdmin3x.varReportCenterSignatureRole = txtReportCenterSignatureRole.Text
        WELSALIXAdmin3x.varReportRightSignatureRole = txtReportRightSignatureRole.Text

        '1609016
        WELSALIXAdmin3x.varReportDashlineColor = cboReportDashlineColor.Text

        '1708236
        WELSALIXAdmin3x.varZReportGrossIncNet = chkZReportGrossIncNet.Checked
        WELSALIXAdmin3x.varZReportGrossIncTax = chkZReportGrossIncTax.Checked
        WELSALIXAdmin3x.varZReportGrossIncService = chkZReportGrossIncService.Checked
        WELSALIXAdmin3x.varZReportGrossIncDiscount = chkZReportGrossIncDiscount.Checked

        '1709254
        WELSALIXAdmin3x.varZReportCollectedInsertDate = rdoZReportCollectedInsertDate.Checked
        WELSALIXAdmin3x.varZReportCollectedReceiptDate = rdoZReportCollectedReceiptDate.Checked

        '1712124
        WELSALIXAdmin3x.varZReportFloat = chkZReportFloat.Checked

        '1803226
        WELSALIXAdmin3x.varZReportTaxInSales = chkZReportTaxInSales.Checked
        WELSALIXAdmin3x.varZReportVirtualInCollected = chkZReportVirtualInCollected.Checked

        '1804174
        WELSALIXAdmin3x.varReportCustomerIC = chkReportCustomerIC.Checked
        WELSALIXAdmin3x.varReportCustomerCustomMemberNo = chkReportCustomerCustomMemberNo.Checked

        ' Persists the values just copied onto WELSALIXAdmin3x. The message that follows asks the
        ' user to log in again for them to take effect.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        MsgBox("Setting saved. Please relogin for the setting to take effect.")
        Me.Close()
    End Sub

    Private Sub btnFTPFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPFolder.Click
        If folderDlgFTP.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only an OK result replaces the path, so cancelling the dialog keeps the existing
            ' save-copy folder.
            txtFTPSaveCopyAt.Text = folderDlgFTP.SelectedPath
        End If
    End Sub

    Private Sub btnClearSaveCopyAt_Click(sender As Object, e As EventArgs) Handles btnClearSaveCopyAt.Click
        txtFTPSaveCopyAt.Text = ""
    End Sub

    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        ' Both selected items are converted before the check below, which also requires both
        ' combos and the period name to be set.
        Dim dtmFrom As Date = CDate(cboFrom.SelectedItem)
        Dim dtmTo As Date = CDate(cboTo.SelectedItem)

        If btnInsert.Text = "Insert" AndAlso (cboFrom.SelectedItem <> Nothing And cboTo.SelectedItem <> Nothing And txtPeriodName.Text <> "") Then
            ' Times are stored as text in "h:mm tt" form, so a selection of 13:05 becomes "1:05
            ' PM". SetShiftPeriodSetting writes this text unchanged.
            Dim row As String() = New String() {txtPeriodName.Text, dtmFrom.ToString("h:mm tt"), dtmTo.ToString("h:mm tt")}
            dgwShiftPeriod.Rows.Add(row)
        End If

        ' The inputs are cleared whether or not a row was added, ready for the next entry.
        cboFrom.SelectedIndex = -1
        cboTo.SelectedIndex = -1
        txtPeriodName.Text = ""
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim dtmFrom As Date = CDate(cboFrom.SelectedItem)
        Dim dtmTo As Date = CDate(cboTo.SelectedItem)

        If cboFrom.SelectedItem <> Nothing And cboTo.SelectedItem <> Nothing And txtPeriodName.Text <> "" Then
            ' The new row is built before btnDelete runs, because the delete handler clears the
            ' name box and both combos that the row is read from.
            Dim row As String() = New String() {txtPeriodName.Text, dtmFrom.ToString("h:mm tt"), dtmTo.ToString("h:mm tt")}
            ' Removes the row that holds the current cell. The edited row is then added back at
            ' the end, so an update moves that shift to the bottom of the grid.
            btnDelete.PerformClick()
            dgwShiftPeriod.Rows.Add(row)
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            ' CurrentCellAddress.Y is -1 when the grid has no current cell, and RemoveAt then
            ' throws. The empty Catch absorbs that, and the edit controls are cleared only when a
            ' row was actually removed.
            dgwShiftPeriod.Rows.RemoveAt(dgwShiftPeriod.CurrentCellAddress.Y)
            cboFrom.SelectedIndex = -1
            cboTo.SelectedIndex = -1
            txtPeriodName.Text = ""
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Flattens the grid into one string: each row becomes "name|from to to" and rows are joined by
    ''' commas. For example, two rows give "Breakfast|7:00 AM to 10:00 AM,Lunch|11:00 AM to 2:00
    ''' PM". An empty grid stores "".
    ''' </summary>
    Private Sub SetShiftPeriodSetting()
        Dim strShiftPeriod As String = ""
        Dim blnUseNewLine As Boolean = True
        For i = 0 To dgwShiftPeriod.RowCount - 1
            For j = 0 To dgwShiftPeriod.ColumnCount - 1
                ' The first cell of the whole grid starts the string and gets the "|" after the
                ' name.
                If strShiftPeriod = "" Then 'first row
                    strShiftPeriod = dgwShiftPeriod(j, i).Value.ToString & "|"
                Else
                    ' blnUseNewLine is False only for the first cell of each later row, which is
                    ' the name, so that cell also gets "|". Every other cell is a time.
                    If blnUseNewLine = False Then
                        strShiftPeriod = strShiftPeriod & dgwShiftPeriod(j, i).Value.ToString & "|"
                    Else
                        ' The From column is followed by " to " and the last column by nothing,
                        ' giving "7:00 AM to 10:00 AM".
                        If j <> dgwShiftPeriod.ColumnCount - 1 Then
                            strShiftPeriod = strShiftPeriod & dgwShiftPeriod(j, i).Value.ToString & " to "
                        Else
                            strShiftPeriod = strShiftPeriod & dgwShiftPeriod(j, i).Value.ToString
                        End If
                    End If
                End If
                blnUseNewLine = True
            Next
            ' A comma goes after every row except the last, so the string never ends with a
            ' separator.
            If i <> dgwShiftPeriod.RowCount - 1 Then
                strShiftPeriod = strShiftPeriod & ","
            End If
            blnUseNewLine = False
        Next

        WELSALIXAdmin3x.varShiftPeriod = strShiftPeriod

    End Sub

    Private Sub LoadShiftPeriod()
        cboFrom.Items.Clear()
        cboFrom.SelectedIndex = -1
        cboTo.SelectedIndex = -1
        txtPeriodName.Text = ""
        btnUpdate.Enabled = False

        ' Both bounds are today's date at the given times. The loop adds five minutes before each
        ' insert, so the lists run from 00:05 through 23:55 and end with 00:00 of the next day,
        ' which is 288 entries in all.
        Dim dtmFrom As Date = Date.ParseExact("00:00", "HH:mm", Nothing)
        Dim dtmTo As Date = Date.ParseExact("23:59", "HH:mm", Nothing)

        Do While dtmFrom <= dtmTo
            Dim ts As TimeSpan = New TimeSpan(0, 5, 0)
            dtmFrom = dtmFrom.Add(ts)

            ' Items are Date values, and btnInsert converts the selected item back with CDate.
            cboFrom.Items.Add(dtmFrom)
            cboTo.Items.Add(dtmFrom)
        Loop
    End Sub

    Private Sub dgwShiftPeriod_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgwShiftPeriod.CellMouseClick
        ' A header click reports RowIndex -1 and is ignored.
        If e.RowIndex < 0 Then Exit Sub

        cboFrom.SelectedIndex = -1
        cboTo.SelectedIndex = -1
        txtPeriodName.Text = ""

        txtPeriodName.Text = dgwShiftPeriod.Rows(e.RowIndex).Cells(0).Value
        ' The stored text, such as "7:00 AM", is assigned to the combo's Text rather than matched
        ' to an item index.
        cboFrom.Text = dgwShiftPeriod.Rows(e.RowIndex).Cells(1).Value
        cboTo.Text = dgwShiftPeriod.Rows(e.RowIndex).Cells(2).Value
        ' Update is enabled only after a row has been picked. LoadShiftPeriod disables it again on
        ' each load.
        btnUpdate.Enabled = "True"
    End Sub

    Private Sub frmReportSetting_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'load shiftPeriod
        If WELSALIXAdmin3x.varShiftPeriod <> "" Then
            ' Reverses SetShiftPeriodSetting. Splitting on "," gives one entry per row, and
            ' splitting each entry on "|" and " to " gives the name, from and to cells in column
            ' order.
            Dim StrArray() As String = Split(WELSALIXAdmin3x.varShiftPeriod, ",")
            For Each str As String In StrArray
                Dim result() As String = str.Split(New String() {"|", " to "}, StringSplitOptions.None)
                dgwShiftPeriod.Rows.Add(result)
            Next
        End If

    End Sub

    Private Sub btnReportImage_Click(sender As Object, e As EventArgs) Handles btnReportImage.Click
        ' The report image is saved twice: a resized copy as reportLogo.jpg, used for the preview
        ' and stored in the setting, and the original file as reportLogoA4.jpg.
        OpenFileDlg.FileName = ""
        OpenFileDlg.Filter = "jpg (*.jpg)|*.jpg"
        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim imgPhoto As Image = resizePhoto(Image.FromFile(OpenFileDlg.FileName), 200)
            ' File.Delete does nothing when the file is absent. It runs before each write because
            ' File.Copy without overwrite throws if the target exists, and it keeps the fixed
            ' filename pointing at the newest image.
            File.Delete(My.Settings.fileLoc & "\reportLogo.jpg")
            imgPhoto.Save(My.Settings.fileLoc & "\reportLogo.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            picReportHeader.ImageLocation = My.Settings.fileLoc & "\reportLogo.jpg"
            txtReportImage.Text = My.Settings.fileLoc & "\reportLogo.jpg"

            'save a copy of original logo
            File.Delete(My.Settings.fileLoc & "\reportLogoA4.jpg")
            File.Copy(OpenFileDlg.FileName, My.Settings.fileLoc & "\reportLogoA4.jpg")
        End If
    End Sub

    Private Sub btnReportLogo_Click(sender As Object, e As EventArgs) Handles btnReportLogo.Click
        ' The report logo keeps only a resized copy, reportLogoNew.jpg, and writes no copy of the
        ' original file.
        OpenFileDlg.FileName = "*.jpg"
        OpenFileDlg.Filter = "jpg (*.jpg)|*.jpg"
        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim imgPhoto As Image = resizePhoto(Image.FromFile(OpenFileDlg.FileName), 200)
            File.Delete(My.Settings.fileLoc & "\reportLogoNew.jpg")
            imgPhoto.Save(My.Settings.fileLoc & "\reportLogoNew.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            picReportLogo.ImageLocation = My.Settings.fileLoc & "\reportLogoNew.jpg"
            txtReportLogo.Text = My.Settings.fileLoc & "\reportLogoNew.jpg"
        End If
    End Sub

    Private Sub chkReportLeftSignature_CheckedChanged(sender As Object, e As EventArgs) Handles chkReportLeftSignature.CheckedChanged
        If chkReportLeftSignature.Checked = True Then
            txtReportLeftSignatureRole.Enabled = True
        Else
            ' Unchecking a signature clears its role text as well as disabling the box, so saving
            ' stores an empty role for a signature that is switched off.
            txtReportLeftSignatureRole.Text = ""
            txtReportLeftSignatureRole.Enabled = False
        End If
    End Sub

    Private Sub chkReportCenterSignature_CheckedChanged(sender As Object, e As EventArgs) Handles chkReportCenterSignature.CheckedChanged
        If chkReportCenterSignature.Checked = True Then
            txtReportCenterSignatureRole.Enabled = True
        Else
            txtReportCenterSignatureRole.Text = ""
            txtReportCenterSignatureRole.Enabled = False
        End If
    End Sub

    Private Sub chkReportRightSignature_CheckedChanged(sender As Object, e As EventArgs) Handles chkReportRightSignature.CheckedChanged
        If chkReportRightSignature.Checked = True Then
            txtReportRightSignatureRole.Enabled = True
        Else
            txtReportRightSignatureRole.Text = ""
            txtReportRightSignatureRole.Enabled = False
        End If
    End Sub

    Private Sub cboReportDashlineColor_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboReportDashlineColor.SelectedValueChanged
        lbldashlinecolor.BackColor = Color.FromName(cboReportDashlineColor.Text.Replace(" ", "").ToString())
        ' The preview text turns black when any channel is above 150 and white otherwise. For
        ' example, Red (255,0,0) gets black text and DarkBlue (0,0,139) gets white.
        If lbldashlinecolor.BackColor.R > 150 Or lbldashlinecolor.BackColor.G > 150 Or lbldashlinecolor.BackColor.B > 150 Then
            lbldashlinecolor.ForeColor = Color.Black
        Else
            lbldashlinecolor.ForeColor = Color.White
        End If
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ' Builds the help text as HTML for the info box's browser control, then shows that box as
        ' a modal dialog.
        frmInfoBox.wbInfo.DocumentText = "How to obtain SSH host key fingerprint using <strong>WinSCP:</strong></p>" & _
           "<ol><li>Download and install <a title=""WinSCP download"" href=""http://winscp.net/eng/download.php"">WinSCP</a>.</li>" &
           "<li>Connect to sFTP server using your hostname/IP address, port, username and password.</li>" &
           "<li>SSH host key fingerprint can be retrieved by going into ""Session"" (or ""Commands"" depending on version) -&gt; ""Server/Protocol Information"" and in the ""Protocol"" tab.<br>" &
           "e.g.: ssh-rsa 2048 6c:1a:75:f5:61:4a:4d:b3:38:1d:3e:a5:ca:ce:2b:49</li>"
        frmInfoBox.ShowDialog()
    End Sub

    Private Sub cboFTPReport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFTPReport.SelectedIndexChanged
    End Sub

    Private Sub cboServerType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboServerType.SelectedIndexChanged
        ' Only a change made by the user applies the defaults below. The change made during load
        ' keeps the stored values.
        If loading = False Then
            ' MS SQL SERVER and HTTP clear the text delimiter, set the port to 1433 and tell the
            ' user the delimiter was removed. SFTP sets port 22 and every other server type sets
            ' 21.
            If cboServerType.Text = "MS SQL SERVER" Or cboServerType.Text = "HTTP" Then
                txtTextDelimiter.Text = ""
                txtFTPPort.Text = "1433"
                clsTopMostMessageBox.Show("", "Contents in ""Text Delimiter"" removed", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If cboServerType.Text = "SFTP" Then
                    txtFTPPort.Text = "22"
                Else
                    txtFTPPort.Text = "21"
                End If
            End If
        End If

    End Sub
End Class
