''' <summary>
''' Maintains vendor records and each vendor's item price list, using clsVendor for vendor data and
''' direct SQL commands for vendor_item rows. Load restores saved window geometry from frm_setting
''' and fills the lookups. It then either loads the vendor in selectedVendoruuid into three groups
''' (vendor, contact, order contact) or clears them for a new entry, and finally fills the vendor
''' grid. Save and update gather the controls back into those three structures and pass them to
''' clsVendor. Selecting a grid row reloads that vendor, and each item action ends with
''' populateVendorItem, which refreshes the item grid and removes already-linked items from the item
''' picker. Closing writes the geometry back and, when itemChanged is set, refreshes the POS form's
''' cached items.
''' </summary>
Public Class frmVendor
    ''' <summary>
    ''' Public so a caller can set it before showing the form; empty means a new, unsaved vendor. It
    ''' is replaced after a successful save and on every vendor grid row change, and it scopes all
    ''' vendor_item queries.
    ''' </summary>
    Public selectedVendoruuid As String = ""
    ''' <summary>
    ''' Key of the vendor_item row focused in the item grid, set by gvVendorItem_FocusedRowChanged;
    ''' empty blocks update and delete, and delete resets it.
    ''' </summary>
    Dim selectedVendorItemuuid As String = ""
    ''' <summary>
    ''' Set by tsNewItem_Click and read on FormClosed to decide whether the POS form must reload its
    ''' items.
    ''' </summary>
    Public itemChanged As Boolean = False
    ''' <summary>
    ''' The single table instance that populateVendorItem clears and refills, registered in
    ''' Welsalix3xDataSet under the name vendorItem so the grid can bind to it.
    ''' </summary>
    Dim vendorItemDT As New DataTable
    ''' <summary>
    ''' True only while Load runs, so gvVendor_FocusedRowChanged ignores focus changes caused by
    ''' binding the vendor grid.
    ''' </summary>
    Dim loadingForm As Boolean = False

    ''' <summary>
    ''' Runs after the form has closed; nothing is refreshed unless an item was created from this
    ''' form.
    ''' </summary>
    Private Sub frmVendor_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If itemChanged = True Then
            ' Reloads the cache, then rebuilds the category buttons and the item suggestion list
            ' on frmPOS25x so they include the new item.
            pos_cls.load_cache()
            frmPOS25x.populateCategoryButton(getPOSfrm.populatingCategory, frmPOS25x.genPanel)

            Call pos_cls.populateItemCombo("", frmPOS25x.glueItemName_suggest, frmPOS25x.gvItemName_suggest)
        End If
    End Sub

    ''' <summary>
    ''' Stores the current window state, size and both splitter positions under the frmVendor key,
    ''' updating the row if it exists and inserting it otherwise.
    ''' </summary>
    Private Sub frmVendor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim varWinState As Integer

        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()

        Dim frmCap As String = "frmVendor"

        ' This read only checks whether a settings row already exists, which decides between
        ' update and insert.
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frmCap & "'"
        Dim rs As SqlClient.SqlDataReader = cmd.ExecuteReader
        If rs.Read Then
            varWinState = rs.Item("windows_state")
            ' The reader must be closed before the same command and connection run
            ' ExecuteNonQuery, since a connection allows one open reader at a time by default.
            rs.Close()
            ' All values are concatenated as quoted text; WindowState is written as its integer
            ' value, which Load assigns back directly.
            cmd.CommandText = _
                "update frm_setting set windows_state='" & WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "',spliter2='" _
                & SplitContainer2.SplitterDistance.ToString & "', frm_width='" & Width & "', frm_height ='" & Height & "' where frm_name='" & frmCap & "'"
            cmd.ExecuteNonQuery()
        Else
            ' No row yet, so this is the first close of this form: insert a new settings row.
            rs.Close()

            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1,spliter2) values ('" & frmCap & "','" & WindowState _
                            & "','" & Width & "','" & Height & "','" & SplitContainer1.SplitterDistance.ToString & "','" & SplitContainer2.SplitterDistance.ToString & "')"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub

    Private Sub frmVendor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Suppresses the vendor grid's focus handler until the end of Load, so binding the grid
        ' does not reload a vendor over the fields filled below.
        loadingForm = True
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim varWinState As Integer

        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()

        Dim frmCap As String = "frmVendor"

        ' Restores the geometry saved by FormClosing; if no row exists, the designer defaults
        ' stay.
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frmCap & "'"
        Dim rs As SqlClient.SqlDataReader = cmd.ExecuteReader
        If rs.Read Then
            varWinState = rs.Item("windows_state")
            WindowState = varWinState
            Width = rs("frm_width")
            Height = rs("frm_height")

            ' Val returns 0 for empty or non-numeric text, so only a positive stored distance is
            ' applied.
            If Val(rs("spliter1").ToString) > 0 Then
                ' SplitterDistance throws when the value falls outside the container's allowed
                ' range, for example one saved from a wider window; the error is ignored so Load
                ' carries on.
                Try
                    SplitContainer1.SplitterDistance = Val(rs("spliter1"))
                Catch ex As Exception

                End Try


            End If

            If Val(rs("spliter2").ToString) > 0 Then
                Try
                    SplitContainer2.SplitterDistance = Val(rs("spliter2"))
                Catch ex As Exception

                End Try

            End If
        End If
        rs.Close()
        cmd.Connection.Close()

        ' A far-future default for Effective To, so a new item price is open-ended and passes the
        ' from/to date check unless the user picks an earlier end.
        dtpToDate.Value = CDate("2999-1-1")

        ' Fills the item picker; populateVendorItem later removes from this same data source the
        ' items already linked to the vendor.
        Call pos_cls.populateItemCombo("", glueItemName_suggest, gvItemName_suggest)
        populateCurrency(cboCurrency)

        Dim vendorCls As New ixlavel.clsVendor(WELSALIX3x, db_conn)
        ' A new named table replaces the field's instance and is added to the dataset only if no
        ' vendorItem table exists; populateVendorItem swaps out any existing one.
        vendorItemDT = New DataTable("vendorItem")
        If Welsalix3xDataSet.Tables.Contains("vendorItem") = False Then
            Welsalix3xDataSet.Tables.Add(vendorItemDT)
        End If

        ' GL account lookup filled through clsAccounting using the server settings held on
        ' WELSALIXAdmin3x.
        Dim acc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        acc.populateGLAccLE(leUtilsVendor, "")

        ' Prepends a <<new>> row with every displayed column set, so the lookup can show that
        ' choice whichever column it displays; btnUpdate treats this value as a request to create
        ' a GL account.
        Dim dt As DataTable = leUtilsVendor.Properties.DataSource
        Dim dr As DataRow = dt.NewRow()
        dr("glaccuuid") = "<<new>>"
        dr("GLacc") = "<<new>>"
        dr("accdesc") = "<<new>>"
        dr("acctypename") = "<<new>>"
        dt.Rows.InsertAt(dr, 0)
        leUtilsVendor.Properties.DataSource = dt

        ' Existing vendor: show the terminate group and load the vendor, contact and order-contact
        ' records into their controls.
        If selectedVendoruuid <> "" Then
            gbTerminate.Visible = True
            Dim v As New ixlavel.clsVendor.vendor
            v = vendorCls.getVendor(selectedVendoruuid)
            populateVendorToTextbox(v)

            Dim vc As New ixlavel.clsVendor.vendorContact
            vc = vendorCls.getVendorContact(selectedVendoruuid)
            populateVendorContactToTextbox(vc)

            Dim voc As New ixlavel.clsVendor.vendorOrderContact
            voc = vendorCls.getVendorOrderContact(selectedVendoruuid)
            populateVendorOrderContactToTextbox(voc)

            ' The country and terms combos are filled here, with the loaded values passed in for
            ' selection.
            vendorCls.populateCountryCbo(cboCountry, vc.country)
            vendorCls.populateCountryCbo(cboOrderCountry, voc.orderCountry)
            vendorCls.populateVendorTermsCbo(cboTerms, v.terms)

            ' Loads this vendor's price rows and prunes those items from the picker.
            Call populateVendorItem(selectedVendoruuid)
        Else
            ' New vendor: hide the terminate group, blank every field and preselect <<new>> for
            ' the GL account.
            gbTerminate.Visible = False
            clearAll()

            vendorCls.populateCountryCbo(cboCountry, "")
            vendorCls.populateCountryCbo(cboOrderCountry, "")
            vendorCls.populateVendorTermsCbo(cboTerms, "")
            leUtilsVendor.EditValue = "<<new>>"

            ' With an empty uuid, the query only matches vendor_item rows whose vendoruuid is
            ' empty.
            Call populateVendorItem(selectedVendoruuid)
        End If

        tcVendor.SelectTab(0)


        ' Fills the vendor list grid from the query built by clsVendor.selectVendor with an empty
        ' argument.
        Dim vendorDT As New DataTable("vendor")
        Dim v0 As New ixlavel.clsVendor(WELSALIX3x, db_conn)
        Dim sqlGetVendor As String = v0.selectVendor("")
        Dim daVendor As SqlClient.SqlDataAdapter = getAdp(sqlGetVendor)
        vendorDT.Clear()
        daVendor.Fill(vendorDT)
        gcVendor.DataSource = vendorDT
        gcVendor.RefreshDataSource()
        gvVendor.RefreshData()
        gvVendor.OptionsView.ShowAutoFilterRow = True

        ' Hides every column and removes it from the customization form, then shows only
        ' vendorcode captioned Vendor; Contains makes the auto-filter row match text anywhere in
        ' the code.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvVendor.Columns
            col.Visible = False
            col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            col.OptionsColumn.ShowInCustomizationForm = False

            Dim strFieldName As String = col.FieldName
            Select Case strFieldName
                Case "vendorcode"
                    col.Caption = "Vendor"
                    col.Visible = True
            End Select
        Next

        ' Finds the position of the selected vendor: the loop exits before incrementing, so k
        ' equals highlightindex on a match. For example, a match in the third row gives k = 2 and
        ' focus goes to row handle 2; with no match nothing is focused.
        Dim k As Integer = 0
        Dim highlightindex As Integer = -1
        For Each dr0 As DataRow In vendorDT.Rows
            If dr0("vendor_uuid") = selectedVendoruuid Then
                highlightindex = k
                Exit For
            End If

            k = k + 1
        Next

        If highlightindex > -1 Then
            gvVendor.FocusedRowHandle = k
        End If
        ' From here on, focusing a vendor row loads that vendor.
        loadingForm = False
    End Sub

    ''' <summary>
    ''' Creates a new vendor; a code that clsVendor.checkVendorCode reports as existing is rejected
    ''' before anything is written.
    ''' </summary>
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        Dim vendorCls As New ixlavel.clsVendor(WELSALIX3x, db_conn)

        Dim glaccuuid As String
        If vendorCls.checkVendorCode(txtVendorCode.Text) = True Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Vendor save failed, vendor code existed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim v As New ixlavel.clsVendor.vendor
            Dim vc As New ixlavel.clsVendor.vendorContact
            Dim voc As New ixlavel.clsVendor.vendorOrderContact

            ' Save always creates a GL account from the vendor code and ignores the lookup
            ' selection; its uuid is stored on the vendor record.
            glaccuuid = vendorCls.saveGlAcc(txtVendorCode.Text, "")

            v = populateVendor(glaccuuid)
            vc = populateVendorContact()
            voc = populateVendorOrderContact()
            Dim vendoruuid As String = vendorCls.save(v, vc, voc)

            ' clsVendor.save returns the new vendor uuid, and an empty string means failure.
            If vendoruuid <> "" Then
                MsgBox("Vendor saved")
                ' Adopting the new uuid makes later updates and item actions target this vendor
                ' and enables the item toolbar; frmVendorList receives the same uuid.
                selectedVendoruuid = vendoruuid

                lblVendorNotSaved.Visible = False
                tsVendorItem.Enabled = True

                frmVendorList.selectedVendoruuid = selectedVendoruuid
            Else
                MsgBox("Vendor save failed")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the vendor record from the controls; terms come from the combo's SelectedValue, which
    ''' is Nothing when nothing is selected.
    ''' </summary>
    Private Function populateVendor(ByVal glaccuuid As String) As ixlavel.clsVendor.vendor
        Dim v As New ixlavel.clsVendor.vendor
        With v
            .vendorCode = txtVendorCode.Text
            .salutation = cboSalutation.Text
            .personInCharge = txtPersonInCharge.Text
            .approved = chkApproved.Checked
            .terms = cboTerms.SelectedValue
            .glaccuuid = glaccuuid
            .noreturnaccepted = chkNoReturn.Checked
            .lead = txtLead.Text
            .ApproveReason = txtApproveReason.Text
            .remark = txtRemark.Text
            .taxID = txtTaxID.Text
            .terminateReason = txtTerminateReason.Text
            .terminated = chkTerminate.Checked

            .brn = txtVendorBRN.Text
            .dategststatusverified = dtpGSTDateVerified.Value
        End With

        Return v
    End Function

    ''' <summary>
    ''' Besides contact details, it copies the vendor code, salutation and person in charge from the
    ''' main fields so the contact record carries them too.
    ''' </summary>
    Private Function populateVendorContact() As ixlavel.clsVendor.vendorContact
        Dim vc As New ixlavel.clsVendor.vendorContact
        With vc
            .phone = txtPhone.Text
            .fax = txtFax.Text
            .email = txtEmail.Text
            .mobile = txtMobile.Text

            .address1 = txtAddress1.Text
            .address2 = txtAddress2.Text
            .address3 = txtAddress3.Text
            .city = txtCity.Text
            .state = txtState.Text
            .postcode = txtPostcode.Text
            .country = cboCountry.SelectedValue
            .web = txtWeb.Text

            .vendorCode = txtVendorCode.Text
            .salutation = cboSalutation.Text
            .personInCharge = txtPersonInCharge.Text
        End With

        Return vc
    End Function

    ''' <summary>
    ''' Builds the order-contact record from the order-side controls.
    ''' </summary>
    Private Function populateVendorOrderContact() As ixlavel.clsVendor.vendorOrderContact
        Dim voc As New ixlavel.clsVendor.vendorOrderContact
        With voc
            .orderPhone = txtOrderPhone.Text
            .orderFax = txtOrderFax.Text
            .orderEmail = txtOrderEmail.Text
            .orderMobile = txtOrderMobile.Text

            .orderAddress1 = txtOrderAddress1.Text
            .orderAddress2 = txtOrderAddress2.Text
            .orderAddress3 = txtOrderAddress3.Text
            .orderCity = txtOrderCity.Text
            .orderState = txtOrderState.Text
            .orderPostcode = txtOrderPostcode.Text
            .orderCountry = cboOrderCountry.SelectedValue
            .orderWeb = txtOrderWeb.Text

            .orderCompanyName = txtOrderCompanyName.Text
            .orderName = txtOrderName.Text
        End With

        Return voc
    End Function

    ''' <summary>
    ''' Fills the vendor fields from a loaded record. When getGLAcc finds no account for the stored
    ''' uuid, the lookup shows &lt;&lt;new&gt;&gt;, so the next update creates one.
    ''' </summary>
    Private Sub populateVendorToTextbox(ByVal v As ixlavel.clsVendor.vendor)
        Dim vendorCls As New ixlavel.clsVendor(WELSALIX3x, db_conn)
        txtVendorCode.Text = v.vendorCode
        cboSalutation.Text = v.salutation
        txtPersonInCharge.Text = v.personInCharge

        chkApproved.Checked = v.approved
        cboTerms.SelectedValue = v.terms
        Dim glAcc As String = vendorCls.getGLAcc(v.glaccuuid)
        If glAcc = "" Then
            leUtilsVendor.EditValue = "<<new>>"
        Else
            leUtilsVendor.EditValue = v.glaccuuid
        End If

        chkNoReturn.Checked = v.noreturnaccepted
        txtLead.Text = v.lead
        txtApproveReason.Text = v.ApproveReason
        txtRemark.Text = v.remark
        txtTaxID.Text = v.taxID
        txtTerminateReason.Text = v.terminateReason
        chkTerminate.Checked = v.terminated

        dtpGSTDateVerified.Value = v.dategststatusverified
        txtVendorBRN.Text = v.brn
    End Sub

    ''' <summary>
    ''' Runs after populateVendorToTextbox, so the contact record's vendor code, salutation and
    ''' person in charge overwrite the values the vendor record just set.
    ''' </summary>
    Private Sub populateVendorContactToTextbox(ByVal vc As ixlavel.clsVendor.vendorContact)
        txtPhone.Text = vc.phone
        txtFax.Text = vc.fax
        txtEmail.Text = vc.email
        txtMobile.Text = vc.mobile

        txtAddress1.Text = vc.address1
        txtAddress2.Text = vc.address2
        txtAddress3.Text = vc.address3
        txtCity.Text = vc.city
        txtState.Text = vc.state
        txtPostcode.Text = vc.postcode
        cboCountry.SelectedValue = vc.country
        txtWeb.Text = vc.web
        txtVendorCode.Text = vc.vendorCode
        cboSalutation.Text = vc.salutation
        txtPersonInCharge.Text = vc.personInCharge
    End Sub

    ''' <summary>
    ''' Fills the order-contact fields from a loaded record.
    ''' </summary>
    Private Sub populateVendorOrderContactToTextbox(ByVal voc As ixlavel.clsVendor.vendorOrderContact)

        txtOrderPhone.Text = voc.orderPhone
        txtOrderFax.Text = voc.orderFax
        txtOrderEmail.Text = voc.orderEmail
        txtOrderMobile.Text = voc.orderMobile

        txtOrderAddress1.Text = voc.orderAddress1
        txtOrderAddress2.Text = voc.orderAddress2
        txtOrderAddress3.Text = voc.orderAddress3
        txtOrderCity.Text = voc.orderCity
        txtOrderState.Text = voc.orderState
        txtOrderPostcode.Text = voc.orderPostcode
        cboOrderCountry.SelectedValue = voc.orderCountry
        txtOrderWeb.Text = voc.orderWeb

        txtOrderCompanyName.Text = voc.orderCompanyName
        txtOrderName.Text = voc.orderName
    End Sub


    ''' <summary>
    ''' Saves edits to the vendor in selectedVendoruuid. Unlike save, it keeps the GL account chosen
    ''' in the lookup and creates one only when &lt;&lt;new&gt;&gt; is selected.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Dim vendorCls As New ixlavel.clsVendor(WELSALIX3x, db_conn)

        Dim glaccuuid As String
        Dim v As New ixlavel.clsVendor.vendor
        Dim vc As New ixlavel.clsVendor.vendorContact
        Dim voc As New ixlavel.clsVendor.vendorOrderContact

        glaccuuid = leUtilsVendor.EditValue
        If glaccuuid = "<<new>>" Then
            glaccuuid = vendorCls.saveGlAcc(txtVendorCode.Text, "")
        End If

        v = populateVendor(glaccuuid)
        vc = populateVendorContact()
        voc = populateVendorOrderContact()

        ' clsVendor.update returns an empty string on failure and any other value on success.
        Dim result As String = vendorCls.update(selectedVendoruuid, v, vc, voc)

        If result <> "" Then
            MsgBox("Vendor updated")
        Else
            MsgBox("Vendor update failed")
        End If
    End Sub

    ''' <summary>
    ''' Resets the fields for a new vendor; terms uses index -1 and the GL lookup returns to
    ''' &lt;&lt;new&gt;&gt;.
    ''' </summary>
    Private Sub clearAll()
        txtVendorCode.Text = ""
        cboSalutation.Text = ""
        txtPersonInCharge.Text = ""
        chkApproved.Checked = False
        cboTerms.SelectedValue = -1
        leUtilsVendor.EditValue = "<<new>>"
        chkNoReturn.Checked = False
        txtLead.Text = ""
        txtApproveReason.Text = ""
        txtRemark.Text = ""
        txtTaxID.Text = ""
        txtTerminateReason.Text = ""

        txtPhone.Text = ""
        txtFax.Text = ""
        txtEmail.Text = ""
        txtMobile.Text = ""

        txtAddress1.Text = ""
        txtAddress2.Text = ""
        txtAddress3.Text = ""
        txtCity.Text = ""
        txtState.Text = ""
        txtPostcode.Text = ""
        cboCountry.SelectedValue = ""
        txtWeb.Text = ""
        txtVendorCode.Text = ""
        cboSalutation.Text = ""
        txtPersonInCharge.Text = ""

        txtOrderPhone.Text = ""
        txtOrderFax.Text = ""
        txtOrderEmail.Text = ""
        txtOrderMobile.Text = ""

        txtOrderAddress1.Text = ""
        txtOrderAddress2.Text = ""
        txtOrderAddress3.Text = ""
        txtOrderCity.Text = ""
        txtOrderState.Text = ""
        txtOrderPostcode.Text = ""
        cboOrderCountry.SelectedValue = ""
        txtOrderWeb.Text = ""

        txtOrderCompanyName.Text = ""
        txtOrderName.Text = ""
    End Sub

    ''' <summary>
    ''' Copies the pay-to address and contact fields into the order contact, using the vendor code
    ''' as the order company name.
    ''' </summary>
    Private Sub btnSameAsPayTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSameAsPayTo.Click
        txtOrderCompanyName.Text = txtVendorCode.Text
        txtOrderName.Text = txtPersonInCharge.Text
        txtOrderAddress1.Text = txtAddress1.Text
        txtOrderAddress2.Text = txtAddress2.Text
        txtOrderAddress3.Text = txtAddress3.Text
        txtOrderCity.Text = txtCity.Text
        txtOrderState.Text = txtState.Text
        txtOrderPostcode.Text = txtPostcode.Text
        cboOrderCountry.SelectedValue = cboCountry.SelectedValue
        txtOrderPhone.Text = txtPhone.Text
        txtOrderMobile.Text = txtMobile.Text
        txtOrderFax.Text = txtFax.Text
        txtOrderEmail.Text = txtEmail.Text
        txtOrderWeb.Text = txtWeb.Text
    End Sub

    ''' <summary>
    ''' The item toolbar only works for a saved vendor, because vendor_item rows are keyed by
    ''' selectedVendoruuid; the tab at index 3 shows a warning label instead when the vendor is
    ''' unsaved.
    ''' </summary>
    Private Sub tcVendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcVendor.Click
        If tcVendor.SelectedIndex = 3 Then
            If selectedVendoruuid = "" Then
                lblVendorNotSaved.Visible = True
                tsVendorItem.Enabled = False
            Else
                lblVendorNotSaved.Visible = False
                tsVendorItem.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Links the item chosen in the picker to the current vendor with a price, currency and
    ''' effective dates.
    ''' </summary>
    Private Sub tsAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsAddItem.Click
        Dim drv As DataRowView = glueItemName_suggest.Properties.GetRowByKeyValue(glueItemName_suggest.EditValue)
        ' No picker selection means there is no item row to link.
        If drv Is Nothing Then
            Exit Sub
        End If

        If dtpFromDate.Value > dtpToDate.Value Then
            MsgBox("Date Effective From cannot larger than Effective To")
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' Each vendor_item row gets a fresh GUID as its key.
        Dim newuuid As String = Guid.NewGuid.ToString
        Dim itemuuid As String = drv("itemuuid")
        Dim strCmd As String
        ' The currency column is always written as '0', and the chosen currency goes in
        ' currencyuuid; new rows get offline '1'.
        strCmd = "Insert INTO vendor_item (vendoritemuuid, itemuuid, vendoruuid, companyid, price, currency, fromdate, todate, currencyuuid, offline) " &
            "values(@vendoritemuuid, @itemuuid, @vendoruuid, @companyid, @price, '0', @fromdate, @todate, @currencyuuid, '1');"
        cmd.CommandText = strCmd
        cmd.Parameters.AddWithValue("@vendoritemuuid", newuuid)
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Parameters.AddWithValue("@vendoruuid", selectedVendoruuid)
        cmd.Parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)
        ' Val keeps only the leading number, so "12.5abc" is stored as "12.5" and non-numeric text
        ' as "0".
        cmd.Parameters.AddWithValue("@price", CStr(Val(txtPrice.Text)))
        cmd.Parameters.AddWithValue("@fromdate", dtpFromDate.Value.ToString("yyyy-MM-dd"))
        cmd.Parameters.AddWithValue("@todate", dtpToDate.Value.ToString("yyyy-MM-dd"))
        ' With no currency selected, SelectedValue is Nothing and an empty string is stored.
        cmd.Parameters.AddWithValue("@currencyuuid", If(cboCurrency.SelectedValue, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        ' The refresh also removes the newly linked item from the picker.
        Call populateVendorItem(selectedVendoruuid)
    End Sub

    ''' <summary>
    ''' Rewrites the focused vendor_item row with the edited price, currency and dates, and sets
    ''' offline '2'.
    ''' </summary>
    Private Sub tsUpdateItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsUpdateItem.Click
        If dtpFromDate.Value > dtpToDate.Value Then
            MsgBox("Date Effective From cannot larger than Effective To")
            Exit Sub
        End If

        If selectedVendorItemuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            ' The item comes from the tag set when the row was focused, not from the picker, so an
            ' update keeps the row's item.
            Dim itemuuid As String = lblItem.Tag.ToString

            If itemuuid = "" Then
                Exit Sub
            End If

            Dim strCmd As String
            strCmd = "update vendor_item set " &
                "itemuuid = @itemuuid, " &
                "price = @price, " &
                "currency = '0', " &
                "currencyuuid = @currencyuuid, " &
                "fromdate = @fromdate, " &
                "todate = @todate, " &
                "offline = '2' " &
                "where vendoritemuuid = @vendoritemuuid;"
            cmd.CommandText = strCmd
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            ' The price is passed as typed, without the Val conversion used when adding.
            cmd.Parameters.AddWithValue("@price", txtPrice.Text)
            cmd.Parameters.AddWithValue("@currencyuuid", If(cboCurrency.SelectedValue, ""))
            cmd.Parameters.AddWithValue("@fromdate", dtpFromDate.Value.ToString("yyyy-MM-dd"))
            cmd.Parameters.AddWithValue("@todate", dtpToDate.Value.ToString("yyyy-MM-dd"))
            cmd.Parameters.AddWithValue("@vendoritemuuid", selectedVendorItemuuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            MsgBox("Vendor item updated")
            Call populateVendorItem(selectedVendoruuid)
        End If
    End Sub


    ''' <summary>
    ''' Sets offline '3' on the focused row, and populateVendorItem's query excludes that value, so
    ''' the row leaves the list but stays in the table.
    ''' </summary>
    Private Sub tsDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDeleteItem.Click
        If selectedVendorItemuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            Dim strCmd As String = ""
            strCmd = "update vendor_item set offline = '3' where vendoritemuuid = @vendoritemuuid;"
            cmd.CommandText = strCmd
            cmd.Parameters.AddWithValue("@vendoritemuuid", selectedVendorItemuuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            ' Clears the selection so a second click does nothing until another row is focused.
            selectedVendorItemuuid = ""
            Call populateVendorItem(selectedVendoruuid)
        End If
    End Sub

    Private Sub populateVendorItem(ByVal vendoruuid As String)
        ' Unbinds and drops the grid's columns so they are regenerated from the refilled table,
        ' which layoutVendorItem then addresses by name.
        gcVendorItem.DataSource = Nothing
        gvVendorItem.Columns.Clear()

        ' Replaces whatever vendorItem table the dataset holds with the current vendorItemDT
        ' instance, so the grid binds to the table filled below.
        If Welsalix3xDataSet.Tables.Contains("vendorItem") = True Then
            Welsalix3xDataSet.Tables.Remove("vendorItem")
            Welsalix3xDataSet.Tables.Add(vendorItemDT)
        End If

        ' Joins item and currency details for display, limits rows to this vendor and company, and
        ' keeps rows whose offline is not '3' or is null.
        Dim strsql As String = "select " &
                                        "vi.vendoritemuuid, " &
                                        "vi.itemuuid, " &
                                        "i.itemcode, " &
                                        "i.itemdesc, " &
                                        "vi.price, " &
                                        "vi.currencyuuid, " &
                                        "c.code as currency, " &
                                        "vi.fromdate," &
                                        "vi.todate " &
                                    "from vendor_item vi " &
                                        "left join inventoryitem i on i.itemuuid = vi.itemuuid " &
                                        "left join currencies c on c.currencies_uuid = vi.currencyuuid " &
                                    "where vi.vendoruuid = '" & vendoruuid & "' " &
                                    "and vi.companyid = '" & WELSALIX3x.companyid & "' " &
                                    "and (vi.offline != '3' or vi .offline is null);"

        Dim daVendorItem As SqlClient.SqlDataAdapter = getAdp(strsql)
        ' The same instance is cleared and refilled, so bindings on the dataset table see the new
        ' rows.
        vendorItemDT.Clear()
        daVendorItem.Fill(vendorItemDT)

        ' For each linked item, the first matching picker row is removed so it cannot be added
        ' twice. For example, a picker holding A, B and C for a vendor linked to B ends up with A
        ' and C; Exit For right after RemoveAt keeps the loop from indexing past the removed row.
        Dim itemDT As DataTable = glueItemName_suggest.Properties.DataSource
        For Each dr As DataRow In vendorItemDT.Rows
            For k = 0 To itemDT.Rows.Count - 1
                Dim dr1 As DataRow = itemDT.Rows(k)
                If dr1("itemuuid") = dr("itemuuid") Then
                    itemDT.Rows.RemoveAt(k)
                    Exit For
                End If
            Next
        Next

        ' Binds to the DefaultView of the dataset's vendorItem table, which is vendorItemDT after
        ' the swap above.
        gcVendorItem.DataSource = Welsalix3xDataSet.Tables("vendorItem").DefaultView
        gcVendorItem.RefreshDataSource()
        gvVendorItem.RefreshData()
        gvVendorItem.OptionsView.ShowAutoFilterRow = True
        Call layoutVendorItem()
    End Sub

    ''' <summary>
    ''' Column names must match the aliases in populateVendorItem's query; Columns(name) gives
    ''' Nothing for a missing name, and the property access then throws.
    ''' </summary>
    Private Sub layoutVendorItem()
        gvVendorItem.Columns("vendoritemuuid").Visible = False
        gvVendorItem.Columns("vendoritemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvVendorItem.Columns("itemuuid").Visible = False
        gvVendorItem.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvVendorItem.Columns("itemcode").Caption = "Item"
        gvVendorItem.Columns("itemcode").Width = 150
        gvVendorItem.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("itemdesc").Caption = "Description"
        gvVendorItem.Columns("itemdesc").Width = 150
        gvVendorItem.Columns("itemdesc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("price").Caption = "Price"
        gvVendorItem.Columns("price").Width = 50
        gvVendorItem.Columns("price").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("currencyuuid").Visible = False
        gvVendorItem.Columns("currencyuuid").OptionsColumn.ShowInCustomizationForm = False

        gvVendorItem.Columns("currency").Caption = "Currency"
        gvVendorItem.Columns("currency").Width = 50
        gvVendorItem.Columns("currency").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("fromdate").Caption = "Effective From"
        gvVendorItem.Columns("fromdate").Width = 170
        gvVendorItem.Columns("fromdate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvVendorItem.Columns("todate").Caption = "Effective To"
        gvVendorItem.Columns("todate").Width = 170
        gvVendorItem.Columns("todate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    ''' <summary>
    ''' The vendor uuid is set on the report form after loadReport and before the modal dialog
    ''' opens.
    ''' </summary>
    Private Sub tsBtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPrint.Click

        frmReportOption.loadReport(frmReportOption.reportName.vendor_info, False, Now, Now, "")
        frmReportOption.vendoruuid = selectedVendoruuid
        frmReportOption.ShowDialog()
    End Sub

    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click
        frmAccPurchaseLedgerSetup.ShowDialog()
    End Sub

    ''' <summary>
    ''' Lists the company's currencies with the default currency sorted first, and rows whose
    ''' offline is 3 are excluded; SelectedIndex -1 leaves nothing chosen, so a new price row has no
    ''' currency unless one is picked.
    ''' </summary>
    Private Sub populateCurrency(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp("Select currencies_uuid, code, default_currency From currencies where  companyid=" & WELSALIX3x.companyid & " AND (offline != 3 or offline = '' or offline is null) order by default_currency desc")

        da.Fill(dt)

        ctrl.DataSource = dt
        ctrl.DisplayMember = "code"
        ctrl.ValueMember = "currencies_uuid"
        ctrl.SelectedIndex = -1


        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Opens frmItem3x blank for creating an item, with tax defaults from the admin settings and
    ''' its save button disabled. Setting itemChanged makes FormClosed refresh the POS items.
    ''' </summary>
    Private Sub tsNewItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsNewItem.Click
        frmItem3x.loaditem(Nothing, "", "", Nothing)
        itemChanged = True
        frmItem3x.clearTextBox()
        frmItem3x.txtItemName.Enabled = True
        frmItem3x.txtItemName.ReadOnly = False
        frmItem3x.cbocosttype.Enabled = True
        frmItem3x.txtcost.Text = ""
        frmItem3x.txtMfgCode.Text = ""
        frmItem3x.txtonHand.Text = "0"
        frmItem3x.cboProp.Enabled = True
        frmItem3x.removeAllProp()

        frmItem3x.tsBtnSave.Enabled = False
        frmItem3x.txtonHand.ReadOnly = False
        frmItem3x.cboTaxType.SelectedValue = WELSALIXAdmin3x.varTaxType
        frmItem3x.txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount.ToString
        frmItem3x.chkTaxEnabled.Checked = WELSALIXAdmin3x.varTaxEnabled
        frmItem3x.cboColour.SelectedIndex = -1
        frmItem3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Copies the focused price row into the edit controls; the dates convert from their string
    ''' form on assignment.
    ''' </summary>
    Private Sub gvVendorItem_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvVendorItem.FocusedRowChanged
        ' Errors are swallowed, for example when no row is focused and dr is Nothing, leaving the
        ' previous values in the controls.
        Try
            Dim dr As DataRow = gvVendorItem.GetFocusedDataRow()
            selectedVendorItemuuid = dr.Item("vendoritemuuid").ToString
            lblItem.Text = dr.Item("itemcode")
            lblItem.Tag = dr.Item("itemuuid")
            cboCurrency.Text = dr.Item("currency").ToString
            txtPrice.Text = dr.Item("price").ToString
            dtpFromDate.Value = dr.Item("fromdate").ToString
            dtpToDate.Value = dr.Item("todate").ToString
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers; negative handles, such as the auto-filter row, keep their default
    ''' indicator.
    ''' </summary>
    Private Sub gvVendor_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvVendor.CustomDrawRowIndicator
        If e.RowHandle > -1 Then e.Info.DisplayText = (e.RowHandle + 1).ToString()
    End Sub

    ''' <summary>
    ''' Loads the focused vendor the same way Load loads an existing one, unless Load is still
    ''' running or no data row is focused.
    ''' </summary>
    Private Sub gvVendor_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvVendor.FocusedRowChanged
        If loadingForm = True Then
            Exit Sub
        End If

        Dim dr As DataRow = gvVendor.GetFocusedDataRow()

        If dr Is Nothing Then
            Exit Sub
        End If

        Dim vendorCls As New ixlavel.clsVendor(WELSALIX3x, db_conn)
        selectedVendoruuid = dr("vendor_uuid")

        gbTerminate.Visible = True
        Dim v As New ixlavel.clsVendor.vendor
        v = vendorCls.getVendor(selectedVendoruuid)
        populateVendorToTextbox(v)

        Dim vc As New ixlavel.clsVendor.vendorContact
        vc = vendorCls.getVendorContact(selectedVendoruuid)
        populateVendorContactToTextbox(vc)

        Dim voc As New ixlavel.clsVendor.vendorOrderContact
        voc = vendorCls.getVendorOrderContact(selectedVendoruuid)
        populateVendorOrderContactToTextbox(voc)

        vendorCls.populateCountryCbo(cboCountry, vc.country)
        vendorCls.populateCountryCbo(cboOrderCountry, voc.orderCountry)
        vendorCls.populateVendorTermsCbo(cboTerms, v.terms)

        Call populateVendorItem(selectedVendoruuid)

    End Sub

End Class
