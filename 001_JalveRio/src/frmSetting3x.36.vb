' Event handlers for a settings form that copy control values into fields of the shared
' WELSALIXAdmin3x settings object and, from the save buttons, persist them. The checkbox and
' text-change handlers only update those in-memory fields. Storage is written when a save handler
' calls saveSetting_Adhoc with the server and local database locations. Company, branch and
' mobile-scan values go straight to SQL through a command from getCmd, keyed by
' WELSALIX3x.companyid, and by currentBranchUUID for the branch. Report template rows are edited
' in a grid over dtRepxTemp and written back through adpRepxTemp, using commands generated by
' cmdBuilderRepxTemp.
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboDefaultPort As System.Windows.Forms.ComboBox
    Friend WithEvents chkMobileScan As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintItemSeparatelyOrder As System.Windows.Forms.CheckBox
    Friend WithEvents gvRepxTemp As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtDefaultIP As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Adapter, command builder and table form one unit. The builder derives insert, update and
    ''' delete statements from the adapter's select command, so the table must have been filled
    ''' through this adapter and must carry a key column before btnSaveRepxTemplate_Click runs.
    ''' </summary>
    Private adpRepxTemp As SqlClient.SqlDataAdapter
    Private cmdBuilderRepxTemp As SqlClient.SqlCommandBuilder
    Private dtRepxTemp As DataTable

    ''' <summary>
    ''' Enables chkFPPrintSumm only while this box is checked. Disabling it leaves its checked state
    ''' and the field it feeds unchanged. This box's state is written to varPrintAppSumm, while
    ''' chkFPPrintSumm's handler writes varPrintAppDtl.
    ''' </summary>
    Private Sub chkPrintAppDtl_CheckedChanged(sender As Object, e As EventArgs)
        If chkPrintAppDtl.Checked Then
            chkFPPrintSumm.Enabled = True
        Else
            chkFPPrintSumm.Enabled = False
        End If


        WELSALIXAdmin3x.varPrintAppSumm = chkPrintAppDtl.Checked
    End Sub

    Private Sub chkFPPrintSumm_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varPrintAppDtl = chkFPPrintSumm.Checked
    End Sub

    ''' <summary>
    ''' Nothing is copied or saved unless the agreement box is checked, so the stored SMS settings
    ''' keep their earlier values after a refused save.
    ''' </summary>
    Private Sub btnSMSSave_Click(sender As Object, e As EventArgs)
        If chkSMSUserAgreement.Checked = False Then
            MsgBox("Saved failed, please agree to the term and condition before using SMS feature.")

        Else
            WELSALIXAdmin3x.varSMSheader = txtSMSHeader.Text
            WELSALIXAdmin3x.variSMSusername = txtiSMSUsername.Text
            WELSALIXAdmin3x.variSMSpassword = txtiSMSPassword.Text
            WELSALIXAdmin3x.variSMSUserAgreement = chkSMSUserAgreement.Checked
            WELSALIXAdmin3x.varARKey = txtSMSARKey.Text
            WELSALIXAdmin3x.varAREnable = chkAREnable.Checked
            WELSALIXAdmin3x.varSMSDefaultCountryCode = txtSMSCountryCode.Text
            ' Each radio button's state is stored as its own Boolean, so exactly one of varuseISMS
            ' and varuseXpressWaiterApp is True when the buttons share a group.
            WELSALIXAdmin3x.varuseISMS = rbiSMS.Checked
            WELSALIXAdmin3x.varuseXpressWaiterApp = rbXpressWaiter.Checked
            WELSALIXAdmin3x.varXpressWaiterGatewayIP = txtXWIP.Text
            ' The port is taken from the combo's text rather than its selected item, so a value
            ' typed by hand is stored exactly as typed.
            WELSALIXAdmin3x.varXpressWaiterGatewayPort = comboXWPort.Text
            ' Unlike the other save handlers, this call passes an empty string as the third
            ' argument instead of currentAdminUUID.
            modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            Dim frm As New frmTopMsgBox
            frm.showMsg("Data saved", 1200)

        End If
    End Sub

    ''' <summary>
    ''' Runs two UPDATE statements over one command and one open connection: first the company row,
    ''' then the current branch row. Both set offline to '2'. A statement that matches no row
    ''' changes nothing, and no row is inserted. Afterwards the admin settings are saved as well.
    ''' </summary>
    Private Sub btnSaveCompanyInfo_Click(sender As Object, e As EventArgs)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim country As String = ""
        ' When nothing is selected, SelectedValue is Nothing and ToString throws, so the catch
        ' leaves the country as an empty string, which is then written to the row.
        Try
            country = cboCountry.SelectedValue.ToString
        Catch ex As Exception

        End Try

        Dim countrybranch As String = ""
        Try
            countrybranch = cboCountryBranch.SelectedValue.ToString
        Catch ex As Exception

        End Try


        cmd.CommandText = "update companyinfo set companyname = @companyname, companyadd = @companyadd, companyadd2 = @companyadd2, companypostcode = @companypostcode, companyfax = @companyfax, companycountry = @companycountry, companyphone = @companyphone, companyemail = @companyemail, companycity = @companycity, companystate = @companystate, offline = '2' where companyid = @companyid"
        ' Every text field is trimmed before storing, so "  Main St " is saved as "Main St".
        cmd.Parameters.AddWithValue("@companyname", Trim(txtCompanyName.Text))
        cmd.Parameters.AddWithValue("@companyadd", Trim(txtAdd1.Text))
        cmd.Parameters.AddWithValue("@companyadd2", Trim(txtAdd2.Text))
        cmd.Parameters.AddWithValue("@companypostcode", Trim(txtPostCode.Text))
        cmd.Parameters.AddWithValue("@companyfax", Trim(txtFax.Text))
        cmd.Parameters.AddWithValue("@companycountry", country)
        cmd.Parameters.AddWithValue("@companyphone", Trim(txtPhone.Text))
        cmd.Parameters.AddWithValue("@companyemail", Trim(txtEmail.Text))
        cmd.Parameters.AddWithValue("@companycity", Trim(txtCity.Text))
        cmd.Parameters.AddWithValue("@companystate", Trim(txtState.Text))
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.ExecuteNonQuery()
        ' The command is reused, and AddWithValue appends to the parameter list. Without this
        ' Clear, the branch update would carry @companyid twice, and SQL Server rejects duplicate
        ' parameter names.
        cmd.Parameters.Clear()

        cmd.CommandText = "update company_branch set branch_name = @branch_name, company_addr1 = @company_addr1, company_addr2 = @company_addr2, company_addr_city = @company_addr_city, company_addr_state = @company_addr_state, company_addr_postcode = @company_addr_postcode, company_addr_country = @company_addr_country, company_addr_phone = @company_addr_phone, company_addr_fax = @company_addr_fax, email = @email, offline = '2' where companyid = @companyid and branchuuid = @branchuuid"
        cmd.Parameters.AddWithValue("@branch_name", Trim(txtBranchName.Text))
        cmd.Parameters.AddWithValue("@company_addr1", Trim(txtBranchAdd1.Text))
        cmd.Parameters.AddWithValue("@company_addr2", Trim(txtBranchAdd2.Text))
        cmd.Parameters.AddWithValue("@company_addr_city", Trim(txtBranchCity.Text))
        cmd.Parameters.AddWithValue("@company_addr_state", Trim(txtBranchState.Text))
        cmd.Parameters.AddWithValue("@company_addr_postcode", Trim(txtBranchPostCode.Text))
        cmd.Parameters.AddWithValue("@company_addr_country", countrybranch)
        cmd.Parameters.AddWithValue("@company_addr_phone", Trim(txtBranchPhone.Text))
        cmd.Parameters.AddWithValue("@company_addr_fax", Trim(txtBranchFax.Text))
        cmd.Parameters.AddWithValue("@email", Trim(txtBranchEmail.Text))
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' The branch update matches on both company id and branch UUID, so only the branch this
        ' session is working in is changed.
        cmd.Parameters.AddWithValue("@branchuuid", WELSALIX3x.currentBranchUUID)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        MsgBox("Data saved.")
    End Sub

    ''' <summary>
    ''' The kiosk option handlers below each mirror one checkbox into the matching varOrderKiosk
    ''' field, with no save of their own.
    ''' </summary>
    Private Sub chkKioskCash_CheckedChanged(sender As Object, e As EventArgs)

        WELSALIXAdmin3x.varOrderKioskCash = chkKioskCash.Checked
    End Sub

    Private Sub chkKioskExact_CheckedChanged(sender As Object, e As EventArgs)

        WELSALIXAdmin3x.varOrderKioskExact = chkKioskExact.Checked
    End Sub

    Private Sub chkKioskOrder_CheckedChanged(sender As Object, e As EventArgs)

        WELSALIXAdmin3x.varOrderKioskOrder = chkKioskOrder.Checked
    End Sub

    Private Sub chkKioskTendered_CheckedChanged(sender As Object, e As EventArgs)

        WELSALIXAdmin3x.varOrderKioskTendered = chkKioskTendered.Checked
    End Sub

    Private Sub chkKioskCheckOrder_CheckedChanged(sender As Object, e As EventArgs)

        WELSALIXAdmin3x.varOrderKioskCheckOrder = chkKioskCheckOrder.Checked
    End Sub

    Private Sub chkKioskTime_CheckedChanged(sender As Object, e As EventArgs)

        WELSALIXAdmin3x.varOrderKioskTime = chkKioskTime.Checked
    End Sub

    Private Sub chkKioskLocation_CheckedChanged(sender As Object, e As EventArgs)

        WELSALIXAdmin3x.varOrderKioskLocation = chkKioskLocation.Checked
    End Sub

    Private Sub chkKioskCust_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varOrderKioskCustomer = chkKioskCust.Checked
    End Sub


    ''' <summary>
    ''' Prefix and suffix are saved through two separate calls on objVendorBill. If the second
    ''' fails, the prefix is already stored.
    ''' </summary>
    Private Sub btnPOSPrefixSave_Click(sender As Object, e As EventArgs)
        objVendorBill.savePIPrefix(txtPIPrefix.Text)
        objVendorBill.savePISuffix(txtPISuffix.Text)

        MsgBox("Setting saved")
    End Sub

    Private Sub chkPrintItemSeparatelyOrder_CheckedChanged(sender As Object, e As EventArgs)
        ' The Boolean is turned into its text form, "True" or "False", before being assigned.
        WELSALIXAdmin3x.varPrintItemSeparatelyOrder = (Me.chkPrintItemSeparatelyOrder.Checked.ToString)
    End Sub

    ''' <summary>
    ''' Lets the user pick a .repx file starting in the xreports folder under SettingLoc. On OK, the
    ''' full path goes into the template column of the focused grid row, and the change stays in
    ''' dtRepxTemp until btnSaveRepxTemplate_Click writes it.
    ''' </summary>
    Private Sub rpRepx_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Dim dlg As New System.Windows.Forms.OpenFileDialog()
        dlg.FileName = "*.repx"
        dlg.Filter = "Repx (*.repx)|*.repx"
        dlg.InitialDirectory = SettingLoc & "xreports"

        If dlg.ShowDialog() = DialogResult.OK Then
            Dim dr As DataRowView = Me.gvRepxTemp.GetFocusedRow()
            dr("template") = dlg.FileName
        End If
    End Sub

    ''' <summary>
    ''' Saves three things in order: template rows first, then the gateway IP and port through
    ''' saveSetting_Adhoc, then the mobile-scan flag on the company row. A failure at one step
    ''' leaves the earlier steps already written.
    ''' </summary>
    Private Sub btnSaveRepxTemplate_Click(sender As Object, e As EventArgs)
        adpRepxTemp.InsertCommand = cmdBuilderRepxTemp.GetInsertCommand
        adpRepxTemp.DeleteCommand = cmdBuilderRepxTemp.GetDeleteCommand
        adpRepxTemp.UpdateCommand = cmdBuilderRepxTemp.GetUpdateCommand
        ' Update sends an INSERT, UPDATE or DELETE for each added, modified or deleted row in
        ' dtRepxTemp. Unchanged rows produce no statement.
        adpRepxTemp.Update(dtRepxTemp)

        ' Writes the same gateway fields as btnSaveDefaultIP_Click, so either button stores the
        ' current IP and port text.
        WELSALIXAdmin3x.varXpressWaiterGatewayIP = txtDefaultIP.Text
        WELSALIXAdmin3x.varXpressWaiterGatewayPort = cboDefaultPort.Text
        modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)

        Dim cmd As SqlClient.SqlCommand = (getCmd())
        cmd.Connection.Open()
        ' The flag is written as the literal 1 or 0, chosen by the checkbox. Only the company id
        ' is a parameter.
        If chkMobileScan.Checked Then
            cmd.CommandText = "update companyinfo set mobilescan =1 where companyid=@companyid"
        Else
            cmd.CommandText = "update companyinfo set mobilescan =0 where companyid=@companyid"
        End If
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()


        Dim frm As New frmTopMsgBox
        frm.showMsg("Data saved", 1300)
    End Sub

    ''' <summary>
    ''' Saves just the gateway IP and port, without touching the template rows or the mobile-scan
    ''' flag.
    ''' </summary>
    Private Sub btnSaveDefaultIP_Click(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varXpressWaiterGatewayIP = txtDefaultIP.Text
        WELSALIXAdmin3x.varXpressWaiterGatewayPort = cboDefaultPort.Text

        modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        Dim frm As New frmTopMsgBox
        frm.showMsg("Data saved", 1300)
    End Sub

    ''' <summary>
    ''' The receipt contact handlers below each copy one checkbox into the matching
    ''' varReceiptContact field. They take effect in storage only after a later save.
    ''' </summary>
    Private Sub chkReceiptContactName_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactName = chkReceiptContactName.Checked
    End Sub

    Private Sub chkReceiptContactPIC_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactPIC = chkReceiptContactPIC.Checked
    End Sub

    Private Sub chkReceiptContactPhoneNo_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactPhoneNo = chkReceiptContactPhoneNo.Checked
    End Sub

    Private Sub chkReceiptContactEmail_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactEmail = chkReceiptContactEmail.Checked
    End Sub

    Private Sub chkReceiptContactGST_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactGST = chkReceiptContactGST.Checked
    End Sub

    Private Sub chkReceiptContactRemark_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactRemark = chkReceiptContactRemark.Checked
    End Sub

    Private Sub chkReceiptContactNRIC_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactNRIC = chkReceiptContactNRIC.Checked
    End Sub

    ''' <summary>
    ''' TextChanged fires on every keystroke, so the field follows the text box as it is typed,
    ''' including while it is part-way edited or empty.
    ''' </summary>
    Private Sub txtReceiptContactNRICText_TextChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactNRICText = txtReceiptContactNRICText.Text
    End Sub

    Private Sub chkReceiptContactAddress_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactAddress = chkReceiptContactAddress.Checked
    End Sub

    Private Sub chkReceiptContactCustomMemNo_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactCustomMemNo = chkReceiptContactCustomMemNo.Checked
    End Sub

    Private Sub chkReceiptContactMemberCategory_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactMemberCategory = chkReceiptContactMemberCategory.Checked
    End Sub

    Private Sub chkReceiptContactMemberNumber_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactMemberNumber = chkReceiptContactMemberNumber.Checked
    End Sub

    Private Sub chkReceiptContactMemberDate_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varReceiptContactMemberDate = chkReceiptContactMemberDate.Checked
    End Sub

    Private Sub chkCustomerPriceHistory_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varCustomerPriceHistory = chkCustomerPriceHistory.Checked
    End Sub

    Private Sub chkEnableServiceHistoryAlert_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varEnableServiceHistoryAlert = chkEnableServiceHistoryAlert.Checked
    End Sub

    ''' <summary>
    ''' Copies all contact-list options in one go and then saves them. Unlike the per-checkbox
    ''' handlers above, these values stay in the controls until this button is pressed.
    ''' </summary>
    Private Sub btnSaveContactSetting_Click(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varContactCompulAddress = chkContactCompulAddress.Checked
        WELSALIXAdmin3x.varContactCompulIC = chkContactCompulIC.Checked
        WELSALIXAdmin3x.varContactCompulMobilePhone = chkContactCompulMobilePhone.Checked
        WELSALIXAdmin3x.varContactMobilePhoneEnforceE164 = chkContactMobilePhoneEnforceE164.Checked
        ' NumericUpDown.Value is a Decimal, and CInt rounds it to the nearest integer with halves
        ' going to the even value, so 2.5 becomes 2 and 3.5 becomes 4. With whole-number
        ' increments the value passes through unchanged.
        WELSALIXAdmin3x.varContactListMemberExpiryHighlightDays = CInt(nudContactListMemberExpiryHighlightDays.Value)
        WELSALIXAdmin3x.vardob_highlight_days = CInt(nudDobHighlightDays.Value)
        WELSALIXAdmin3x.vargroup_Expiry_highlight_days = CInt(nudGroupExpiryHighlightDays.Value)
        WELSALIXAdmin3x.varContactUniqueIC = chkContactUniqueIC.Checked
        WELSALIXAdmin3x.varContactUniqueMobilePhone = chkContactUniqueMobilePhone.Checked
        WELSALIXAdmin3x.varForceDeleteContact = chkForceDeleteContact.Checked
        WELSALIXAdmin3x.varShowIntroducerTree = chkShowIntroducerTree.Checked
        WELSALIXAdmin3x.varMainCustomerFP = chkMainCustomerFP.Checked
        WELSALIXAdmin3x.varMainCustomerFPDesign = txtMainCustomerFPDesign.Text
        WELSALIXAdmin3x.varMainCustomerFPInfoTimer = CInt(nudMainCustomerFPInfoTimer.Value)
        modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        Dim frm As New frmTopMsgBox
        frm.showMsg("Data saved", 1300)
    End Sub

    ''' <summary>
    ''' Like the receipt handlers, this one updates only the in-memory field.
    ''' </summary>
    Private Sub chkHideCustomerBirthday_CheckedChanged(sender As Object, e As EventArgs)
        WELSALIXAdmin3x.varHideCustomerBirthday = chkHideCustomerBirthday.Checked
    End Sub
End Class
