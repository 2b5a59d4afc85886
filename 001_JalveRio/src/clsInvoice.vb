' Saves sales invoices and their lines to SQL Server, and keeps inventory balances, serial
' barcodes, option groups, customer items, vehicle records and bookkeeping consistent with them.
' saveInvoice writes the header, links the quotation and the member consignment, and rebuilds the
' lines through saveInvoiceDtl. It then saves the vehicle document and posts bookkeeping.
' saveInvoiceDtl first reverses the stock the invoice took before through releaseItemToBalance,
' soft-deletes the old lines and re-inserts them with fresh stock deductions. Inserts here set
' offline '1', updates '2' and removals '3', and queries such as releaseItemToBalance and
' getOptions skip rows marked '3'. The nested invoice class also lays itself out in a DevExpress
' property grid, and the other members fill combo boxes and read or write branch or company
' settings for numbering and terms.
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraVerticalGrid.Rows
Imports System.Text.RegularExpressions
Imports System.ComponentModel
''' <summary>
''' Combines the invoice data classes with the database routines that act on them. Each routine
''' takes a fresh command from getCmd, opens its connection and closes it before returning on the
''' normal path, so no connection state is shared between calls.
''' </summary>
Public Class clsInvoice
    ''' <summary>
    ''' One invoice header, filled by getInvoice and written by saveInvoice. The property grid lists
    ''' only values exposed as properties, not public fields. That is why the values a user edits
    ''' sit behind private backing fields and get captions and editors in layout.
    ''' </summary>
    Public Class invoice
        ''' <summary>
        ''' getInvoice does not fill this and saveInvoice does not write it; every query in this
        ''' class keys the invoice by invoiceuuid.
        ''' </summary>
        Public invoiceid As Integer
        ''' <summary>
        ''' An empty value marks a new invoice: saveInvoice inserts a row and assigns a new Guid,
        ''' otherwise it updates the row with this uuid. voidInvoice and deleteInvoice do nothing
        ''' while it is empty. Nothing also counts as empty, because VB compares Nothing equal to
        ''' "".
        ''' </summary>
        Public invoiceuuid As String
        Public companyid As Integer
        Public customerid As Integer
        Public customeruuid As String
        Public branchuuid As String
        ''' <summary>
        ''' Written as "yyyy-MM-dd HH:mm:ss" text into the header and into each detail row. It is
        ''' also the date on the stock transactions that saveInvoiceDtl books.
        ''' </summary>
        Public invoicedate As Date
        ''' <summary>
        ''' "&lt;&lt;New&gt;&gt;" or an empty value makes saveInvoice take the next number from
        ''' getnewInvoiceNo(True), which also advances the stored suffix.
        ''' </summary>
        Public invoiceno As String
        Private _sono As String
        Public souuid As String
        Private _dono As String
        Public douuid As String
        Public quoteno As String
        Private _quoteuuid As String
        Public attn As String
        Public attn_id As Integer
        Private _purchaseorder As String
        Public shippingmethod As Integer
        Private _shippingmethoduuid As String
        Public customerbillcode As String
        Public salesperson As Integer
        Private _salespersonuuid As String
        Private _status As String
        Public totalamount As Double
        ''' <summary>
        ''' getInvoice reads this with coalesce to 0; saveInvoice does not write it.
        ''' </summary>
        Public paidamount As Double
        Private _duedate As Date
        Private _termcon As String
        Private _remark As String
        Public _hidden_remark As String
        ''' <summary>
        ''' getInvoice reads this as '' when null; voidInvoice sets status to CANCEL without storing
        ''' a reason.
        ''' </summary>
        Public void_reason As String
        Public custaddruuid As String
        Public billdate As String
        Public datedelete As Date
        Public datecreation As Date
        Public dateupdate As Date
        Public assign_to As Integer
        Public insertby As Integer
        Public updateby As Integer
        Public termid As Integer
        Private _termuuid As String
        Public currency_id As Integer
        Public currencyuuid As String
        Public currency_rate As Double
        Public activity_id As String
        Public serial_insert As Integer
        Public uom_show As String
        Public tax As Double
        Public surcharge As Double
        Public discount As Double
        Public invoice_lock As Integer
        Public caseuuid As String
        Private _vhcuuid As String
        Private _mileage As Integer
        Public surchargetype As String
        Public extra_disc As Double
        ''' <summary>
        ''' Stored as a Date but exposed as a String through next_serv_date. getInvoice yields
        ''' 1900-01-01 when the invoice has no vehicle_doc row.
        ''' </summary>
        Private _next_serv_date As Date
        Private _next_serv_remark As String
        Private _servpersonuuid As String
        Private _next_serv_mileage As Integer
        Private _order_by As String
        Private _passenger_name As String
        Private _passenger_contact As String
        Public comname As String
        Public shipToAddLine1 As String
        Public shipToAddLine2 As String
        Public shipToAddLine3 As String
        Public currency As String
        Public regno As String
        Public rounding_enable As String
        Public discount_by As String
        ''' <summary>
        ''' Written with ToString and read back with coalesce to 0; rounding_enable is text and
        ''' reads back as '0' when null.
        ''' </summary>
        Public rounding_value As Double
        ''' <summary>
        ''' When set, saveInvoiceDtl first releases the consignment's stock and saveInvoice then
        ''' links the consignment to this invoice and marks it Completed.
        ''' </summary>
        Public member_consignmentuuid As String
        Public Sub New()

        End Sub
        Public Property termuuid() As String
            Get
                Return _termuuid
            End Get
            Set(ByVal value As String)
                _termuuid = value
            End Set
        End Property
        Public Property duedate() As Date
            Get
                Return _duedate
            End Get
            Set(ByVal value As Date)
                _duedate = value
            End Set
        End Property
        Public Property status() As String
            Get
                Return _status
            End Get
            Set(ByVal value As String)
                _status = value
            End Set
        End Property
        Public Property shippingmethoduuid() As String
            Get
                Return _shippingmethoduuid
            End Get
            Set(ByVal value As String)
                _shippingmethoduuid = value
            End Set
        End Property
        Public Property salespersonuuid() As String
            Get
                Return _salespersonuuid
            End Get
            Set(ByVal value As String)
                _salespersonuuid = value
            End Set
        End Property
        Public Property servpersonuuid() As String
            Get
                Return _servpersonuuid
            End Get
            Set(ByVal value As String)
                _servpersonuuid = value
            End Set
        End Property
        Public Property purchaseorder() As String
            Get
                Return _purchaseorder
            End Get
            Set(ByVal value As String)
                _purchaseorder = value
            End Set
        End Property
        Public Property quoteuuid() As String
            Get
                Return _quoteuuid
            End Get
            Set(ByVal value As String)
                _quoteuuid = value
            End Set
        End Property
        Public Property dono() As String
            Get
                Return _dono
            End Get
            Set(ByVal value As String)
                _dono = value
            End Set
        End Property
        Public Property sono() As String
            Get
                Return _sono
            End Get
            Set(ByVal value As String)
                _sono = value
            End Set
        End Property
        Public Property order_by() As String
            Get
                Return _order_by
            End Get
            Set(ByVal value As String)
                _order_by = value
            End Set
        End Property
        ''' <summary>
        ''' Converts between the String interface and the Date field with VB's implicit conversions.
        ''' Setting text that is not a date raises InvalidCastException, and reading gives the date
        ''' formatted in the current culture. saveInvoice passes this text to saveVehicleDoc.
        ''' </summary>
        Public Property next_serv_date() As String
            Get
                Return _next_serv_date
            End Get
            Set(ByVal value As String)
                _next_serv_date = value
            End Set
        End Property
        Public Property next_serv_remark() As String
            Get
                Return _next_serv_remark
            End Get
            Set(ByVal value As String)
                _next_serv_remark = value
            End Set
        End Property
        Public Property vhcuuid() As String
            Get
                Return _vhcuuid
            End Get
            Set(ByVal value As String)
                _vhcuuid = value
            End Set
        End Property
        ''' <summary>
        ''' getInvoice returns 0 here when the invoice has no vehicle_doc row; next_serv_mileage
        ''' behaves the same way.
        ''' </summary>
        Public Property mileage() As Integer
            Get
                Return _mileage
            End Get
            Set(ByVal value As Integer)
                _mileage = value
            End Set
        End Property
        Public Property next_serv_mileage() As Integer
            Get
                Return _next_serv_mileage
            End Get
            Set(ByVal value As Integer)
                _next_serv_mileage = value
            End Set
        End Property
        Public Property passenger_name() As String
            Get
                Return _passenger_name
            End Get
            Set(ByVal value As String)
                _passenger_name = value
            End Set
        End Property
        Public Property passenger_contact() As String
            Get
                Return _passenger_contact
            End Get
            Set(ByVal value As String)
                _passenger_contact = value
            End Set
        End Property
        Public Property remark() As String
            Get
                Return _remark
            End Get
            Set(ByVal value As String)
                _remark = value
            End Set
        End Property
        Public Property hidden_remark() As String
            Get
                Return _hidden_remark
            End Get
            Set(ByVal value As String)
                _hidden_remark = value
            End Set
        End Property
        Public Property termcon() As String
            Get
                Return _termcon
            End Get
            Set(ByVal value As String)
                _termcon = value
            End Set
        End Property
        ''' <summary>
        ''' Works on rows the grid has already generated for this object. It first sets captions and
        ''' editors by row name, then creates four category rows and moves rows out of the
        ''' "categoryMisc" category into them. The object must already be shown in pg when this
        ''' runs: otherwise pg.Rows("categoryMisc") is Nothing and the ChildRows lookups below
        ''' throw. Lookup data is fetched from clsReportDB on every call.
        ''' </summary>
        Public Sub layout(ByRef pg As PropertyGridControl)
            Dim trep As RepositoryItemLookUpEdit
            Dim BITEM_report As New clsReportDB
            Dim rtermcon As RepositoryItemMemoExEdit
            Dim rposting As RepositoryItemComboBox
            Dim rshipping As RepositoryItemLookUpEdit
            Dim rsalesperson As RepositoryItemLookUpEdit
            Dim rservby As RepositoryItemLookUpEdit
            Dim rquoteno As RepositoryItemLookUpEdit
            Dim rvehicle As RepositoryItemGridLookUpEdit
            Dim Radmin As Object
            ' Shows the terms text (verbal) but stores custtermuuid, so the termuuid property
            ' holds a uuid while the user sees readable terms. The column indexers assume the
            ' report returns these column names; a missing name gives Nothing and setting Visible
            ' on it throws.
            trep = New RepositoryItemLookUpEdit()
            trep.DataSource = BITEM_report.getReportDataSource("Contact Terms", "", "", Nothing, "")
            trep.Name = "custtermuuid"
            trep.NullText = ""
            trep.PopulateColumns()
            trep.Columns("custtermuuid").Visible = False
            trep.Columns("verbal").Caption = "Terms"
            trep.DisplayMember = "verbal"
            trep.ValueMember = "custtermuuid"
            pg.RepositoryItems.Add(trep)

            ' The status editor offers "ISSUED" as its one list entry; saveInvoice writes whatever
            ' status text the property holds.
            rposting = New RepositoryItemComboBox()
            rposting.NullText = ""
            rposting.Items.Add("ISSUED")
            pg.RepositoryItems.Add(rposting)

            rshipping = New RepositoryItemLookUpEdit()
            ' Stores shipping_uuid into shippingmethoduuid and shows the description; the integer
            ' shippingmethod field is separate and the grid does not change it.
            rshipping.DataSource = BITEM_report.getReportDataSource("Shipping Method", "", "", Nothing, "")
            rshipping.NullText = ""
            rshipping.PopulateColumns()
            rshipping.Columns("shipping_uuid").Visible = False
            rshipping.Columns("description").Caption = "Shipping"
            rshipping.DisplayMember = "description"
            rshipping.ValueMember = "shipping_uuid"
            pg.RepositoryItems.Add(rshipping)

            ' The employee table is fetched once and shared by the sales person and service-by
            ' editors. Both store adminuuid and display usercode.
            Radmin = BITEM_report.getReportDataSource("Admin Employee", "", "", Nothing, "")
            rsalesperson = New RepositoryItemLookUpEdit()
            rsalesperson.DataSource = Radmin
            rsalesperson.NullText = ""
            rsalesperson.PopulateColumns()

            ' Hides every generated column and shows only usercode and username with their
            ' captions, so extra columns the report returns stay out of the popup.
            For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In rsalesperson.Columns
                col.Visible = False
                Select Case col.FieldName
                    Case "usercode"
                        col.Caption = "UserName"
                        col.Visible = True
                    Case "username"
                        col.Visible = True
                        col.Caption = "Name"
                End Select
            Next col
            rsalesperson.DisplayMember = "usercode"
            rsalesperson.ValueMember = "adminuuid"
            pg.RepositoryItems.Add(rsalesperson)

            rservby = New RepositoryItemLookUpEdit()
            rservby.DataSource = Radmin
            rservby.NullText = ""
            rservby.PopulateColumns()

            ' Same column setup as the sales person editor, so both popups look alike while
            ' writing different properties.
            For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In rservby.Columns
                col.Visible = False
                Select Case col.FieldName
                    Case "usercode"
                        col.Caption = "UserName"
                        col.Visible = True
                    Case "username"
                        col.Visible = True
                        col.Caption = "Name"
                End Select
            Next col
            rservby.DisplayMember = "usercode"
            rservby.ValueMember = "adminuuid"
            pg.RepositoryItems.Add(rservby)

            rquoteno = New RepositoryItemLookUpEdit()
            rquoteno.DataSource = BITEM_report.getReportDataSource("Quotation List", "", "", Nothing, "")
            rquoteno.NullText = ""
            rquoteno.PopulateColumns()
            ' Shows quotation number and contact and stores quoteuuid. Picking a quotation changes
            ' only quoteuuid; the quoteno field is not a grid row and is saved as it stands.
            For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In rquoteno.Columns
                col.Visible = False
                Select Case col.FieldName
                    Case "quoteno"
                        col.Visible = True
                        col.Caption = "No"
                    Case "comname"
                        col.Visible = True
                        col.Caption = "Contact"
                End Select
            Next col
            rquoteno.DisplayMember = "quoteno"
            rquoteno.ValueMember = "quoteuuid"
            pg.RepositoryItems.Add(rquoteno)

            ' The vehicle picker uses a grid lookup so the popup can show model, registration and
            ' contact with an auto-filter row.
            rvehicle = New RepositoryItemGridLookUpEdit()
            Dim gvvehicle As New DevExpress.XtraGrid.Views.Grid.GridView
            Dim vdty As DataTable = BITEM_report.getReportDataSource("Vehicle List", "", "", Nothing, "")
            ' A blank row inserted at index 0 lets the user clear the vehicle, leaving vhcuuid as
            ' "". Assigning to these four columns assumes the Vehicle List table has them; a
            ' missing column throws.
            Dim rvcl As DataRow = vdty.NewRow
            rvcl("regno") = ""
            rvcl("vhcuuid") = ""
            rvcl("comname") = ""
            rvcl("customeruuid") = ""
            vdty.Rows.InsertAt(rvcl, 0)

            rvehicle.View = gvvehicle
            rvehicle.DataSource = vdty
            rvehicle.Name = "vhcuuid"
            rvehicle.NullText = ""
            ' PopulateViewColumns runs after DataSource is set so the view has columns for the
            ' loop below to hide and caption.
            rvehicle.PopulateViewColumns()
            ' With Contains filtering and ImmediatePopup, typing opens the popup at once and
            ' matches the text anywhere in a column, not only at the start.
            rvehicle.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            rvehicle.ImmediatePopup = True
            rvehicle.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            rvehicle.DisplayMember = "regno"
            rvehicle.ValueMember = "vhcuuid"

            'set the grid layout (like looks and fields to be displayed.
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In rvehicle.View.Columns
                ' Hides every column and then shows only model, regno and comname, with the
                ' display text taken from regno.
                col.Visible = False
                Select Case col.FieldName
                    Case "model"
                        col.Visible = True
                        col.Caption = "Model"
                    Case "regno"
                        col.Visible = True
                        col.Caption = "Reg No"
                    Case "comname"
                        col.Visible = True
                        col.Caption = "Contact"
                End Select
            Next
            gvvehicle.RefreshData()
            gvvehicle.OptionsView.ShowAutoFilterRow = True
            gvvehicle.OptionsView.RowAutoHeight = True
            pg.RepositoryItems.Add(rvehicle)
            'visible field and caption
            For Each prow As DevExpress.XtraVerticalGrid.Rows.BaseRow In pg.Rows
                For Each lrow As DevExpress.XtraVerticalGrid.Rows.BaseRow In prow.ChildRows
                    Select Case lrow.Name
                        Case "rowinvoiceno"
                            lrow.Properties.Caption = "Invoice No"
                        Case "rowtermuuid"
                            lrow.Properties.Caption = "Term"
                            lrow.Properties.RowEdit = trep
                        Case "rowstatus"
                            lrow.Properties.Caption = "Status"
                            lrow.Properties.RowEdit = rposting
                        Case "rowshippingmethoduuid"
                            lrow.Properties.Caption = "Shipping"
                            lrow.Properties.RowEdit = rshipping
                        Case "rowsalespersonuuid"
                            lrow.Properties.Caption = "Sales Person"
                            lrow.Properties.RowEdit = rsalesperson
                        Case "rowservpersonuuid"
                            lrow.Properties.Caption = "Service By"
                            lrow.Properties.RowEdit = rservby
                        Case "rowpurchaseorder"
                            lrow.Properties.Caption = "Purchase Order"
                        Case "rowquoteuuid"
                            lrow.Properties.Caption = "Quotation"
                            lrow.Properties.RowEdit = rquoteno
                        Case "rowdono"
                            lrow.Properties.Caption = "Delivery Order"
                        Case "rowsono"
                            lrow.Properties.Caption = "Sales Order"
                        Case "roworder_by"
                            lrow.Properties.Caption = "Order By"
                        Case "rownext_serv_date"
                            lrow.Properties.Caption = "Next Service Date"
                        Case "rownext_serv_remark"
                            lrow.Properties.Caption = "Next Service Remark"
                            ' The memo editors are created per row because no other row shares
                            ' them. The terms row uses a popup MemoExEdit instead of an inline
                            ' memo.
                            Dim rnext_serv_remark As New RepositoryItemMemoEdit
                            lrow.Properties.RowEdit = rnext_serv_remark
                        Case "rowvhcuuid"
                            lrow.Properties.Caption = "Vehicle"
                            lrow.Properties.RowEdit = rvehicle
                        Case "rowremark"
                            lrow.Properties.Caption = "Remark"
                            Dim rremark As New RepositoryItemMemoEdit
                            lrow.Properties.RowEdit = rremark
                        Case "rowhidden_remark"
                            lrow.Properties.Caption = "Hidden Remark"
                            Dim rhidden_remark As New RepositoryItemMemoEdit
                            lrow.Properties.RowEdit = rhidden_remark
                        Case "rowtermcon"
                            lrow.Properties.Caption = "Terms and Conditions"
                            rtermcon = New RepositoryItemMemoExEdit()
                            lrow.Properties.RowEdit = rtermcon
                        Case "rowpassenger_name"
                            lrow.Properties.Caption = "Passenger Name"
                        Case "rowpassenger_contact"
                            lrow.Properties.Caption = "Passenger Contact"
                        Case "rowduedate"
                            lrow.Properties.Caption = "Due Date"
                        Case "rowmileage"
                            lrow.Properties.Caption = "Mileage"
                        Case "rownext_serv_mileage"
                            lrow.Properties.Caption = "Next Service Mileage"
                    End Select
                Next
            Next
            'category
            Dim c1 As New CategoryRow
            ' A category row is added only when the grid lacks one with that name, so calling
            ' layout again does not add a second copy of each category.
            Dim c2 As New CategoryRow
            Dim c3 As New CategoryRow
            Dim c4 As New CategoryRow
            With c1
                .Properties.Caption = "1. Invoice"
                .Name = "invoice"
            End With
            If pg.Rows("invoice") Is Nothing Then
                pg.Rows.Add(c1)
            End If
            With c2
                .Properties.Caption = "2. Documents"
                .Name = "document"
            End With
            If pg.Rows("document") Is Nothing Then
                pg.Rows.Add(c2)
            End If
            With c3
                .Properties.Caption = "3. Service"
                .Name = "service"
            End With
            If pg.Rows("service") Is Nothing Then
                pg.Rows.Add(c3)
            End If
            With c4
                .Properties.Caption = "4. Vehicle"
                .Name = "vehicle"
            End With
            If pg.Rows("vehicle") Is Nothing Then
                pg.Rows.Add(c4)
            End If
            Dim row As DevExpress.XtraVerticalGrid.Rows.BaseRow
            'add the objects to the category
            row = pg.Rows("categoryMisc").ChildRows("rowtermuuid")
            ' Moves the term, due date, status, shipping and the two staff rows into "1. Invoice";
            ' the groups that follow fill Documents, Service and Vehicle the same way.
            pg.MoveRow(row, c1, False)
            row = pg.Rows("categoryMisc").ChildRows("rowduedate")
            pg.MoveRow(row, c1, False)
            row = pg.Rows("categoryMisc").ChildRows("rowstatus")
            pg.MoveRow(row, c1, False)
            row = pg.Rows("categoryMisc").ChildRows("rowshippingmethoduuid")
            pg.MoveRow(row, c1, False)
            row = pg.Rows("categoryMisc").ChildRows("rowsalespersonuuid")
            pg.MoveRow(row, c1, False)
            row = pg.Rows("categoryMisc").ChildRows("rowservpersonuuid")
            pg.MoveRow(row, c1, False)

            row = pg.Rows("categoryMisc").ChildRows("rowpurchaseorder")
            pg.MoveRow(row, c2, False)
            row = pg.Rows("categoryMisc").ChildRows("rowquoteuuid")
            pg.MoveRow(row, c2, False)
            row = pg.Rows("categoryMisc").ChildRows("rowdono")
            pg.MoveRow(row, c2, False)
            row = pg.Rows("categoryMisc").ChildRows("rowsono")
            pg.MoveRow(row, c2, False)
            row = pg.Rows("categoryMisc").ChildRows("roworder_by")
            pg.MoveRow(row, c2, False)

            row = pg.Rows("categoryMisc").ChildRows("rownext_serv_date")
            pg.MoveRow(row, c3, False)
            row = pg.Rows("categoryMisc").ChildRows("rownext_serv_remark")
            pg.MoveRow(row, c3, False)

            row = pg.Rows("categoryMisc").ChildRows("rowvhcuuid")
            pg.MoveRow(row, c4, False)
            row = pg.Rows("categoryMisc").ChildRows("rowmileage")
            pg.MoveRow(row, c4, False)
            row = pg.Rows("categoryMisc").ChildRows("rownext_serv_mileage")
            pg.MoveRow(row, c4, False)
            row = pg.Rows("categoryMisc").ChildRows("rowpassenger_name")
            pg.MoveRow(row, c4, False)
            row = pg.Rows("categoryMisc").ChildRows("rowpassenger_contact")
            pg.MoveRow(row, c4, False)
        End Sub
    End Class

    ''' <summary>
    ''' One option group attached to a document line. saveInvDtlOptions and getOptions use the
    ''' invoice line's invdtluuid as docuuid.
    ''' </summary>
    Public Class doc_option
        Public doc_op_uuid As String
        Public companyid As Integer
        Public docuuid As String
        Public itemgroupuuid As String
        Public option_name As String
        ''' <summary>
        ''' Concatenated into the SQL as text by saveOption, so its string form follows the current
        ''' culture.
        ''' </summary>
        Public option_price As Double
        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' One invoice line as saveInvoiceDtl inserts it. The caller supplies invdtluuid, because the
    ''' insert uses it as given and stock transactions and options refer to it.
    ''' </summary>
    Public Class invDtl
        Public invoicedetailid As Integer
        Public companyid As Integer
        Public invoiceid As Integer
        Public invoiceuuid As String
        Public invoiceno As String
        Public orderno As Integer
        Public itemdesc As String
        Public remark As String
        Public itemid As Integer
        Public itemuuid As String
        Public priceuuid As String
        Public unituuid As String
        Public serial_id As Integer
        Public locid As Integer
        Public locuuid As String
        ''' <summary>
        ''' Positive quantity sold; the stock transactions booked for the line record it negated,
        ''' for example 3 becomes -3.
        ''' </summary>
        Public quantity As Double
        Public qtyunit As Integer
        Public price As Double
        Public priceunit As Integer
        Public discount As Double
        Public discount1 As Double
        Public discount2 As Double
        Public discounttype As String
        Public up_net As Double
        Public cost As Double
        ''' <summary>
        ''' calcSubTotal uses this unit price, not price, when it computes the line subtotal.
        ''' </summary>
        Public qtyprice As Double
        Public glacc As String
        Public invoicedate As Date
        Public balanceuuid As String
        Public datecreation As Date
        Public insertby As Integer
        Public insertbyuuid As String
        Public invoice_title As String
        Public headerid As Integer
        Public refuuid As String
        Public refid As Integer
        Public dono As String
        Public douuid As String
        Public invoicedetail_parentid As Integer
        Public invdtluuid As String
        Public invoicedetail_parentuuid As String
        Public recurref As String
        Public nextrecurrdate As Date
        Public itemcost As Double
        Public itemcode As String
        Public serial As String
        Public serialuuid As String
        ''' <summary>
        ''' 1 means the line's stock is tracked through inventory_barcode rows whose uuids are
        ''' listed, comma-separated, in serialuuid; saveInvoiceDtl then books one unit per barcode.
        ''' </summary>
        Public serialCtrl As Integer
        Public unitname As String
        Public options As String
        ''' <summary>
        ''' Holds item group uuids joined by "|~|", the same form getOptions returns in its second
        ''' element.
        ''' </summary>
        Public optionsuuid As String
        ''' <summary>
        ''' updateInvoiceDtl reads this as text such as "6% incl", "6%", "5incl" or "5";
        ''' saveInvoiceDtl instead writes tax_type and tax_amount as given.
        ''' </summary>
        Public tax As String
        Public tax_amount As String
        Public tax_code As String
        Public tax_value As String
        Public tax_adjust As String
        Public tax_type As String
        Public tax_gluuid As String
        Public subtotal As Double
        Public Sub New()

        End Sub
    End Class
    ''' <summary>
    ''' Returns the invoice's stock with reversing transactions, removes its general ledger entries
    ''' through clsAccounting, then marks the header CANCEL. The command opened here stays open
    ''' while the helper calls run on their own commands.
    ''' </summary>
    Public Sub voidInvoice(ByVal inv As invoice)
        If inv.invoiceuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            ' The True flag keeps the original stock transactions and adds reversing ones, so the
            ' history shows both the sale and the return.
            releaseItemToBalance(inv, True)
            Dim cls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
            cls.delGeneralLedger_via_refuuid(inv.invoiceuuid)
            cmd.CommandText = "UPDATE invoice SET status='CANCEL', offline = '2' WHERE invoiceuuid='" & inv.invoiceuuid & "';"
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns stock the same way as voidInvoice, then soft-deletes the header and its lines.
    ''' General ledger entries, options and customer_item rows are left as they are.
    ''' </summary>
    Public Sub deleteInvoice(ByVal inv As invoice)
        If inv.invoiceuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            releaseItemToBalance(inv, True)
            cmd.CommandText = "Update invoice set offline =3 where invoiceuuid='" & inv.invoiceuuid & "'"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "Update invoicedetail set offline =3 where invoiceuuid='" & inv.invoiceuuid & "'"
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Links each barcode to the detail row in its dtluuid; a null dtluuid is written as "".
    ''' Entries whose serialuuid is empty or Nothing are skipped, since Nothing compares equal to
    ''' "".
    ''' </summary>
    Public Sub saveSerial(ByVal s As clsInventory3x.inventory_barcode())
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        For Each s1 As clsInventory3x.inventory_barcode In s
            If s1.serialuuid <> "" Then
                Dim sqlselect As String = "update inventory_barcode set dtluuid = @dtluuid, offline =2 where serialuuid = @serialuuid"
                cmd.CommandText = sqlselect
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@dtluuid", If(s1.dtluuid, ""))
                cmd.Parameters.AddWithValue("@serialuuid", s1.serialuuid)
                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' An empty doc_op_uuid means a new row: a new Guid is written back into the passed object, so
    ''' saving the same array again updates that row instead of inserting a duplicate. Entries
    ''' without an itemgroupuuid are skipped.
    ''' </summary>
    Public Sub saveOption(ByVal opts As doc_option())
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        For Each doc As doc_option In opts
            If doc.itemgroupuuid <> "" Then
                Dim sql As String
                If doc.doc_op_uuid = "" Then
                    doc.doc_op_uuid = Guid.NewGuid.ToString
                    sql = "Insert into doc_option(doc_op_uuid, companyid, docuuid, itemgroupuuid, option_name, option_price, offline) values ('" & doc.doc_op_uuid & "','" & WELSALIX3x.companyid & "','" & doc.docuuid & "','" & doc.itemgroupuuid & "',@option_name,'" & doc.option_price & "', '1')"
                    cmd.CommandText = sql
                Else
                    Dim sqlupdate As String = "update doc_option set docuuid = '" & doc.docuuid & "', option_name= @option_name, itemgroupuuid='" & doc.itemgroupuuid & "', option_price = '" & doc.option_price & "', offline = '2' where doc_op_uuid = '" & doc.doc_op_uuid & "'"
                    cmd.CommandText = sqlupdate
                End If
                cmd.Parameters.Clear()
                ' The parameter is reset for each entry because both the insert and the update
                ' text use @option_name on the shared command.
                cmd.Parameters.AddWithValue("@option_name", If(doc.option_name, ""))
                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Inserts or updates the header by invoiceuuid, then runs the dependent saves in order and
    ''' returns the same object with invoiceuuid and invoiceno filled in. The helpers need the final
    ''' uuid and number: the quotation link, the line rows and the stock transactions all carry
    ''' them.
    ''' </summary>
    Public Function saveInvoice(ByVal inv As invoice, ByVal invoicedtl As invDtl(), ByVal supressMsgBox As Boolean) As invoice
        Dim cls As BookKeeping
        Dim clsVcl As clsVehicle
        If inv.invoiceuuid = "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            inv.invoiceuuid = Guid.NewGuid.ToString
            ' For example, with prefix "INV" and stored suffix "0041", a "<<New>>" invoice gets
            ' "INV0041" and the stored suffix becomes "0042".
            If inv.invoiceno = "<<New>>" Or inv.invoiceno = "" Then
                inv.invoiceno = getnewInvoiceNo(True)
            End If
            ' On insert, a due date before 2000-01-01, including the unset Date value 0001-01-01,
            ' is written as an empty string; the update branch below writes the due date as it is.
            ' Text fields that users type go through parameters, with Nothing sent as "".
            cmd.CommandText = "INSERT INTO invoice(invoiceuuid, companyid, customeruuid, invoicedate, invoiceno, purchaseorder,shippingmethod,customerbillcode,salesperson,duedate,insertby,termid,sono,souuid,termcon,dono,douuid,quoteno,quoteuuid,attn,currency_id,remark,hidden_remark,totalamount, attn_id,branchuuid, currency_rate,caseuuid,status, custaddruuid,surcharge,tax, surchargetype,termuuid,currencyuuid,salespersonuuid,shippingmethoduuid,offline,extra_disc,servpersonuuid,rounding_value,order_by,passenger_name,passenger_contact,datecreation,rounding_enable) VALUES ('" & inv.invoiceuuid & "'," & WELSALIX3x.companyid & ",'" & inv.customeruuid & "','" & inv.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "',@invoiceno,@purchaseorder,'" & inv.shippingmethod & "',@customerbillcode,'" & inv.salesperson & "','" & IIf(inv.duedate < CDate("2000-1-1"), "", inv.duedate.ToString("yyyy-MM-dd HH:mm:ss")) & "','" & inv.insertby & "','" & inv.termid.ToString & "','" & inv.sono & "','" & inv.souuid & "',@termcon,'" & inv.dono & "','" & inv.douuid & "','" & inv.quoteno & "','" & inv.quoteuuid & "',@attn,'" & inv.currency_id & "',@remark,@hidden_remark,'" & inv.totalamount & "','" & inv.attn_id & "','" & WELSALIX3x.currentBranchUUID & "','" & inv.currency_rate & "','" & inv.caseuuid & "','" & inv.status & "','" & inv.custaddruuid & "','" & inv.surcharge & "','" & inv.tax & "','" & inv.surchargetype & "', '" & inv.termuuid & "', " & "'" & inv.currencyuuid & "','" & inv.salespersonuuid & "','" & inv.shippingmethoduuid & "','1','" & inv.extra_disc & "', " & "'" & inv.servpersonuuid & "','" & inv.rounding_value.ToString & "',@order_by,@passenger_name, @passenger_contact,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','" & inv.rounding_enable & "')"
            cmd.Parameters.AddWithValue("@invoiceno", If(inv.invoiceno, ""))
            cmd.Parameters.AddWithValue("@purchaseorder", If(inv.purchaseorder, ""))
            cmd.Parameters.AddWithValue("@customerbillcode", If(inv.customerbillcode, ""))
            cmd.Parameters.AddWithValue("@termcon", If(inv.termcon, ""))
            cmd.Parameters.AddWithValue("@attn", If(inv.attn, ""))
            cmd.Parameters.AddWithValue("@remark", If(inv.remark, ""))
            cmd.Parameters.AddWithValue("@hidden_remark", If(inv.hidden_remark, ""))
            cmd.Parameters.AddWithValue("@order_by", If(inv.order_by, ""))
            cmd.Parameters.AddWithValue("@passenger_name", If(inv.passenger_name, ""))
            cmd.Parameters.AddWithValue("@passenger_contact", If(inv.passenger_contact, ""))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        Else
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update invoice set invoiceno = @invoiceno, customeruuid = '" & inv.customeruuid & "', invoicedate = '" & inv.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "', purchaseorder = @purchaseorder, shippingmethod = '" & inv.shippingmethod.ToString & "', customerbillcode = @customerbillcode, salesperson = '" & inv.salesperson.ToString & "', duedate = '" & inv.duedate.ToString("yyyy-MM-dd HH:mm:ss") & "', updateby = '" & inv.updateby.ToString & "', termid = '" & inv.termid.ToString & "', sono = '" & inv.sono & "', souuid = '" & inv.souuid & "', termcon = @termcon, dono = '" & inv.dono & "', douuid = '" & inv.douuid & "', quoteno = '" & inv.quoteno & "', quoteuuid = '" & inv.quoteuuid & "', attn = @attn, currency_id = '" & inv.currency_id.ToString & "', remark = @remark, hidden_remark = @hidden_remark, totalamount = '" & inv.totalamount.ToString & "', attn_id = '" & inv.attn_id.ToString & "', branchuuid = '" & WELSALIX3x.currentBranchUUID & "', currency_rate = '" & inv.currency_rate.ToString & "', caseuuid = '" & inv.caseuuid & "', status = '" & inv.status & "', custaddruuid = '" & inv.custaddruuid & "', surcharge = '" & inv.surcharge.ToString & "', tax = '" & inv.tax.ToString & "', surchargetype = '" & inv.surchargetype & "', termuuid = '" & inv.termuuid & "', currencyuuid = '" & inv.currencyuuid & "', salespersonuuid = '" & inv.salespersonuuid & "', shippingmethoduuid = '" & inv.shippingmethoduuid & "', extra_disc = '" & inv.extra_disc & "', servpersonuuid = '" & inv.servpersonuuid & "', rounding_value = '" & inv.rounding_value.ToString & "', order_by = @order_by, passenger_name = @passenger_name, passenger_contact = @passenger_contact, dateupdate = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', rounding_enable = '" & inv.rounding_enable & "', offline = '2' where invoiceuuid = '" & inv.invoiceuuid & "';"
            cmd.Parameters.AddWithValue("@invoiceno", If(inv.invoiceno, ""))
            cmd.Parameters.AddWithValue("@purchaseorder", If(inv.purchaseorder, ""))
            cmd.Parameters.AddWithValue("@customerbillcode", If(inv.customerbillcode, ""))
            cmd.Parameters.AddWithValue("@termcon", If(inv.termcon, ""))
            cmd.Parameters.AddWithValue("@attn", If(inv.attn, ""))
            cmd.Parameters.AddWithValue("@remark", If(inv.remark, ""))
            cmd.Parameters.AddWithValue("@hidden_remark", If(inv.hidden_remark, ""))
            cmd.Parameters.AddWithValue("@order_by", If(inv.order_by, ""))
            cmd.Parameters.AddWithValue("@passenger_name", If(inv.passenger_name, ""))
            cmd.Parameters.AddWithValue("@passenger_contact", If(inv.passenger_contact, ""))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
        ' Each link runs only when its own uuid is set, so invoices without a quotation or
        ' consignment skip these updates.
        updateQuotationLink(inv.quoteuuid, inv.invoiceno, inv.invoiceuuid)
        updateMemberConsignmentLink(inv.member_consignmentuuid, inv.invoiceuuid)
        ' Lines are rebuilt before bookkeeping so that bookkeeping_newInvoice works on the same
        ' lines whose stock has just been booked.
        saveInvoiceDtl(inv, invoicedtl)
        clsVcl = New clsVehicle
        ' The vehicle values come from the grid properties; an invoice without a vehicle passes an
        ' empty vhcuuid.
        clsVcl.saveVehicleDoc(inv.invoiceuuid, inv.vhcuuid, inv.customeruuid, inv.mileage, inv.next_serv_date, inv.next_serv_remark, inv.next_serv_mileage)
        cls = New BookKeeping(db_conn, WELSALIX3x)
        cls.bookKeeping_newInvoice(inv, invoicedtl)
        Return inv
    End Function
    ''' <summary>
    ''' Reverses the stock effect of every live transaction whose refuuid is this invoice. A
    ''' transaction with itemqty -2 adds 2 back to its balance and 2 to the on-hand cache. With
    ''' voidInvoice True it also writes a +2 transaction; otherwise it soft-deletes the originals so
    ''' saveInvoiceDtl can book again from zero.
    ''' </summary>
    Private Sub releaseItemToBalance(ByVal inv As invoice, ByVal voidInvoice As Boolean)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim onhandcache() As ixlavel.onHandCacheList = Nothing
        Dim ssql As String = ""
        ' saveInvoiceDtl books transactions with the invoice uuid as refuuid, the line uuid as
        ' refuuid1 and a serial uuid as refuuid2, so this query finds everything the lines took.
        ' The coalesce calls turn nulls into '' or 0 for the string checks below.
        ssql = "select coalesce(itemqty, 0) as itemqty, coalesce(balanceuuid, '') as balanceuuid, coalesce(refuuid2, '') as serialuuid, itemuuid, coalesce(locuuid, '') as locuuid, coalesce(itemprice, 0) as itemprice, coalesce(refuuid, '') as refuuid, coalesce(refuuid1, '') as refuuid1, coalesce(refuuid2, '') as refuuid2 from inventoryitem_transaction where refuuid = '" & inv.invoiceuuid & "' and (offline != '3' or offline is null);"
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp(ssql)
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows
                ' Transactions with no balanceuuid, such as stock without a physical check, change
                ' no balance here but still go to the on-hand cache and, when voiding, into the
                ' reversal.
                If dr.Item("balanceuuid").ToString <> "" Then
                    cmd.CommandText = "update inventoryitem_balance set balance = balance + " & Val(dr.Item("itemqty").ToString) * -1 & ", offline = '2' where balanceuuid = '" & dr.Item("balanceuuid").ToString & "';"
                    cmd.ExecuteNonQuery()
                    ' A serial sold on the invoice becomes active again with no detail link, so it
                    ' can be sold elsewhere.
                    If dr.Item("serialuuid").ToString <> "" Then
                        cmd.CommandText = "update inventory_barcode set offline = '2', status='active', dtluuid='' where companyid = '" & WELSALIX3x.companyid & "' and serialuuid = @serialuuid;"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@serialuuid", dr.Item("serialuuid").ToString)
                        cmd.ExecuteNonQuery()
                    End If
                End If
                If voidInvoice Then
                    Dim guids As String = Guid.NewGuid.ToString
                    ' The reversal copies the original references and balance, so a later call
                    ' with the same invoice uuid also reads it as live, together with the
                    ' original.
                    ssql = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1,refuuid2, itemid, balanceuuid, offline) values('" & guids & "', '" & dr.Item("locuuid").ToString & "', '" & dr.Item("itemuuid").ToString & "', '" & Val(dr.Item("itemqty").ToString) * -1 & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.companyid & "', '" & dr.Item("itemprice").ToString & "', @description, '" & dr.Item("refuuid").ToString & "', '" & dr.Item("refuuid1").ToString & "', '" & dr.Item("refuuid2").ToString & "', '0', '" & dr.Item("balanceuuid").ToString & "', '1')"
                    cmd.CommandText = ssql
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@description", "Item returned from void invoice " & inv.invoiceno)
                    cmd.ExecuteNonQuery()
                End If
                ' The cache entry uses the session location from WELSALIX3x.locuuid, not the
                ' locuuid stored on the transaction.
                onhandcache = invItem_dll.appendOnHandCache(onhandcache, dr.Item("itemuuid"), (Val(dr.Item("itemqty").ToString) * -1).ToString, WELSALIX3x.locuuid)
            Next
        End If
        ' Runs only on a rebook. Without it, the next save would find these transactions again and
        ' add their quantities back a second time.
        If inv.invoiceuuid <> "" And Not voidInvoice Then
            ssql = "update inventoryitem_transaction set offline = '3' where refuuid = '" & inv.invoiceuuid & "';"
            cmd.CommandText = ssql
            cmd.ExecuteNonQuery()
        End If
        ' The cache is pushed once for the whole invoice, and only when at least one transaction
        ' was reversed.
        If Not onhandcache Is Nothing AndAlso onhandcache.Length > 0 Then
            invItem_dll.updateOnHandCache(onhandcache)
        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns up to qty_to_release units booked under refuuid, one balance group at a time.
    ''' itemqty is summed per balance and negated, so a sale of 5 gives qty 5. If a group covers the
    ''' request, for example 5 against 3, it adds 3 to the balance, logs a +3 "Release" transaction
    ''' and a cache entry, and stops; otherwise it releases the whole group and calls itself again.
    ''' </summary>
    Private Sub releaseItemSingleToBalance(ByVal refuuid As String, ByVal qty_to_release As Integer)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' updateInvoiceDtl passes a line uuid, which matches transactions that deductFromBalance
        ' wrote with that line uuid as refuuid.
        cmd.CommandText = "Select max(balanceuuid) as balanceuuid, sum(itemqty) as itemqty, max(itemuuid) as itemuuid ,max(priceuuid) as priceuuid, max(itemprice) as itemprice, max(refuuid) as refuuid, max(customeruuid) as customeruuid, max(description) as description from inventoryitem_transaction where refuuid='" & refuuid & "' group by balanceuuid"

        Dim rs As SqlClient.SqlDataReader = cmd.ExecuteReader()
        While rs.Read
            Dim qty As Double = Val(rs.Item("itemqty")) * -1
            Dim balanceuuid As String = rs.Item("balanceuuid")
            Dim priceuuid As String = rs.Item("priceuuid")
            Dim customeruuid As String = rs.Item("customeruuid")
            Dim itemuuid As String = rs.Item("itemuuid")
            Dim invoicedate As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
            ' The balance is read before the update below, so currentqty on the new transaction is
            ' the quantity before the release.
            Dim currentQty As Double = inventory3x_cls.getBalanceQty(balanceuuid)
            Dim itemprice As Double = rs.Item("itemprice")
            Dim description As String = rs.Item("description")
            If qty >= qty_to_release Then
                Dim qtyreleased As Double = qty_to_release
                ' A second command is opened because the reader on cmd is still open while these
                ' writes run.
                Dim cmd2 As SqlClient.SqlCommand = getCmd()
                cmd2.Connection.Open()
                cmd2.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (" & qtyreleased & "), offline =2 WHERE balanceuuid='" & balanceuuid & "';"
                cmd2.ExecuteNonQuery()
                Dim transuuid As String = Guid.NewGuid.ToString
                cmd2.CommandText = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, offline) values ('" & transuuid & "','" & customeruuid & "','" & WELSALIX3x.locuuid & "','" & balanceuuid & "','" & itemuuid & "','" & priceuuid & "'," & qtyreleased.ToString & ",'" & currentQty & "','" & invoicedate & "','" & WELSALIX3x.companyid & "','" & itemprice & "','Release " & description & "','','" & refuuid & "','','','',1)"
                cmd2.ExecuteNonQuery()
                ''update local count
                cmd2.Connection.Close()
                Dim onhandcache() As ixlavel.onHandCacheList
                ReDim onhandcache(1)
                onhandcache(0).itemuuid = itemuuid
                onhandcache(0).qty = qtyreleased
                onhandcache(0).location = WELSALIX3x.locuuid
                invItem_dll.updateOnHandCache(onhandcache)
                Exit While
            ElseIf qty < qty_to_release Then
                Dim qtyreleased As Double = qty
                Dim cmd2 As SqlClient.SqlCommand = getCmd()
                cmd2.Connection.Open()
                cmd2.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (" & qtyreleased & "), offline =2 WHERE balanceuuid='" & balanceuuid & "';"
                cmd2.ExecuteNonQuery()
                Dim transuuid As String = Guid.NewGuid.ToString
                cmd2.CommandText = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, offline) values ('" & transuuid & "','" & customeruuid & "','" & WELSALIX3x.locuuid & "','" & balanceuuid & "','" & itemuuid & "','" & priceuuid & "'," & qtyreleased.ToString & ",'" & currentQty & "','" & invoicedate & "','" & WELSALIX3x.companyid & "','" & itemprice & "','Release " & description & "','','" & refuuid & "','','','',1)"
                cmd2.ExecuteNonQuery()
                ''update local count
                cmd2.Connection.Close()
                Dim onhandcache() As ixlavel.onHandCacheList
                ReDim onhandcache(1)
                onhandcache(0).itemuuid = itemuuid
                onhandcache(0).qty = qtyreleased
                onhandcache(0).location = WELSALIX3x.locuuid
                invItem_dll.updateOnHandCache(onhandcache)

                qty_to_release = qty - qty_to_release
                releaseItemSingleToBalance(refuuid, qty_to_release)
            End If
        End While
        rs.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Rewrites one existing line in place and then adjusts stock by the difference between the new
    ''' quantity and what its transactions already took. It also swaps the line's serial states and
    ''' refreshes its option groups, and returns the line uuid.
    ''' </summary>
    Private Function updateInvoiceDtl(ByVal inv As invoice, ByVal dtl As invDtl) As String
        Dim ssql As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim new_qty_to_deduct As Double
        Dim tax_type As String = ""
        Dim tax_amount As String = ""
        ' "% incl" is tested before "%", and "%" before "incl", because "6% incl" contains both.
        ' Examples: "6% incl" gives Inclusive Percentage 6, "6%" gives Percentage 6, "5incl" gives
        ' Inclusive Amount 5, "5" gives Amount 5. The stripped value is also written back into
        ' dtl.tax on the caller's object.
        If dtl.tax.Contains("% incl") Then
            tax_type = "Inclusive Percentage"
            dtl.tax = dtl.tax.Replace("% incl", "")
            Dim taxamt As Double = Val(dtl.tax)
            tax_amount = taxamt.ToString
        ElseIf dtl.tax.Contains("%") Then
            tax_type = "Percentage"
            dtl.tax = dtl.tax.Replace("%", "")
            Dim taxamt As Double = Val(dtl.tax)
            tax_amount = taxamt.ToString
        ElseIf dtl.tax.Contains("incl") Then
            tax_type = "Inclusive Amount"
            dtl.tax = dtl.tax.Replace("incl", "")
            Dim taxamt As Double = Val(dtl.tax)
            tax_amount = taxamt.ToString
        Else
            tax_type = "Amount"
            Dim taxamt As Double = Val(dtl.tax)
            tax_amount = taxamt.ToString
        End If

        ' A non-empty serial appends the marker "**serial**" and the serial uuids to the remark;
        ' the serial block below splits the stored remark on this marker.
        Dim newremark = dtl.remark & If(dtl.serial <> "", "**serial**", "") & dtl.serialuuid
        ssql = "update invoicedetail set itemuuid = '" & dtl.itemuuid & "', locuuid = '" & dtl.locuuid & "', quantity = '" & dtl.quantity.ToString & "', price = '" & dtl.price.ToString & "', glacc = '" & dtl.glacc & "', insertby = '" & dtl.insertby.ToString & "', invoiceno = @invoiceno, remark = @remark, invoicedate = '" & inv.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "', balanceuuid = '" & dtl.balanceuuid & "', itemdesc = '" & qualifySQL(dtl.itemdesc) & "', discount = '" & dtl.discount.ToString & "', cost = '" & dtl.itemcost.ToString & "', discounttype = '" & dtl.discounttype & "', priceuuid = '" & dtl.priceuuid & "', headerid = '" & dtl.headerid.ToString & "', serial_id = '" & dtl.serial_id.ToString & "', unituuid = '" & dtl.unituuid & "', recurref = '" & dtl.recurref & "', refuuid = '" & dtl.refuuid & "', up_net = '" & dtl.discount.ToString & "', orderno = '" & dtl.orderno & "', discount1 = '" & dtl.discount1.ToString & "', discount2 = '" & dtl.discount2.ToString & "', itemcode = '" & qualifySQL(dtl.itemcode.ToString) & "', tax_type = '" & tax_type & "', tax_code = '" & dtl.tax_code.ToString & "', tax_amount = '" & tax_amount & "', tax_value = '" & dtl.tax_value & "', tax_gluuid = '" & dtl.tax_gluuid & "', tax_adjust = '" & dtl.tax_adjust & "', offline = '2' where invdtluuid = '" & dtl.invdtluuid & "';"
        cmd.CommandText = ssql
        cmd.Parameters.AddWithValue("@remark", If(newremark, ""))
        cmd.Parameters.AddWithValue("@invoiceno", If(dtl.invoiceno, ""))
        cmd.ExecuteNonQuery()

        'get the existing item transaction quantity
        Dim qty As Double = inventory3x_cls.getTransactionQty(dtl.invdtluuid)
        ' getTransactionQty returns the signed sum for the line, which is negative for stock taken
        ' out, so it is negated to compare with dtl.quantity.
        qty = qty * -1  'make it to positive number
        new_qty_to_deduct = 0
        ' For example, 5 already taken with a new quantity of 3 releases 2 through
        ' releaseItemSingleToBalance and deducts nothing; 3 taken with a new quantity of 5 deducts
        ' 2.
        If qty > dtl.quantity Then
            'return the diff to balance
            releaseItemSingleToBalance(dtl.invdtluuid, qty - dtl.quantity)
            new_qty_to_deduct = 0
        ElseIf qty < dtl.quantity Then
            'deduct the diff from balance 
            new_qty_to_deduct = dtl.quantity - qty
        ElseIf qty = 0 Then
            new_qty_to_deduct = dtl.quantity
        Else
            new_qty_to_deduct = dtl.quantity
        End If
        ' A zero amount makes deductFromBalance skip its loop, since 0 < 0 is false, so nothing is
        ' written in that case.
        deductFromBalance(dtl.itemuuid, new_qty_to_deduct, inv.customeruuid, dtl.priceuuid, Now.ToString("yyyy-MM-dd HH:mm:ss"), dtl.price, inv.invoiceno & " modify", dtl.invdtluuid, "")
        ' For serial-tracked lines, the uuids after the marker in the stored remark become active
        ' again and the line's current serialuuid list becomes deactive, both split on commas.
        If dtl.serialCtrl = 1 Then
            cmd.CommandText = "Select remark from invoicedetail id where invdtluuid = '" & dtl.invdtluuid & "' and itemuuid = '" & dtl.itemuuid & "' and locuuid = '" & dtl.locuuid & "'"
            Dim sserials As String() = cmd.ExecuteScalar().Split(New [String]() {"**serial**"}, System.StringSplitOptions.None)
            For Each s1 As String In sserials(1).Split(",")
                cmd.CommandText = "update inventory_barcode set status = 'active', offline = '2' where serialuuid = @serialuuid;"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@serialuuid", s1)
                cmd.ExecuteNonQuery()
            Next
            For Each s1 As String In dtl.serialuuid.Split(",")
                cmd.CommandText = "update inventory_barcode set status = 'deactive', offline = '2' where serialuuid = @serialuuid;"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@serialuuid", s1)
                cmd.ExecuteNonQuery()
            Next
        End If

        cmd.Connection.Close()

        ' Options are refreshed after the connection closes; saveInvDtlOptions opens its own.
        saveInvDtlOptions(inv, dtl)

        Return dtl.invdtluuid
    End Function
    ''' <summary>
    ''' Takes qty_to_deduct out of stock one balance at a time and records one transaction per
    ''' balance used. Each pass asks getBalanceuuid for a balance and its on-hand quantity. For
    ''' example, needing 5 with 3 on hand takes 3 (batch entry "uuid|-3|3"), and the next pass takes
    ''' 2 from the balance it returns. An empty balanceuuid ends the loop, and whatever is still
    ''' owed gets no transaction.
    ''' </summary>
    Private Sub deductFromBalance(ByVal itemuuid As String, ByVal qty_to_deduct As Double, Optional ByVal customeruuid As String = "", Optional ByVal priceuuid As String = "", Optional ByVal invoicedate As String = "", Optional ByVal price As String = "", Optional ByVal description As String = "", Optional ByVal refuuid As String = "", Optional ByVal refuuid1 As String = "")
        Dim total_deducted As Double = 0
        Dim batchSerial As String = ""
        Dim onhandcache() As ixlavel.onHandCacheList = Nothing
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        While total_deducted < qty_to_deduct
            Dim qty_on_hand As New Double
            Dim balanceloc As String = ""
            Dim balanceuuid As String = ""
            balanceuuid = inventory3x_cls.getBalanceuuid(itemuuid, qty_on_hand, balanceloc, "")
            Dim qty_deduct As Double = 0
            If balanceuuid = "" Then
                Exit While
            Else
                Dim qty_left As Double = qty_to_deduct - total_deducted
                Dim qty_left_after_deduct As Double = 0
                ' qty_left_after_deduct below zero means this balance cannot cover what remains,
                ' so all of its on-hand quantity is taken instead.
                If qty_on_hand > 0 Then
                    qty_left_after_deduct = qty_on_hand - qty_left
                    If qty_left_after_deduct >= 0 Then
                        total_deducted = total_deducted + qty_left
                        qty_deduct = qty_left
                    Else
                        total_deducted = total_deducted + qty_on_hand
                        qty_deduct = qty_on_hand
                    End If
                    qty_deduct = qty_deduct * -1
                    'deduct from balance
                    cmd.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (" & qty_deduct & "), offline =2 WHERE balanceuuid='" & balanceuuid & "';"
                    cmd.ExecuteNonQuery()
                Else 'add to inventory balance
                    qty_deduct = -1 * qty_to_deduct
                    cmd.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (" & qty_deduct & "), offline =2 WHERE balanceuuid='" & balanceuuid & "';"
                    cmd.ExecuteNonQuery()
                End If
                ' Entries are kept as "balanceuuid|signed qty|qty on hand" joined by commas, and
                ' the transactions are written from them after the loop.
                If batchSerial = "" Then
                    batchSerial = balanceuuid & "|" & qty_deduct.ToString & "|" & qty_on_hand
                Else
                    batchSerial = batchSerial & "," & balanceuuid & "|" & qty_deduct.ToString & "|" & qty_on_hand
                End If
                If total_deducted = 0 Then
                    Exit While
                End If
            End If
        End While
        onhandcache = Nothing
        If batchSerial <> "" Then
            Dim batchSerial_parts() As String = Split(batchSerial, ",")
            For Each s As String In batchSerial_parts
                Dim s_parts() As String = Split(s, "|")
                Dim bal_uuid As String = s_parts(0)
                Dim item_qty As String = s_parts(1)
                Dim current_qty As String = s_parts(2)
                ' item_qty is already negative, so the transaction records stock leaving; refuuid
                ' and refuuid1 come from the caller.
                Dim ssql As String = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, offline) values ('" & Guid.NewGuid.ToString & "','" & customeruuid & "','" & WELSALIX3x.locuuid & "','" & bal_uuid & "','" & itemuuid & "','" & priceuuid & "'," & item_qty & ",'" & current_qty & "','" & invoicedate & "','" & WELSALIX3x.companyid & "','" & price & "',@description,'','" & refuuid & "','" & refuuid1 & "','','',1)"
                cmd.CommandText = ssql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@description", If(description, ""))
                cmd.ExecuteNonQuery()

                onhandcache = invItem_dll.appendOnHandCache(onhandcache, itemuuid, item_qty, WELSALIX3x.locuuid)
            Next
        End If
        cmd.Connection.Close()
        If Not onhandcache Is Nothing AndAlso onhandcache.Length > 0 Then
            invItem_dll.updateOnHandCache(onhandcache)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds all lines of a saved invoice. It returns the stock the invoice took before,
    ''' soft-deletes the old options and lines, and removes customer_item rows for the invoice. It
    ''' then inserts each line again and books its stock, options and customer item. Two commands
    ''' are used so that writes on cmd1 can run while a reader on cmd is open.
    ''' </summary>
    Private Function saveInvoiceDtl(ByVal inv As invoice, ByVal dtls As invDtl()) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cmd1 As SqlClient.SqlCommand = getCmd()
        cmd1.Connection.Open()
        Dim ssql As String = ""
        Dim sresult As String
        ' Consignment stock is released first, so that it counts toward the stock this invoice
        ' books below.
        If inv.member_consignmentuuid <> "" Then
            Dim cls As New clsMemberConsignment
            Dim mc As clsMemberConsignment.memberConsignment = cls.getMemberConsignment(inv.member_consignmentuuid)
            cls.releaseItemToBalance(mc, inv.invoiceno, False)
        End If
        ' The non-void mode restores balances and soft-deletes the old transactions instead of
        ' writing reversals, so the lines below book their stock from zero.
        releaseItemToBalance(inv, False)

        ' Options are soft-deleted before their lines, while the subquery still finds every line
        ' of the invoice; that subquery does not filter on offline.
        ssql = "update doc_option set offline = '3' where docuuid in (select invdtluuid from invoicedetail where invoiceuuid = '" & inv.invoiceuuid & "');"
        cmd.CommandText = ssql
        cmd.ExecuteNonQuery()

        ssql = "update invoicedetail set offline = '3' where invoiceuuid = '" & inv.invoiceuuid & "';"
        cmd.CommandText = ssql
        cmd.ExecuteNonQuery()
        Dim onhandcache() As ixlavel.onHandCacheList = Nothing
        ' customer_item rows are hard-deleted by invoice uuid and created again below for each
        ' line whose item has uselater = 1.
        cmd.CommandText = "delete from customer_item where refuuid='" & inv.invoiceuuid & "'"
        cmd.ExecuteNonQuery()

        For Each dtl As invDtl In dtls
            ' Nothing entries are skipped, so a caller may pass an array with empty slots.
            If dtl Is Nothing Then
                Continue For
            End If
            Dim newremark = dtl.remark
            ssql = "INSERT INTO invoicedetail ( invdtluuid,invoiceuuid, itemuuid,locuuid,quantity,price,glacc,insertby,invoiceno,companyid,remark,invoicedate,balanceuuid,itemdesc,discount,cost,discounttype,priceuuid,headerid,serial_id,unituuid,recurref,refuuid,up_net,orderno,discount1,discount2,itemcode,offline,tax_code, tax_amount, tax_value, tax_type, tax_gluuid, tax_adjust, subtotal) VALUES ('" & dtl.invdtluuid & "','" & inv.invoiceuuid & "','" & dtl.itemuuid & "','" & dtl.locuuid & "','" & dtl.quantity.ToString & "','" & dtl.price.ToString & "','" & dtl.glacc & "'," & dtl.insertby.ToString & ",@invoiceno,'" & WELSALIX3x.companyid & "',@remark,'" & inv.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & dtl.balanceuuid & "','" & qualifySQL(dtl.itemdesc) & "','" & dtl.discount.ToString & "','" & dtl.cost.ToString & "','" & dtl.discounttype & "','" & dtl.priceuuid & "','" & dtl.headerid.ToString & "','" & dtl.serial_id.ToString & "','" & dtl.unituuid & "','" & dtl.recurref & "','" & dtl.refuuid & "','" & dtl.discount.ToString & "','" & dtl.orderno & "','" & dtl.discount1.ToString & "', '" & dtl.discount2.ToString & "','" & qualifySQL(dtl.itemcode.ToString) & "','1','" & dtl.tax_code & "','" & dtl.tax_amount & "','" & dtl.tax_value & "','" & dtl.tax_type & "','" & dtl.tax_gluuid & "','" & dtl.tax_adjust & "','" & dtl.subtotal & "')"
            cmd.CommandText = ssql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@remark", If(newremark, ""))
            cmd.Parameters.AddWithValue("@invoiceno", If(inv.invoiceno, ""))
            cmd.ExecuteNonQuery()
            'book keeping
            If dtl.serialCtrl = 1 Then
                ' Builds one parameter per serial: "s1,s2" becomes "in (@serial0,@serial1)". Each
                ' barcode found takes 1 from its own balance, is marked sold with this line's
                ' uuid, and gets a -1 transaction with the serial as refuuid2.
                Dim serialParams As New List(Of String)
                cmd.Parameters.Clear()
                For Each serialPart As String In If(dtl.serialuuid, "").Split(","c)
                    Dim serialParam As String = "@serial" & serialParams.Count.ToString
                    serialParams.Add(serialParam)
                    cmd.Parameters.AddWithValue(serialParam, serialPart)
                Next
                cmd.CommandText = "select serialuuid, balanceuuid from inventory_barcode where serialuuid in (" & String.Join(",", serialParams.ToArray()) & ");"
                Dim itms As Object = cmd.ExecuteReader
                While itms.Read
                    cmd1.CommandText = "update inventoryitem_balance set balance = balance - 1 where companyid = '" & WELSALIX3x.companyid & "' AND balanceuuid='" & itms.Item("balanceuuid").ToString & "';"
                    cmd1.ExecuteNonQuery()
                    cmd1.CommandText = " update inventory_barcode set status = 'sold', dtluuid='" & dtl.invdtluuid & "' where companyid = '" & WELSALIX3x.companyid & "' AND serialuuid = '" & itms.Item("serialuuid").ToString & "';"
                    cmd1.ExecuteNonQuery()

                    Dim transactionuuid As String = Guid.NewGuid.ToString
                    cmd1.CommandText = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1,refuuid2, itemid, balanceuuid, offline) values('" & transactionuuid & "', '" & dtl.locuuid & "', '" & dtl.itemuuid & "', '-1', '" & inv.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.companyid & "', '" & dtl.price & "', @description, '" & inv.invoiceuuid & "', '" & dtl.invdtluuid & "', '" & itms.Item("serialuuid").ToString & "', '0', '" & itms.Item("balanceuuid").ToString & "', '1');"
                    cmd1.Parameters.Clear()
                    cmd1.Parameters.AddWithValue("@description", "INVOICE " & inv.invoiceno & " sold")
                    cmd1.ExecuteNonQuery()
                    onhandcache = invItem_dll.appendOnHandCache(onhandcache, dtl.itemuuid, "-1", WELSALIX3x.locuuid)
                End While
                itms.Close()
            Else
                ' Items with physicalcheck = 1 are taken from positive balances at the line's
                ' location, oldest datereceive first. Other items get a single transaction with no
                ' balance.
                Dim itm As ixlavel.item_tag = invItem_dll.getItemTag(dtl.itemuuid, False, "", False, "")
                If itm.physicalcheck = 1 Then
                    cmd.CommandText = "select * from inventoryitem_balance where itemuuid = '" & dtl.itemuuid & "' and locuuid = '" & dtl.locuuid & "' and balance > '0' and (offline is null or offline != '3') order by datereceive;"
                    Dim rs As Object = cmd.ExecuteReader()
                    Dim q_left_to_book As Double = dtl.quantity
                    Dim q_deduct As Double
                    While rs.Read
                        Dim cur_balance As Double = Val(rs.Item("balance").ToString)
                        q_deduct = 0.0
                        ' For example, a quantity of 7 against balances of 4 and then 5 takes 4
                        ' and leaves 3, then takes 3 from the second and stops. If the positive
                        ' balances run out first, the rest of the quantity gets no transaction.
                        If q_left_to_book >= cur_balance Then
                            q_deduct = cur_balance
                            q_left_to_book -= cur_balance
                        ElseIf q_left_to_book < cur_balance Then
                            q_deduct = q_left_to_book
                            q_left_to_book = 0
                        End If
                        cmd1.CommandText = "update inventoryitem_balance set balance = balance - '" & q_deduct & "', offline = '2' where balanceuuid = '" & rs.Item("balanceuuid").ToString & "';"
                        cmd1.ExecuteNonQuery()
                        Dim transactionuuid As String = Guid.NewGuid.ToString
                        cmd1.CommandText = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1, itemid, balanceuuid, offline) values('" & transactionuuid & "', '" & dtl.locuuid & "', '" & dtl.itemuuid & "', '" & q_deduct * -1 & "', '" & inv.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.companyid & "', '" & dtl.price & "', @description, '" & inv.invoiceuuid & "', '" & dtl.invdtluuid & "', '0', '" & rs.Item("balanceuuid").ToString & "', '1');"
                        cmd1.Parameters.Clear()
                        cmd1.Parameters.AddWithValue("@description", "INVOICE " & inv.invoiceno & " sold")
                        cmd1.ExecuteNonQuery()
                        onhandcache = invItem_dll.appendOnHandCache(onhandcache, dtl.itemuuid, q_deduct * -1, WELSALIX3x.locuuid)
                        If q_left_to_book = 0 Then
                            Exit While
                        End If
                    End While
                    rs.Close()
                Else
                    ' The empty balanceuuid here makes releaseItemToBalance skip the balance
                    ' update when this line is later reversed.
                    Dim transactionuuid As String = Guid.NewGuid.ToString
                    cmd1.CommandText = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1, itemid, balanceuuid, offline) values('" & transactionuuid & "', '" & dtl.locuuid & "', '" & dtl.itemuuid & "', '" & dtl.quantity * -1 & "', '" & inv.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.companyid & "', '" & dtl.price & "', @description, '" & inv.invoiceuuid & "', '" & dtl.invdtluuid & "', '0', '', '1');"
                    cmd1.Parameters.Clear()
                    cmd1.Parameters.AddWithValue("@description", "INVOICE " & inv.invoiceno & " sold")
                    cmd1.ExecuteNonQuery()
                    onhandcache = invItem_dll.appendOnHandCache(onhandcache, dtl.itemuuid, dtl.quantity * -1, WELSALIX3x.locuuid)

                End If
            End If
            saveInvDtlOptions(inv, dtl)
            ' A missing item row makes ExecuteScalar return Nothing, which VB converts to 0, so no
            ' customer_item is created.
            cmd1.CommandText = "select uselater from inventoryitem where itemuuid = '" & dtl.itemuuid & "';"
            Dim uselater As Integer = 0
            uselater = cmd1.ExecuteScalar
            If uselater = 1 Then
                Dim applyqty As Double = dtl.quantity
                Dim custitemuuid As String = Guid.NewGuid.ToString
                ' Records the quantity the customer may use later, keyed by the invoice uuid; the
                ' delete above clears these rows on the next save.
                Dim sql As String = "Insert into customer_item (custitemuuid, customeruuid, itemuuid, qty, refuuid, refno, used, companyid, offline) values ('" & custitemuuid & "','" & inv.customeruuid & "','" & dtl.itemuuid & "','" & dtl.quantity & "','" & inv.invoiceuuid & "',@refno,'0'," & WELSALIX3x.companyid & ",1)"

                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@refno", If(inv.invoiceno, ""))
                cmd.ExecuteNonQuery()
            End If
        Next
        If Not onhandcache Is Nothing AndAlso onhandcache.Length > 0 Then
            invItem_dll.updateOnHandCache(onhandcache)
        End If
        cmd.Connection.Close()
        cmd1.Connection.Close()
        Return sresult
    End Function

    ''' <summary>
    ''' Keeps a line's option groups in step with dtl.optionsuuid. "A|~|B" is split into A and B, a
    ''' doc_option row is inserted for each one the line lacks, and rows for any other group are
    ''' soft-deleted. Nothing is done when the list is empty.
    ''' </summary>
    Private Sub saveInvDtlOptions(ByVal inv As invoice, ByVal dtl As invDtl)
        If dtl.optionsuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim listStr() As String
            listStr = dtl.optionsuuid.Replace("|~|", "~").Split("~")
            Dim strSQL2 As String = ""
            For Each str As String In listStr
                Dim sql As String = ""
                sql = "select count(itemgroupuuid) from doc_option where docuuid = '" & dtl.invdtluuid & "' and itemgroupuuid = '" & str & "';"
                cmd.CommandText = sql
                Dim lcount As Integer = 0
                ' A failed count is treated as 0, so the group is inserted.
                Try
                    lcount = cmd.ExecuteScalar
                Catch ex As Exception

                End Try
                If lcount = 0 Then
                    Dim doc As String = Guid.NewGuid.ToString
                    sql = "insert into doc_option(doc_op_uuid, docuuid, itemgroupuuid, companyid, offline) values('" & doc & "', '" & dtl.invdtluuid & "', '" & str & "', '" & WELSALIX3x.companyid & "', '1');"
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End If
            Next
            ' "A|~|B" becomes "'A','B'" for the NOT IN list below.
            strSQL2 = "'" & dtl.optionsuuid.Replace("|~|", "','") & "'"
            cmd.CommandText = "update doc_option set offline = '3' where docuuid = '" & dtl.invdtluuid & "' and itemgroupuuid not in (" & strSQL2 & ") and companyid = '" & WELSALIX3x.companyid & "';"
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads the invoice terms text from the branch setting when branch configuration is on,
    ''' otherwise from the company setting.
    ''' </summary>
    Public Function getTermsConds() As String
        Dim rtn As String = ""
        Dim bvalid As Boolean = WELSALIX3x.getBranchConfig
        If bvalid = True Then
            rtn = WELSALIX3x.getConfigPara_branch("INV_T&C")
        Else
            rtn = WELSALIX3x.getConfigPara("INV_T&C")
        End If
        Return (rtn)
    End Function

    ''' <summary>
    ''' Builds the next number from the stored prefix and suffix, padding to the suffix's width.
    ''' With suffix "0041" the mask is "0000", so it returns prefix &amp; "0041"; with save True it
    ''' stores "0042" for the next call. A number longer than the mask grows (9999 gives "10000"),
    ''' Val reads only leading digits, and save False previews without advancing.
    ''' </summary>
    Public Function getnewInvoiceNo(ByVal save As Boolean) As String
        Dim bvalid As Boolean = WELSALIX3x.getBranchConfig
        Dim pre As String = ""
        Dim suf As String = ""
        If bvalid = True Then
            pre = WELSALIX3x.getConfigPara_branch("INV_PRE")
            suf = WELSALIX3x.getConfigPara_branch("INV_SUF")
        Else
            pre = WELSALIX3x.getConfigPara("INV_PRE")
            suf = WELSALIX3x.getConfigPara("INV_SUF")
        End If
        Dim num As Integer = Val(suf)
        'do 0000 before increment
        Dim ostr As String = ""
        ' An empty suffix gives an empty mask. Integer.ToString("") uses general formatting, so
        ' the first call returns prefix & "0".
        For i = 0 To suf.Length - 1
            ostr = ostr & "0"
        Next
        If save = True Then
            Dim newNum As Integer = num + 1
            Dim s As String = newNum.ToString(ostr)
            'do increment
            If bvalid = True Then
                WELSALIX3x.setConfigPara_branch("INV_SUF", s)
            Else
                WELSALIX3x.setConfigPara("INV_SUF", s)
            End If
        End If
        Return pre & num.ToString(ostr)
    End Function

    ''' <summary>
    ''' Fills the price combo with the item's live prices and leaves nothing selected. When there is
    ''' more than one price, it preselects the uuid from getSelllingPriceUUID. The format
    ''' "1999-01-01" has no date specifiers, so Now.ToString yields that literal text as the
    ''' fallback for missing effective dates.
    ''' </summary>
    Public Sub populateItemPrice(ByRef ctrl As ComboBox, ByVal itemuuid As String)
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp("Select p.priceuuid, p.itemuuid, c.code, p.price, p.cost, p.average_cost, p.selling_unit, p.qty, p.unit_price, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.membership_category_uuid, p.allbranch, p.allcategory, p.costtype, CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" & Now.ToString("1999-01-01") & "'),20) as effective_fr,CONVERT(nvarchar(50), COALESCE(P.effective_to,'" & Now.ToString("1999-01-01") & "'),20) as effective_to, p.sales_agent_comm_entitle, unit.unitname, p.locuuid,  m.category_desc, p.min_qty, p.qty_change, p.time_from, p.time_to, COALESCE(p.promo_time_type, '') as promo_time_type, membership_fixprice, membership_fixprice_enable From itemprice p Left Join membership_category m On p.membership_category_uuid = m.membership_category_uuid Left Join unit On p.selling_unit = unit.unituuid Left Join currencies c On p.currency = c.currencies_id where p.itemuuid='" & itemuuid & "'  and (p.offline !=3 or p.offline='' or p.offline is null)")
        da.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "price"
        ctrl.ValueMember = "priceuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
        If dt.Rows.Count > 1 Then
            Dim priceuuid As String = inventory3x_cls.getSelllingPriceUUID(itemuuid)
            ctrl.SelectedValue = priceuuid
        End If
    End Sub
    ''' <summary>
    ''' Returns the first GL account uuid linked to the tax code. A failed query leaves the empty
    ''' string.
    ''' </summary>
    Public Function getTaxcodeGLuuid(ByVal taxcodeuuid As String) As String
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()
        cmd2.CommandText = "Select glaccuuid, companyid From taxcode_glacc where taxcodeuuid = '" & taxcodeuuid & "'"
        Dim glacc As String = ""
        Try
            glacc = cmd2.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd2.Connection.Close()
        Return glacc
    End Function
    Public Function getTaxcode(ByVal taxcodeuuid As String) As String
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()
        cmd2.CommandText = "Select t.taxcode from taxcode t where taxcodeuuid = '" & taxcodeuuid & "'"
        Dim taxcode As String = cmd2.ExecuteScalar
        cmd2.Connection.Close()
        Return taxcode
    End Function

    ''' <summary>
    ''' Lists shipping methods not deleted by either mark: a datedelete before 1950 or null, and
    ''' offline other than '3'.
    ''' </summary>
    Public Sub populateShipping(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp("Select s.shipping_uuid, s.description, s.datedelete From shipping_method s where s.companyid=" & WELSALIX3x.companyid & " and (s.datedelete < '1950-01-01' or s.datedelete is null) and (s.offline <> '3' or s.offline is null)")
        da.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "description"
        ctrl.ValueMember = "shipping_uuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    Public Sub populateTaxType(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp("Select t.listing_type, t.taxcodeuuid, t.taxtype, t.taxcode From taxcode t order by taxcode")
        da.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "taxcode"
        ctrl.ValueMember = "taxcodeuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' A location is preselected only when the branch has exactly one; otherwise the user must
    ''' choose.
    ''' </summary>
    Public Sub populateLoc(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp("Select locname,locuuid from inventorylocation where branchid=" & WELSALIX3x.branchid & " and companyid=" & WELSALIX3x.companyid & " and (datedelete <'1950-1-1' or datedelete is null)")
        da.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "locname"
        ctrl.ValueMember = "locuuid"
        If dt.Rows.Count = 1 Then
            ctrl.SelectedIndex = 0
        Else
            ctrl.SelectedIndex = -1
        End If

        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Selects the currency flagged default_currency = 1; if several rows are flagged, the last one
    ''' wins. The final SelectedIndex assignment applies the found index, or -1 to clear the
    ''' selection when none is flagged.
    ''' </summary>
    Public Sub populateCurrency(ByRef ctrl As ComboBox)

        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp("Select c.code, c.currencies_uuid, c.default_currency From currencies c")
        da.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "code"
        ctrl.ValueMember = "currencies_uuid"
        Dim default_currency As String = ""
        Dim code As String = ""
        Dim dc As Integer = -1
        For i = 0 To dt.Rows.Count - 1
            Dim dr As DataRow = dt.Rows(i)
            Dim currency_default As Integer = dr.Item("default_currency")
            If currency_default = 1 Then
                default_currency = dr.Item("currencies_uuid")
                code = dr.Item("code")
                dc = i
            End If
        Next

        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems

        If default_currency <> "" Then
            ctrl.SelectedValue = default_currency
            ctrl.Text = code
        End If
        ctrl.SelectedIndex = dc
    End Sub
    ''' <summary>
    ''' Returns Nothing when the company has no default currency.
    ''' </summary>
    Public Function getDefaultCurrencyuuid() As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select currencies_uuid from currencies where companyid= '" & WELSALIX3x.companyid & "' and default_currency=1;"
        Dim rtn As String = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function
    ''' <summary>
    ''' Returns "" when the lookup fails; a missing row gives Nothing.
    ''' </summary>
    Public Function getCurrencyUUID(ByVal currency_id As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select currencies_uuid from currencies where companyid= '" & WELSALIX3x.companyid & "' and currencies_id = '" & currency_id & "';"
        rtn = ""
        Try
            rtn = cmd.ExecuteScalar()
        Catch ex As Exception
            'do nothing
        End Try

        cmd.Connection.Close()
        Return rtn
    End Function
    ''' <summary>
    ''' Returns 0 when the lookup fails; the id is converted to Double.
    ''' </summary>
    Public Function getCurrencyID(ByVal currencyuuid As String) As Double
        Dim rtn As Double
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select currencies_id from currencies where companyid= '" & WELSALIX3x.companyid & "' and currencies_uuid = '" & currencyuuid & "';"
        rtn = 0
        Try
            rtn = cmd.ExecuteScalar()
        Catch ex As Exception
            'do nothing
        End Try

        cmd.Connection.Close()
        Return rtn
    End Function
    ''' <summary>
    ''' Returns the rate stored on the currency row, or 0 when the lookup fails.
    ''' </summary>
    Public Function getCurrencyRate(ByVal currencyuuid As String) As Double
        Dim rtn As Double
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select rate from currencies where companyid= '" & WELSALIX3x.companyid & "' and currencies_uuid = '" & currencyuuid & "';"
        rtn = 0
        Try
            rtn = cmd.ExecuteScalar()
        Catch ex As Exception
            'do nothing
        End Try
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' Returns the new uuid, or "" when the insert fails. datedelete is set to 1900-01-01 so
    ''' populateShipping's "before 1950" filter lists the new method.
    ''' </summary>
    Public Function saveShippingMethod(ByVal description As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim new_uuid As String = Guid.NewGuid.ToString
        rtn = ""
        Dim ssql As String = "insert into shipping_method(companyid, shipping_uuid, description, datecreation, insertby, datedelete, offline) values('" & WELSALIX3x.companyid & "', '" & new_uuid & "', @description, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.currentAdminID & "', '1900-01-01 00:00:00', '1');"
        cmd.CommandText = ssql
        cmd.Parameters.AddWithValue("@description", If(description, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            new_uuid = ""
        End Try
        cmd.Connection.Close()

        Return new_uuid
    End Function

    ''' <summary>
    ''' Returns the uuid it updated, or "" when the update fails.
    ''' </summary>
    Public Function updateShippingMethod(ByVal shipping_uuid As String, ByVal description As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        rtn = ""
        Dim ssql As String = "update shipping_method set description = @description, dateupdate = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', updateby = '" & WELSALIX3x.currentAdminID & "', offline = '2' where shipping_uuid = '" & shipping_uuid & "';"
        cmd.CommandText = ssql
        cmd.Parameters.AddWithValue("@description", If(description, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            shipping_uuid = ""
        End Try
        cmd.Connection.Close()

        Return shipping_uuid
    End Function

    ''' <summary>
    ''' Refuses by returning "" while a live invoice still uses the method; otherwise it
    ''' soft-deletes the method and returns its uuid. A failed count is treated as 0, which allows
    ''' the delete.
    ''' </summary>
    Public Function deleteShippingMethod(ByVal shipping_uuid As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        rtn = ""
        Dim ssql As String = "select count(*) from invoice where shippingmethoduuid = '" & shipping_uuid & "' and (offline != '3' or offline is null);"
        cmd.CommandText = ssql
        Dim ivh As Integer = 0
        Try
            ivh = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        If ivh > 0 Then
            shipping_uuid = ""
        Else
            ssql = "update shipping_method set datedelete = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', offline = '3' where shipping_uuid = '" & shipping_uuid & "';"
            cmd.CommandText = ssql
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()

        Return shipping_uuid
    End Function

    ''' <summary>
    ''' Loads the header together with customer name, ship-to address, currency code and the linked
    ''' vehicle_doc and vehicle values. An unknown uuid returns a blank invoice whose invoiceuuid is
    ''' Nothing, which saveInvoice treats as new. Columns read without coalesce must be non-null,
    ''' because assigning DBNull to these fields throws.
    ''' </summary>
    Public Function getInvoice(ByVal invoiceuuid As String) As invoice
        Dim inv As New invoice
        ' vehicle_doc is joined on refuuid = invoice uuid; if several documents match, only the
        ' first row returned is used below.
        Dim ssql As String = "select i.invoiceuuid, i.companyid, i.customeruuid, i.branchuuid, i.invoicedate, i.invoiceno, i.sono, i.souuid, i.dono, i.douuid, i.quoteno, i.quoteuuid, i.attn, i.attn_id, i.purchaseorder, i.shippingmethod, i.customerbillcode, i.salesperson, i.status, i.totalamount, coalesce(i.paidamount, 0) as paidamount, i.duedate, i.termcon, i.remark, coalesce(i.hidden_remark, '') as hidden_remark, coalesce(i.void_reason, '') as void_reason, i.custaddruuid, i.insertby, i.termid, i.currency_id, i.currency_rate, i.tax, i.surcharge, i.caseuuid, coalesce(vd.vhcuuid,'') as vhcuuid, coalesce(vd.mileage, 0) as mileage, i.surchargetype, coalesce(c.comname, '') as comname, i.termuuid, i.currencyuuid, i.salespersonuuid, i.shippingmethoduuid, coalesce(ca.address1, '') as address1, coalesce(ca.address2, '') as address2, coalesce(ca.address3, '') as address3, coalesce(cu.code, '') as code, coalesce(v.regno, '') as regno, i.extra_disc, i.servpersonuuid, coalesce(vd.next_serv_date,'1900-01-01 00:00:00') as next_serv_date, coalesce(vd.next_serv_remark,'') as next_serv_remark, coalesce(i.rounding_value,0) as rounding_value, coalesce(vd.next_serv_mileage, 0) as next_serv_mileage, coalesce(i.order_by, '') as order_by, coalesce(i.passenger_name, '') as passenger_name, coalesce(i.passenger_contact, '') as passenger_contact, coalesce(i.rounding_enable, '0') as rounding_enable from invoice i left join customer c on c.customeruuid = i.customeruuid left join customer_address ca on ca.custaddruuid = i.custaddruuid left join currencies cu on cu.currencies_uuid = i.currencyuuid left join vehicle_doc vd on vd.refuuid = i.invoiceuuid left join vehicle v on v.vhcuuid = vd.vhcuuid where i.invoiceuuid = '" & invoiceuuid & "';"
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp(ssql)
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            inv.invoiceuuid = dt(0)("invoiceuuid")
            inv.companyid = dt(0)("companyid")
            inv.customeruuid = dt(0)("customeruuid")
            inv.branchuuid = dt(0)("branchuuid")
            inv.invoicedate = dt(0)("invoicedate")
            inv.invoiceno = dt(0)("invoiceno")
            inv.sono = dt(0)("sono")
            inv.souuid = dt(0)("souuid")
            inv.dono = dt(0)("dono")
            inv.douuid = dt(0)("douuid")
            inv.quoteno = dt(0)("quoteno")
            inv.quoteuuid = dt(0)("quoteuuid")
            inv.attn = dt(0)("attn")
            inv.attn_id = dt(0)("attn_id")
            inv.purchaseorder = dt(0)("purchaseorder")
            inv.shippingmethod = dt(0)("shippingmethod")
            inv.customerbillcode = dt(0)("customerbillcode")
            inv.salesperson = dt(0)("salesperson")
            inv.status = dt(0)("status")
            inv.totalamount = dt(0)("totalamount")
            inv.paidamount = dt(0)("paidamount")
            inv.duedate = dt(0)("duedate")
            inv.termcon = dt(0)("termcon")
            inv.remark = dt(0)("remark")
            inv.hidden_remark = dt(0)("hidden_remark")
            inv.void_reason = dt(0)("void_reason")
            inv.custaddruuid = dt(0)("custaddruuid")
            inv.insertby = dt(0)("insertby")
            inv.termid = dt(0)("termid")
            inv.currency_id = dt(0)("currency_id")
            inv.currency_rate = dt(0)("currency_rate")
            inv.tax = dt(0)("tax")
            inv.surcharge = dt(0)("surcharge")
            inv.caseuuid = dt(0)("caseuuid")
            inv.vhcuuid = dt(0)("vhcuuid")
            inv.mileage = dt(0)("mileage")
            inv.surchargetype = dt(0)("surchargetype")
            inv.termuuid = dt(0)("termuuid")
            inv.currencyuuid = dt(0)("currencyuuid")
            inv.salespersonuuid = dt(0)("salespersonuuid")
            inv.shippingmethoduuid = dt(0)("shippingmethoduuid")
            inv.extra_disc = dt(0)("extra_disc")
            inv.comname = dt(0)("comname")
            inv.shipToAddLine1 = dt(0)("address1")
            inv.shipToAddLine2 = dt(0)("address2")
            inv.shipToAddLine3 = dt(0)("address3")
            inv.currency = dt(0)("code")
            inv.regno = dt(0)("regno")
            inv.servpersonuuid = dt(0)("servpersonuuid")
            inv.next_serv_date = dt(0)("next_serv_date")
            inv.next_serv_remark = dt(0)("next_serv_remark")
            inv.rounding_value = dt(0)("rounding_value")
            inv.next_serv_mileage = dt(0)("next_serv_mileage")
            inv.order_by = dt(0)("order_by")
            inv.passenger_name = dt(0)("passenger_name")
            inv.passenger_contact = dt(0)("passenger_contact")
            inv.rounding_enable = dt(0)("rounding_enable")
        End If

        Return inv
    End Function

    ''' <summary>
    ''' Lists active employees with a blank first row so the combo can be cleared; nothing is
    ''' preselected.
    ''' </summary>
    Public Sub populateEmployeeToCbo(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp("select usercode, adminuuid from admin where company_id = '" & WELSALIX3x.companyid & "' and (offline <> '3' or offline is null) and active = 'ACTIVE';")
        da.Fill(dt)
        Dim drow As DataRow = dt.NewRow
        drow("usercode") = ""
        drow("adminuuid") = ""
        dt.Rows.InsertAt(drow, 0)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "usercode"
        ctrl.ValueMember = "adminuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Multiplies qtyprice by quantity, then subtracts the discount. For example, 10 × 3 = 30: an
    ''' "Amount" discount of 2 per unit gives 30 − 6 = 24, and a "Percentage" discount of 10 gives
    ''' 30 − 3 = 27. A zero or negative discount, or any other discount type, leaves 30.
    ''' </summary>
    Public Function calcSubTotal(ByVal _invdtl As invDtl) As Double
        Dim subtotal As Double = _invdtl.qtyprice * _invdtl.quantity

        If (_invdtl.discount > 0) Then
            If (_invdtl.discounttype = "Amount") Then
                subtotal = subtotal - (_invdtl.discount * _invdtl.quantity)
            ElseIf (_invdtl.discounttype = "Percentage") Then
                subtotal = subtotal - ((subtotal * _invdtl.discount) / 100)
            End If
        End If
        Return subtotal
    End Function
    ''' <summary>
    ''' Returns a two-element array: group names joined by commas, and group uuids joined by "|~|".
    ''' For example, rows A/Red and B/Blue give {"Red,Blue", "A|~|B"}. An empty line uuid returns
    ''' two empty strings without querying.
    ''' </summary>
    Public Function getOptions(ByVal invdtluuid As String) As String()
        If invdtluuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql As String = ""
            sql = "select do.itemgroupuuid, ig.groupname from doc_option do left join item_group ig on do.itemgroupuuid = ig.itemgroupuuid where do.docuuid = '" & invdtluuid & "' and do.companyid = '" & WELSALIX3x.companyid & "' and (do.offline <> '3' or do.offline is null);"
            cmd.CommandText = sql
            Dim rs As SqlClient.SqlDataReader = cmd.ExecuteReader()
            Dim rtn As String = ""
            Dim rtnuuid As String = ""
            While (rs.Read)
                If rtnuuid = "" Then
                    rtnuuid = rs.Item("itemgroupuuid").ToString
                    rtn = rs.Item("groupname").ToString
                Else
                    rtnuuid = rtnuuid & "|~|" & rs.Item("itemgroupuuid").ToString
                    rtn = rtn & "," & rs.Item("groupname").ToString
                End If
            End While
            rs.Close()
            cmd.Connection.Close()
            Dim s(1) As String
            s(0) = rtn
            s(1) = rtnuuid
            Return s
        Else
            Dim s(1) As String
            s(0) = ""
            s(1) = ""
            Return s
        End If

    End Function
    Public Sub saveInvPrefix(ByVal InvPrefix As String)
        'validate whether branch config is turn on/off
        Dim bvalid As Boolean = WELSALIX3x.getBranchConfig
        ' Writes the prefix to the branch or the company setting, matching where getnewInvoiceNo
        ' and getInvPrefix read it.
        If bvalid = False Then
            WELSALIX3x.setConfigPara("INV_PRE", InvPrefix)
        Else
            WELSALIX3x.setConfigPara_branch("INV_PRE", InvPrefix)
        End If
    End Sub
    Public Sub saveInvSuffix(ByVal InvSuffix As String)
        'validate whether branch config is turn on/off
        Dim bvalid As Boolean = WELSALIX3x.getBranchConfig
        ' Changing the suffix here resets the counter that getnewInvoiceNo advances, and its
        ' length sets the zero padding.
        If bvalid = False Then
            WELSALIX3x.setConfigPara("INV_SUF", InvSuffix)
        Else
            WELSALIX3x.setConfigPara_branch("INV_SUF", InvSuffix)
        End If
    End Sub
    Public Sub saveInvNo(ByVal InvNo As String)
        'validate whether branch config is turn on/off
        Dim bvalid As Boolean = WELSALIX3x.getBranchConfig
        ' Stores INV_INVNUM; getnewInvoiceNo builds numbers from INV_SUF, not from this key.
        If bvalid = False Then
            WELSALIX3x.setConfigPara("INV_INVNUM", InvNo)
        Else
            WELSALIX3x.setConfigPara_branch("INV_INVNUM", InvNo)
        End If
    End Sub
    Public Sub saveInvTNC(ByVal InvTNC As String)
        'validate whether branch config is turn on/off
        Dim bvalid As Boolean = WELSALIX3x.getBranchConfig
        ' The terms text saved here is what getTermsConds and getInvTNC return for the same
        ' configuration mode.
        If bvalid = False Then
            WELSALIX3x.setConfigPara("INV_T&C", InvTNC)
        Else
            WELSALIX3x.setConfigPara_branch("INV_T&C", InvTNC)
        End If
    End Sub
    Public Function getInvPrefix() As String
        Dim rtn As String = ""
        Dim bvalid As Boolean = WELSALIX3x.getBranchConfig
        If bvalid = False Then
            rtn = WELSALIX3x.getConfigPara("INV_PRE")
        Else
            rtn = WELSALIX3x.getConfigPara_branch("INV_PRE")
        End If
        Return rtn
    End Function

    Public Function getInvSuffix() As String
        Dim rtn As String = ""
        Dim bvalid As Boolean = WELSALIX3x.getBranchConfig
        If bvalid = False Then
            rtn = WELSALIX3x.getConfigPara("INV_SUF")
        Else
            rtn = WELSALIX3x.getConfigPara_branch("INV_SUF")
        End If
        Return rtn
    End Function
    Public Function getInvNo() As String
        Dim rtn As String = ""
        Dim bvalid As Boolean = WELSALIX3x.getBranchConfig
        If bvalid = False Then
            rtn = WELSALIX3x.getConfigPara("INV_INVNUM")
        Else
            rtn = WELSALIX3x.getConfigPara_branch("INV_INVNUM")
        End If
        Return rtn
    End Function
    Public Function getInvTNC() As String
        Dim rtn As String = ""
        Dim bvalid As Boolean = WELSALIX3x.getBranchConfig
        If bvalid = False Then
            rtn = WELSALIX3x.getConfigPara("INV_T&C")
        Else
            rtn = WELSALIX3x.getConfigPara_branch("INV_T&C")
        End If
        Return rtn
    End Function

    Private Sub updateQuotationLink(ByVal quoteuuid As String, ByVal invoice_no As String, ByVal invoice_uuid As String)
        ' Runs only when a quotation is linked and the invoice has a number or uuid; the quotation
        ' then records the invoice number and uuid.
        If quoteuuid <> "" And (invoice_no <> "" Or invoice_uuid <> "") Then
            Dim cmd4 As SqlClient.SqlCommand = getCmd()
            cmd4.Connection.Open()
            Dim sql As String = ""
            sql = "update quotation set invoice_no = @invoice_no, invoice_uuid = '" & invoice_uuid & "', offline = '2' where quoteuuid = '" & quoteuuid & "';"
            cmd4.CommandText = sql
            cmd4.Parameters.AddWithValue("@invoice_no", If(invoice_no, ""))
            cmd4.ExecuteNonQuery()
            cmd4.Connection.Close()
        End If
    End Sub
    Private Sub updateMemberConsignmentLink(ByVal member_consignmentuuid As String, ByVal invoiceuuid As String)
        ' Marks the consignment Completed and records the invoice uuid; both uuids must be
        ' non-empty.
        If member_consignmentuuid <> "" And invoiceuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update member_consignment set invoiceuuid = '" & invoiceuuid & "', status = 'Completed', offline = '2' where member_consignmentuuid = '" & member_consignmentuuid & "';"
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
End Class
