' Loads the detail lines of one purchase order into the grid and controls how each cell is drawn,
' edited and checked. populatePODtlToGV fills PODtlDT and rebuilds poReceived, the
' already-received quantity per podtluuid, which the drawing, delete and receive handlers later
' read. CustomRowCellEdit attaches button editors whose click handlers add an item row from the
' item picker, delete the focused row after confirmation, or import serial numbers from a
' comma-separated file into the row's serial and receive cells. setFieldReadOnly switches column
' editability from the focused row. CellValueChanged checks a new receive quantity against what
' remains to be received, and loadrepository prepares the tax, numeric and date editors.
Imports ixlavel
Imports System.Management

Imports System.IO

Partial Public Class frmPONew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads every detail row of the given PO. The placeholder columns ('' as del, received,
    ''' subtotal, receive, serial and the expiry fields) reserve grid-only values, so the selected
    ''' column order must match PODtlDT's columns. A Nothing pouuid is sent as an empty string.
    ''' </summary>
    Private Sub populatePODtlToGV(ByVal pouuid As String)
        Dim stringSql As String = ""
        ' Rows flagged offline '3' are excluded while rows with a null flag are kept, and the left
        ' joins make itemcode and unitname fall back to an empty string when the item or unit row
        ' is missing.
        stringSql = "select  '' as del ,podtl.podtluuid,podtl.pouuid, podtl.itemuuid,coalesce(itemcode, '') as itemcode,podtl.itemdesc, podtl.itemqty, podtl.unituuid,coalesce(unitname, '') as unitname, '' as received, podtl.itemprice, '' as subtotal, '' as taxcodeuuid, podtl.tax_code, podtl.tax_amount, podtl.tax_value, podtl.tax_type, podtl.tax_gluuid, i.serial_ctrl, podtl.tax_adjust, '' as receive , '' as serial,  '' as mfgExpiry, '' as customExpiry, podtl.invglacct, podtl.remark, podtl.vendoruuid, podtl.insertby, podtl.companyid from invpodetail podtl left join inventoryitem i on i.itemuuid = podtl.itemuuid left join unit u on u.unituuid = podtl.unituuid where podtl.pouuid = @pouuid and (podtl.offline != '3' or podtl.offline is null);"

        Dim sdpPOdtl As SqlClient.SqlDataAdapter = getAdp(stringSql)
        sdpPOdtl.SelectCommand.Parameters.AddWithValue("@pouuid", If(pouuid, ""))
        ' The table is cleared before the Try, so if loading fails below the grid is left empty
        ' and only the message box reports the error.
        PODtlDT.Clear()
        Try
            ' poReceived is rebuilt before the fill so the Received column, the delete check and
            ' the receive check all see this PO's quantities rather than the previous one's.
            Me.poReceived.Clear()
            po_cls.getReceived(pouuid, Me.poReceived)
            sdpPOdtl.Fill(PODtlDT)    'the order of dbfield and selectedField must be exactly the same
            ' The fill writes into PODtlDT, while the grid is bound through the dataset's POdetail
            ' table, so both must refer to the same table for the rows to appear.
            gcPODtl.DataSource = Welsalix3xDataSet.Tables("POdetail")
            gcPODtl.RefreshDataSource()
            gvPODtl.RefreshData()
            Call layoutPOdetailsDtlGV()
            ' Val turns calcuTtl's result into a number before formatting, e.g. 12.5 is shown as
            ' 12.50.
            Me.tsslTotalAmt.Text = Val(calcuTtl()).ToString("0.00")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only display text changes here, except for Tax Value and Subtotal, which also write back
    ''' into the row. Columns are matched by caption, not field name. Nothing runs while the grid is
    ''' hidden or for negative row handles.
    ''' </summary>
    Private Sub gvPODtl_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvPODtl.CustomDrawCell
        If gcPODtl.Visible = False Then Return
        Dim tagView = DirectCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        If e.RowHandle >= 0 Then
            Select Case e.Column.Caption
                Case "Tax Type"
                    Dim type As String = tagView.GetRowCellDisplayText(e.RowHandle, tagView.Columns("tax_type"))

                    ' Stored tax types are shown as short labels; a value outside these four keeps
                    ' its own text.
                    If type = "Percentage" Then
                        e.DisplayText = "excl %"
                    ElseIf type = "Inclusive Percentage" Then
                        e.DisplayText = "incl %"
                    ElseIf type = "Amount" Then
                        e.DisplayText = "excl Amt"
                    ElseIf type = "Inclusive Amount" Then
                        e.DisplayText = "incl Amt"
                    End If
                Case "Received"
                    Dim poDtlID As String = tagView.GetRowCellDisplayText(e.RowHandle, tagView.Columns("podtluuid"))

                    ' Rows not yet saved have no podtluuid, so they keep their default received
                    ' text.
                    If poDtlID <> "" Then
                        e.DisplayText = poReceived(poDtlID)
                    End If
                Case "Tax Code"
                    ' The cell holds a taxcodeuuid, and the dictionary turns it into the readable
                    ' code. An unknown key leaves the uuid shown as is.
                    Dim tagCode As String = e.CellValue

                    If pos_cls.dic_taxcodeuuid_taxcode.ContainsKey(tagCode) Then
                        e.DisplayText = pos_cls.dic_taxcodeuuid_taxcode(tagCode)
                    End If
                Case "Tax Value"
                    ' tax_value is rewritten from calcuTax on each repaint of this cell, so the
                    ' stored value follows the current price, quantity and tax settings.
                    gvPODtl.SetRowCellValue(e.RowHandle, "tax_value", calcuTax(e.RowHandle))
                    e.DisplayText = calcuTax(e.RowHandle).ToString("0.00")
                Case "Subtotal"
                    ' Val reads only the leading numeric part of the display text, so an empty or
                    ' non-numeric cell counts as 0. For example, price 2.5 and qty 4 store a
                    ' subtotal of 10.
                    Dim price As Double = Val(tagView.GetRowCellDisplayText(e.RowHandle, tagView.Columns("itemprice")))
                    Dim qty As Double = Val(tagView.GetRowCellDisplayText(e.RowHandle, tagView.Columns("itemqty")))
                    gvPODtl.SetRowCellValue(e.RowHandle, "subtotal", price * qty)
                Case "serial"
                    ' The serial cell holds entries separated by "~" whose fields are separated by
                    ' "|". Only the first field of each entry is shown, comma-joined:
                    ' "A||r||x||y||m~~B||..." splits into "A||r...", "", "B||...", and the empty
                    ' piece from "~~" is skipped, giving "A,B".
                    Dim displayText() As String = e.CellValue.ToString.Split("~")
                    Dim newDisplay As String = ""

                    For i = 0 To displayText.Length - 1
                        If displayText(i).ToString = "" Then Continue For
                        If newDisplay = "" Then
                            newDisplay = displayText(i).ToString.Split("|")(0)
                        Else
                            newDisplay &= "," & displayText(i).ToString.Split("|")(0)
                        End If
                    Next
                    e.DisplayText = newDisplay
            End Select
        End If
    End Sub


    Private Sub gvPODtl_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvPODtl.CustomDrawRowIndicator
        If gvPODtl.RowCount > -1 And e.RowHandle > -1 Then
            ' Row numbers are 1-based, so handle 0 shows 1.
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    ''' <summary>
    ''' Read-only state is applied to the whole column from the focused row, not from the row being
    ''' edited. A focused row that is neither the last nor the only row is locked if it has no
    ''' itemuuid and opened otherwise. Any other focus takes the forceAll path, which locks every
    ''' column it reaches.
    ''' </summary>
    Private Sub gvPODtl_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvPODtl.CustomRowCellEdit
        'enable/disable wide open field
        If gvPODtl.FocusedRowHandle > -1 And gvPODtl.RowCount > 1 And gvPODtl.FocusedRowHandle <> gvPODtl.RowCount - 1 Then
            If gvPODtl.GetRowCellValue(gvPODtl.FocusedRowHandle, "itemuuid") = "" Then
                setFieldReadOnly(True, e.Column.FieldName)
            Else
                setFieldReadOnly(False, e.Column.FieldName)
            End If
        Else
            setFieldReadOnly(True, e.Column.FieldName, True) 'for all else item rows
        End If

        Dim tagView = DirectCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        ' New editor objects are built, and handlers attached, on each call for these columns.
        If e.RowHandle >= 0 Then
            Select Case e.Column.FieldName
                Case "serial"
                    Dim trackSerial As String = tagView.GetRowCellDisplayText(e.RowHandle, tagView.Columns("serial_ctrl"))
                    Dim serial_repository As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
                    serial_repository.Buttons(0).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis
                    serial_repository.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                    serial_repository.Buttons(0).Width = 25
                    AddHandler serial_repository.ButtonClick, AddressOf itemserial_repository_buttonClick

                    ' The ellipsis editor is used only for items whose serial_ctrl displays as
                    ' "1"; other rows keep the column's default editor.
                    If trackSerial = "1" Then e.RepositoryItem = serial_repository
                Case "itemcode"
                    Dim item_repository As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
                    item_repository.Buttons(0).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Plus
                    item_repository.Buttons(0).Width = 25
                    AddHandler item_repository.ButtonClick, AddressOf item_repository_buttonClick
                    e.RepositoryItem = item_repository
                Case "del"
                    Dim itemDel_repository As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
                    itemDel_repository.Buttons(0).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Delete
                    itemDel_repository.Buttons(0).Width = 25
                    itemDel_repository.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                    AddHandler itemDel_repository.ButtonClick, AddressOf itemDel_repository_buttonClick
                    e.RepositoryItem = itemDel_repository
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Fills the tax code lookup from the taxcode table, ordered by code, storing the uuid and
    ''' showing the code. Both lookups report changes to repositoryLookupChanged. Each call adds
    ''' those handlers again, so calling it twice makes them fire twice.
    ''' </summary>
    Private Sub loadrepository()
        'tax code lookup repository
        Dim taxCodeTable As New DataTable
        Dim sdpTax As SqlClient.SqlDataAdapter = getAdp("Select  t.taxcodeuuid, t.taxcode From taxcode t order by taxcode")
        sdpTax.Fill(taxCodeTable)

        Me.taxcode_riLookup.DataSource = taxCodeTable
        Me.taxcode_riLookup.ValueMember = "taxcodeuuid"
        Me.taxcode_riLookup.DisplayMember = "taxcode"
        Me.taxcode_riLookup.PopulateColumns()
        ' PopulateColumns creates one dropdown column per table field, and hiding the uuid leaves
        ' only the code visible.
        Me.taxcode_riLookup.Columns("taxcodeuuid").Visible = False

        Me.taxcode_riLookup.NullText = ""
        Me.taxcode_riLookup.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor


        AddHandler Me.taxcode_riLookup.EditValueChanged, AddressOf repositoryLookupChanged

        'tax type lookup repository
        Me.taxType_repository.Items.Clear()
        ' These four strings are exactly the values CustomDrawCell turns into short labels.
        Me.taxType_repository.Items.AddRange(New Object() {"Percentage", "Inclusive Percentage", "Amount", "Inclusive Amount"})
        Me.taxType_repository.NullText = ""

        Me.taxType_repository.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        AddHandler Me.taxType_repository.EditValueChanged, AddressOf repositoryLookupChanged

        'numeric repository
        Me.numeric_repository.Mask.EditMask = "3"

        'Date repository
        date_repository.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        ' This is the same format the receive handler writes into the expiry cells.
        date_repository.DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"

    End Sub

    ''' <summary>
    ''' Opens the item picker and appends the chosen item as a new detail row. A vendor must be
    ''' chosen first. An empty selectedItemuuid after the dialog means nothing was picked, and no
    ''' row is added.
    ''' </summary>
    Private Sub item_repository_buttonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Dim selectedItemuuid As String = ""
        Dim selectedItemcode As String = ""
        Dim selectedItemPriceuuid As String = ""

        'check vendor field
        If leVendorCode.EditValue = "" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please select a vendor", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Unless vendor filtering is turned off, the picker only lists items linked to the chosen
        ' vendor whose link is not offline 3. The extra join and where text are cleared after the
        ' dialog so later uses of the picker are unfiltered.
        If Not WELSALIXAdmin3x.varDontFilterItemByVendor Then
            'for vendor<->item
            frmItemList3x.search_additionalJoin = " left join vendor_item vi on vi.itemuuid = i.itemuuid "
            frmItemList3x.search_additionalWhere = " and vi.vendoruuid = '" & leVendorCode.EditValue & "' and (vi.offline is null or vi.offline <> 3) "
        End If
        frmItemList3x.ShowDialog()
        frmItemList3x.search_additionalJoin = ""
        frmItemList3x.search_additionalWhere = ""


        selectedItemuuid = frmItemList3x.selectedItemuuid
        selectedItemcode = frmItemList3x.selectedItemcode
        selectedItemPriceuuid = frmItemList3x.selectedItemPriceuuid

        If selectedItemuuid <> "" Then
            Dim itemobj As clsInventory3x.item = inventory3x_cls.getItemViaUUID(selectedItemuuid, selectedItemPriceuuid, True)
            ' The row is filled from the item's cost, GL and tax defaults, starts with quantity 1
            ' and zero received and receive, and is appended at the end of the table.
            Dim newrow = CType(gcPODtl.DataSource, DataTable).NewRow()
            newrow("itemcode") = itemobj.name
            newrow("itemuuid") = itemobj.itemuuid
            newrow("itemdesc") = itemobj.desc
            newrow("itemprice") = itemobj.cost
            newrow("invglacct") = itemobj.purchasegl
            newrow("unituuid") = itemobj.unituuid
            newrow("unitname") = itemobj.unitName
            newrow("tax_gluuid") = itemobj.tax_gluuid
            newrow("tax_amount") = itemobj.tax_amount
            newrow("tax_type") = itemobj.tax_type
            newrow("tax_code") = itemobj.tax_code
            newrow("serial_ctrl") = itemobj.serialctrl
            newrow("received") = 0
            newrow("receive") = 0
            newrow("itemqty") = 1

            CType(gcPODtl.DataSource, DataTable).Rows.Add(newrow)
            gcPODtl.RefreshDataSource()
            gvPODtl.RefreshData()
            Return
        End If
    End Sub

    ''' <summary>
    ''' Refuses to delete a row with anything recorded in poReceived for its podtluuid. Any other
    ''' row is removed only when the confirmation returns clicked = 2, the Ok button set up as
    ''' Button2.
    ''' </summary>
    Private Sub itemDel_repository_buttonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        If gvPODtl.FocusedRowHandle < 0 Then Return

        If Me.poReceived.ContainsKey(gvPODtl.GetRowCellDisplayText(gvPODtl.FocusedRowHandle, "podtluuid")) AndAlso Me.poReceived(gvPODtl.GetRowCellDisplayText(gvPODtl.FocusedRowHandle, "podtluuid")) > 0 Then
            Dim topMsg As New frmTopMsgBox

            topMsg.Label1.Visible = True
            topMsg.Timer_autooff.Interval = 1500
            topMsg.Timer_autooff.Enabled = False

            topMsg.Label1.Text = "reveived item cannot be deleted. "

            topMsg.Button1.Visible = True
            topMsg.Button1.Text = "Ok"
            topMsg.Button1.Select()
            topMsg.ShowDialog()
        Else
            Dim topMsg2 As New frmTopMsgBox

            topMsg2.Label1.Visible = True
            topMsg2.Timer_autooff.Interval = 1500
            topMsg2.Timer_autooff.Enabled = False

            topMsg2.Label1.Text = "Do you want to delete this item? "

            topMsg2.Button1.Visible = True
            topMsg2.Button1.Text = "Cancel"
            topMsg2.Button2.Visible = True
            topMsg2.Button2.Text = "Ok"
            topMsg2.Button2.Select()
            topMsg2.ShowDialog()

            If topMsg2.clicked = 2 Then
                Dim itemTable As DataTable = gcPODtl.DataSource
                ' The focused row handle is used as the table index, which matches only while the
                ' grid's row order equals the table's order. RemoveAt drops the DataRow from the
                ' collection instead of marking it deleted.
                itemTable.Rows.RemoveAt(gvPODtl.FocusedRowHandle)
                gcPODtl.RefreshDataSource()
                gvPODtl.RefreshData()
            End If
        End If
    End Sub

    ''' <summary>
    ''' With forceAll False, the listed price, quantity, tax and expiry fields take the given flag,
    ''' "receive" is editable only while the form's receive flag is on, and any other field is
    ''' read-only. With forceAll True, every field takes the flag. For example, ("itemprice", False)
    ''' is editable, while ("itemcode", False) and ("itemcode", True, True) are both read-only.
    ''' </summary>
    Private Sub setFieldReadOnly(ByVal read As Boolean, ByVal fieldName As String, Optional ByVal forceAll As Boolean = False)
        If (fieldName = "itemqty" Or fieldName = "itemprice" Or fieldName = "tax_code" Or fieldName = "tax_value" Or _
            fieldName = "tax_type" Or fieldName = "tax_amount" Or fieldName = "customExpiry" Or fieldName = "mfgExpiry") And forceAll = False Then

            gvPODtl.Columns(fieldName).OptionsColumn.ReadOnly = read
        ElseIf fieldName = "receive" And forceAll = False Then
            gvPODtl.Columns(fieldName).OptionsColumn.ReadOnly = Not receive
        Else
            If forceAll = False Then
                gvPODtl.Columns(fieldName).OptionsColumn.ReadOnly = True
            Else
                gvPODtl.Columns(fieldName).OptionsColumn.ReadOnly = read
            End If

        End If

    End Sub


    ''' <summary>
    ''' Imports serial numbers for the focused row from a comma-separated file whose header line and
    ''' blank lines are skipped. The button tag, quantity box and receive cell are reset to zero
    ''' before the dialog, so cancelling or any error inside the Try leaves receive at 0. The
    ''' connection stays open across the loop so each serial can be checked with the same command.
    ''' </summary>
    Private Sub itemserial_repository_buttonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        btnImportSerial.Tag = ""
        txtQtyReceive.Text = "0"
        'set text box to the current value
        gvPODtl.SetRowCellValue(gvPODtl.FocusedRowHandle, "receive", 0)

        OpenFileDlg.ShowDialog()

        Try
            If OpenFileDlg.FileName <> "" Then
                Dim stringsql As String

                Dim qtyReceive As Integer = 0
                Dim categ As String = "serial,remark,imei,mfg expiry,custom expiry"
                Dim sr As StreamReader = New StreamReader(OpenFileDlg.FileName)
                Dim result As String = ""

                'get unique serial

                While sr.EndOfStream = False
                    'Read the next line of text
                    Dim row As String = sr.ReadLine
                    ' The header is recognised by its exact leading text, so a header with
                    ' different spacing or case is treated as data.
                    If row.StartsWith("serial,remark,imei,mfg expiry,custom expiry") Or row = "" Then
                        Continue While
                    End If

                    Dim parts = row.Split(",")

                    For i As Integer = 0 To parts.Count - 1
                        parts(i) = parts(i).Trim()
                    Next

                    'reset result and format result
                    Dim serialresult As String = ""

                    ' Fields are reordered to serial, remark, mfg expiry, custom expiry, imei,
                    ' joined by "||". For example, "S1,r,m,x,y" becomes "S1||r||x||y||m". The row
                    ' needs at least five comma fields.
                    serialresult = parts(0) & "||" & parts(1) & "||" & parts(3) & "||" & parts(4) & "||" & parts(2)

                    'to validate if the serial already existed in the inventory_barcode table, skip if existed
                    stringsql = ""
                    stringsql = "select count(serialuuid) from inventory_barcode where serial = @serial;"
                    cmd.CommandText = stringsql
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@serial", parts(0))
                    Dim validate As Integer = 0
                    Try
                        ' If the count query fails, validate stays 0 and the serial is accepted.
                        validate = cmd.ExecuteScalar
                    Catch ex As Exception

                    End Try
                    'check serial if existing
                    If validate = 0 Then
                        If result = "" Then
                            result = serialresult
                        Else
                            ' Accepted serials are joined with "~~", the separator CustomDrawCell
                            ' splits on when showing the serial list.
                            result &= "~~" & serialresult
                        End If
                        qtyReceive += 1
                    Else
                        'serial existed in the inventory_barcode, skip
                        'insert a msg box
                        Dim topMsg As New frmTopMsgBox
                        topMsg.showMsg("Serial " & parts(0) & " existed in database and skipped", True, "Ok", True, "", False, "", False, 1300, False, True)
                    End If

                End While

                'Close the file
                sr.Close()
                ' The serial string is stored before receive is set. Setting receive raises
                ' CellValueChanged, which checks the new quantity against the ordered quantity and
                ' can clear the serial again.
                btnImportSerial.Tag = result
                txtQtyReceive.Text = qtyReceive.ToString
                'set text box to the current value
                gvPODtl.SetRowCellValue(gvPODtl.FocusedRowHandle, "serial", result)
                gvPODtl.SetRowCellValue(gvPODtl.FocusedRowHandle, "receive", qtyReceive)

            End If
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Acts only while the form is in receive mode, the grid is visible and a data row changed its
    ''' receive cell. Receiving is refused on a row not yet saved. A zero receive is ignored.
    ''' Otherwise, the new receive plus the quantity already received must not exceed itemqty.
    ''' </summary>
    Private Sub gvPODtl_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvPODtl.CellValueChanged
        If gcPODtl.Visible = False Then Return
        If e.RowHandle >= 0 And receive = True Then
            Select Case e.Column.FieldName
                Case "receive"
                    Dim ttlQty As Double
                    Dim receiveQty As Double

                    If gvPODtl.GetRowCellDisplayText(gvPODtl.FocusedRowHandle, "podtluuid") = "" And Val(gvPODtl.GetRowCellDisplayText(gvPODtl.FocusedRowHandle, "receive")) > 0 Then
                        Dim topMsg As New frmTopMsgBox

                        topMsg.Label1.Visible = True
                        topMsg.Timer_autooff.Interval = 1500
                        topMsg.Timer_autooff.Enabled = False

                        topMsg.Label1.Text = "Please save the PO before receive this item! "

                        topMsg.Button1.Visible = True
                        topMsg.Button1.Text = "Ok"
                        topMsg.Button1.Select()
                        topMsg.ShowDialog()
                        ' Resetting receive to 0 raises this handler again, which then returns at
                        ' the zero check.
                        gvPODtl.SetRowCellValue(gvPODtl.FocusedRowHandle, "receive", 0)
                        Return
                    End If
                    If Val(gvPODtl.GetRowCellDisplayText(gvPODtl.FocusedRowHandle, "receive")) = 0 Then
                        Return
                    End If
                    'qty
                    ttlQty = Val(gvPODtl.GetRowCellValue(gvPODtl.FocusedRowHandle, "itemqty"))

                    'receive + previus receive
                    receiveQty = Val(gvPODtl.GetRowCellValue(gvPODtl.FocusedRowHandle, "receive")) + Val(Me.poReceived(gvPODtl.GetRowCellDisplayText(gvPODtl.FocusedRowHandle, "podtluuid")))
                    If ttlQty < receiveQty Then
                        Dim topMsg As New frmTopMsgBox

                        topMsg.Label1.Visible = True
                        topMsg.Timer_autooff.Interval = 1500
                        topMsg.Timer_autooff.Enabled = False

                        topMsg.Label1.Text = "Receive quantity cannot be more than quantity issued! "

                        topMsg.Button1.Visible = True
                        topMsg.Button1.Text = "Ok"
                        topMsg.Button1.Select()
                        topMsg.ShowDialog()

                        gvPODtl.SetRowCellValue(gvPODtl.FocusedRowHandle, "serial", "")
                        gvPODtl.SetRowCellValue(gvPODtl.FocusedRowHandle, "receive", 0)
                    Else
                        ' On an accepted receive, empty expiry cells are filled with the current
                        ' time, using the same format as the date editor.
                        Dim exp2 As String = gvPODtl.GetRowCellValue(gvPODtl.FocusedRowHandle, "mfgExpiry")
                        Dim exp1 As String = gvPODtl.GetRowCellValue(gvPODtl.FocusedRowHandle, "customExpiry")
                        If exp2 = "" Then
                            gvPODtl.SetRowCellValue(gvPODtl.FocusedRowHandle, "mfgExpiry", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        End If
                        If exp1 = "" Then
                            gvPODtl.SetRowCellValue(gvPODtl.FocusedRowHandle, "customExpiry", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        End If
                        Return
                    End If
            End Select
        Else
            Return
        End If
    End Sub

End Class
