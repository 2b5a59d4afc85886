' Lets the user build, edit, void and print a delivery order from the lines of one invoice.
' gcInvDtl lists the chosen invoice's lines and gcDODtl holds the order's lines; the transfer
' buttons move rows between these two in-memory tables, and clearInvTbl hides invoice lines that
' already have a matching order line. Both save handlers copy the header controls and every row of
' the order grid, through gvDODtl_To_DODTL, into do_cls.saveDO. Load restores the window layout
' from frm_setting, fills the lookups, then opens the order named by selectedDOuuid or starts a
' blank one. FormClosing writes the layout back. selected_DO is shared by all handlers, and an
' empty douuid on it means the order has not been stored yet.
Imports ixlavel
Imports ixlavel.WelsalixOnline

Public Class frmDONew
    ''' <summary>
    ''' Order being edited. It is Nothing until Load or newDO sets it, and its douuid decides
    ''' whether tsBtnSave may update it.
    ''' </summary>
    Dim selected_DO As clsDO.deliveryorder
    Dim do_cls As New clsDO
    Dim selected_dodtl As clsDO.deliveryorderdetail
    Dim invoice_cls As New clsInvoice
    Dim selected_invdtl As clsInvoice.invDtl
    Dim selected_item As clsInventory3x.item
    ''' <summary>
    ''' Set by the caller before the form loads. A non-empty value makes Load open that stored order
    ''' and enables printing. FormClosing resets it to "".
    ''' </summary>
    Public selectedDOuuid As String
    Dim tax_cls As New clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)

    ''' <summary>
    ''' Opens the settings form on its Invoice page. The form is disposed before Show, so it is
    ''' reopened rather than reused. Any exception during this is dropped by the empty Catch, so the
    ''' click just does nothing visible.
    ''' </summary>
    Private Sub tsSetting_Click(sender As System.Object, e As System.EventArgs) Handles tsSetting.Click
        frmSetting3x.Dispose()

        Try

            frmSetting3x.Show()
            Dim sn As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Invoice")
            If sn IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = sn
                frmSetting3x.invoice()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Puts the header back to a blank new-order state. It does not touch txtAttn, txtRemark,
    ''' leInvoice or either grid. The next number from getnewDONo(False) is only shown in
    ''' lblNextPossibleDO as a preview, while txtDONo shows "&lt;&lt;New&gt;&gt;".
    ''' </summary>
    Private Sub clearDO()
        selected_DO = Nothing
        selected_dodtl = Nothing
        selected_item = Nothing

        Dim dono As String = do_cls.getnewDONo(False)
        lblNextPossibleDO.Visible = True
        lblNextPossibleDO.Text = dono

        txtDONo.Text = "<<New>>"
        chkCustomDONo.Checked = False
        txtCustomer.Text = ""
        txtCustomer.Tag = ""
        dtpDODate.Value = Date.Now
        btnCustAddress.Tag = ""
        txtAddLine1.Text = ""
        txtAddLine2.Text = ""
        txtAddLine3.Text = ""
        dtpDeliveryDate.Value = Date.Now
        ledeliver1.EditValue = Nothing
        ledeliver2.EditValue = Nothing
        ledeliver3.EditValue = Nothing
    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewToolStripMenuItem.Click
        newDO()

    End Sub

    ''' <summary>
    ''' Starts a fresh unsaved order unless the account is flagged expired. txtDONo briefly gets the
    ''' generated number, but clearDO at the end replaces it with "&lt;&lt;New&gt;&gt;" and moves
    ''' the number into lblNextPossibleDO.
    ''' </summary>
    Sub newDO()
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        selected_DO = New clsDO.deliveryorder
        selected_DO.douuid = ""

        If selected_DO.douuid = "" Then
            Dim dono As String = do_cls.getnewDONo(False)
            txtDONo.Text = dono
        End If

        Dim rd As New clsReportDB
        ' Rebinds the order grid to the detail source for the new order's empty douuid. addToDO
        ' and both save handlers then cast gcDODtl.DataSource back to this DataTable.
        Dim dtdodtl As DataTable = rd.getReportDataSource("Delivery Order Detail", selected_DO.douuid, "", Nothing, "")
        gcDODtl.DataSource = dtdodtl
        ' Load disables the invoice lookup for a stored order, so it is re-enabled once a new
        ' order begins.
        leInvoice.Enabled = True


        If selected_DO.douuid = "" Then
            clearDO()
        End If
    End Sub

    ''' <summary>
    ''' Update only forwards to tsBtnSave, after the same expiry check as New.
    ''' </summary>
    Private Sub UpdateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UpdateToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        tsBtnSave.PerformClick()
    End Sub

    ''' <summary>
    ''' After confirmation, removes the order through deleteDO using the current douuid. It then
    ''' closes the form, so FormClosing saves the layout and clears the state.
    ''' </summary>
    Private Sub VoidToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VoidToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim res As MsgBoxResult = MsgBox("Are you sure to void the selected D.O.?", MsgBoxStyle.YesNo)

        If res = MsgBoxResult.Yes Then
            With selected_DO
                do_cls.deleteDO(.douuid)
                Me.Close()
            End With

        End If
    End Sub

    ''' <summary>
    ''' Always creates a new order from the controls, even when a stored order is open. The order
    ''' number is copied only when chkCustomDONo is ticked; otherwise dono stays unset on the object
    ''' passed to saveDO. Afterwards newDO blanks the form for the next order.
    ''' </summary>
    Private Sub tsSaveasNewDO_Click(sender As System.Object, e As System.EventArgs) Handles tsSaveasNewDO.Click
        Dim newdo As New clsDO.deliveryorder
        newdo.invoiceuuid = ""
        If chkCustomDONo.Checked Then
            newdo.dono = txtDONo.Text
        End If

        newdo.dodate = dtpDODate.Value
        ' txtCustomer.Tag holds the customer uuid set by the customer search or by choosing an
        ' invoice. clearDO empties it, which the check below rejects.
        newdo.customeruuid = txtCustomer.Tag

        If newdo.customeruuid = "" Then
            MsgBox("Please choose a contact")
            Exit Sub
        End If
        newdo.invoiceno = leInvoice.Text
        newdo.invoiceuuid = leInvoice.EditValue
        newdo.attn = txtAttn.Text
        newdo.companyid = WELSALIX3x.companyid
        newdo.add1 = txtAddLine1.Text
        newdo.add2 = txtAddLine2.Text
        newdo.add3 = txtAddLine3.Text
        newdo.remark = txtRemark.Text
        newdo.deliverby1 = ledeliver1.EditValue
        newdo.deliverby2 = ledeliver2.EditValue
        newdo.deliverby3 = ledeliver3.EditValue
        newdo.deliverdate = dtpDeliveryDate.Value
        newdo.comname = txtCustomer.Text
        newdo.status = "Active"

        Dim gvdt As DataTable = gcDODtl.DataSource
        ' The array is sized to the grid's row count. With no rows, the upper bound is -1, which
        ' gives an empty array, so an order with no lines is still passed to saveDO.
        Dim dodtl(gvdt.Rows.Count - 1) As clsDO.deliveryorderdetail
        For i As Integer = 0 To gvdt.Rows.Count - 1
            Dim dr As DataRow = gvdt.Rows(i)
            Dim detail As clsDO.deliveryorderdetail = gvDODtl_To_DODTL(dr)
            dodtl(i) = detail
        Next

        Dim result As clsDO.deliveryorder = do_cls.saveDO(newdo, dodtl)
        MsgBox("New D.O. saved")

        Me.newDO()


    End Sub

    ''' <summary>
    ''' Maps one order grid row onto a detail object. Text fields use ToString, so DBNull becomes
    ''' "". Numeric fields go through Val, so "12.5" gives 12.5, "" or DBNull gives 0, and "3abc"
    ''' gives 3. Every named column must exist in the table, or the indexer throws. companyid comes
    ''' from WELSALIX3x, not from the row.
    ''' </summary>
    Private Function gvDODtl_To_DODTL(ByVal dr As DataRow) As clsDO.deliveryorderdetail
        Dim detail As New clsDO.deliveryorderdetail
        detail.dodtluuid = dr("dodtluuid").ToString
        detail.companyid = WELSALIX3x.companyid
        detail.douuid = dr("douuid").ToString
        detail.itemid = Val(dr("itemid").ToString)
        detail.itemuuid = dr("itemuuid").ToString
        detail.locid = Val(dr("locid").ToString)
        detail.locuuid = dr("locuuid").ToString
        detail.itemqty = Val(dr("itemqty").ToString)
        detail.itemprice = Val(dr("itemprice").ToString)
        detail.priceuuid = dr("priceuuid").ToString
        detail.itemdesc = dr("itemdesc").ToString
        detail.remark = dr("remark").ToString
        detail.serial_id = Val(dr("serial_id").ToString)
        detail.insertby = Val(dr("insertby").ToString)
        detail.documentno = dr("documentno").ToString
        detail.documentuuid = dr("documentuuid").ToString
        detail.dodetail_parentid = Val(dr("dodetail_parentid").ToString)
        detail.documenttype = dr("documenttype").ToString
        detail.unituuid = dr("unituuid").ToString
        detail.pono = dr("pono").ToString
        Return detail
    End Function
    ''' <summary>
    ''' Updates only an order that already has a douuid. A blank or cleared order is refused with a
    ''' prompt to use save-as-new. Unlike save-as-new, it does not check the customer or set status.
    ''' </summary>
    Private Sub tsBtnSave_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnSave.Click
        If selected_DO Is Nothing Then
            MsgBox("Please save as new D.O.")
            Exit Sub
        End If
        If selected_DO IsNot Nothing And selected_DO.douuid <> "" Then
            If chkCustomDONo.Checked Then
                selected_DO.dono = txtDONo.Text
            End If

            selected_DO.dodate = dtpDODate.Value
            selected_DO.customeruuid = txtCustomer.Tag
            selected_DO.invoiceno = leInvoice.Text
            selected_DO.invoiceuuid = leInvoice.EditValue
            selected_DO.attn = txtAttn.Text
            selected_DO.companyid = WELSALIX3x.companyid
            selected_DO.add1 = txtAddLine1.Text
            selected_DO.add2 = txtAddLine2.Text
            selected_DO.add3 = txtAddLine3.Text
            selected_DO.remark = txtRemark.Text
            selected_DO.deliverby1 = ledeliver1.EditValue
            selected_DO.deliverby2 = ledeliver2.EditValue
            selected_DO.deliverby3 = ledeliver3.EditValue
            selected_DO.deliverdate = dtpDeliveryDate.Value
            selected_DO.comname = txtCustomer.Text

            Dim gvdt As DataTable = gcDODtl.DataSource
            Dim dodtl(gvdt.Rows.Count - 1) As clsDO.deliveryorderdetail
            For i As Integer = 0 To gvdt.Rows.Count - 1
                Dim dr As DataRow = gvdt.Rows(i)
                Dim detail As clsDO.deliveryorderdetail = gvDODtl_To_DODTL(dr)
                dodtl(i) = detail
            Next

            ' The same saveDO call as save-as-new, here given the stored selected_DO with its
            ' existing douuid.
            Dim result As clsDO.deliveryorder = do_cls.saveDO(selected_DO, dodtl)
            MsgBox("D.O. updated")
        Else
            MsgBox("Please save as new D.O.")
        End If
    End Sub

    ''' <summary>
    ''' Blanks the douuid on the current order, so a later Update is refused, then resets the
    ''' header. The order grid keeps its rows. Nothing happens when no order is selected.
    ''' </summary>
    Private Sub tsBtnClear_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnClear.Click
        If selected_DO IsNot Nothing Then
            selected_DO.douuid = ""
            If selected_DO.douuid = "" Then
                clearDO()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the window state, size and splitter position under the name "frmDONew". A select first
    ''' decides between update and insert. All parameters are added before that select, so the same
    ''' command can run the write without rebuilding them. WindowState is stored as its integer
    ''' value, for example Maximized as "2".
    ''' </summary>
    Private Sub frmDONew_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cmdwin As SqlClient.SqlCommand = DB.getlzcmd
        cmdwin.Connection.Open()
        Dim frm_name As String = "frmDONew"

        cmdwin.Parameters.Clear()
        cmdwin.CommandText = "Select windows_state from frm_setting where frm_name=@frm_name"
        cmdwin.Parameters.AddWithValue("@frm_name", frm_name)
        cmdwin.Parameters.AddWithValue("@windows_state", CInt(Me.WindowState).ToString)
        cmdwin.Parameters.AddWithValue("@spliter1", SplitContainer1.SplitterDistance.ToString)
        cmdwin.Parameters.AddWithValue("@frm_width", Me.Width.ToString)
        cmdwin.Parameters.AddWithValue("@frm_height", Me.Height.ToString)
        Dim frmdata As SqlClient.SqlDataReader = cmdwin.ExecuteReader
        If frmdata.Read Then
            Dim wstate As Integer = frmdata("windows_state")
            ' The reader must be closed before ExecuteNonQuery, because ADO.NET allows one open
            ' reader per connection unless multiple active result sets are enabled.
            frmdata.Close()
            cmdwin.CommandText = "update frm_setting set windows_state=@windows_state,spliter1=@spliter1, frm_width=@frm_width, frm_height =@frm_height where frm_name=@frm_name"
            cmdwin.ExecuteNonQuery()
        Else
            frmdata.Close()
            cmdwin.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values (@frm_name,@windows_state,@frm_width,@frm_height,@spliter1)"
            cmdwin.ExecuteNonQuery()
        End If
        cmdwin.Connection.Close()

        ' Resets the form so that the same instance, if shown again, starts a new order instead of
        ' reopening this one.
        selectedDOuuid = ""
        clearDO()
    End Sub

    ''' <summary>
    ''' Restores the saved layout, fills the invoice and deliverer lookups, then loads either the
    ''' requested order or a blank one. Finally it caches the item option and serial lists in sysDS.
    ''' </summary>
    Private Sub frmDONew_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim cmdwin As SqlClient.SqlCommand = DB.getlzcmd
        cmdwin.Connection.Open()
        Dim frm_name As String = "frmDONew"

        cmdwin.Parameters.Clear()
        cmdwin.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name=@frm_name"
        cmdwin.Parameters.AddWithValue("@frm_name", frm_name)
        Dim frmdata As SqlClient.SqlDataReader = cmdwin.ExecuteReader
        If frmdata.Read Then
            Dim wstate As Integer = frmdata("windows_state")
            Me.WindowState = wstate
            Me.Width = frmdata("frm_width")
            Me.Height = frmdata("frm_height")
            ' A stored splitter value of zero or less is ignored, and the designer distance stays
            ' in place.
            If Val(frmdata("spliter1").ToString) > 0 Then
                SplitContainer1.SplitterDistance = Val(frmdata("spliter1"))
            End If
        End If
        frmdata.Close()
        cmdwin.Connection.Close()

        ' The accounting helper is built from the server settings and is used only here, to fill
        ' leInvoice and the three deliverer lookups.
        Dim accounting As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)


        accounting.populateInvoice(leInvoice, "")

        accounting.populateAdminuuid(ledeliver1, "")
        accounting.populateAdminuuid(ledeliver2, "")
        accounting.populateAdminuuid(ledeliver3, "")


        If selectedDOuuid <> "" Then
            selected_DO = do_cls.getDO(selectedDOuuid)
            txtDONo.Text = selected_DO.dono
            dtpDODate.Value = selected_DO.dodate
            txtCustomer.Tag = selected_DO.customeruuid
            txtCustomer.Text = selected_DO.comname
            ' Setting EditValue raises leInvoice_EditValueChanged. Because selected_DO already
            ' holds this invoiceuuid, it keeps the order and only refills the customer fields from
            ' the invoice's contact. The assignments after this line then restore the order's own
            ' attention and address values.
            leInvoice.EditValue = selected_DO.invoiceuuid
            txtAttn.Text = selected_DO.attn
            txtAddLine1.Text = selected_DO.add1
            txtAddLine2.Text = selected_DO.add2
            txtAddLine3.Text = selected_DO.add3
            txtRemark.Text = selected_DO.remark
            ledeliver1.EditValue = selected_DO.deliverby1
            ledeliver2.EditValue = selected_DO.deliverby2
            ledeliver3.EditValue = selected_DO.deliverby3
            ' A DateTimePicker rejects values below its minimum date of 1753, so very old or
            ' default dates are shown as 1990-01-01. For example, a stored 0001-01-01 displays as
            ' 1990-01-01.
            If selected_DO.deliverdate.Year < 2000 Then
                dtpDeliveryDate.Value = Date.Parse("1990-1-1")
            Else
                dtpDeliveryDate.Value = selected_DO.deliverdate
            End If


            loadDOItems()
            loadInvItems(selected_DO.invoiceuuid)

            ' The invoice of a stored order is fixed; only new orders may pick one.
            leInvoice.Enabled = False

        Else
            ' New order: newDO replaces this object again. loadDOItems then binds the detail
            ' source for the empty douuid, and loadInvItems("") binds the invoice grid for no
            ' invoice.
            selected_DO = New clsDO.deliveryorder
            clearDO()
            newDO()

            loadDOItems()
            loadInvItems("")

        End If

        Dim rd As New clsReportDB
        Dim itemprice_list As String = rd.getDataTableSQL("Item Price List", "", "")
        Dim ds As New genDS(DB)
        ' Loads the item option and item serial lists into sysDS as the tables "ItemOptionList"
        ' and "ItemSerialList".
        Dim itemoption_list As String = rd.getDataTableSQL("Item Option List", "", "")
        ds.loadTableSQL(sysDS, genDS.databaseType.welsalix, itemoption_list, "ItemOptionList", False)

        Dim itemserial_list As String = rd.getDataTableSQL("Item Serial List", "", "")
        ds.loadTableSQL(sysDS, genDS.databaseType.welsalix, itemserial_list, "ItemSerialList", False)
    End Sub

    ''' <summary>
    ''' Reloads the invoice lines for the chosen invoice. When the choice differs from the order's
    ''' saved invoice, newDO starts over. Note that clearInvTbl runs before that reset, so it
    ''' compares against the order lines present at that moment. The customer fields are then filled
    ''' from the invoice's contact, and the handler exits quietly if either the invoice or the
    ''' contact is not found.
    ''' </summary>
    Private Sub leInvoice_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles leInvoice.EditValueChanged
        loadInvItems(leInvoice.EditValue)
        If selected_DO IsNot Nothing Then
            clearInvTbl()
            If leInvoice.EditValue <> selected_DO.invoiceuuid Then
                newDO()
            End If
        Else
            clearDO()
            newDO()

        End If

        Dim inv As clsInvoice.invoice = invoice_cls.getInvoice(leInvoice.EditValue)
        If inv Is Nothing Then
            Exit Sub
        End If

        Dim contact As New clsContact3x
        Dim rw As clsContact3x.contact = contact.selectContact(inv.customeruuid)

        If rw Is Nothing Then
            Exit Sub
        End If

        txtCustomer.Text = rw.name
        txtCustomer.Tag = rw.customeruuid
        txtAttn.Text = rw.contact_person
        txtAddLine1.Text = rw.address.ToString
        txtAddLine2.Text = rw.address2.ToString

        Dim add3 As String = rw.address3.ToString

        If rw.postcode.ToString <> "" Then
            If add3 <> "" Then
                add3 = add3 & ", "
            End If
            add3 = add3 & rw.postcode.ToString
        End If

        If rw.city.ToString <> "" Then
            If add3 <> "" Then
                add3 = add3 & ", "
            End If
            add3 = add3 & rw.city.ToString
        End If

        If rw.state.ToString <> "" Then
            If add3 <> "" Then
                add3 = add3 & ", "
            End If
            add3 = add3 & rw.state.ToString
        End If

        txtAddLine3.Text = add3

    End Sub

    ''' <summary>
    ''' Binds the invoice grid to the "invoice" table of the returned DataSet. The filter clause and
    ''' the uuid are both passed to the report source. The column layout is reapplied after each
    ''' rebind.
    ''' </summary>
    Private Sub loadInvItems(ByVal invoiceuuid As String)
        Dim rd As New clsReportDB
        Dim search As String = " AND i.invoiceuuid ='" & invoiceuuid & "'"
        Dim ds As DataSet = rd.getReportDataSource("Invoice Detail List", search, invoiceuuid, Nothing, "")
        gcInvDtl.DataSource = ds
        gcInvDtl.DataMember = "invoice"
        Dim dt As DataTable = ds.Tables("invoice")
        layoutInvDtl()
    End Sub

    ''' <summary>
    ''' Hides every column, then shows only item, description, quantity, delivered quantity and
    ''' unit, in that fixed order. Any column not listed stays hidden.
    ''' </summary>
    Private Sub layoutInvDtl()
        For Each clm As DevExpress.XtraGrid.Columns.GridColumn In gvInvDtl.Columns
            clm.Visible = False
            Select Case clm.FieldName
                Case "itemcode"
                    clm.Caption = "Item"
                    clm.Visible = True
                    clm.VisibleIndex = 0
                Case "itemdesc"
                    clm.Caption = "Description"
                    clm.Visible = True
                    clm.VisibleIndex = 1
                Case "quantity"
                    clm.Caption = "Qty"
                    clm.Visible = True
                    clm.VisibleIndex = 2
                Case "doqty"
                    clm.Caption = "Delivered"
                    clm.Visible = True
                    clm.VisibleIndex = 3
                Case "unitname"
                    clm.Caption = "Unitname"
                    clm.Visible = True
                    clm.VisibleIndex = 4
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Same approach as layoutDODtl for the order grid, which shows four columns: item,
    ''' description, quantity and unit.
    ''' </summary>
    Private Sub layoutDODtl()
        For Each clm As DevExpress.XtraGrid.Columns.GridColumn In gvDODtl.Columns

            clm.Visible = False

            Select Case clm.FieldName
                Case "itemcode"
                    clm.Caption = "Item"
                    clm.Visible = True
                    clm.VisibleIndex = 0
                Case "itemdesc"
                    clm.Caption = "Description"
                    clm.Visible = True
                    clm.VisibleIndex = 1
                Case "itemqty"
                    clm.Caption = "Qty"
                    clm.Visible = True
                    clm.VisibleIndex = 2
                Case "unitname"
                    clm.Caption = "Unitname"
                    clm.Visible = True
                    clm.VisibleIndex = 3
            End Select
        Next
    End Sub

    ''' <summary>
    ''' With no current order, it only creates a blank one and resets the header, leaving the grid
    ''' as it is. Otherwise it rebinds the grid from the stored detail of selected_DO. Rows added in
    ''' the grid but not saved are replaced by that rebinding.
    ''' </summary>
    Private Sub loadDOItems()
        Dim rd As New clsReportDB
        If selected_DO Is Nothing Then
            selected_DO = New clsDO.deliveryorder
            clearDO()
        Else
            Dim dtdodtl As DataTable = rd.getReportDataSource("Delivery Order Detail", selected_DO.douuid, "", Nothing, "")
            gcDODtl.DataSource = dtdodtl
        End If

        layoutDODtl()
    End Sub

    ''' <summary>
    ''' Moves the focused invoice line to the order. An item whose itemuuid is already on the order
    ''' is refused, so each item appears on at most one order line. The invoice row is then deleted
    ''' from the in-memory table only.
    ''' </summary>
    Private Sub btnToDO_Click(sender As System.Object, e As System.EventArgs) Handles btnToDO.Click
        Dim rwinvdtl As DataRow = gvInvDtl.GetFocusedDataRow

        If rwinvdtl Is Nothing Then
            Exit Sub
        End If


        Dim existItem As Boolean = False
        For i As Integer = 0 To gvDODtl.RowCount - 1
            Dim rw As DataRow = gvDODtl.GetDataRow(i)
            If rw Is Nothing Then
                Continue For
            End If

            If rwinvdtl("itemuuid").ToString = rw("itemuuid").ToString Then
                MessageBox.Show("The item exists.")
                existItem = True
            End If
        Next
        If existItem Then
            Exit Sub
        End If
        addToDO(rwinvdtl, False)
        rwinvdtl.Delete()

    End Sub

    ''' <summary>
    ''' Hides invoice lines already fully covered by an order line with the same itemuuid and an
    ''' equal quantity. For example, invoice item A with quantity 5 disappears when the order has A
    ''' with 5, but stays when the order has A with 3. Uuids are collected in a first pass and
    ''' deleted in a second, so removals do not shift the row indexes being scanned.
    ''' </summary>
    Private Sub clearInvTbl()
        Dim delInvDtl As New ArrayList
        For i As Integer = 0 To gvInvDtl.RowCount - 1
            Dim rwinv As DataRow = gvInvDtl.GetDataRow(i)

            If rwinv Is Nothing Then
                Continue For
            End If

            For j As Integer = 0 To gvDODtl.RowCount - 1
                Dim rwdodtl As DataRow = gvDODtl.GetDataRow(j)

                If rwdodtl Is Nothing Then
                    Continue For
                End If

                If (rwinv("itemuuid").ToString = rwdodtl("itemuuid").ToString) AndAlso (Val(rwinv("quantity").ToString) = Val(rwdodtl("itemqty").ToString)) Then
                    delInvDtl.Add(rwinv("invdtluuid"))
                End If
            Next

        Next

        If delInvDtl.Count > 0 Then

            For Each invdtluuid As String In delInvDtl
                For k As Integer = 0 To gvInvDtl.RowCount - 1
                    Dim rwinvdtl As DataRow = gvInvDtl.GetDataRow(k)
                    If rwinvdtl Is Nothing Then
                        Continue For
                    End If

                    If rwinvdtl("invdtluuid") = invdtluuid Then
                        rwinvdtl.Delete()
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends one invoice line to the order table at its full invoice quantity. dodtluuid and
    ''' douuid are left empty, and the location comes from WELSALIX3x.locuuid. The clear flag runs
    ''' clearInvTbl afterwards; both callers in this file pass False.
    ''' </summary>
    Private Sub addToDO(ByVal rwInv As DataRow, ByVal clear As Boolean)
        Dim dodtl As New clsDO.deliveryorderdetail
        dodtl.dodtluuid = ""
        dodtl.companyid = WELSALIX3x.companyid
        dodtl.douuid = ""
        dodtl.itemuuid = rwInv("itemuuid")
        dodtl.orderno = 0
        dodtl.locid = 0
        dodtl.locuuid = WELSALIX3x.locuuid
        dodtl.itemqty = rwInv("quantity")
        dodtl.itemdesc = rwInv("itemdesc")
        dodtl.remark = rwInv("remark")
        dodtl.insertby = WELSALIX3x.currentAdminID
        dodtl.unituuid = rwInv("unituuid")


        ' The order grid's DataSource must be the DataTable bound by newDO or loadDOItems, with
        ' the columns named below.
        Dim gvdt As DataTable = gcDODtl.DataSource
        Dim dr As DataRow = gvdt.NewRow
        dr("dodtluuid") = ""
        dr("companyid") = WELSALIX3x.companyid
        dr("douuid") = ""
        dr("itemcode") = rwInv("itemcode")
        dr("itemuuid") = rwInv("itemuuid")
        dr("locuuid") = WELSALIX3x.locuuid
        dr("itemqty") = rwInv("quantity")
        dr("itemdesc") = rwInv("itemdesc")
        dr("remark") = rwInv("remark")
        dr("insertby") = WELSALIX3x.currentAdminID
        dr("unituuid") = rwInv("unituuid")
        dr("unitname") = rwInv("unitname")
        gvdt.Rows.Add(dr)
        If clear Then
            clearInvTbl()
        End If

    End Sub

    ''' <summary>
    ''' Copies every invoice line whose item is not yet on the order, skipping duplicates without a
    ''' message. Because each copied row takes the full quantity, the single clearInvTbl call at the
    ''' end then hides all of the copied lines.
    ''' </summary>
    Private Sub btnToDOAll_Click(sender As System.Object, e As System.EventArgs) Handles btnToDOAll.Click
        For i As Integer = 0 To gvInvDtl.RowCount - 1
            Dim rwinvdtl As DataRow = gvInvDtl.GetDataRow(i)
            If rwinvdtl Is Nothing Then
                Continue For
            End If

            Dim existItem As Boolean = False
            For j As Integer = 0 To gvDODtl.RowCount - 1
                Dim rw As DataRow = gvDODtl.GetDataRow(j)
                If rw Is Nothing Then
                    Continue For
                End If


                If rwinvdtl("itemuuid").ToString = rw("itemuuid").ToString Then
                    existItem = True
                End If
            Next
            If existItem Then
                Continue For
            End If
            addToDO(rwinvdtl, False)
        Next

        clearInvTbl()
    End Sub

    ''' <summary>
    ''' Removes the focused order line, then reloads the invoice lines from the database and hides
    ''' those still covered. As a result, the removed item reappears on the invoice side.
    ''' </summary>
    Private Sub btnDOtoInv_Click(sender As System.Object, e As System.EventArgs) Handles btnDOtoInv.Click
        Dim rw As DataRow = gvDODtl.GetFocusedDataRow

        If rw Is Nothing Then
            Exit Sub
        End If

        rw.Delete()
        loadInvItems(leInvoice.EditValue)
        clearInvTbl()

    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the indicator, so row handle 0 displays "1". Negative handles
    ''' keep their default text.
    ''' </summary>
    Private Sub gvDODtl_CustomDrawRowIndicator(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvDODtl.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    Private Sub gvInvDtl_CustomDrawRowIndicator(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvInvDtl.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    ''' <summary>
    ''' Empties the whole order table, then reloads and refilters the invoice lines, so every
    ''' invoice line becomes available again.
    ''' </summary>
    Private Sub btnDOtoInv_all_Click(sender As System.Object, e As System.EventArgs) Handles btnDOtoInv_all.Click
        Dim dt As DataTable = gcDODtl.DataSource
        dt.Clear()
        gvDODtl.RefreshData()

        loadInvItems(leInvoice.EditValue)
        clearInvTbl()

    End Sub

    Private Sub btnSearchCustomer_Click(sender As System.Object, e As System.EventArgs) Handles btnSearchCustomer.Click

        frmSearchCustomer3x.ShowDialog()

        txtCustomer.Text = frmSearchCustomer3x.customername
        txtCustomer.Tag = frmSearchCustomer3x.customeruuid
        Dim rw As DataRowView = frmSearchCustomer3x.focusRW
        If rw IsNot Nothing Then
            txtAttn.Text = rw("contact_person")
            txtAddLine1.Text = rw("add1").ToString
            txtAddLine2.Text = rw("add2").ToString

            Dim add3 As String = rw("add3").ToString

            If rw("add4").ToString <> "" Then
                If add3 <> "" Then
                    add3 = add3 & ", "
                End If
                add3 = add3 & rw("add4").ToString
            End If

            If rw("postcode").ToString <> "" Then
                If add3 <> "" Then
                    add3 = add3 & ", "
                End If
                add3 = add3 & rw("postcode").ToString
            End If

            If rw("city").ToString <> "" Then
                If add3 <> "" Then
                    add3 = add3 & ", "
                End If
                add3 = add3 & rw("city").ToString
            End If

            If rw("state").ToString <> "" Then
                If add3 <> "" Then
                    add3 = add3 & ", "
                End If
                add3 = add3 & rw("state").ToString
            End If

            txtAddLine3.Text = add3

        End If


    End Sub

    ''' <summary>
    ''' Needs a customer uuid in txtCustomer.Tag. The current alternate address uuid, kept in
    ''' btnCustAddress.Tag and cleared by clearDO, is passed in. Afterwards the chosen uuid and its
    ''' three address lines are read back.
    ''' </summary>
    Private Sub btnCustAddress_Click(sender As System.Object, e As System.EventArgs) Handles btnCustAddress.Click

        If txtCustomer.Tag = "" Then
            MsgBox("Please select a customer first")
            Exit Sub
        End If

        frmSearchCustAddress.customeruuid = txtCustomer.Tag

        frmSearchCustAddress.selectedAltAddressuuid = btnCustAddress.Tag

        frmSearchCustAddress.ShowDialog()

        btnCustAddress.Tag = frmSearchCustAddress.selectedAltAddressuuid
        txtAddLine1.Text = frmSearchCustAddress.addressLine1
        txtAddLine2.Text = frmSearchCustAddress.addressLine2
        txtAddLine3.Text = frmSearchCustAddress.addressLine3

    End Sub


    ''' <summary>
    ''' Runs after Load has filled both grids, and hides the invoice lines the order already covers.
    ''' </summary>
    Private Sub frmDONew_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        If selected_DO IsNot Nothing Then
            clearInvTbl()
        End If

    End Sub


    ''' <summary>
    ''' Prints only an order opened through selectedDOuuid; saving in this form does not set that
    ''' field. The report layout is loaded from the xreports folder under SettingLoc, then bound to
    ''' the order's uuid and previewed.
    ''' </summary>
    Private Sub ToolStripDropDownButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripDropDownButton2.Click

        If selectedDOuuid <> "" Then
            Dim rptdb As New clsReportDB
            Dim rpt As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\DeliveryOrderSingle.repx", True)

            rptdb.setReportDataSource(rpt, selectedDOuuid, "", Nothing, "")

            Dim report As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
            report.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        Else
            clsTopMostMessageBox.Show("", "Please save delivery order.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub
End Class
