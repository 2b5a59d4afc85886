' Receives goods against a purchase order and sets up the order-detail grid. A CSV import checks
' each serial against inventory_barcode, joins the new ones into one string in btnImportSerial.Tag
' and sets the focused row's receive count. btnUpdateReceive copies the entry fields, including
' that serial string, into the current dgwPOdetails row. btnReceive saves the delivery and invoice
' fields, hands every gvPODtl row with a positive receive value to inventory3x_cls (and optionally
' BookKeeping), reloads the order, and marks it Completed when received totals equal ordered
' totals. layoutPOdetailsDtlGV defines the receive, serial and expiry columns and the itemqty sum
' that the receive step reads.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Data
Imports System.IO
Imports Ionic.Zip
Imports DevExpress.XtraEditors
Imports ixlavel.WelsalixOnline

Partial Public Class frmPONew
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds one bulleted line per failed check; an empty return means both checks passed, so
    ''' callers test the result for "".
    ''' </summary>
    Private Function saveCompulsoryFieldCheck() As String
        Dim msg As String = ""
        If leVendorCode.EditValue = "" Then msg += "* Please select vendor" + vbNewLine
        If gvPODtl.RowCount = 0 Then msg += "* No item selected" + vbNewLine
        Return msg
    End Function

    Private Sub btnUpdateReceive_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdateReceive.Click
        ' Val turns blank or non-numeric text into 0. Example: ordered 10, already received 7,
        ' receiving 4 gives 11 > 10, so it is rejected.
        If Val(txtQtyReceive.Text) + Val(txtReceived.Text) > Val(txtQty.Text) Then
            Dim newMsg As New frmTopMsgBox
            newMsg.Label1.Visible = True
            newMsg.Timer_autooff.Interval = 3000
            ' The auto-close timer is off, so the warning stays until the user clicks Ok; the
            ' success message in btnReceive turns it on.
            newMsg.Timer_autooff.Enabled = False
            newMsg.Button1.Text = "Ok"
            newMsg.Button1.Visible = True
            newMsg.Label1.Text = "Receive quantity cannot be more than quantity issued"
            newMsg.ShowDialog()
            If newMsg.clicked = 1 Then
                newMsg.Close()
            End If
            ' Leaves the row untouched when the quantity check fails.
            Exit Sub
        End If

        dgwPOdetails.Item("receive", dgwPOdetails.CurrentRow.Index).Value = txtQtyReceive.Text
        ' Tag holds the "~~"-joined serial records left by the CSV import, or "" if nothing was
        ' imported.
        dgwPOdetails.Item("serial", dgwPOdetails.CurrentRow.Index).Value = btnImportSerial.Tag
        dgwPOdetails.Item("mfgExpiry", dgwPOdetails.CurrentRow.Index).Value = dtpSerialMfgExpiry.Text
        dgwPOdetails.Item("customExpiry", dgwPOdetails.CurrentRow.Index).Value = dtpSerialCustomExpiry.Text

        clearDtl()
    End Sub

    Private Sub btnReceive_Click(sender As System.Object, e As System.EventArgs) Handles btnReceive.Click
        Dim msg As frmTopMsgBox
        Dim poQty As Double = 0.0
        Dim receivedQty As Double = 0.0
        ' One command and connection serve both the header update and the later completion update;
        ' the connection stays open until after the completion check.
        Dim sqlCmd As SqlCommand = getCmd()
        sqlCmd.Connection.Open()
        Dim sqlStr As String = ""

        'Update PO detail
        sqlStr = "UPDATE po SET delivery_order_no = @delivery_order_no, delivery_order_date = @delivery_order_date, delivery_order_terms = @delivery_order_terms, inv_no = @inv_no WHERE pouuid = @pouuid;"
        sqlCmd.CommandText = sqlStr
        sqlCmd.Parameters.Clear()
        sqlCmd.Parameters.AddWithValue("@delivery_order_no", txtDONo.Text)
        ' The date is sent as text in "yyyy-MM-dd HH:mm:ss" form, not as a DateTime parameter.
        sqlCmd.Parameters.AddWithValue("@delivery_order_date", dtpDODate.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        sqlCmd.Parameters.AddWithValue("@delivery_order_terms", txtDOTerm.Text)
        sqlCmd.Parameters.AddWithValue("@inv_no", txtInvNo.Text)
        ' If() replaces a Nothing key with "", so the parameter always has a value.
        sqlCmd.Parameters.AddWithValue("@pouuid", If(selectedPOuuid, ""))
        sqlCmd.ExecuteNonQuery()
        sqlCmd.Parameters.Clear()

        poQty = 0.0
        receivedQty = 0.0
        ' Only rows with a positive receive value are posted. With RowCount = 5, indexes 0 to 3
        ' are visited.
        For x = 0 To gvPODtl.RowCount - 2 'deduct subtotal row
            If Val(gvPODtl.GetRowCellValue(x, "receive").ToString) > 0.0 Then


                Dim receiveId As String = ""
                Dim invRecvUuid As String = ""

                ' A Nothing DateTime is DateTime.MinValue; that value is passed when the manual
                ' receive date is unchecked.
                Dim receiveDate As DateTime = Nothing
                If chkManualRecvDate.Checked Then
                    receiveDate = dtpManualRecvDate.Value
                End If

                ' The value passed is unit price times receive quantity; for example, 2.50 × 4 =
                ' 10.00. Both expiry cells must hold values CDate can convert. receiveId and
                ' invRecvUuid start empty and are passed on to receiveItemSerial for this row's
                ' serials.
                inventory3x_cls.receiveItem(gvPODtl.GetRowCellValue(x, "itemuuid").ToString, WELSALIX3x.locuuid, Val(gvPODtl.GetRowCellValue(x, "receive").ToString), Val(gvPODtl.GetRowCellValue(x, "itemprice").ToString) * Val(gvPODtl.GetRowCellValue(x, "receive").ToString), gvPODtl.GetRowCellValue(x, "itemdesc").ToString, CDate(gvPODtl.GetRowCellValue(x, "mfgExpiry")), CDate(gvPODtl.GetRowCellValue(x, "customExpiry")), receiveId, "", invRecvUuid, leVendorCode.EditValue, receiveDate, Val(gvPODtl.GetRowCellValue(x, "tax_value").ToString), selectedPOuuid, gvPODtl.GetRowCellValue(x, "podtluuid").ToString, "", txtDONo.Text, dtpDODate.Value, "", txtInvNo.Text, dtpInvDate.Value, "", "", Date.MinValue, "")

                ' A GL entry is written only when the accounting module reports 1 and
                ' varInsertGLWhenRecPO is set. VB's And evaluates both sides.
                If SN3x.getModule("accounting") = 1 And WELSALIXAdmin3x.varInsertGLWhenRecPO = True Then
                    Dim bk As BookKeeping
                    bk = New BookKeeping(db_conn, WELSALIX3x)
                    bk.bookKeeping_receiveItem(gvPODtl.GetRowCellValue(x, "itemuuid").ToString, leVendorCode.EditValue, Val(gvPODtl.GetRowCellValue(x, "itemprice").ToString) * Val(gvPODtl.GetRowCellValue(x, "receive").ToString), selectedPOuuid, txtPONo.Text)
                End If

                ' The flag is compared as text, so only a cell whose string form is exactly "1"
                ' triggers serial handling.
                If gvPODtl.GetRowCellValue(x, "serial_ctrl").ToString = "1" Then
                    'Add serial
                    Dim serials() As String = Split(gvPODtl.GetRowCellValue(x, "serial").ToString, "~~")
                    For y = 0 To serials.Count - 1
                        ' Each "~~" record is split on "||", and its five fields are passed by
                        ' position. A record with fewer than five parts throws when its fields are
                        ' indexed.
                        Dim serial() As String = Split(serials(y), "||")
                        Dim itemserial As String = serial(0)
                        Dim itemimei As String = serial(1)
                        Dim itemcuskitted As String = serial(2)
                        Dim itemmfexpiry As String = serial(3)
                        Dim itemcusexpiry As String = serial(4)

                        inventory3x_cls.receiveItemSerial(gvPODtl.GetRowCellValue(x, "itemuuid").ToString, receiveId, itemserial, itemimei, itemcusexpiry, itemcuskitted, itemmfexpiry, "", "", "", invRecvUuid, Nothing)

                    Next
                End If

            End If


        Next


        ' The completion check below reads values after populatePO has run: the itemqty column
        ' summary and the poReceived dictionary.
        populatePO(selectedPOuuid)

        ' This is the Sum summary that layoutPOdetailsDtlGV attaches to itemqty.
        poQty = gvPODtl.Columns("itemqty").SummaryItem.SummaryValue

        For Each kv As KeyValuePair(Of String, Double) In poReceived
            receivedQty += kv.Value
        Next


        ' Example: itemqty sums to 10 and poReceived holds 6 and 4, so 10 = 10 and the order is
        ' marked Completed. The > 0 tests stop an order with nothing ordered and nothing received
        ' (0 = 0) from being completed. The comparison is exact Double equality.
        If poQty = receivedQty And poQty > 0 And receivedQty > 0 Then
            sqlStr = "UPDATE po SET statusuuid = '89449790-0a9f-11e1-9563-001560093268', status = 'Completed' WHERE pouuid=@pouuid;"
            sqlCmd.CommandText = sqlStr
            sqlCmd.Parameters.Clear()
            sqlCmd.Parameters.AddWithValue("@pouuid", If(selectedPOuuid, ""))
            sqlCmd.ExecuteNonQuery()
            sqlCmd.Parameters.Clear()

        End If
        sqlCmd.Connection.Close()

        msg = New frmTopMsgBox
        msg.Label1.Visible = True
        msg.Timer_autooff.Interval = 3000
        ' The timer is on here, so the confirmation closes itself after 3000 ms even if Ok is not
        ' clicked.
        msg.Timer_autooff.Enabled = True
        msg.Button1.Text = "Ok"
        msg.Button1.Visible = True
        msg.Label1.Text = "PO received"
        msg.ShowDialog()
        If msg.clicked = 1 Then
            msg.Close()
        End If


        ' The form closes after every receive, whether or not the order reached Completed.
        Me.Close()
    End Sub

    Private Sub btnImportSerial_Click(sender As System.Object, e As System.EventArgs)
        Dim sqlCmd As SqlCommand = getCmd()
        sqlCmd.Connection.Open()

        ' The serials, quantity and row receive value are reset before the dialog opens, so a
        ' failed import leaves the row at zero with no serials.
        btnImportSerial.Tag = ""
        txtQtyReceive.Text = "0"
        gvPODtl.SetRowCellValue(gvPODtl.FocusedRowHandle, "receive", 0)


        OpenFileDlg.ShowDialog()

        Try
            ' This reads as (FileName = "") = False, so the import runs only when a file name is
            ' set.
            If OpenFileDlg.FileName = "" = False Then
                Dim exist As Integer = 0
                Dim qty As Integer = 0
                Dim header As String = "serial,remark,imei,mfg expiry,custom expiry"
                Dim reader As New StreamReader(OpenFileDlg.FileName)
                Dim serials As String = ""
                While Not reader.EndOfStream
                    Dim line = reader.ReadLine
                    ' The sample header line and blank lines are skipped; every other line is
                    ' treated as one serial record.
                    If line.StartsWith("serial,remark,imei,mfg expiry,custom expiry") Or line = "" Then
                    Else

                        ' Fields are split on plain commas with no quote handling. A line with
                        ' fewer than five fields throws at items(4), the outer Catch ends the
                        ' whole import, and the reset values remain.
                        Dim items() As String = line.Split(",")
                        For x = 0 To items.Count - 1
                            items(x) = items(x).Trim
                        Next


                        ' Record layout: serial, remark, mfg expiry, custom expiry, imei, joined
                        ' by "||". This differs from the CSV column order.
                        Dim serial As String = items(0) + "||" + items(1) + "||" + items(3) + "||" + items(4) + "||" + items(2)
                        Dim strSQL As String = ""
                        strSQL = "select count(serialuuid) from inventory_barcode where serial = @serial;"
                        sqlCmd.CommandText = strSQL
                        sqlCmd.Parameters.Clear()
                        sqlCmd.Parameters.AddWithValue("@serial", items(0))
                        exist = 0
                        Try
                            ' If the lookup throws, exist stays 0 and the serial is accepted.
                            exist = sqlCmd.ExecuteScalar
                        Catch ex As Exception

                        End Try

                        ' Only serials already in the database are rejected. Two identical serials
                        ' in the same file are both added.
                        If exist = 0 Then

                            If serials = "" Then
                                serials = serial
                            Else
                                ' Example: two new lines give
                                ' "s1||r1||m1||c1||i1~~s2||r2||m2||c2||i2" and qty = 2.
                                serials += "~~" + serial
                            End If
                            qty += 1
                        Else

                            ' Each skipped serial gets its own message, and the import carries on
                            ' with the next line.
                            clsTopMostMessageBox.Show("", "Serial " + items(0) + " existed in database and skipped", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        End If
                    End If
                End While
                reader.Close()

                btnImportSerial.Tag = serials
                ' The receive quantity becomes the number of accepted serials, both in the text
                ' box and in the focused grid row.
                txtQtyReceive.Text = qty.ToString
                gvPODtl.SetRowCellValue(gvPODtl.FocusedRowHandle, "receive", qty)

            End If
        Catch ex As Exception

        End Try
        sqlCmd.Connection.Close()
    End Sub

    Private Sub btnCSVSample_Click(sender As System.Object, e As System.EventArgs) Handles btnCSVSample.Click
        downloadseriallist_csv()
    End Sub

    Private Sub downloadseriallist_csv()
        ' The header matches the text the import skips, and the sample dates are in dd/MM/yyyy
        ' form.
        Dim csv_data As String = "serial,remark,imei,mfg expiry,custom expiry" + vbNewLine + _
                                "serial1,remark1,imei1,31/12/2020,31/12/2020" + vbNewLine + _
                                "serial2,remark2,imei2,31/12/2020,31/12/2020"
        saveCSV("sample_seriallist.csv", csv_data)
    End Sub

    Private Sub saveCSV(ByVal filename As String, ByVal data As String)
        Try
            ' The path is built by plain concatenation, so SettingLoc must end with a path
            ' separator.
            Dim file_name As String = SettingLoc + filename
            ' Passing False overwrites any existing sample file instead of appending to it.
            Dim sw As New IO.StreamWriter(file_name, False)
            sw.WriteLine(data)
            sw.Close()
            ' Opens the written file with whatever program the system associates with .csv; any
            ' error here or in writing is swallowed.
            Process.Start(file_name)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Every column named here must exist in the grid's data source, because Columns(name) returns
    ''' Nothing for an unknown name and the next property access then throws.
    ''' </summary>
    Private Sub layoutPOdetailsDtlGV()

        gvPODtl.Columns("pouuid").Visible = False
        gvPODtl.Columns("pouuid").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("vendoruuid").Visible = False
        gvPODtl.Columns("vendoruuid").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("tax_adjust").Visible = False
        gvPODtl.Columns("tax_adjust").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("remark").Visible = False
        gvPODtl.Columns("remark").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("insertby").Visible = False
        gvPODtl.Columns("insertby").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("companyid").Visible = False
        gvPODtl.Columns("companyid").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("podtluuid").Caption = "podtluuid"
        gvPODtl.Columns("podtluuid").Visible = False
        gvPODtl.Columns("podtluuid").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("invglacct").Caption = "invglacct"
        gvPODtl.Columns("invglacct").Visible = False
        gvPODtl.Columns("invglacct").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("itemuuid").Caption = "itemuuid"
        gvPODtl.Columns("itemuuid").Visible = False
        gvPODtl.Columns("itemuuid").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("del").Caption = "Delete"
        gvPODtl.Columns("del").Visible = True
        gvPODtl.Columns("del").Width = 45

        gvPODtl.Columns("itemcode").Caption = "Item"
        gvPODtl.Columns("itemcode").Visible = True
        gvPODtl.Columns("itemcode").Width = 100
        gvPODtl.Columns("itemcode").ShowButtonMode = ShowButtonModeEnum.ShowAlways
        ' Adds an ellipsis button to the item code cells; clicks are routed to
        ' item_repository_buttonClick.
        Dim riButtonEdit As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
        riButtonEdit.Buttons(0).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis
        riButtonEdit.Buttons(0).Width = 25
        AddHandler riButtonEdit.ButtonClick, AddressOf item_repository_buttonClick
        gvPODtl.Columns("itemcode").ColumnEdit = riButtonEdit

        gvPODtl.Columns("itemdesc").Caption = "Description"
        gvPODtl.Columns("itemdesc").Visible = True
        gvPODtl.Columns("itemdesc").Width = 100
        gvPODtl.Columns("itemdesc").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("itemqty").Caption = "QTY"
        gvPODtl.Columns("itemqty").Visible = True
        gvPODtl.Columns("itemqty").Width = 50
        gvPODtl.Columns("itemqty").ColumnEdit = numeric_repository

        gvPODtl.Columns("itemqty").Summary.Clear()
        ' btnReceive reads this itemqty Sum as the ordered total in its completion check.
        gvPODtl.Columns("itemqty").Summary.Add(SummaryItemType.Sum, "itemqty", "{}")

        gvPODtl.Columns("unituuid").Caption = "unituuid"
        gvPODtl.Columns("unituuid").Visible = False
        gvPODtl.Columns("unituuid").OptionsColumn.ReadOnly = True


        gvPODtl.Columns("unitname").Caption = "Unit"
        gvPODtl.Columns("unitname").Visible = True
        gvPODtl.Columns("unitname").Width = 50
        gvPODtl.Columns("unitname").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("received").Caption = "Received"
        gvPODtl.Columns("received").Visible = True
        gvPODtl.Columns("received").Width = 60
        gvPODtl.Columns("received").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("received").Summary.Clear()
        ' Shows the total already received in the footer; btnReceive takes its received total from
        ' poReceived, not from this summary.
        gvPODtl.Columns("received").Summary.Add(SummaryItemType.Sum, "received", "{}")


        gvPODtl.Columns("itemprice").Caption = "Unit Price"
        gvPODtl.Columns("itemprice").Visible = True
        gvPODtl.Columns("itemprice").Width = 60
        gvPODtl.Columns("itemprice").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric

        gvPODtl.Columns("itemprice").ColumnEdit = numeric_repository


        gvPODtl.Columns("subtotal").Caption = "Subtotal"
        gvPODtl.Columns("subtotal").Visible = True
        gvPODtl.Columns("subtotal").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPODtl.Columns("subtotal").DisplayFormat.FormatString = "0.00"
        gvPODtl.Columns("subtotal").Width = 60
        gvPODtl.Columns("subtotal").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("taxcodeuuid").Caption = "taxcodeuuid"
        gvPODtl.Columns("taxcodeuuid").Visible = False
        gvPODtl.Columns("taxcodeuuid").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("tax_code").Caption = "Tax Code"
        gvPODtl.Columns("tax_code").Visible = True
        gvPODtl.Columns("tax_code").Width = 60
        gvPODtl.Columns("tax_code").ColumnEdit = taxcode_riLookup

        gvPODtl.Columns("tax_amount").Caption = "Tax Amount"
        gvPODtl.Columns("tax_amount").Visible = True
        gvPODtl.Columns("tax_amount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPODtl.Columns("tax_amount").DisplayFormat.FormatString = "0.00"
        gvPODtl.Columns("tax_amount").Width = 50

        gvPODtl.Columns("tax_amount").ColumnEdit = numeric_repository

        gvPODtl.Columns("tax_value").Caption = "Tax Value"
        gvPODtl.Columns("tax_value").Visible = True
        gvPODtl.Columns("tax_value").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPODtl.Columns("tax_value").DisplayFormat.FormatString = "0.00"
        gvPODtl.Columns("tax_value").Width = 50
        gvPODtl.Columns("tax_value").OptionsColumn.ReadOnly = True
        ' Both ReadOnly and AllowEdit are set, so the tax value cannot be edited and no editor
        ' opens for it.
        gvPODtl.Columns("tax_value").OptionsColumn.AllowEdit = False

        gvPODtl.Columns("tax_type").Caption = "Tax Type"
        gvPODtl.Columns("tax_type").Visible = True
        gvPODtl.Columns("tax_type").ColumnEdit = taxType_repository
        gvPODtl.Columns("tax_type").Width = 100


        gvPODtl.Columns("tax_gluuid").Caption = "tax_gluuid"
        gvPODtl.Columns("tax_gluuid").Visible = False
        gvPODtl.Columns("tax_gluuid").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("serial_ctrl").Caption = "Serial Ctrl"
        gvPODtl.Columns("serial_ctrl").Width = 50
        gvPODtl.Columns("serial_ctrl").Visible = False
        gvPODtl.Columns("serial_ctrl").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("receive").Caption = "Receive"
        gvPODtl.Columns("receive").Width = 50
        gvPODtl.Columns("receive").Visible = True
        ' This editable column is the receive quantity that btnReceive posts for each row.
        gvPODtl.Columns("receive").ColumnEdit = numeric_repository

        gvPODtl.Columns("serial").Caption = "serial"
        gvPODtl.Columns("serial").Visible = True
        gvPODtl.Columns("serial").Width = 50
        ' Holds the "~~"-joined serial string that btnReceive splits; it is shown but cannot be
        ' edited in the grid.
        gvPODtl.Columns("serial").OptionsColumn.ReadOnly = True

        gvPODtl.Columns("mfgExpiry").Caption = "MFG Expiry"
        gvPODtl.Columns("mfgExpiry").Width = 100
        gvPODtl.Columns("mfgExpiry").Visible = True
        gvPODtl.Columns("mfgExpiry").ColumnEdit = date_repository
        gvPODtl.Columns("mfgExpiry").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        ' Expiry dates display in "yyyy-MM-dd HH:mm:ss" form; btnReceive converts these cells with
        ' CDate.
        gvPODtl.Columns("mfgExpiry").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"

        gvPODtl.Columns("customExpiry").Caption = "Custom Expiry"
        gvPODtl.Columns("customExpiry").Width = 100
        gvPODtl.Columns("customExpiry").Visible = True
        gvPODtl.Columns("customExpiry").ColumnEdit = date_repository
        gvPODtl.Columns("customExpiry").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvPODtl.Columns("customExpiry").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"

    End Sub

End Class
