' Reloads a saved POS receipt into the sale screen. It resets the form, shows the receipt number,
' then reads each detail line of the document and rebuilds grid rows, set rows, option rows and
' component rows from that line and from in-memory caches of options, service staff, barcodes,
' items and goods exchanges. After the lines it reads the document header for customer, table,
' charges, tax and status, then the installment settings, and closes its connections before
' pos_cls loads events, vehicle, pets, charges, vouchers and attachments. Button states then
' follow whether the receipt is paid or void, totals are recalculated, and the grid layout is
' resumed only at the very end.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Filtering
Imports System.Data.SqlClient
Imports System.IO
Imports System.Deployment.Application
Imports System.Web
Imports ixlavel

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the on-screen sale for the document identified by posuuid. receiptNo, when given,
    ''' is shown as is instead of being looked up; suppressMsgBox hides the paid notice near the
    ''' end; dummy switches the detail, header and installment queries to tables suffixed "_dummy".
    ''' Nothing happens for an empty posuuid or when pos_cls.checkReceiptPosted returns True, and
    ''' both checks sit ahead of clear() so the current screen stays untouched in those cases.
    ''' </summary>
    Public Sub populatePOS(posuuid As String, Optional suppressMsgBox As Boolean = False, Optional receiptNo As String = "", Optional dummy As Boolean = False)

        If posuuid = "" Then Exit Sub
        If pos_cls.checkReceiptPosted(posuuid) Then Exit Sub

        ' The shared appointment fields on frmLayout3x are blanked before anything loads, so
        ' values from a previously opened document do not carry into this one.
        frmLayout3x.customerName = ""
        frmLayout3x.eventbody = ""
        frmLayout3x.eventuuid = ""

        ' Runs before any row is added; every row below is appended with Rows.Add, so whatever
        ' clear leaves in the tables stays in front of the loaded rows.
        clear(False)

        ' Layout stays suspended through all the row additions and is resumed by the matching
        ' ResumeLayout at the end of this method.
        getPOSfrm.gcPOS.SuspendLayout()

        ' An empty receiptNo means the number is looked up from the document uuid through
        ' runningReceipt3x.
        If receiptNo = "" Then
            getPOSfrm.txtReceiptNo.Text = runningReceipt3x.getReceiptNOviaUUID(posuuid, False)
        Else
            getPOSfrm.txtReceiptNo.Text = receiptNo
        End If

        Dim adminuuid As String
        Dim itemTags() As item_tag
        Dim chk As Boolean

        ' recSuffix is concatenated onto table names in the SQL text below, so dummy=True reads
        ' posdetail_dummy, pos_dummy, pos_detail_ext_dummy, pos_payment_dummy and pos_ext_dummy
        ' instead of the live tables.
        Dim recSuffix As String = ""
        If dummy Then recSuffix = "_dummy"

        ' Per-document data is fetched once into DataTables and scanned in memory for every detail
        ' line in the loop below, instead of querying once per line. The option and service-by
        ' caches receive the dummy flag; the barcode cache is called with Nothing as its second
        ' argument.
        Dim dt_option As DataTable = pos_cls.cache_doc_option(posuuid, dummy)
        Dim dt_serviceBy As DataTable = pos_cls.cache_doc_service_by(posuuid, dummy)
        Dim dt_item_barcode As DataTable = pos_cls.cache_inventory_barcode(posuuid, Nothing)
        Dim dt_item As DataTable = pos_cls.cache_item(posuuid)
        Dim dt_exchg As DataTable = pos_cls.cache_doc_goods_exchange(posuuid)

        Dim reader2 As SqlDataReader
        Dim item_qty As String
        Dim item_dis As Decimal
        Dim item_uuid As String
        Dim parent_itemuuid As String
        Dim parent_dtluuid As String
        Dim unit_uuid As String
        Dim remark As String
        Dim options As String
        Dim options_uuid As String
        Dim itemimage As Image
        Dim pricetmp As String, qtytmp As String
        Dim goods_exchange_name As String
        Dim goods_exchange_uuid As String
        Dim admiCode As String
        Dim addby As String
        Dim datecreation As String
        Dim detail_uuid As String
        Dim priceuuid As String
        Dim itemCost As String
        Dim item_code As String
        Dim setid As String
        Dim unitname As String

        ' Three commands each carry their own connection. sqlcmd holds the detail reader open for
        ' the whole line loop, and a SqlConnection without multiple active result sets allows only
        ' one open reader, so the component reader on sqlcmd3 needs a separate connection while
        ' reader2 is still open. All three are opened here and closed together after the
        ' installment query.
        Dim sqlcmd As SqlClient.SqlCommand = getCmd()
        Dim sqlcmd2 As SqlClient.SqlCommand = getCmd()
        Dim sqlcmd3 As SqlClient.SqlCommand = getCmd()

        sqlcmd.Connection.Open()
        sqlcmd2.Connection.Open()
        sqlcmd3.Connection.Open()

        Dim tax_type As String
        Dim tax_amount As Double
        Dim tax_code As String
        Dim taxcodeuuid As String
        Dim pos_complete_date As Date
        Dim hide_from_receipt As Boolean

        ' Returns the detail lines of the document with their extension, staff, unit and tax code
        ' joined in. Header columns such as the pickup, warranty, service and alert dates repeat
        ' on every row because pos is joined on the document uuid. Dates use CONVERT style 20,
        ' giving yyyy-mm-dd hh:mi:ss text, so the later string comparisons against "1901-01-01
        ' 00:00:00" order the same way as the dates. Rows are ordered by itemid_drink, which fixes
        ' the grid order, and sequence is read as hide_from_receipt.
        sqlcmd.CommandText = "select posdetail.itemuuid,posdetail.itemqty,posdetail.posuuid,posdetail.parent_itemuuid, " _
                               & "posdetail.discount,posdetail.price,posdetail.unituuid, posdetail.remark,'' as options," _
                               & "'' as options_uuid,posdetail.posdetailuuid, posdetail.parent_dtluuid,  " _
                               & "CONVERT(nvarchar(50), pos.duedate, 20) As pickup_date, " _
                               & "CONVERT(nvarchar(50), pos.warrantydate, 20) As warranty_date,  " _
                               & "CONVERT(nvarchar(50), pos.servicedate, 20) As service_date, " _
                               & "CONVERT(nvarchar(50), pos.pickup_donedate, 20) As pickup_donedate,  " _
                               & "CONVERT(nvarchar(50), pos.warranty_donedate, 20) As warranty_donedate, " _
                               & "CONVERT(nvarchar(50), pos.service_donedate, 20) As service_donedate,  " _
                               & "CONVERT(nvarchar(50), pos.alert1, 20) As alert1, " _
                               & "CONVERT(nvarchar(50), pos.alert2, 20) As alert2,  " _
                               & "CONVERT(nvarchar(50), pos.alert3, 20) As alert3, " _
                               & "posdetail.chk, posdtlext.adminuuid,admin.usercode, " _
                               & "posdetail.itemid_drink, posdetail.setid, u.unitname,  " _
                               & "CONVERT(nvarchar(50), posdetail.datecreation, 20) as datecreation, " _
                               & "posdtlext.priceuuid, posdetail.locuuid,  " _
                               & "posdetail.itemcode as dtlitemcode, " _
                               & "posdetail.itemcost, coalesce(posdtlext.tax_type, '') as tax_type,  " _
                               & "coalesce(posdtlext.tax_amount, 0) as tax_amount, " _
                               & "coalesce(t.taxcode, '') as taxcode, " _
                               & "coalesce(t.taxcodeuuid, '') as taxcodeuuid,  " _
                               & "coalesce(complete_date, '') as complete_date, " _
                               & "coalesce(sequence, 0) as hide_from_receipt  From posdetail" & recSuffix & " posdetail " _
                               & "Left Join pos" & recSuffix & " pos On pos.posuuid = posdetail.posuuid  " _
                               & "Left Join pos_detail_ext" & recSuffix & " posdtlext On posdetail.posdetailuuid = posdtlext.posdtluuid  " _
                               & "Left Join admin On posdtlext.adminuuid = admin.adminuuid " _
                               & "left join unit u on u.unituuid = posdetail.unituuid  " _
                               & "left join taxcode t on t.taxcodeuuid = posdtlext.tax_code  " _
                               & "where posdetail.posuuid=@posuuid order by posdetail.itemid_drink"

        sqlcmd.CommandText = tsql_mysql.t_my_select(sqlcmd.CommandText)
        sqlcmd.Parameters.Clear()
        sqlcmd.Parameters.AddWithValue("@posuuid", posuuid)
        reader2 = sqlcmd.ExecuteReader
        ' Defaults for the first pass; each is reassigned for every row inside the loop. The
        ' complete date default matches the fallback used when a row has an empty complete_date.
        item_dis = 0
        chk = False
        tax_amount = 0
        pos_complete_date = "1900-01-01 00:00:00"
        hide_from_receipt = False

        ' Item tags for the whole document are loaded once; the loop below picks the first tag
        ' whose itemuuid matches the current line.
        itemTags = invItem_dll.getItemTagPOSUUID(posuuid, recSuffix)

        ' Each pass turns one detail row into grid rows. A line whose item is found in the dt_item
        ' cache goes through the first branch below; otherwise firstTime stays True and the line
        ' is added through additemtopos_tbl further down.
        While reader2.Read

            '--------  2. Extract posdetail --------
            item_uuid = reader2("itemuuid").ToString.Replace("'", "")
            ' Single quotes are stripped from most text columns. item_qty stays a String, is
            ' reassigned for time-charged items, and is used in arithmetic through implicit
            ' numeric conversion.
            item_qty = reader2("itemqty").ToString.Replace("'", "")
            ' posuuid is overwritten from the row; the query filters on this same value, so it
            ' keeps the same text.
            posuuid = reader2("posuuid").ToString.Replace("'", "")
            parent_itemuuid = reader2("parent_itemuuid").ToString.Replace("'", "")
            parent_dtluuid = reader2("parent_dtluuid").ToString.Replace("'", "")
            ' Val reads the leading number of the text, so a null discount, which becomes empty
            ' text, gives 0.
            item_dis = Val(reader2("discount").ToString.Replace("'", ""))
            unit_uuid = reader2("unituuid").ToString.Replace("'", "")
            remark = reader2("remark").ToString
            options = ""
            options_uuid = ""
            ' admiCode and addby both start as the line's own admin uuid from the extension table
            ' and are replaced below when service-by rows exist.
            admiCode = reader2("adminuuid").ToString
            addby = reader2("adminuuid").ToString
            detail_uuid = reader2("posdetailuuid").ToString.Replace("'", "")
            setid = reader2("setid").ToString.Replace("'", "")
            unitname = reader2("unitname").ToString.Replace("'", "")
            datecreation = reader2("datecreation").ToString.Replace("'", "")
            priceuuid = reader2("priceuuid").ToString.Replace("'", "")
            itemCost = reader2("itemcost").ToString.Replace("'", "")
            item_code = reader2("dtlitemcode").ToString
            tax_type = reader2("tax_type").ToString.Replace("'", "")
            tax_amount = Val(reader2("tax_amount").ToString.Replace("'", ""))
            tax_code = reader2("taxcode").ToString.Replace("'", "")
            taxcodeuuid = reader2("taxcodeuuid").ToString.Replace("'", "")
            ' An empty complete_date falls back to 1900-01-01 00:00:00; any other text is
            ' converted to a Date on assignment.
            pos_complete_date = If(reader2("complete_date").ToString.Replace("'", "") <> "", reader2("complete_date").ToString.Replace("'", ""), "1900-01-01 00:00:00")
            ' Only a sequence value of exactly "1" hides the line from the receipt; the coalesce
            ' default 0 and every other value keep it visible.
            hide_from_receipt = If(reader2("hide_from_receipt").ToString = "1", True, False)

            goods_exchange_name = ""
            goods_exchange_uuid = ""

            Dim thisitem As item_tag

            For Each x As item_tag In itemTags
                If x.itemuuid = item_uuid Then
                    thisitem = x
                    Exit For
                End If
            Next

            ' A tag without a cost takes the cost stored on the detail row, so the grid row and
            ' tag carry a cost even when the tag list had none.
            If thisitem.itemCost Is Nothing Then thisitem.itemCost = itemCost

            ' For items whose tag reports recurrence for this price, the start date, stop date and
            ' recurring item uuid are read per detail line, since they are looked up by the line's
            ' uuid rather than the item's.
            If thisitem.isRecurrItem_for_this_priceuuid > 0 Then
                thisitem.recurrence_startDate = invItem_dll.getRecurrenceStartDate(detail_uuid)
                thisitem.recurrence_stopdate = invItem_dll.getRecurrenceEndDate(detail_uuid)
                thisitem.recurrence_item_uuid = invItem_dll.getRecurrItemUUID(detail_uuid)
            End If

            ' When the document has any service-by rows at all, the line's own admin is discarded
            ' and staff are rebuilt only from rows whose posdtluuid equals this line, so a line
            ' with no matching row ends with empty addby and admiCode. Multiple matches are joined
            ' with commas in the same order in both strings, for example codes "A01,B02" with
            ' uuids "u1,u2", so the n-th code pairs with the n-th uuid.
            If dt_serviceBy.Rows.Count > 0 Then
                addby = ""
                admiCode = ""
            End If

            For n As Integer = 0 To dt_serviceBy.Rows.Count - 1
                If dt_serviceBy.Rows(n)("posdtluuid") = detail_uuid Then

                    If admiCode = "" Then
                        addby = dt_serviceBy.Rows(n)("usercode").ToString
                        admiCode = dt_serviceBy.Rows(n)("adminuuid").ToString
                    Else
                        addby = addby.ToString & "," & dt_serviceBy.Rows(n)("usercode").ToString
                        admiCode = admiCode.ToString & "," & dt_serviceBy.Rows(n)("adminuuid").ToString
                    End If

                End If
            Next

            '----------Load Exchange
            For i As Integer = 0 To dt_exchg.Rows.Count - 1
                ' Builds the display text of goods exchanged against this line as item code, a
                ' space-dash and the amount to two decimals, comma separated; for example amounts
                ' 5 and 3.5 on codes X1 and X2 give "X1 -5.00,X2 -3.50".
                If dt_exchg.Rows(i)("posdetailuuid") = detail_uuid Then
                    If goods_exchange_name = "" Then
                        goods_exchange_name = dt_exchg.Rows(i)("itemcode").ToString _
                                             & " -" & Val(dt_exchg.Rows(i)("amount").ToString).ToString("0.00")
                    Else
                        goods_exchange_name = goods_exchange_name & "," & dt_exchg.Rows(i)("itemcode").ToString _
                                             & " -" & Val(dt_exchg.Rows(i)("amount").ToString).ToString("0.00")
                    End If
                End If
            Next

            '----------Load Return Items into good exchange
            For i As Integer = 0 To dt_exchg.Rows.Count - 1
                ' A second pass over the same exchange rows builds the stored form: six fields per
                ' record (reference detail uuid, qty, amount, return on hand, balance uuid, serial
                ' uuid) joined by "|^|", with records joined by "|~|". The fields are positional,
                ' so anything splitting this string relies on this order.
                If dt_exchg.Rows(i)("posdetailuuid") = detail_uuid Then
                    If goods_exchange_uuid = "" Then
                        goods_exchange_uuid = dt_exchg.Rows(i)("refposdetailuuid").ToString & "|^|" _
                                            & dt_exchg.Rows(i)("itemqty").ToString & "|^|" _
                                            & dt_exchg.Rows(i)("amount").ToString & "|^|" _
                                            & dt_exchg.Rows(i)("return_onhand").ToString & "|^|" _
                                            & dt_exchg.Rows(i)("balanceuuid").ToString & "|^|" _
                                            & dt_exchg.Rows(i)("serialuuid").ToString
                    Else
                        goods_exchange_uuid = goods_exchange_uuid & "|~|" _
                                            & dt_exchg.Rows(i)("refposdetailuuid").ToString & "|^|" _
                                            & dt_exchg.Rows(i)("itemqty").ToString & "|^|" _
                                            & dt_exchg.Rows(i)("amount").ToString & "|^|" _
                                            & dt_exchg.Rows(i)("return_onhand").ToString & "|^|" _
                                            & dt_exchg.Rows(i)("balanceuuid").ToString & "|^|" _
                                            & dt_exchg.Rows(i)("serialuuid").ToString
                    End If
                End If
            Next

            '----------Checker
            chk = False
            ' Only a chk value of "1" sets the checker flag; it is reset to False first so the
            ' previous line's value does not carry over.
            If reader2("chk").ToString.Replace("'", "") = "1" Then chk = True

            'find admin name accordingly -------------------------
            Dim servby As String
            servby = reader2("usercode").ToString.Replace("'", "")
            adminuuid = reader2("adminuuid").ToString.Replace("'", "")

            Dim date_time_info As Control()

            ' The schedule controls are looked up by name only when a control named pDate exists
            ' under panelReceiptProp; each later Find takes element 0 and so relies on that
            ' control being present too. Because these dates come from the header join, every
            ' detail row writes the same values into these controls.
            date_time_info = panelReceiptProp.Controls.Find("pDate", True)

            Dim cal_pickup_date As DateTimePicker
            Dim cal_pickup_date_done As DateTimePicker
            Dim cal_warranty_date As DateTimePicker
            Dim cal_service_date As DateTimePicker
            Dim cal_service_date_done As DateTimePicker
            Dim chk_pickupdone As CheckBox
            Dim chk_service_done As CheckBox
            Dim cal_dtpAlert1 As DateTimePicker
            Dim cal_dtpAlert2 As DateTimePicker
            Dim cal_dtpAlert3 As DateTimePicker

            If date_time_info.Length > 0 Then
                cal_pickup_date = panelReceiptProp.Controls.Find("schd_pickupdate", True)(0)
                cal_pickup_date_done = panelReceiptProp.Controls.Find("schd_pickupdate_done", True)(0)
                cal_warranty_date = panelReceiptProp.Controls.Find("schd_warrantydate", True)(0)
                cal_service_date = panelReceiptProp.Controls.Find("schd_servicedate", True)(0)
                cal_service_date_done = panelReceiptProp.Controls.Find("schd_servicedate_done", True)(0)
                chk_pickupdone = panelReceiptProp.Controls.Find("chk_pickupdone", True)(0)
                chk_service_done = panelReceiptProp.Controls.Find("chk_service_done", True)(0)
                cal_dtpAlert1 = panelReceiptProp.Controls.Find("dtpAlert1", True)(0)
                cal_dtpAlert2 = panelReceiptProp.Controls.Find("dtpAlert2", True)(0)
                cal_dtpAlert3 = panelReceiptProp.Controls.Find("dtpAlert3", True)(0)

                ' A null date or one before 1901 counts as unset: the text is blanked and the
                ' picker parked at 1900-01-01. A real pickup date also enables the pickup-done
                ' checkbox; the warranty date has no matching checkbox.
                If IsDBNull(reader2("pickup_date")) Or reader2("pickup_date") < "1901-01-01 00:00:00" Then
                    cal_pickup_date.Text = ""
                    cal_pickup_date.Value = "1900-01-01 00:00:00"
                Else
                    cal_pickup_date.Text = reader2("pickup_date").ToString
                    chk_pickupdone.Enabled = True
                End If

                If IsDBNull(reader2("warranty_date")) Or reader2("warranty_date") < "1901-01-01 00:00:00" Then
                    cal_warranty_date.Text = ""
                    cal_warranty_date.Value = "1900-01-01 00:00:00"
                Else
                    cal_warranty_date.Text = reader2("warranty_date").ToString
                End If

                If IsDBNull(reader2("service_date")) Or reader2("service_date") < "1901-01-01 00:00:00" Then
                    cal_service_date.Text = ""
                    cal_service_date.Value = "1900-01-01 00:00:00"
                Else
                    cal_service_date.Text = reader2("service_date").ToString
                    chk_service_done.Enabled = True
                End If

                ' The pickup-done box is ticked only for a stored done date from 1901 on, and the
                ' done picker then takes that date; otherwise the box is cleared and the picker
                ' keeps its current value.
                If IsDBNull(reader2("pickup_donedate")) Then
                    chk_pickupdone.Checked = False
                Else
                    If reader2("pickup_donedate") < "1901-01-01 00:00:00" Then
                        chk_pickupdone.Checked = False
                    Else
                        chk_pickupdone.Checked = True
                        cal_pickup_date_done.Value = reader2("pickup_donedate")
                    End If
                End If

                ' A missing or pre-1901 service done date puts the current time into the done
                ' picker; a stored date from 1901 on is shown as is.
                If IsDBNull(reader2("service_donedate")) Then
                    chk_service_done.Checked = True
                    cal_service_date_done.Value = Now
                Else
                    If reader2("service_donedate") < "1901-01-01 00:00:00" Then
                        chk_service_done.Checked = True
                        cal_service_date_done.Value = Now
                    Else
                        chk_service_done.Checked = True
                        cal_service_date_done.Value = reader2("service_donedate")
                    End If
                End If

                ' A null alert parks its picker at 1900-01-01 00:00:00; any other value is
                ' converted from the style 20 text on assignment, with no 1901 check for alerts.
                If IsDBNull(reader2("alert1")) Then
                    cal_dtpAlert1.Value = "1900-01-01 00:00:00"
                Else
                    cal_dtpAlert1.Value = reader2("alert1")
                End If

                If IsDBNull(reader2("alert2")) Then
                    cal_dtpAlert2.Value = "1900-01-01 00:00:00"
                Else
                    cal_dtpAlert2.Value = reader2("alert2")
                End If

                If IsDBNull(reader2("alert3")) Then
                    cal_dtpAlert3.Value = "1900-01-01 00:00:00"
                Else
                    cal_dtpAlert3.Value = reader2("alert3")
                End If
            End If

            Dim locuuid As String = reader2("locuuid").ToString
            Dim sale_price As Double = Val(reader2("price").ToString)
            Dim serial As String = ""
            Dim serialuuid As String = ""

            ' Negative-priced lines match barcode rows by the document uuid rather than the detail
            ' uuid, and only rows flagged voucher = 1 count; other lines match on this detail
            ' uuid. In both cases the item uuid must match as well. Serials are comma joined for
            ' display and their uuids joined with "|~|", so serials S1 and S2 give "S1,S2" and
            ' "id1|~|id2".
            If sale_price < 0 Then
                For i As Integer = 0 To dt_item_barcode.Rows.Count - 1
                    If dt_item_barcode.Rows(i)("dtluuid") = posuuid _
                        And dt_item_barcode.Rows(i)("itemuuid") = item_uuid _
                        And dt_item_barcode.Rows(i)("voucher") = 1 Then

                        If serial = "" Then
                            serial = dt_item_barcode.Rows(i)("serial").ToString
                        Else
                            serial = serial & "," & dt_item_barcode.Rows(i)("serial").ToString
                        End If

                        If serialuuid = "" Then
                            serialuuid = dt_item_barcode.Rows(i)("serialuuid").ToString
                        Else
                            serialuuid = serialuuid & "|~|" & dt_item_barcode.Rows(i)("serialuuid").ToString
                        End If

                    End If
                Next
            Else
                For i As Integer = 0 To dt_item_barcode.Rows.Count - 1
                    If dt_item_barcode.Rows(i)("dtluuid") = detail_uuid _
                        And dt_item_barcode.Rows(i)("itemuuid") = item_uuid Then

                        If serial = "" Then
                            serial = dt_item_barcode.Rows(i)("serial").ToString
                        Else
                            serial = serial & "," & dt_item_barcode.Rows(i)("serial").ToString
                        End If

                        If serialuuid = "" Then
                            serialuuid = dt_item_barcode.Rows(i)("serialuuid").ToString
                        Else
                            serialuuid = serialuuid & "|~|" & dt_item_barcode.Rows(i)("serialuuid").ToString
                        End If

                    End If
                Next
            End If



            ' When the cache yields no serial and both the online voucher permission and the
            ' internet flag are set, the serial is fetched online: the voucher lookup for negative
            ' prices, the inventory lookup otherwise. serialuuid is passed in with whatever the
            ' cache loop left in it.
            If serial = "" Then
                If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                    If sale_price < 0 Then
                        serial = voucher3x_cls.getVoucherSerialOnline(posuuid, item_uuid, serialuuid)
                    Else
                        serial = inventory3x_cls.getSerialOnline(detail_uuid, serialuuid)
                    End If
                End If
            End If


            '-- itemimage
            Dim firstTime As Boolean = True
            Dim posrow = -1
            For i As Integer = 0 To dt_item.Rows.Count - 1
                If dt_item.Rows(i)("itemuuid") = item_uuid Then
                    firstTime = False
                    ' The price text uses the format held in WELSALIXAdmin3x.setDecimal and serves
                    ' as both the price and the amount of the new row.
                    pricetmp = sale_price.ToString(WELSALIXAdmin3x.setDecimal)
                    qtytmp = "1"
                    If setid = "1" Or setid = "2" Then
                        qtytmp = ""
                    End If

                    '''''''''''''''''''''''''''NEW GST TAX DISPLAY CODE
                    Dim tempTaxDisplay As String = "0"
                    Dim taxEnabled As Boolean = False

                    If tax_amount > 0 Then
                        If tax_type = "Inclusive Percentage" Then
                            tempTaxDisplay = tax_amount.ToString & " % incl"
                        ElseIf tax_type = "Percentage" Then
                            tempTaxDisplay = tax_amount.ToString & " %"
                        ElseIf tax_type = "Inclusive Amount" Then
                            tempTaxDisplay = tax_amount.ToString & " incl"
                        Else
                            tempTaxDisplay = tax_amount.ToString
                        End If
                        taxEnabled = True
                    Else
                        If tax_type = "Inclusive Percentage" Then
                            tempTaxDisplay = "0% incl"

                        End If
                    End If

                    ' The stored image path is loaded only when image display is on and the file
                    ' exists; a file that exists but fails to load also falls back to noPhoto.
                    ' Images wider than 100 are resized to 100 only while image display is on.
                    If WELSALIXAdmin3x.varPosDisplayImage Then
                        If File.Exists(dt_item.Rows(i)("inv_imagepath").ToString) Then
                            Try
                                itemimage = Bitmap.FromFile(dt_item.Rows(i)("inv_imagepath").ToString)
                            Catch ex As Exception
                                itemimage = My.Resources.noPhoto
                            End Try
                        Else
                            itemimage = My.Resources.noPhoto
                        End If
                    Else
                        itemimage = My.Resources.noPhoto
                    End If

                    If itemimage.Width > 100 And WELSALIXAdmin3x.varPosDisplayImage Then
                        itemimage = resizePhoto(itemimage, 100)
                    End If

                    ' Time-charged items replace the stored qty with the time since the line was
                    ' created: datecreation, in style 20 text, is converted to a Date and compared
                    ' with Now in whole minutes.
                    If thisitem.qty_by_time = 1 Then
                        Dim addDate As Date = datecreation
                        item_qty = DateDiff(DateInterval.Minute, addDate, Now)

                        ' With the free 10 minutes option, a leftover under 10 minutes is dropped
                        ' and anything more rounds up to the next hour. For example 68 minutes is
                        ' 1.133 hours, leftover 0.133 is under 0.1667, so qty is 1; 95 minutes is
                        ' 1.583 hours, leftover 0.583, so qty is 2. Without the option qty is the
                        ' hours to two decimals, so 95 minutes gives "1.58".
                        If WELSALIXAdmin3x.varQtyByTimeFree10Min Then
                            Dim amt As Double = (10 / 60)
                            Dim wholeNumber As Integer = Math.Floor(item_qty / 60)

                            If ((item_qty / 60) - wholeNumber) < amt Then
                                item_qty = wholeNumber
                            Else
                                item_qty = Math.Ceiling(item_qty / 60)
                            End If

                        Else
                            item_qty = (item_qty / 60).ToString("0.00")
                        End If
                    End If


                    Dim row As DataRow = frmPOS25x.POStbl.NewRow

                    ' A line with a parent detail uuid is a member of a set and goes into
                    ' POStblSet; all others go into POStbl. The same test decides where the row is
                    ' added and which table the option loop updates.
                    If parent_dtluuid <> "" Then
                        row = frmPOS25x.POStblSet.NewRow
                    Else
                        row = frmPOS25x.POStbl.NewRow
                    End If

                    row("ColImg") = itemimage
                    ' The item code stored on the detail line takes precedence over the item
                    ' master code.
                    row("item") = If(item_code <> "", item_code, dt_item.Rows(i)("itemcode").ToString)
                    row("nickname") = dt_item.Rows(i)("nickname").ToString
                    row("itemDesc") = dt_item.Rows(i)("itemdesc").ToString
                    row("price") = pricetmp
                    row("qty") = item_qty
                    row("amount") = pricetmp
                    row("itemuuid") = dt_item.Rows(i)("itemuuid").ToString
                    row("disc") = item_dis.ToString(WELSALIXAdmin3x.setDecimal)
                    ' Discount as a percentage of the price per unit of qty, computed as discount
                    ' / price * 100 / qty with the string operands converted to numbers. For
                    ' example discount 5, price "20.00" and qty "2" give 12.5.
                    row("percentage") = Val((item_dis.ToString / pricetmp * 100 / item_qty).ToString(WELSALIXAdmin3x.setDecimal))
                    row("parent_itemuuid") = ""
                    row("unituuid") = unit_uuid
                    row("remark") = remark
                    row("option") = options
                    row("optionuuid") = options_uuid
                    row("serial") = serial
                    row("serialuuid") = serialuuid
                    row("goodsexchange") = goods_exchange_name
                    row("goodsexchangeuuid") = goods_exchange_uuid
                    row("tax") = tempTaxDisplay
                    row("chk") = chk
                    row("serv") = addby
                    row("servByid") = admiCode
                    row("setid") = setid
                    row("priceuuid") = priceuuid
                    row("unit") = unitname
                    row("dateCreation") = datecreation
                    row("cost") = itemCost
                    row("tax_type") = tax_type
                    row("tax_enabled") = taxEnabled
                    row("categoryuuid") = dt_item.Rows(i)("categoryuuid").ToString
                    row("posdetailuuid") = detail_uuid
                    row("parent_dtluuid") = parent_dtluuid
                    row("taxcodeuuid") = taxcodeuuid
                    row("complete_date") = pos_complete_date.ToString("yyyy-MM-dd HH:mm:ss")
                    row("item_tag") = thisitem
                    row("hide_from_receipt") = hide_from_receipt

                    ' The original-value columns start equal to the discount, percentage and price
                    ' just loaded; disc_ori_percent is not formatted with setDecimal as percentage
                    ' is.
                    row("disc_ori_value") = item_dis.ToString
                    row("disc_ori_percent") = Val((item_dis.ToString / pricetmp * 100 / item_qty).ToString)
                    row("price_ori_value") = pricetmp

                    row("loadedrow") = "*"

                    If parent_dtluuid <> "" Then
                        frmPOS25x.POStblSet.Rows.Add(row)
                        posrow = frmPOS25x.POStblSet.Rows.Count - 1
                    Else
                        Try
                            ' An error adding a top-level row is shown in a message box and
                            ' loading continues; posrow is still taken as the last row of POStbl.
                            frmPOS25x.POStbl.Rows.Add(row)
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                        posrow = frmPOS25x.POStbl.Rows.Count - 1
                    End If

                    Dim intdone As Integer
                    Dim crrrowidx As Integer = frmPOS25x.POStbl.Rows.Count - 1

                    ' Focus moves to the last row of POStbl after each loaded line.
                    frmPOS25x.gvPOS.FocusedRowHandle = crrrowidx

                    ' When dual screen is enabled and the second display is visible, the new row
                    ' is mirrored there as a set row or a normal row; any error from the second
                    ' display is ignored so loading goes on.
                    If WELSALIXAdmin3x.varDualScreen = True Then
                        Try
                            If frm2ndDisplay3x.Visible = True Then

                                If parent_dtluuid <> "" Then
                                    frm2ndDisplay3x.addSetRow(row)
                                Else
                                    frm2ndDisplay3x.addRow(row)
                                End If

                                frm2ndDisplay3x.update2nddisplayPOS(crrrowidx)
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    If CType(setid, Double) = 0 Then
                        intdone = 0
                    Else
                        intdone = 1
                    End If

                    Dim done As Boolean = intdone


                    ' Items with components get one zero-priced row per component in POStbl,
                    ' tagged with this item's uuid as parent_itemuuid. Component qty is the
                    ' element qty times the line qty, so an element qty of 2 on a line of 3 gives
                    ' 6. This reader runs on sqlcmd3 while reader2 is still open on sqlcmd, and is
                    ' closed before the next detail row is read.
                    If dt_item.Rows(i)("element_cnt") > 0 Then

                        sqlcmd3.CommandText = "Select 0, i.itemcode, i.itemdesc, c.elementqty, u.unituuid, c.itemuuid,c.elementuuid " _
                                            & "From inventoryitem_component c Inner Join inventoryitem i On c.elementuuid = i.itemuuid " _
                                            & "Inner Join unit u On c.element_unituuid = u.unituuid " _
                                            & "where c.itemuuid=@itemuuid and c.companyid=@companyid"
                        sqlcmd3.Parameters.Clear()
                        sqlcmd3.Parameters.AddWithValue("@itemuuid", item_uuid)
                        sqlcmd3.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

                        Dim row_component As DataRow

                        Dim reader3 As SqlDataReader = sqlcmd3.ExecuteReader()
                        Dim component_row() As Object
                        Dim component_row_original() As Object

                        While reader3.Read
                            component_row = {"", reader3(1).ToString, "0.00", reader3(3).ToString * item_qty, "0.00", reader3(6).ToString, 0, 0, item_uuid, locuuid, reader3(4).ToString}
                            component_row_original = {reader3(3), reader3(1).ToString, "0.00", "0.00"}

                            'create primary&second component list
                            row_component = getPOSfrm.POStbl.NewRow

                            row_component("item") = reader3(1).ToString
                            row_component("price") = 0
                            row_component("qty") = Val(reader3(3).ToString) * item_qty
                            row_component("amount") = 0
                            row_component("itemuuid") = reader3(6).ToString
                            row_component("disc") = 0
                            row_component("percentage") = 0
                            row_component("parent_itemuuid") = item_uuid
                            row_component("unituuid") = reader3(4).ToString

                            getPOSfrm.POStbl.Rows.Add(row_component)

                        End While

                        reader3.Close()
                    End If

                    ' Only the first dt_item row matching the item is used.
                    Exit For

                End If
            Next

            '---------------------------------------------------------------
            '-- load item option
            For i As Integer = 0 To dt_option.Rows.Count - 1
                ' Options belong to this line when their docuuid equals the detail uuid. Each
                ' becomes a row in POStblOption with qty 1 and is appended to the line's option
                ' text and uuid list, which are written back into the grid row at posrow after
                ' every option.
                If dt_option.Rows(i)("docuuid") = detail_uuid Then
                    Dim rowOption As DataRow
                    rowOption = frmPOS25x.POStblOption.NewRow
                    Dim option_uuid As String = dt_option.Rows(i)("options_uuid").ToString
                    Dim option_name As String = dt_option.Rows(i)("options").ToString
                    Dim option_price As Double = Val(dt_option.Rows(i)("price").ToString)
                    ' The price goes through "0.00" text and back to Double, so 1.567 becomes 1.57
                    ' and 1.5 stays 1.5 in the text built below.
                    Dim ttlprice_tmp As Double = option_price.ToString("0.00")

                    Dim option_qty As Integer = 1

                    rowOption("docuuid") = dt_option.Rows(i)("docuuid").ToString
                    rowOption("itemgroupuuid") = option_uuid
                    rowOption("option_name") = option_name
                    rowOption("option_price") = ttlprice_tmp
                    rowOption("qty") = 1

                    ' For example options Cheese at 1.5 and Egg at 1 give "Cheese Add: 1.5,Egg
                    ' Add: 1", with their uuids joined by "|~|".
                    If options = "" Then
                        options = option_name & " Add: " & ttlprice_tmp
                    Else
                        options = options & "," & option_name & " Add: " & ttlprice_tmp
                    End If

                    If options_uuid = "" Then
                        options_uuid = option_uuid
                    Else
                        options_uuid = options_uuid & "|~|" & option_uuid
                    End If

                    ' Top-level lines add their option rows to POStblOption and update POStbl; set
                    ' members only update their POStblSet row and refresh that set row on the
                    ' second display, without adding an option row.
                    If parent_dtluuid = "" Then
                        frmPOS25x.POStblOption.Rows.Add(rowOption)

                        frmPOS25x.POStbl(posrow)("option") = options
                        frmPOS25x.POStbl(posrow)("optionuuid") = options_uuid

                    Else
                        frmPOS25x.POStblSet(posrow)("option") = options
                        frmPOS25x.POStblSet(posrow)("optionuuid") = options_uuid
                        If WELSALIXAdmin3x.varDualScreen Then
                            Try
                                frm2ndDisplay3x.updateSetRow(frmPOS25x.POStblSet(posrow))
                            Catch ex As Exception
                            End Try
                        End If


                    End If

                End If
            Next

            ' Lines whose item is missing from the dt_item cache are built into an item_tag and
            ' handed to frmPOS25x.additemtopos_tbl, which returns the index of the row it adds.
            ' These rows use the noPhoto image, and the code text "Item Not Found" when the line
            ' has no stored item code.
            If firstTime Then
                pricetmp = sale_price.ToString(WELSALIXAdmin3x.setDecimal)
                Dim qtyset As String = "1"
                If setid = "1" Or setid = "2" Then
                    qtyset = ""
                End If

                '''''''''''''''''''''''''''NEW GST TAX DISPLAY CODE
                Dim tempTaxDisplay As String = "0"
                Dim taxEnabled As Boolean = False

                ' Same tax label rules as in the cached-item branch, except a zero amount leaves
                ' "0" for every tax type, inclusive percentage included.
                If tax_amount > 0 Then
                    If tax_type = "Inclusive Percentage" Then
                        tempTaxDisplay = tax_amount.ToString & " % incl"
                    ElseIf tax_type = "Percentage" Then
                        tempTaxDisplay = tax_amount.ToString & " %"
                    ElseIf tax_type = "Inclusive Amount" Then
                        tempTaxDisplay = tax_amount.ToString & " incl"
                    Else
                        tempTaxDisplay = tax_amount.ToString
                    End If
                    taxEnabled = True
                End If

                itemimage = My.Resources.noPhoto

                If itemimage.Width > 100 And WELSALIXAdmin3x.varPosDisplayImage Then
                    itemimage = resizePhoto(itemimage, 100)
                End If

                ' Time-charged lines on this path use hours to two decimals; the free 10 minutes
                ' rounding is not applied here.
                If thisitem.qty_by_time = 1 Then
                    Dim addDate As Date = datecreation
                    item_qty = DateDiff(DateInterval.Minute, addDate, Now)
                    item_qty = (item_qty / 60).ToString("0.00")
                End If

                Dim row() As Object = {1, If(item_code <> "", item_code, "Item Not Found"), "", pricetmp, pricetmp}
                Dim item_tag_new As New item_tag
                item_tag_new.pos_colImg = itemimage

                item_tag_new.pos_itemcode = If(item_code <> "", item_code, "Item Not Found")
                item_tag_new.price = pricetmp
                item_tag_new.qty = item_qty
                item_tag_new.itemuuid = item_uuid
                item_tag_new.pos_Disc = item_dis
                ' pos_amount and pos_Disc_percent both hold the discount percentage per unit of
                ' qty, computed as in the cached-item branch; pos_amount is formatted with
                ' setDecimal before Val, pos_Disc_percent is not.
                item_tag_new.pos_amount = Val((item_dis.ToString / pricetmp * 100 / item_qty).ToString(WELSALIXAdmin3x.setDecimal))
                item_tag_new.locuuid = locuuid
                item_tag_new.unituuid = unit_uuid
                item_tag_new.pos_remark = remark
                item_tag_new.pos_option = options
                item_tag_new.pos_optionuuid = options_uuid
                item_tag_new.pos_serial = serial
                item_tag_new.pos_serialuuid = serialuuid
                item_tag_new.doc_goods_exchange = goods_exchange_name
                item_tag_new.doc_goods_exchange_uuid = goods_exchange_uuid
                item_tag_new.tax_amount = tempTaxDisplay
                item_tag_new.pos_chk = chk
                item_tag_new.pos_serv_by = addby
                item_tag_new.pos_servbyid = admiCode
                item_tag_new.pos_setid = setid
                item_tag_new.priceuuid = priceuuid
                item_tag_new.unitname = unitname
                item_tag_new.pos_datecreation = datecreation
                item_tag_new.itemCost = itemCost
                item_tag_new.tax_type = tax_type
                item_tag_new.tax_enabled = taxEnabled
                item_tag_new.pos_detailuuid = detail_uuid
                item_tag_new.pos_tax_code = tax_code
                item_tag_new.pos_taxcodeuuid = taxcodeuuid
                item_tag_new.pos_complete_date = pos_complete_date
                ' CInt of True is -1 in Visual Basic, so a hidden line gives auto_hide -1 and a
                ' visible one 0.
                item_tag_new.auto_hide = CInt(hide_from_receipt)

                item_tag_new.pos_Disc = item_dis
                item_tag_new.pos_Disc_percent = Val(item_dis.ToString / pricetmp * 100 / item_qty)

                Dim row_num As Integer = frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl, frmPOS25x.leContacts.EditValue, item_uuid, pricetmp, item_tag_new.pos_itemcode, locuuid, unit_uuid, priceuuid, item_tag_new, "", "", 1, 0, 0, "", False, False, False, False, False, False, "", "", "", "", False)

                ' The index returned by additemtopos_tbl picks the row to mirror on the second
                ' display; errors there are ignored.
                If WELSALIXAdmin3x.varDualScreen = True Then
                    Try
                        If frm2ndDisplay3x.Visible = True Then
                            Dim rowdual As DataRow = getPOSfrm.POStbl.Rows(row_num)
                            frm2ndDisplay3x.addRow(rowdual)
                        End If
                    Catch ex As Exception

                    End Try
                End If


            End If
        End While
        ' The detail reader must be closed before sqlcmd runs the header query on the same
        ' connection.
        reader2.Close()

        '--------  3. Extract pos and update the panel accordingly --------
        sqlcmd.CommandText = "Select coalesce(c.comname, '') as comname, p.customeruuid, p.posuuid, p.personid, pay.paidamount, pay.amount, pay.discount, " _
                               & "p.tableno, pay.otax_type, pay.otax_amount,pay.s_charge_type, pay.s_charge_amount,p.customerid,p.status,COALESCE(p.void, 0) as void, " _
                               & "pl.pos_layout_name as tablename, convert(nvarchar(50), p.transdate, 20) as transdate, " _
                               & "p.pos_headeruuid, coalesce(ph.pos_line1, '') as pos_line1, " _
                               & "coalesce(pay.tourism_tax_enabled, 0) as tourism_tax_enabled, coalesce(p.pager_no, 0) as pager_no " _
                               & "From pos" & recSuffix & " p " _
                               & "Left Join customer c On p.customeruuid = c.customeruuid " _
                               & "Left Join pos_payment" & recSuffix & " pay On p.posuuid = pay.posuuid " _
                               & "Left Join pos_layout pl On pl.pos_layout_id = p.tableno " _
                               & "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid " _
                               & "where p.posuuid=@posuuid"

        sqlcmd.CommandText = tsql_mysql.t_my_select(sqlcmd.CommandText)
        sqlcmd.Parameters.Clear()
        sqlcmd.Parameters.AddWithValue("@posuuid", posuuid)
        reader2 = sqlcmd.ExecuteReader
        reader2.Read()

        Dim paid_amount As Double = 0
        Dim dataAmount As Double = 0
        Dim void As Integer = 0

        ' All header-to-screen assignments sit in one Try whose Catch does nothing, so an error in
        ' any step, such as no header row, skips the remaining steps of this block while the rest
        ' of the method still runs.
        Try

            ' Service charge text: the "Percentage" and "Incl Percent" types append a percent
            ' sign, so 10 becomes "10%"; other types show the bare amount. A zero or missing
            ' amount leaves the text empty.
            frmPOS25x.posReceipt.srvcPct = ""
            If Val(reader2("s_charge_amount").ToString) > 0 Then
                If reader2("s_charge_type").ToString = "Percentage" _
                    Or reader2("s_charge_type").ToString = "Incl Percent" Then

                    frmPOS25x.posReceipt.srvcPct = reader2("s_charge_amount").ToString & "%"

                Else
                    frmPOS25x.posReceipt.srvcPct = reader2("s_charge_amount").ToString
                End If
            End If

            ' Order tax text follows the same rule, with the "Percentage" and "Inclusive Percent"
            ' types getting the percent sign.
            frmPOS25x.rcpPayment.taxAmt = ""
            If Val(reader2("otax_amount").ToString) > 0 Then
                If reader2("otax_type").ToString = "Percentage" _
                    Or reader2("otax_type").ToString = "Inclusive Percent" Then

                    frmPOS25x.rcpPayment.taxAmt = reader2("otax_amount").ToString & "%"

                Else
                    frmPOS25x.rcpPayment.taxAmt = reader2("otax_amount").ToString
                End If
            End If


            getPOSfrm.leContacts.EditValue = reader2("customeruuid").ToString
            getPOSfrm.cboServiceBy.Text = WELSALIX3x.getAdminUserCodeFromAdminID(reader2("personid").ToString)
            frmPOS25x.rcpPayment.tableNo = reader2("tableno")

            ' A document tied to a table (tableno not "0") enables the table layout button only
            ' when varDisableLayoutBtn is off; a document without a table enables it regardless.
            If reader2("tableno").ToString <> "0" Then
                getPOSfrm.btnTableLayout.Enabled = Not WELSALIXAdmin3x.varDisableLayoutBtn
            Else
                getPOSfrm.btnTableLayout.Enabled = True
            End If

            getPOSfrm.txtTableName.SelectedValue = reader2("tableno").ToString

            frmPOS25x.tsLblTable.Text = reader2("tablename").ToString
            dataAmount = Val(reader2("amount").ToString)
            frmPOS25x.posReceipt.extraDisc = Val(reader2("discount").ToString)
            getPOSfrm.txtPax.Text = reader2("customerid").ToString

            frmPOS25x.btnPager.Text = reader2("pager_no").ToString

            ' An empty status shows and stores "None" in both the tag and the text of the status
            ' button.
            getPOSfrm.btnPosStatus.Tag = If(reader2("status").ToString = "", "None", reader2("status").ToString)
            getPOSfrm.btnPosStatus.Text = If(reader2("status").ToString = "", "None", reader2("status").ToString)
            getPOSfrm.cboReceiptHeader.SelectedValue = reader2("pos_headeruuid").ToString

            ' void is read as text and converted to Integer; the coalesce in the query turns a
            ' null into 0. It decides the button states after the paid check below.
            void = reader2("void").ToString
            refreshStatus()

            '-- pos_payment
            paid_amount = Val(reader2("paidamount").ToString)

            frmPOS25x.posReceipt.paidHist = runningReceipt3x.getTotalPaymentHistory(posuuid)

            If runningReceipt3x.getPaymenttype(posuuid) = "Multi" Then
                frmPOS25x.posReceipt.tendered = 0
            Else
                frmPOS25x.posReceipt.tendered = 0
            End If

            ' The clock timer is stopped and the receipt date picker shows the stored transaction
            ' date in a long format.
            frmPOS25x.Timer_time.Stop()

            getPOSfrm.dtpNewReceiptDate.Visible = True
            getPOSfrm.dtpNewReceiptDate.CustomFormat = "dd MMM yyyy hh:mm:ss tt "
            getPOSfrm.dtpNewReceiptDate.Value = reader2("transdate")

            ' Tourism tax is switched on only when the stored flag reads as 1.
            If Val(reader2("tourism_tax_enabled").ToString) = 1 Then
                rcpPayment.tourismTax = True
            Else
                rcpPayment.tourismTax = False
            End If

            pos_cls.setPOPStatusDisplay(btnStatus.Tag)

        Catch ex As Exception

        End Try


        ' Closed outside the Try so it also runs when the header block fails partway.
        reader2.Close()

        ' Only rows flagged installment = '1' are returned; when present they tick the installment
        ' box and fill the reminder frequency and next reminder text. A document without such a
        ' row leaves those controls as clear() left them.
        sqlcmd.CommandText = "select installment, installment_remind_fre, installment_next_reminder from pos_ext" & recSuffix & " " _
                             & "where posuuid = @posuuid and installment = '1';"
        sqlcmd.Parameters.Clear()
        sqlcmd.Parameters.AddWithValue("@posuuid", posuuid)

        reader2 = sqlcmd.ExecuteReader
        While reader2.Read
            If Val(reader2("installment").ToString) = 1 Then
                getPOSfrm.chkInstallment.Checked = True
                getPOSfrm.nuInstallRemindFre.Value = Val(reader2("installment_remind_fre").ToString)
                getPOSfrm.lblNextReminderDate.Text = "Next remind date is " & reader2("installment_next_reminder").ToString

            End If
        End While
        reader2.Close()

        ' All three connections close here; the pos_cls loaders that follow take posuuid and their
        ' target controls as arguments.
        sqlcmd.Connection.Close()
        sqlcmd2.Connection.Close()
        sqlcmd3.Connection.Close()

        pos_cls.loadEvents(posuuid, getPOSfrm.txtAppt)
        pos_cls.loadVehicle(posuuid, getPOSfrm.txtVehicleNo, getPOSfrm.txtVehicleMileage, getPOSfrm.cboMaker, getPOSfrm.cboModel, getPOSfrm.cboColor, getPOSfrm.txtRemark, getPOSfrm.txtNextServiceMileage, getPOSfrm.dtpVehicleNextServiceDate)

        ' Pet details load only when the customer type is "Pets".
        If WELSALIXAdmin3x.varCustomerType = "Pets" Then
            pos_cls.loadPet(posuuid, getPOSfrm.txtPet, getPOSfrm.txtPetRemark, getPOSfrm.dtpPetNextServDate)
        End If

        ' A paid receipt enables void and reopen, shows the edit label and update receipt button,
        ' and disables order, cash, other and exact on both frmTransInfo3x and frmPOS25x. Attach,
        ' detach and clear-tag are disabled unless varAttachPaid is set, in which case the
        ' update-attach button is shown instead.
        Dim paidCondition As Boolean = runningReceipt3x.isPaid(posuuid)

        If paidCondition = True Then
            If suppressMsgBox = True Then
            Else
                Dim msg As New frmTopMsgBox
                msg.showMsg("The receipt has been paid", True, "", False, "", False, "", False, 1300, True, True)
            End If

            getPOSfrm.btnVoid.Enabled = True
            getPOSfrm.btnReopen.Enabled = True
            getPOSfrm.tsLblEdit.Visible = True
            frmTransInfo3x.btnOrder.Enabled = False
            frmPOS25x.btnFront_Order.Enabled = False
            frmTransInfo3x.btnCash.Enabled = False
            frmPOS25x.btnFront_Cash.Enabled = False
            frmTransInfo3x.btnOther.Enabled = False
            frmPOS25x.btnFront_Other.Enabled = False
            frmTransInfo3x.btnExact.Enabled = False
            frmPOS25x.btnFront_Exact.Enabled = False

            frmPOS25x.btnUpdateReceipt.Visible = True
            frmPOS25x.btnUpdateReceipt.Enabled = True

            If Not WELSALIXAdmin3x.varAttachPaid Then
                getPOSfrm.btnAttach.Enabled = False
                getPOSfrm.btnDetach.Enabled = False
                getPOSfrm.btnClearTag.Enabled = False
            Else
                getPOSfrm.btnUpdateAttach.Visible = True
            End If

            getPOSfrm.dtpNewReceiptDate.Enabled = True

        Else
            ' An unpaid receipt disables void and reopen. A voided one also loses the order and
            ' payment buttons; otherwise frmPOS25x.checkBtn sets them, the disable-modify-order
            ' permission then turns order and delete off, and
            ' checkPettyCashOverLimitBlockTransaction runs after those.
            getPOSfrm.btnVoid.Enabled = False
            getPOSfrm.btnReopen.Enabled = False

            getPOSfrm.btnUpdateAttach.Visible = True

            If void = 1 Then
                frmTransInfo3x.btnOrder.Enabled = False
                frmPOS25x.btnFront_Order.Enabled = False
                frmTransInfo3x.btnCash.Enabled = False
                frmPOS25x.btnFront_Cash.Enabled = False
                frmTransInfo3x.btnOther.Enabled = False
                frmPOS25x.btnFront_Other.Enabled = False
                frmTransInfo3x.btnExact.Enabled = False
                frmPOS25x.btnFront_Exact.Enabled = False

            Else
                frmPOS25x.checkBtn()

                If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_modify_order) Then
                    frmTransInfo3x.btnOrder.Enabled = False
                    frmPOS25x.btnFront_Order.Enabled = False
                    getPOSfrm.btnDel3.Enabled = False
                End If

                checkPettyCashOverLimitBlockTransaction()
            End If

        End If

        getPOSfrm.chkPickupDone.Visible = True
        getPOSfrm.chkServiceDone.Visible = True
        getPOSfrm.dtpServiceDoneDate.Visible = True

        frmTransInfo3x.btnUpdateReceipt.Enabled = True

        ' Bank charges and other payment extra charges are loaded before calcAll so the totals it
        ' computes include them.
        pos_cls.loadCCBankCharges(pos_cls.ccBankCharges, posuuid)
        otherExtraCharges = pos_cls.loadOtherPaymentExtraCharges(posuuid)
        pos_cls.calcAll()

        '-----------Load voucher availabe-------------
        Dim vchr_offline As Double = 0

        ' The offline and third-party voucher loaders receive posReceipt.grandTotal as computed by
        ' the calcAll just above, so that call must come first. When their combined return is
        ' positive it is shown in the coupon label and totals are recalculated.
        vchr_offline += pos_cls.loadOfflineVoucher(pos_cls.cvoucheroffline, posuuid, posReceipt.grandTotal)

        Dim vchr_3rd As Double = 0

        vchr_3rd += pos_cls.load3rdPartyVoucher(pos_cls.thirdPartyVoucher, posuuid, posReceipt.grandTotal)

        Dim tot_coupon As Double = vchr_offline + vchr_3rd

        If tot_coupon > 0 Then
            frmPOS25x.tsLblCoupon.Text = tot_coupon.ToString("0.00")
            pos_cls.calcAll()
        End If

        ' The document uuid is stored on posReceipt after the totals are computed.
        frmPOS25x.posReceipt.posuuid = posuuid

        pos_cls.loadAttach(posuuid, getPOSfrm.dgwAttach)
        pos_cls.resettxtfield(False)


        Dim rowNum As Integer = 0
        ' Each valid row handle from 0 upward has its master row collapsed and expanded again; the
        ' loop stops at the first handle that is not valid.
        Do While frmPOS25x.gvPOS.IsValidRowHandle(rowNum)
            frmPOS25x.gvPOS.CollapseMasterRow(rowNum)
            frmPOS25x.gvPOS.ExpandMasterRow(rowNum)
            rowNum += 1
        Loop

        ' Pairs with the SuspendLayout made before any rows were loaded.
        getPOSfrm.gcPOS.ResumeLayout()

    End Sub
End Class
