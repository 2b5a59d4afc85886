' Handles customer selection on the point-of-sale screen, loads lookup caches at startup, and
' opens an item-picking dialog. contactInfo copies a contact record into posReceipt and runs the
' aging, expiry, daily-limit, credit-limit and tourism-tax checks. It then re-adds or removes the
' configured prepaid and redemption items depending on pos_cls.populatingPOS, recalculates with
' calcAll, and rebuilds the label in pCustomer. buffering fills dt_contact and an ordered item
' table in sysDS, then calls load_cache, which fills dictionaries shared with invItem_dll and ends
' with fillPaymentTypeOtherDefault. btnItem_Click builds a modal window around the form's
' itemSpliter1, with a grid bound to the same data as gcPOS.
Imports System.Data.SqlClient

Partial Public Class frmPOS4
    Inherits Form

    ''' <summary>
    ''' Applies a selected customer to the current receipt and refreshes everything that depends on
    ''' the customer: checks, prepaid state, special items, totals and the info panel.
    ''' </summary>
    Private Sub contactInfo(ByVal customeruuid As String)
        ' An empty uuid returns at once, so posReceipt, rcpPayment and the info panel keep
        ' whatever they held before.
        If customeruuid = "" Then Exit Sub
        Dim contact As New ixlavel.Contacts(WELSALIX3x, _
                                                WELSALIX3x.companyid, _
                                                WELSALIXAdmin3x.varAPIKey, _
                                                WELSALIX3x.branchid, _
                                                WELSALIXAdmin3x.varCurrency, _
                                                sqlceloc, sqlServerloc)
        Dim mem As String = ""
        ' ms supplies nearly every customer field used below. The membership branch also reads the
        ' from and to dates as strings through contact.
        Dim ms As ixlavel.Contacts.struct_contact = contact.selectContact(customeruuid, False)

        ' These fields are set first because the checks that follow read posReceipt.customeruuid
        ' rather than the argument.
        posReceipt.customeruuid = ms.customeruuid
        posReceipt.customername = ms.name
        posReceipt.email = ms.email
        posReceipt.mobile = ms.phone1

        ' The aging window opens only when the setting is on, a customer is set,
        ' pos_cls.populatingPOS is False, and the customer has at least one aging entry.
        If WELSALIXAdmin3x.varShowCustomerAging And _
           posReceipt.customeruuid <> "" And _
           pos_cls.populatingPOS = False Then
            If pos_cls.getAgingCount(posReceipt.customeruuid) > 0 Then
                frmAging.selectedcustomeruuid = posReceipt.customeruuid
                frmAging.Show()
            End If
        End If

        ' Any exception from the single-contact sync is swallowed, so a failed online sync does
        ' not stop the customer being selected.
        Try
            If WELSALIXAdmin3x.varPrepaidCtrlOnline = True And internet = True Then
                WELSALIX3x.syncContactSingle(posReceipt.customeruuid, tLabel)
            End If
        Catch ex As Exception

        End Try

        If WELSALIXAdmin3x.varAlertWhenSelectExpiredCustomer Then
            Try
                Dim memberTo = ms.memberActiveTo
                ' The alert applies only to non-members whose memberActiveTo year is after 2012.
                ' An end date in 2012 or earlier skips it.
                If Not ms.isMember And memberTo.Year > 2012 Then
                    ' The hours run from now to memberTo, so a past end date gives a negative
                    ' count. For example, an end date one day ago gives -24 and shows the message.
                    Dim hours As Integer = DateDiff(DateInterval.Hour, Date.Now, memberTo)
                    If hours < 0 Then
                        Dim tmb As New frmTopMsgBox
                        tmb.showOKMsg("Customer's membership has expired on " + memberTo.ToString + ".")
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' These three fields are set for members and non-members alike. The member branch repeats
        ' category and status before building its text.
        posReceipt.isMember = ms.isMember
        posReceipt.memberCategory = ms.membership_category
        posReceipt.memberStatus = ms.membership_status
        If posReceipt.isMember Then
            Dim day_balance As String = ""
            ' A nonzero per-member daily limit wins. Otherwise the global varMaxPrepaidEachDay is
            ' used if it is positive; otherwise the limit stays 0 and no "Today" text is added.
            ' For example, with a member limit of 0, a global limit of 50 and 20 used today, the
            ' text is "(Today: 30)". With 70 used, the result is clamped to "(Today: 0)".
            If WELSALIXAdmin3x.varLimitPrepaidEachDay Then
                Dim max_purchase_limit_day As Double = 0
                If ms.member_limit_prepaid_limit_day <> 0 Then
                    max_purchase_limit_day = ms.member_limit_prepaid_limit_day

                ElseIf WELSALIXAdmin3x.varMaxPrepaidEachDay > 0 Then
                    max_purchase_limit_day = WELSALIXAdmin3x.varMaxPrepaidEachDay
                End If
                ' The chosen limit, including 0, is stored on posReceipt.
                posReceipt.member_limit_prepaid_limit_day = max_purchase_limit_day

                If max_purchase_limit_day > 0 Then
                    Dim usedAmount = pos_cls.getTotalPrepaidUsedToday(posReceipt.customeruuid)
                    Dim balanceLimit As String = ""
                    If max_purchase_limit_day - usedAmount >= 0 Then
                        balanceLimit = (max_purchase_limit_day - usedAmount).ToString
                    Else
                        balanceLimit = "0"
                    End If
                    day_balance = "(Today: " + balanceLimit + ")"
                End If
            End If
            'Membership Display
            Dim memberFrom = contact.getMemberActivateFrom(posReceipt.customeruuid)
            ' memberFrom and memberTo are strings from contact. They feed the span calculation and
            ' are displayed as their first 10 characters.
            Dim memberTo = contact.getMemberActivateTo(posReceipt.customeruuid)
            Dim year_memberActivedTimespawn As Integer = 0
            Try
                posReceipt.memberActiveFr = ms.memberActiveFr
                posReceipt.memberActiveTo = ms.memberActiveTo

                Dim d1 = CDate(memberFrom)
                Dim d2 = CDate(memberTo)
                Dim different = d2.Subtract(d1)
                ' The span in years is TotalDays / 365, converted to Integer on assignment. For
                ' example, dates 150 years apart give 150, which is over 100, so the text shows
                ' "Lifetime". A failed date conversion leaves 0, and the from/to range is shown
                ' instead.
                year_memberActivedTimespawn = different.TotalDays / 365
            Catch ex As Exception

            End Try

            Dim brName As String = ""

            ' In the Pedicure module the first line is the customer name. Otherwise it is the
            ' contact person prefixed with "PIC: ". An empty value yields no line at all.
            If WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.Pedicure Then
                brName = If(ms.name <> "", ms.name + vbNewLine, "")
            Else
                brName = If(ms.contact_person <> "", "PIC: " + ms.contact_person + vbNewLine, "")
            End If
            posReceipt.memberCategory = ms.membership_category
            posReceipt.memberStatus = ms.membership_status
            posReceipt.memberCreditBalance = ms.memberCreditBalance
            posReceipt.memberRedeemBalance = ms.memberRedeemBalance
            posReceipt.memberBirthDate = ms.dob

            ' The member text is built from these parts in order: the name or person line, then
            ' category and status, then balance with any daily remainder and the redeem balance,
            ' then "Lifetime" or the date range, then the birthday unless varHideCustomerBirthday
            ' is set.
            mem = _
            brName + "Member [" + posReceipt.memberCategory + "]: " + posReceipt.memberStatus + _
                  "Bal: " & posReceipt.memberCreditBalance & day_balance + " | Redeem: " & posReceipt.memberRedeemBalance & vbNewLine + _
                  If(year_memberActivedTimespawn > 100 And memberFrom <> "", "Lifetime ", "From: " + memberFrom.Substring(0, 10) + " to " + memberTo.Substring(0, 10)) + vbNewLine & _
                  If(WELSALIXAdmin3x.varHideCustomerBirthday, "", posReceipt.memberBirthDate)
        Else
            ' A non-member with a customer gets a single line of balance and redeem values. The
            ' local memberTo is empty, so nothing is appended there.
            If posReceipt.customeruuid <> "" Then
                Dim memberTo As String = ""

                Dim brName As String = ""
                If WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.Pedicure Then
                    brName = If(ms.name <> "", ms.name + vbNewLine, "")
                Else
                    brName = If(ms.contact_person <> "", "PIC: " + ms.contact_person + vbNewLine, "")
                End If
                ' The birthday is formatted here as yyyy-MM-dd, unlike the member branch, which
                ' uses posReceipt.memberBirthDate as it stands.
                mem = brName + "Bal: " & ms.memberCreditBalance & memberTo + " Rdm: " & ms.memberRedeemBalance & If(WELSALIXAdmin3x.varHideCustomerBirthday, "", ms.dob.ToString("yyyy-MM-dd"))

            End If
        End If
        ' The credit limit is stored before limitExceeded runs with an amount of 0 and the current
        ' tendered value. Exceeding the limit only shows a message; the selection still goes
        ' ahead.
        If posReceipt.customeruuid <> "" Then
            posReceipt.cust_credit_limit = WELSALIX3x.getCreditLimit(posReceipt.customeruuid)
            If runningReceipt3x.limitExceeded(posReceipt.customeruuid, 0, posReceipt.tendered) Then
                MsgBox("The customer has reached the credit limit, please make payment or increase the limit.")
            End If
        End If

        If customeruuid <> "" Then
            ' The balance is converted with Val, which reads only the leading numeric part of its
            ' text.
            rcpPayment.curentPrepaid = Val(ms.memberCreditBalance)
        Else
            rcpPayment.curentPrepaid = 0
        End If

        ' Tourism tax is off when the customer's company country matches the country from
        ' getComCountry(), and on when they differ. With the setting off or no customer set,
        ' rcpPayment.tourismTax keeps its previous value.
        If WELSALIXAdmin3x.varTourismTaxEnabled And posReceipt.customeruuid <> "" Then
            Dim com_ref_country = contact.getComCountry(posReceipt.customeruuid)
            Dim com_ref_country_myob = getComCountry()
            If com_ref_country = com_ref_country_myob Then
                rcpPayment.tourismTax = False
            Else
                rcpPayment.tourismTax = True
            End If
        End If
        ' While the POS is being repopulated, the prepaid item is removed and added back at its
        ' current POS price with the new customer uuid. It is re-added only when removal returns
        ' True.
        If pos_cls.populatingPOS Then
            If Not pos_cls.dic_prepaid_item = "" Then
                Dim item_uuid = pos_cls.dic_prepaid_item
                Dim price = pos_cls.getItemPriceFromPOSByitemuuid(item_uuid)

                Dim tg = invItem_dll.getItemTag(item_uuid, False, "", False, "")
                Dim b = pos_cls.removeItemFromPOSByitemuuid(pos_cls.dic_prepaid_item)
                If pos_cls.populatingPOS And b Then
                    Dim remark1 = ""
                    Dim uom_uuid = voucher3x_cls.getUnituuid(item_uuid)
                    Dim itemcode = voucher3x_cls.getItemcode(item_uuid)
                    additemtopos_tbl(POStbl, customeruuid, _
                                     item_uuid, _
                                     price, _
                                     itemcode, _
                                     WELSALIX3x.locuuid, _
                                     uom_uuid, _
                                     remark1, tg, "", "", 1, "0.0", "0.0", "", False, False, True, False, True, False, "", "", "", "", False)
                End If
            End If
            ' The redemption item follows the same remove-and-re-add steps as the prepaid item
            ' above.
            If Not pos_cls.dic_redemption_item = "" Then
                Dim item_uuid = pos_cls.dic_redemption_item
                Dim price = pos_cls.getItemPriceFromPOSByitemuuid(item_uuid)

                Dim tg = invItem_dll.getItemTag(item_uuid, False, "", False, "")
                Dim b = pos_cls.removeItemFromPOSByitemuuid(item_uuid)
                If pos_cls.populatingPOS And b Then
                    Dim remark1 = ""
                    Dim uom_uuid = voucher3x_cls.getUnituuid(item_uuid)
                    Dim itemcode = voucher3x_cls.getItemcode(item_uuid)
                    additemtopos_tbl(POStbl, customeruuid, _
                                         item_uuid, _
                                         price, _
                                         itemcode, _
                                         WELSALIX3x.locuuid, _
                                         uom_uuid, _
                                         remark1, tg, "", "", 1, "0.0", "0.0", "", False, False, True, False, True, False, "", "", "", "", False)
                End If
            End If
        End If

        ' Outside repopulation, both configured items are removed from the POS without being
        ' re-added.
        If pos_cls.dic_prepaid_item <> "" And Not pos_cls.populatingPOS Then
            pos_cls.removeItemFromPOSByitemuuid(pos_cls.dic_prepaid_item)
        End If
        If pos_cls.dic_redemption_item <> "" And Not pos_cls.populatingPOS Then
            pos_cls.removeItemFromPOSByitemuuid(pos_cls.dic_redemption_item)
        End If
        ' Totals are recalculated after any item removal or re-add, so they reflect the current
        ' lines.
        calcAll()

        'Show contact information at dock panel
        Dim informationWidth As Integer = 100
        ' A new label is built on every call, so the text always matches the latest mem.
        Dim infoLabel As New Label
        With infoLabel
            .Name = "lblmem"
            .Text = mem
            .Width = 250
            .Location = New Point(20, 60)
        End With


        ' The pCust panel is created on the first call and reused after that. Clearing its
        ' controls first stops labels from stacking up on repeated selections.
        Dim foundP = pCustomer.Controls.Find("pCust", True)
        If foundP.Length <= 0 Then
            Dim pnlItem As New Panel
            With pnlItem
                .Name = "pCust"
                .Height = informationWidth
                .BackColor = Color.Beige
                .Dock = DockStyle.Fill
            End With
            pCustomer.Controls.Add(pnlItem)
            pnlItem.Controls.Add(infoLabel)


        Else
            Dim custPanel As Panel = foundP(0)
            custPanel.Controls.Clear()
            custPanel.Controls.Add(infoLabel)
        End If

        ' Both panels grow by informationWidth: 100 gives pCustomer a height of 140 and pInfo a
        ' height of 260.
        pCustomer.Height = 40 + informationWidth
        pInfo.Height = 160 + informationWidth
        ' Focus returns to the code entry box after a customer is chosen.
        txtMfgCode2.Focus()
    End Sub
    ''' <summary>
    ''' Startup loading. It resets btnCustomer.Tag, rebuilds dt_contact, loads the item list ordered
    ''' by pos_sequence into sysDS as "inventoryitem_list_pos_ordered", and then fills the caches.
    ''' </summary>
    Private Sub buffering()
        btnCustomer.Tag = ""

        dt_contact = populateContact_to_table()

        Dim ds As New genDS(DB)

        Dim sql As String = "SELECT i.itemcode, i.itemuuid, i.categoryuuid, i.inv_imagepath, i.status, i.display, i.pos_sequence, i.offline FROM inventoryitem i ORDER BY i.pos_sequence "
        ds.loadTableSQL(sysDS, genDS.databaseType.welsalix, sql, "inventoryitem_list_pos_ordered", True)


        inventory3x_cls.cache_catuuid()
        ' invItem_dll reads the same sysDS table, so both sides see one category cache.
        invItem_dll.dic_catuuid_btn = sysDS.Tables("dic_catuuid_btn")
        load_cache()

        WELSALIX3x.getPermission("201305311121")
    End Sub
    ''' <summary>
    ''' Public, so the caches can be reloaded after startup as well. Several dictionaries are also
    ''' assigned to matching invItem_dll fields, so the form and that object use the same lookup
    ''' objects.
    ''' </summary>
    Public Sub load_cache()

        inventory3x_cls.cache_itemuuid()
        dic_itemuuid_imgloc = inventory3x_cls.cache_itemuuid_imgloc()
        inventory3x_cls.cache_itemuuid_promo_count()
        dic_itemuuid_priceuuid_payment_type = inventory3x_cls.cache_itemuuid_priceuuid_payment_type()
        invItem_dll.dic_itemuuid_priceuuid_payment_type = dic_itemuuid_priceuuid_payment_type
        dic_itemuuid_group_option = inventory3x_cls.cache_itemuuid_group_option()
        invItem_dll.dic_itemuuid_group_option = dic_itemuuid_group_option
        inventory3x_cls.cache_catuuid()
        invItem_dll.dic_catuuid_btn = sysDS.Tables("dic_catuuid_btn")


        dic_payment_type_other_pettycash = inventory3x_cls.cache_payment_type_other_pettycash()
        dic_unituuid_unitname = inventory3x_cls.cache_unituuid_unitname()
        invItem_dll.dic_unituuid_unitname = dic_unituuid_unitname
        dic_mfgcode_a_barcode_set = inventory3x_cls.cache_mfgcode_a_barcode_set()
        dic_auto_pettycash_out = inventory3x_cls.cache_auto_pettycash_out()
        ' The prepaid and redemption item settings are read from configuration parameters rather
        ' than built from the inventory caches.
        dic_prepaid_item = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        dic_redemption_item = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        dic_taxcodeuuid_taxcode = inventory3x_cls.cache_taxcodeuuid_taxcode()
        invItem_dll.dic_taxcodeuuid_taxcode = dic_taxcodeuuid_taxcode

        dic_recur_payment_type = inventory3x_cls.cache_payment_type_id_payment_type()
        dic_recur_action = inventory3x_cls.cache_recuract_uuid_act_desc()
        dic_tableno_tablename = inventory3x_cls.cache_table_tablename()

        dic_cateuuid_purchase_limit = inventory3x_cls.cache_categoryuuid_purchase_limit()

        dic_cateuuid_uuid_all = category_dll.cache_category_parent()
        dic_pos_discount_count = inventory3x_cls.cache_pos_discount_count()
        dic_overall_tax_enabled = WELSALIX3x.getOverallTax_enabled()
        dic_overall_Tax_type = WELSALIX3x.getOverallTax_type()

        dic_overall_srvc_enabled = WELSALIX3x.getOverallsrvc_enabled()
        dic_overall_srvc_txt = WELSALIX3x.getOverallsrvc_txt()
        dic_item_group_uuid_group_name_price = inventory3x_cls.cache_item_group_uuid_group_name_price()
        dic_customeruuid_disable_collect_redeem = inventory3x_cls.cache_customeruuid_disable_collect_redeem()
        dic_itemuuid_auto_get_weight = inventory3x_cls.cache_itemuuid_auto_get_weight()
        dic_itemuuid_life_time_qty = inventory3x_cls.cache_itemuuid_life_time_qty()
        dic_propertiesname_propertiesid = inventory3x_cls.cache_propertiesname_propertiesid()
        dic_itemuuid_locker_days = inventory3x_cls.cache_itemuuid_locker_days()

        ' Runs after the caches are filled and seeds the other-payment-type table when it is
        ' empty.
        fillPaymentTypeOtherDefault()
    End Sub
    Private Sub fillPaymentTypeOtherDefault()
        ' Nothing runs unless Val of companyid is positive, so a non-numeric or zero id skips the
        ' seeding.
        If Val(WELSALIX3x.companyid) > 0 Then
            Dim sql As String
            Dim cmd2 As SqlCommand = getCmd()
            ' The connection is opened before both commands and closed at the end of the block.
            cmd2.Connection.Open()
            sql = "select count(payment_type_other_uuid) from pos_payment_type_other;"
            Dim dt As Integer = 0
            cmd2.CommandText = sql
            Try
                ' A failed count is swallowed and leaves dt at 0, which leads on to the insert.
                dt = cmd2.ExecuteScalar
            Catch ex As Exception

            End Try
            ' An empty table gets one row with a fresh Guid and the current companyid.
            If dt = 0 Then
                sql = "insert into pos_payment_type_other(payment_type_other_uuid, companyid, payment_type_other, payment_type_other_pettycash, payment_type_other_percent, payment_type_other_shortcut, offline) values(@payment_type_other_uuid, @companyid, 'Toucn N Go', '0', '0', '1', '1');"
                cmd2.CommandText = sql
                cmd2.Parameters.AddWithValue("@payment_type_other_uuid", Guid.NewGuid.ToString)
                cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                cmd2.ExecuteNonQuery()
            End If
            cmd2.Connection.Close()
        End If
    End Sub
    Public Sub layout(ByVal L As posLayout)
        ' btnPax is visible exactly when L.Pax is True.
        If Not L.Pax Then
            btnPax.Visible = False
        Else
            btnPax.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Returns customers whose datedelete year is before 2010 or null and whose status is empty,
    ''' null or 'Active', ordered by comname. The T-SQL text is passed through t_my_select before
    ''' running.
    ''' </summary>
    Public Function populateContact_to_table() As DataTable
        Dim dtable As New DataTable
        Dim sql As String = "Select c.comname, c.customeruuid, contact_person, office_no " + _
                "From customer c " + _
                "where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) and (c.[status] = '' or c.[status] is null or c.[status] = 'Active') " + _
                "order by comname"
        sql = ixlavel.tsql_mysql.t_my_select(sql)
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(dtable)
        ' arrs(3) holds four elements, one per selected column, so the ItemArray assignment fits
        ' the row.
        Dim arrs(3) As String
        arrs(0) = ""
        arrs(1) = ""
        arrs(2) = ""
        arrs(3) = ""
        Dim row As DataRow = dtable.NewRow

        row.ItemArray = arrs
        ' The blank row at index 0 gives anything bound to this table an empty first entry.
        dtable.Rows.InsertAt(row, 0)
        Return dtable
    End Function

    ''' <summary>
    ''' Builds and shows a modal item window sized to 90% by 80% of the screen's working area. It
    ''' reuses the form's itemSpliter1 and genPanel, and adds named panels only when Controls.Find
    ''' does not already locate them.
    ''' </summary>
    Private Sub btnItem_Click(sender As Object, e As EventArgs) Handles btnItem.Click
        Dim itemFont As New Font("Microsoft Sans Serif", 12, FontStyle.Regular)

        Dim itemNew As New Form
        With itemNew
            .Name = "itemForm"
            .Text = "Items"
            .Width = Screen.GetWorkingArea(itemNew).Width * 0.9
            .Height = Screen.GetWorkingArea(itemNew).Height * 0.8
            .StartPosition = FormStartPosition.CenterScreen
        End With

        Dim btn As New Button
        With btn
            .Name = "btnSet"
            .Text = "Set"
            .Width = 100
            .Height = 30
            ' The Set button calls btnSet_Click. It is placed in the window only when the
            ' pOperation panel is first created.
            AddHandler btn.Click, AddressOf btnSet_Click
        End With
        Dim ctl As Control()

        ctl = itemSpliter1.Panel2.Controls.Find("pOperation", True)
        If ctl.Length <= 0 Then
            Dim pnlSetOperation_item As New Panel
            With pnlSetOperation_item
                .Name = "pOperation"
                .Height = 32
                .Dock = DockStyle.Top
                .Controls.Add(btn)
            End With
            itemSpliter1.Panel2.Controls.Add(pnlSetOperation_item)
        End If

        ctl = itemSpliter1.Panel2.Controls.Find("genPanel", True)
        If ctl.Length <= 0 Then
            With itemSpliter1
                .Name = "itemSpliter1"
                .Dock = DockStyle.Fill
                genPanel.Dock = DockStyle.Bottom
                .Panel2.Controls.Add(genPanel)
            End With
        End If

        Dim gcPOS_item As New DevExpress.XtraGrid.GridControl
        Dim gvPOS_item As New DevExpress.XtraGrid.Views.Grid.GridView


        With gcPOS_item
            .MainView = gvPOS_item
            .Name = "gcPOS_item"
            .ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {gvPOS_item})
            .Width = 400
            .Height = 200
            .Location = New Point(0, 0)
            .Dock = DockStyle.Fill
            ' Sharing DataSource and DataMember with gcPOS means this grid shows the same rows as
            ' the main POS grid.
            .DataSource = gcPOS.DataSource
            .DataMember = gcPOS.DataMember
        End With

        With gvPOS_item
            .GridControl = gcPOS_item
            .Name = "gvPOS_item"
            .IndicatorWidth = 35

            ' Row-indicator drawing and master-row expansion go to the same handlers used
            ' elsewhere, and the indicator is widened to 35 pixels.
            AddHandler .CustomDrawRowIndicator, New DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventHandler(AddressOf gvItem_CustomDrawRowIndicator)
            AddHandler .MasterRowExpanded, AddressOf Me.gvItem_MasterRowExpanded
        End With

        ' Each column of gvPOS is added to the new view, so the dialog grid shows the same columns
        ' as the main grid.
        For Each ccl As DevExpress.XtraGrid.Columns.GridColumn In gvPOS.Columns
            gvPOS_item.Columns.Add(ccl)
        Next

        Dim btnAddItem_item As New Button
        With btnAddItem_item
            .Name = "btnAddItem_item"
            .Width = 80
            .Text = "Add"
            .Dock = DockStyle.Right
        End With


        Dim gvItemName_suggest_item As New DevExpress.XtraGrid.Views.Grid.GridView
        With gvItemName_suggest_item
            .Name = "gvItemName_suggest_item"
        End With

        Dim glueItemName_suggest_item As New DevExpress.XtraEditors.GridLookUpEdit
        With glueItemName_suggest_item
            .Name = "glueItemName_suggest_item"
            .Font = itemFont
            .Dock = DockStyle.Fill
            .Properties.ImmediatePopup = True
            .Properties.PopupFormMinSize = New Size(700, 0)
            .Properties.View = gvItemName_suggest_item
        End With
        ' The lookup is filled through populateItemCombo with an empty first argument before the
        ' window opens.
        populateItemCombo("", glueItemName_suggest_item, gvItemName_suggest_item)

        Dim XwKey3_item As New xwKeyBoard.xwKey
        With XwKey3_item
            .Name = "XwKey3"
            .autoBtnSize = True
            .BackColor = System.Drawing.SystemColors.ActiveCaption
            .btn_left_margin = 10
            .btn_per_row = 10
            .button_height = 27
            .button_width = 42
            .buttonFontSize = 12
            .calcBoxFontsize = 12
            .Dock = System.Windows.Forms.DockStyle.Fill
            .DollarSign = "$"
            .focusCtrl = Nothing
            .Location = New System.Drawing.Point(0, 0)
            .Name = "XwKey1"
            .selectKeyboard = xwKeyBoard.xwKey.keyBrdType.standardAlphaNumeric
            ' The key layout is a semicolon-separated list of 40 keys: digits, letters, "<", ".",
            ' a space and "clear".
            .setKey = "1;2;3;4;5;6;7;8;9;0;q;w;e;r;t;y;u;i;o;p;a;s;d;f;g;h;j;k;l;<;z;x;c;v;b;n;m;.; ;clear"
            .showCalcTextBox = False
            .Size = New System.Drawing.Size(345, 191)
            .TabIndex = 167
            .top_margin = 50
        End With

        ' Focusing the item lookup calls glueLoadKeyboard.
        AddHandler glueItemName_suggest_item.GotFocus, AddressOf glueLoadKeyboard

        Dim keyboardpanel_item As New Panel
        With keyboardpanel_item
            .Controls.Add(XwKey3_item)
            .Dock = DockStyle.Top
            ' The keyboard panel starts with a height of 0, so the on-screen keyboard is not
            ' visible when the window opens.
            .Height = 0
        End With


        Dim btnKeyboard_item As New Button
        With btnKeyboard_item
            .Name = "btnkeyboard_item"
            .Width = 80
            .Text = "keyboard"
            .Dock = DockStyle.Right


            AddHandler .Click, AddressOf btnKeyboard_item_Click
        End With

        ' The item row, grid and keyboard panel are added only when pItem is not already in
        ' Panel1, so reopening the dialog does not add a second set.
        ctl = itemSpliter1.Panel1.Controls.Find("pItem", True)
        If ctl.Length <= 0 Then
            Dim pnlItem As New Panel
            With pnlItem
                .Name = "pItem"
                .Padding = New Padding(3, 3, 3, 3)
                .Controls.Add(glueItemName_suggest_item)
                .Controls.Add(btnAddItem_item)
                .Controls.Add(btnKeyboard_item)
                .Height = 32
                .Dock = DockStyle.Top
            End With
            itemSpliter1.Panel1.Controls.Add(pnlItem)


            itemSpliter1.Panel1.Controls.Add(gcPOS_item)
            itemSpliter1.Panel1.Controls.Add(keyboardpanel_item)
        End If


        With itemNew
            .Controls.Add(itemSpliter1)
            ' The splitter is fixed at 700 pixels after the split container is placed on the
            ' window.
            itemSpliter1.SplitterDistance = 700
            itemSpliter1.IsSplitterFixed = True
            ' Shown, ResizeEnd and FormClosed are routed to fullscreen_item, itemNewFormResize and
            ' item_closed.
            AddHandler .Shown, AddressOf fullscreen_item
            AddHandler .ResizeEnd, AddressOf itemNewFormResize
            AddHandler .FormClosed, AddressOf item_closed
        End With

        ' ShowDialog blocks until the item window closes.
        itemNew.ShowDialog()


    End Sub
End Class
