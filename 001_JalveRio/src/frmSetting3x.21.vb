' Builds the customer-kiosk settings page at runtime inside the right-hand panel of the container,
' replacing whatever that panel held before. It has three parts: a group of Xpress Waiter network,
' layout and DDNS fields; a group for the default inventory location and printing options; and an
' editable grid over the customer_kiosk table, followed by a Save button. Each field starts from
' the current WELSALIXAdmin3x setting, and later edits reach the class's event handlers. The grid
' must be placed and initialised before its columns are populated and given editors. Only after
' that are the per-kiosk local and DDNS links written into the loaded rows.
Imports System.Data.SqlClient
Imports ixlavel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    Private Sub Kiosk_Customer_Kiosk()
        ' Clearing Panel2 first lets each call rebuild the page from scratch instead of stacking
        ' controls on top of a previously shown page.
        container.Panel2.Controls.Clear()
        Dim port As New ComboBox
        Dim ada As SqlDataAdapter
        Dim csb As SqlCommandBuilder
        Dim b As WelsalixOnline
        Dim cboXWGatewayPort As New ComboBox, txtXWGatewayIP As New TextBox, txtCustomLayout80 As New TextBox, btnCustomLayout80 As New Button, txtDDNS As New TextBox
        Dim GroupBox_Xpr_Waiter As New GroupBox, btnSave As New Button
        Dim grd As GridControl
        Dim CustomerKiosk_gdv As GridView
        Dim CustomerKiosk_dt As DataTable
        Dim CustomerKiosk_ada As SqlDataAdapter
        Dim CustomerKiosk_csb As SqlCommandBuilder

        Dim lblCustomerKioskaddress As New Label, lblXWGatewayPort As New Label, lblXWGatewayIP As New Label, lblloc As New Label, lblCustomLayoutTXT As New Label, lbcDDNS As New Label, lbcDDNSSample As New Label
        Dim lblxpresswaiterport As New Label, lblxpresswaiter As New Label, chkxpresswaiter As New CheckBox

        ' Shared label width; each input is placed at its label's X plus this width, so labels and
        ' inputs line up in two columns.
        Dim w1 As Integer = 150
        lblxpresswaiter.Text = "Xpress Waiter Module"
        lblxpresswaiter.Location = New System.Drawing.Point(10, 30)
        lblxpresswaiter.Width = w1

        ' The checkbox shows the module as active when TCP is on, or when either the kiosk_station
        ' or the qr_scan_order module equals 1, even if TCP itself is off.
        Dim gettcp As Boolean = SN3x.getTCP()

        If gettcp = False And (SN3x.getModule("kiosk_station") = 1 Or SN3x.getModule("qr_scan_order") = 1) Then
            gettcp = True
        End If

        With chkxpresswaiter
            .Text = ""
            ' With the label at (10, 30) and w1 = 150, the checkbox sits at (160, 25), nudged up 5
            ' pixels to align with the label text.
            .Location = New System.Drawing.Point(lblxpresswaiter.Location.X + w1, lblxpresswaiter.Location.Y - 5)
            .Checked = gettcp
            ' Disabled, so the box only reports the derived state and cannot be toggled here.
            .Enabled = False
        End With

        With lblxpresswaiterport
            .Text = "Xpress Waiter Port"
            ' Each following row is stacked directly under the previous label by adding that
            ' label's height to its Y.
            .Location = New System.Drawing.Point(lblxpresswaiter.Location.X, lblxpresswaiter.Location.Y + lblxpresswaiter.Height)
            .Width = w1
        End With

        With port

            ' Fixed list of allowed ports; with DropDownList style, the saved value is shown only
            ' if it matches one of these entries.
            .Items.Add(18000)
            .Items.Add(18100)
            .Items.Add(18200)
            .Items.Add(18300)
            .Items.Add(18400)
            .Items.Add(18500)

            .Location = New System.Drawing.Point((lblxpresswaiterport.Location.X + lblxpresswaiterport.Width), lblxpresswaiterport.Location.Y)
            .Text = WELSALIXAdmin3x.varXpressWaiterPort
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' The handler is attached after the initial Text assignment, so loading the saved port
            ' does not call xpresswaiterport_TextChanged; only later user changes do.
            AddHandler port.TextChanged, AddressOf Me.xpresswaiterport_TextChanged
        End With

        With lblXWGatewayIP
            .Name = "lblXWGatewayIP"
            .Text = "Xpress Waiter Gateway IP"
            .Width = w1
            .Location = New System.Drawing.Point(lblxpresswaiterport.Location.X, lblxpresswaiterport.Location.Y + lblxpresswaiterport.Height)
        End With

        With txtXWGatewayIP
            .Name = "txtXpressWaiterGatewayIP"
            .Text = WELSALIXAdmin3x.varXpressWaiterGatewayIP
            .Location = New System.Drawing.Point((lblXWGatewayIP.Location.X + lblXWGatewayIP.Width), lblXWGatewayIP.Location.Y)
        End With

        With lblXWGatewayPort
            .Name = "lblXWGatewayPort"
            .Text = "Xpress Waiter Gateway Port"
            .Width = w1
            .Location = New System.Drawing.Point(lblXWGatewayIP.Location.X, lblXWGatewayIP.Location.Y + lblXWGatewayIP.Height)
        End With

        With cboXWGatewayPort

            ' Gateway ports use a separate range from the waiter ports above.
            .Items.Add(18600)
            .Items.Add(18700)
            .Items.Add(18800)
            .Items.Add(18900)
            .Items.Add(19000)

            .Location = New System.Drawing.Point((lblXWGatewayPort.Location.X + lblXWGatewayPort.Width), lblXWGatewayPort.Location.Y)
            .Text = WELSALIXAdmin3x.varXpressWaiterGatewayPort
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' As with the waiter port, attaching the handler after setting Text keeps the initial
            ' load from counting as a change.
            AddHandler cboXWGatewayPort.TextChanged, AddressOf Me.cboXWGatewayPort_TextChanged
        End With

        With lblCustomLayoutTXT
            .Name = "lblCustomLayout"
            .Text = "Custom Layout"
            .Width = 100
            .Location = New System.Drawing.Point(lblXWGatewayPort.Location.X, lblXWGatewayPort.Location.Y + lblXWGatewayPort.Height)
        End With

        With txtCustomLayout80
            .Name = "txtCustomLayout80"
            .Width = 150
            .Text = WELSALIXAdmin3x.varReceiptCustomLayout80
            .Location = New System.Drawing.Point((lblCustomLayoutTXT.Location.X + lblCustomLayoutTXT.Width), lblCustomLayoutTXT.Location.Y)
            ' Handler attached after the saved layout path is loaded, so only user edits reach
            ' txtCustomLayout80change.
            AddHandler txtCustomLayout80.TextChanged, AddressOf txtCustomLayout80change
        End With
        With btnCustomLayout80
            .Name = "btnCustomLayout80"
            .Text = "..."
            .Width = 40
            .Height = 20
            ' The browse button sits immediately to the right of the 150-pixel text box and shares
            ' its top edge.
            .Location = New System.Drawing.Point((txtCustomLayout80.Location.X + txtCustomLayout80.Width), txtCustomLayout80.Location.Y)
            AddHandler btnCustomLayout80.Click, AddressOf btnCustomLayout80Click
        End With

        grd = New GridControl
        CustomerKiosk_gdv = New GridView
        With lbcDDNS
            .Name = "lblDDNS"
            .Text = "DDNS"
            .Width = 100
            .Location = New System.Drawing.Point(lblCustomLayoutTXT.Location.X, lblCustomLayoutTXT.Location.Y + lblCustomLayoutTXT.Height)
        End With

        With txtDDNS
            .Name = "txtDDNS"
            .Width = 150
            .Text = WELSALIXAdmin3x.varDDNS
            .Location = New System.Drawing.Point((lbcDDNS.Location.X + lbcDDNS.Width), lbcDDNS.Location.Y)
            ' The DDNS value is also used further down to build each kiosk's DDNS link, so its
            ' expected form matters; the sample label below shows it ending in a slash.
            AddHandler txtDDNS.TextChanged, AddressOf txtDDNSChange
        End With

        With lbcDDNSSample
            .Name = "lblDDNSSample"
            .Width = 250
            .Text = "e.g. http://ddnslink.com/" & vbCrLf & "       http://ddnslink.com:1234/" & vbCrLf & ""
            .Location = New System.Drawing.Point(txtDDNS.Location.X, lbcDDNS.Location.Y + lbcDDNS.Height)
            .AutoSize = True
        End With

        ' The 300 x 210 group holds every Xpress Waiter control; their coordinates above are
        ' relative to this group, not to the panel.
        With GroupBox_Xpr_Waiter
            .Name = "grpxpresswaiter"
            .Width = 300
            .Height = 210
            .Controls.Add(port)
            .Controls.Add(lblxpresswaiterport)
            .Controls.Add(cboXWGatewayPort)
            .Controls.Add(lblXWGatewayPort)
            .Controls.Add(txtXWGatewayIP)
            .Controls.Add(lblXWGatewayIP)
            .Controls.Add(lblxpresswaiter)
            .Controls.Add(chkxpresswaiter)
            .Controls.Add(lblCustomLayoutTXT)
            .Controls.Add(txtCustomLayout80)
            .Controls.Add(btnCustomLayout80)
            .Controls.Add(lbcDDNS)
            .Controls.Add(txtDDNS)
            .Controls.Add(lbcDDNSSample)

            .Location = New Point(20, 5)
        End With

        Dim query As String = CStr(9128)

        Dim grpCustomerKiosk As New GroupBox
        Dim txtCustomerKioskaddress As New TextBox
        Dim groupbox_default_location As New GroupBox
        Dim btnrefresh As New Button
        Dim cboloc As New ComboBox
        Dim chkorderprint As New CheckBox, chkenablemobilescan As New CheckBox, chkprintqueueslip As New CheckBox, chkPrintItemSeparatelyOrder As New CheckBox

        With btnrefresh
            .Name = "btnrefresh"
            .Width = 252
            .Height = 30
            .Text = "Refresh Location"
            .Location = New System.Drawing.Point(20, 10)
            AddHandler btnrefresh.Click, AddressOf Me.btnrefresh_Click
            ' The refresh button is created and wired but hidden; its 30-pixel height still sets
            ' the Y of the Location row beneath it.
            .Visible = False
        End With

        ' The connection object is built from the current admin, company, branch, currency,
        ' file-location and terminal settings.
        b = New WelsalixOnline(WELSALIXAdmin3x.getAdminID, WELSALIXAdmin3x.getCompanyID, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.getBranchID, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, generalAdminFileLoc, tLabel, generalImgPath, WELSALIXAdmin3x.varWELSALIXLink, WELSALIXAdmin3x.varTerminalNo)
        ' The combo box below binds to locname for display and locuuid for value, so this table
        ' must supply both columns.
        Dim locdt As DataTable = b.loadInventoryLocation_dt(WELSALIXAdmin3x.getBranchID)

        With lblloc
            .Name = "lblloc"
            .Width = 100
            .Text = "Location"
            .Location = New System.Drawing.Point(btnrefresh.Location.X, btnrefresh.Location.Y + btnrefresh.Height)
        End With

        With cboloc
            .Name = "cboloc"
            .Width = 150
            .Location = New System.Drawing.Point((lblloc.Location.X + lblloc.Width), lblloc.Location.Y)
            ' Unlike the other controls, this handler is attached before DataSource is set and
            ' before the final SelectedValue assignment. Those assignments can therefore reach
            ' cboloc_SelectedIndexChanged.
            AddHandler cboloc.SelectedIndexChanged, AddressOf cboloc_SelectedIndexChanged
            .DataSource = locdt
            .DisplayMember = "locname"
            .ValueMember = "locuuid"
        End With

        With chkorderprint
            .Name = "chkorderprint"
            .Text = "Order print"
            .Width = w1
            .Location = New System.Drawing.Point(lblloc.Location.X, lblloc.Location.Y + lblloc.Height)
            .Checked = WELSALIXAdmin3x.varPrintOrder
            AddHandler chkorderprint.CheckedChanged, AddressOf chkorderprint_CheckedChanged
        End With

        With chkenablemobilescan
            .Name = "chkenablemobilescan"
            .Text = "Enable mobile scan"
            .Enabled = True
            .Width = 250
            .Location = New System.Drawing.Point(chkorderprint.Location.X, chkorderprint.Location.Y + chkorderprint.Height)
            .Checked = WELSALIXAdmin3x.varEnableMobileScan
            AddHandler chkenablemobilescan.CheckedChanged, AddressOf chkenablemobilescan_CheckedChanged
        End With

        With chkprintqueueslip
            .Name = "chkprintqueueslip"
            .Text = "Print Queue Slip"
            .Width = w1
            .Location = New System.Drawing.Point(chkenablemobilescan.Location.X, chkenablemobilescan.Location.Y + chkenablemobilescan.Height)
            .Checked = WELSALIXAdmin3x.varPrintQueueSlip
            AddHandler chkprintqueueslip.CheckedChanged, AddressOf chkprintqueueslip_CheckedChanged
        End With

        With chkPrintItemSeparatelyOrder
            .Name = "chkPrintItemSeparatelyOrder"
            .Text = "Print another item list separately"
            .Width = 250
            .Location = New System.Drawing.Point(chkprintqueueslip.Location.X, chkprintqueueslip.Location.Y + chkprintqueueslip.Height)
            .Checked = WELSALIXAdmin3x.varPrintItemSeparatelyOrder
            AddHandler chkPrintItemSeparatelyOrder.CheckedChanged, AddressOf chkPrintItemSeparatelyOrder_CheckedChanged
        End With

        With groupbox_default_location
            .Name = "grpdefaultloc"
            .Width = 300
            .Height = 210
            ' Placed 5 pixels right of the Xpress Waiter group: X = 20 + 300 + 5 = 325, at the
            ' same Y of 5.
            .Location = New System.Drawing.Point(GroupBox_Xpr_Waiter.Location.X + GroupBox_Xpr_Waiter.Width + 5, GroupBox_Xpr_Waiter.Location.Y)
            .Controls.Add(btnrefresh)
            .Controls.Add(lblloc)
            .Controls.Add(cboloc)
            .Controls.Add(chkorderprint)
            .Controls.Add(chkenablemobilescan)
            .Controls.Add(chkPrintItemSeparatelyOrder)
        End With

        Dim cmd As String = ""
        ' SQL expression that builds a query string per row from kioskno and the three parameters,
        ' for example 'kioskno=3&companyid=…&locuuid=…&branchuuid=…'.
        cmd = "'kioskno=' + convert(nvarchar(50), kioskno) + '&companyid=' + @companyid + '&locuuid=' + @locuuid + '&branchuuid=' + @branchuuid"
        ' Besides the real customer_kiosk columns, the select adds computed companyid and
        ' kiosklink columns and empty locallink and ddnslink placeholders. The placeholders are
        ' filled in after the grid is set up.
        query = "Select kioskid, kioskno, kioskname, printername, template, printernick, qnoid, grouping, printerfile, @companyid as companyid, " & cmd & " as kiosklink, '' as locallink, '' as ddnslink from customer_kiosk"
        CustomerKiosk_dt = New DataTable
        CustomerKiosk_ada = getAdp(query)
        CustomerKiosk_ada.SelectCommand.CommandText = query
        ' Null settings are passed as empty strings, so a missing company, location or branch
        ' becomes an empty segment in kiosklink rather than a missing parameter value.
        CustomerKiosk_ada.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        CustomerKiosk_ada.SelectCommand.Parameters.AddWithValue("@locuuid", If(WELSALIXAdmin3x.varDefLocUUID, ""))
        CustomerKiosk_ada.SelectCommand.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
        ' The command builder derives insert, update and delete statements from the select. It
        ' needs the key column kioskid in the result to do so.
        CustomerKiosk_csb = New SqlCommandBuilder(CustomerKiosk_ada)
        CustomerKiosk_ada.Fill(CustomerKiosk_dt)
        ' The generated commands are fetched after Fill and set on the adapter explicitly, so a
        ' later Update on this adapter uses them.
        CustomerKiosk_ada.UpdateCommand = CustomerKiosk_csb.GetUpdateCommand()
        CustomerKiosk_ada.InsertCommand = CustomerKiosk_csb.GetInsertCommand()
        CustomerKiosk_ada.DeleteCommand = CustomerKiosk_csb.GetDeleteCommand()
        With CustomerKiosk_dt
            'define primary key
            Dim pk(0) As DataColumn


            ' kioskid becomes the table's primary key, so rows are identified by it when the grid
            ' edits them.
            pk(0) = CustomerKiosk_dt.Columns("kioskid")
            .PrimaryKey = pk

            'define auto increment
            CustomerKiosk_dt.Columns("kioskid").AutoIncrement = True
        End With
        ' customerkioskgridUpdate runs after the grid view commits an edited or new row.
        AddHandler CustomerKiosk_gdv.RowUpdated, AddressOf Me.customerkioskgridUpdate

        'printerfile
        Dim printertable As DataTable = WELSALIXAdmin3x.getPrinterTable
        Dim RepositoryItemLookUpEdit1 As New RepositoryItemLookUpEdit
        With RepositoryItemLookUpEdit1
            .DataSource = printertable
            ' ForceInitialize followed by PopulateColumns creates one popup column per
            ' printer-table column; all are then hidden except nickname and printer name.
            .ForceInitialize()
            Dim ncols As Integer = printertable.Columns.Count
            'to hide columns in the combo box
            .PopulateColumns()
            Dim ncols1 As Integer = .Columns.Count
            .PopupWidth = 300
            For Each column As LookUpColumnInfo In .Columns
                column.Visible = False

                Select Case column.FieldName
                    Case "nickname"
                        column.Visible = True
                        column.Caption = "Printer"
                    Case "printer name"
                        column.Visible = True
                        column.Caption = "Printer Name"
                End Select
            Next


            ' Value and display members are left empty here and set only when the editor is
            ' attached to the printerfile column below, where it stores file and shows nickname.
            .ValueMember = ""
            .NullText = ""
        End With

        'combine
        Dim GroupGalleryControl As New RepositoryItemComboBox
        With GroupGalleryControl
            ' The Combine column offers exactly two choices, 1 and 0.
            .Items.Add(1)
            .Items.Add(0)
        End With

        'queue
        Dim qryQueue As String = "SELECT qnoid, sort_order,  COALESCE(prefix,'') as prefix, startno,  COALESCE(format,'0000') as format,  COALESCE(layout,'') as layout, companyid, btntext,  COALESCE(currentno,0) as currentno, currentno_format, COALESCE(servingno,0) as servingno, servingno_format, serving_datetime,  COALESCE(font_size,20) as font_size FROM qnumber order by sort_order"
        ada = getAdp(qryQueue)
        ada.SelectCommand.CommandText = qryQueue
        csb = New SqlCommandBuilder(ada)
        ' The queue list is read into its own DataTable through a separate command and data
        ' reader, opened and closed around the load. It feeds the Queue lookup editor.
        Dim cmd1 As SqlCommand = DB.getlzcmd
        cmd1.CommandText = qryQueue
        cmd1.Connection.Open()
        Dim dr As SqlDataReader = cmd1.ExecuteReader()
        Dim dt1 As New DataTable

        dt1.Load(dr)
        cmd1.Connection.Close()

        Dim RepositoryItemLookUpEdit2 As New RepositoryItemLookUpEdit
        With RepositoryItemLookUpEdit2
            .DataSource = dt1
            .ForceInitialize()
            .PopulateColumns()
            .PopupWidth = 300
            For Each column As LookUpColumnInfo In .Columns
                column.Visible = False

                Select Case column.FieldName
                    Case "qnoid"
                        ' qnoid stays hidden in the popup even though it is the stored value;
                        ' users pick by btntext.
                        column.Visible = False
                        column.Caption = "qnoid"
                    Case "btntext"
                        column.Visible = True
                        column.Caption = "Queue NO"
                End Select
            Next

            .ValueMember = ""
            .NullText = ""
        End With

        Dim rbi As New RepositoryItemButtonEdit
        ' Hiding the text editor leaves only the button in each Template cell, so the cell can be
        ' changed only through template_click.
        rbi.TextEditStyle = TextEditStyles.HideTextEditor

        AddHandler rbi.ButtonClick, AddressOf template_click


        With grd
            .Name = "Kiosk Printer"
            .Width = 600
            .Height = 300
            ' The grid goes under both groups: Y = 5 + 210 + 10 = 225, at the same X of 20.
            .Location = New Point(GroupBox_Xpr_Waiter.Location.X, GroupBox_Xpr_Waiter.Location.Y + groupbox_default_location.Height + 10)
        End With

        grd.UseEmbeddedNavigator = True
        CustomerKiosk_gdv.OptionsBehavior.Editable = True
        CustomerKiosk_gdv.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
        CustomerKiosk_gdv.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
        ' The new-item row appears at the top of the grid, and the embedded navigator gives add
        ' and delete buttons alongside.
        CustomerKiosk_gdv.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top

        grd.DataSource = CustomerKiosk_dt
        grd.MainView = CustomerKiosk_gdv

        grd.Text = "Printer"
        With btnSave
            .Name = "btnSave"
            .Text = "Save"
            .Width = 80
            .Height = 40
            ' The Save button sits 10 pixels below the 300-pixel grid, at Y = 225 + 300 + 10 =
            ' 535.
            .Location = New Point(grd.Location.X, grd.Location.Y + grd.Height + 10)
            AddHandler btnSave.Click, AddressOf btnSaveConfig_Click
        End With

        container.Panel2.Controls.Add(GroupBox_Xpr_Waiter)
        container.Panel2.Controls.Add(groupbox_default_location)
        container.Panel2.Controls.Add(grd)
        container.Panel2.Controls.Add(btnSave)
        ' The grid is added to the panel and initialised before PopulateColumns, so the view
        ' already knows the bound table's columns when they are created.
        grd.ForceInitialize()

        CustomerKiosk_gdv.PopulateColumns()
        Dim ncolx As Integer = CustomerKiosk_gdv.Columns.Count


        ' Every column starts hidden and only the listed fields are shown. kioskid, printername,
        ' printernick, companyid and kiosklink stay in the data but out of view.
        For Each column As GridColumn In CustomerKiosk_gdv.Columns
            column.Visible = False
            Select Case column.FieldName
                Case "kioskno"
                    column.Visible = True
                    column.Caption = "Kiosk No"
                Case "kioskname"
                    column.Visible = True
                    column.Caption = "Kiosk Name"
                Case "kiosklink"
                    ' kiosklink is hidden but kept, because the two visible link columns are
                    ' computed from it below.
                    column.Visible = False
                    column.Caption = "Kiosk Link"

                Case "locallink"
                    column.Visible = True
                    column.Caption = "Local Link"
                Case "ddnslink"
                    column.Visible = True
                    column.Caption = "DDNS Link"
                Case "printerfile"
                    grd.RepositoryItems.Add(RepositoryItemLookUpEdit1)
                    column.ColumnEdit = RepositoryItemLookUpEdit1
                    ' Stores the printer's file value in printerfile while showing its nickname.
                    RepositoryItemLookUpEdit1.ValueMember = "file"
                    RepositoryItemLookUpEdit1.DisplayMember = "nickname"

                    column.Visible = True
                    column.Caption = "Printer"
                Case "grouping"

                    column.Visible = True
                    column.Caption = "Combine"
                    column.ColumnEdit = GroupGalleryControl
                Case "qnoid"
                    grd.RepositoryItems.Add(RepositoryItemLookUpEdit2)
                    column.Visible = True
                    column.Caption = "Queue"
                    column.ColumnEdit = RepositoryItemLookUpEdit2
                    ' Stores the queue's qnoid while displaying its btntext.
                    RepositoryItemLookUpEdit2.ValueMember = "qnoid"
                    RepositoryItemLookUpEdit2.DisplayMember = "btntext"
                Case "template"
                    column.Visible = True
                    column.Caption = "Template"
                    grd.RepositoryItems.Add(rbi)
                    column.ColumnEdit = rbi

            End Select
        Next


        If CustomerKiosk_gdv.RowCount > 0 Then

            ' Row handles 0 to RowCount - 1 map to the loaded rows here, and each row gets its two
            ' links computed from its own kiosklink.
            For j As Integer = 0 To CustomerKiosk_gdv.RowCount - 1
                Dim dr_j As DataRow = CustomerKiosk_gdv.GetDataRow(j)
                ' kiosklink's UTF-8 bytes are Base64-encoded and appended as q to the localhost
                ' self-service URL. Assigning into the DataRow marks that row as modified in the
                ' DataTable.
                dr_j("locallink") = "http://localhost/selfservice/index.php?q=" & System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(dr_j("kiosklink")))
                ' The DDNS value is prefixed directly to selfservice/index.php?q=… with no
                ' separator, so it needs a trailing slash to form a valid path. The link reflects
                ' the DDNS setting as it was when the page was built.
                dr_j("ddnslink") = WELSALIXAdmin3x.varDDNS + "selfservice/index.php?q=" & System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(dr_j("kiosklink")))
            Next
        End If

        ' Selects the saved default location once the list is bound, which can raise the location
        ' handler attached earlier.
        cboloc.SelectedValue = WELSALIXAdmin3x.varDefLocUUID
    End Sub

End Class
