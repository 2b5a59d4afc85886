' Reloads a stored POS receipt into the open POS form. populatePOS reads the receipt's detail
' lines in one pass and matches each one against caches fetched beforehand for options, service
' staff, serials, items and goods exchanges. Each line becomes a grid row, a set row, or a
' placeholder row when its item is missing from the item cache. It then reads the receipt header
' and payment settings into form fields and shared receipt state, loads installment, event,
' vehicle and pet data, and enables or disables buttons according to the paid and void state.
' Totals are calculated last, a second time when vouchers add an amount, while the grid layout
' stays suspended.
Imports System.Windows.Forms
Imports System.ServiceProcess
Imports System.Management
Imports Zen.Barcode
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Data
Imports System.Drawing
Imports System.IO
Imports LazopSdk
Imports DevExpress.Utils.Drawing
Imports ixlavel
Partial Public Class clsPOS
    ''' <summary>
    ''' Loads the receipt identified by posuuid into the POS form. suppressMsgBox hides the paid
    ''' notice. A non-empty receiptNo is shown as given instead of being looked up. dummy switches
    ''' the receipt tables to their _dummy copies. An empty posuuid, or one for which
    ''' checkReceiptPosted returns True, returns before anything on the form is cleared.
    ''' </summary>
    Sub populatePOS(posuuid As String, Optional suppressMsgBox As Boolean = False, Optional receiptNo As String = "", Optional dummy As Boolean = False)
        If posuuid = "" Then
            Exit Sub
        End If

        If checkReceiptPosted(posuuid) Then
            Exit Sub
        End If
        ' populatingPOS is raised before the form is cleared. It is lowered only after totals,
        ' attachments and text fields have been reset near the end of the method.
        populatingPOS = True
        ' The customer and event fields on frmLayout3x are blanked together with clear(False), so
        ' nothing from the previously shown receipt carries into this one.
        frmLayout3x.customerName = "" : frmLayout3x.eventbody = "" : frmLayout3x.eventuuid = ""
        clear(False)
        ' Grid layout stays suspended for the whole load and is resumed on the method's last line,
        ' after the master rows are re-expanded.
        getPOSfrm.gcPOS.SuspendLayout()
        ' When no receiptNo is passed, the number is looked up from the uuid through
        ' runningReceipt3x.getReceiptNOviaUUID.
        If receiptNo = "" Then
            getPOSfrm.txtReceiptNo.Text = runningReceipt3x.getReceiptNOviaUUID(posuuid, False)
        Else
            getPOSfrm.txtReceiptNo.Text = receiptNo
        End If
        Dim ds As SqlDataReader
        Dim timeNow As DateTime
        Dim adminuuid As String
        Dim setid As String
        ' Three commands each get their own connection. cmdCat runs the component query while the
        ' detail reader on cmd is still open, so that query stays off the busy connection. All
        ' three connections are closed after the installment query.
        Dim cmd As SqlCommand = getCmd
        Dim cmd2nd As SqlCommand = getCmd
        Dim cmdCat As SqlCommand = getCmd
        cmd.Connection.Open()
        cmd2nd.Connection.Open()
        cmdCat.Connection.Open()
        Dim discountedAmt As Decimal
        Dim dtlitemcode As String
        Dim invalItemCode As Boolean
        Dim dtlTaxType As String
        Dim dtlTaxAmount As Double
        Dim dtlTaxCode As String
        Dim dtlTaxCodeUuid As String
        Dim dt_complete_date As Date
        Dim automaticHideFromReceiptPrint As Boolean
        Dim option_cache As DataTable
        Dim serv_cache As DataTable
        Dim serial_cache As DataTable
        Dim item_cache As DataTable
        Dim goodsExc_cache As DataTable
        Dim itemTags() As ixlavel.item_tag
        ' tableSuffix redirects the receipt-owned tables (posdetail, pos, pos_detail_ext,
        ' pos_payment, pos_ext) to their _dummy copies. admin, unit, taxcode, customer,
        ' pos_layout, pos_header and the component tables are read from the normal tables in both
        ' cases.
        Dim tableSuffix As String = ""
        If dummy = True Then
            tableSuffix = "_dummy"
        End If
        ' Each cache is fetched once per receipt and then scanned for every detail line, instead
        ' of running a query per line. The option and service caches take the dummy flag. The
        ' serial, item and goods exchange caches are keyed by posuuid alone.
        option_cache = cache_doc_option(posuuid, dummy)
        serv_cache = cache_doc_service_by(posuuid, dummy)
        serial_cache = cache_inventory_barcode(posuuid, Nothing)
        item_cache = cache_item(posuuid)
        goodsExc_cache = cache_doc_goods_exchange(posuuid)
        ' Returns one row per detail line, ordered by itemid_drink, so grid rows appear in that
        ' order. Header dates repeat on every row as style-20 text (yyyy-mm-dd hh:mi:ss), which
        ' lets later checks compare them as strings. Missing tax and tax code fields are coalesced
        ' to empty or zero, and sequence is read as hide_from_receipt.
        cmd.CommandText = "select posdetail.itemuuid,posdetail.itemqty,posdetail.posuuid,posdetail.parent_itemuuid, " & _
                                      "posdetail.discount,posdetail.price,posdetail.unituuid, posdetail.remark," & _
                                      "'' as options,'' as options_uuid,posdetail.posdetailuuid, posdetail.parent_dtluuid, " & _
                                      " CONVERT(nvarchar(50), pos.duedate, 20) As pickup_date, " & _
                                      "CONVERT(nvarchar(50), pos.warrantydate, 20) As warranty_date, " & _
                                      " CONVERT(nvarchar(50), pos.servicedate, 20) As service_date, " & _
                                      "CONVERT(nvarchar(50), pos.pickup_donedate, 20) As pickup_donedate, " & _
                                      " CONVERT(nvarchar(50), pos.warranty_donedate, 20) As warranty_donedate, " & _
                                      "CONVERT(nvarchar(50), pos.service_donedate, 20) As service_donedate, " & _
                                      " CONVERT(nvarchar(50), pos.alert1, 20) As alert1, CONVERT(nvarchar(50), pos.alert2, 20) As alert2, " & _
                                      " CONVERT(nvarchar(50), pos.alert3, 20) As alert3, posdetail.chk, posdtlext.adminuuid,admin.usercode, " & _
                                      "posdetail.itemid_drink, posdetail.setid, u.unitname, " & _
                                      " CONVERT(nvarchar(50), posdetail.datecreation, 20) as datecreation, posdtlext.priceuuid, posdetail.locuuid, " & _
                                      " posdetail.itemcode as dtlitemcode, posdetail.itemcost, coalesce(posdtlext.tax_type, '') as tax_type, " & _
                                      " coalesce(posdtlext.tax_amount, 0) as tax_amount, coalesce(t.taxcode, '') as taxcode, coalesce(t.taxcodeuuid, '') as taxcodeuuid, " & _
                                      " coalesce(complete_date, '') as complete_date, coalesce(sequence, 0) as hide_from_receipt " & _
                                      " From posdetail" & tableSuffix & " posdetail Left Join pos" & tableSuffix & " pos On pos.posuuid = posdetail.posuuid " & _
                                      " Left Join pos_detail_ext" & tableSuffix & " posdtlext On posdetail.posdetailuuid = posdtlext.posdtluuid " & _
                                      " Left Join admin On posdtlext.adminuuid = admin.adminuuid left join unit u on u.unituuid = posdetail.unituuid " & _
                                      " left join taxcode t on t.taxcodeuuid = posdtlext.tax_code " & _
                                      " where posdetail.posuuid=@posuuid order by posdetail.itemid_drink"
        ' The text returned by tsql_mysql.t_my_select is what executes. Parameters are cleared
        ' first so nothing left from an earlier use of the command is bound.
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        ds = cmd.ExecuteReader

        ' These per-line values are set here once, and most are overwritten at the top of every
        ' loop pass. 1900-01-01 serves as the empty completion date.
        discountedAmt = 0.0
        invalItemCode = False
        dtlTaxAmount = 0.0
        dt_complete_date = CDate("1900-01-01 00:00:00")
        automaticHideFromReceiptPrint = False
        ' Item tags for all items on the receipt are fetched once, using the same table suffix.
        ' Each detail line picks its tag by itemuuid.
        itemTags = invItem_dll.getItemTagPOSUUID(posuuid, tableSuffix)


        Dim itemqty As String
        Dim unituuid As String
        Dim unitname As String
        Dim remark As String
        Dim chk As Boolean
        Dim amt As Double
        Dim servby As String
        Dim servbyid As String
        Dim opt As String
        Dim optuuid As String
        Dim dateCreation As String
        Dim dtlUUID As String
        Dim parentDtlUUID As String
        Dim dtlParentID As String
        Dim priceuuid As String
        Dim locuuid As String
        Dim goodsexchange As String
        Dim goodsexchangeuuid As String
        Dim itemuuid As String
        Dim itemCost As String
        Dim item As ixlavel.item_tag
        ' Each pass turns one detail row into a grid row. Single quotes are stripped from most
        ' text values as they are read. remark, dtlitemcode and the service-by values keep theirs.
        Do While ds.Read
            itemuuid = ds("itemuuid").ToString.Replace("'", "")
            itemqty = ds("itemqty").ToString.Replace("'", "")
            posuuid = ds("posuuid").ToString.Replace("'", "")
            dtlParentID = ds("parent_itemuuid").ToString.Replace("'", "")
            parentDtlUUID = ds("parent_dtluuid").ToString.Replace("'", "")
            discountedAmt = Val(ds("discount").ToString.Replace("'", ""))
            unituuid = ds("unituuid").ToString.Replace("'", "")
            remark = ds("remark").ToString()
            opt = ""
            optuuid = ""
            servby = ds("adminuuid").ToString()
            servbyid = ds("adminuuid").ToString()
            dtlUUID = ds("posdetailuuid").ToString.Replace("'", "")
            setid = ds("setid").ToString.Replace("'", "")
            unitname = ds("unitname").ToString.Replace("'", "")
            dateCreation = ds("datecreation").ToString.Replace("'", "")
            priceuuid = ds("priceuuid").ToString.Replace("'", "")
            itemCost = ds("itemcost").ToString.Replace("'", "")
            dtlitemcode = ds("dtlitemcode").ToString
            dtlTaxType = ds("tax_type").ToString.Replace("'", "")
            dtlTaxAmount = Val(ds("tax_amount").ToString.Replace("'", ""))
            dtlTaxCode = ds("taxcode").ToString.Replace("'", "")
            dtlTaxCodeUuid = ds("taxcodeuuid").ToString.Replace("'", "")
            ' An empty completion date falls back to 1900-01-01. Any other text must parse with
            ' CDate.
            If ds("complete_date").ToString.Replace("'", "") <> "" Then
                dt_complete_date = CDate(ds("complete_date").ToString.Replace("'", ""))
            Else
                dt_complete_date = CDate("1900-01-01 00:00:00")
            End If
            ' hide_from_receipt comes from the sequence column, and only the text "1" gives True.
            automaticHideFromReceiptPrint = IIf(ds("hide_from_receipt").ToString() = "1", True, False)
            goodsexchange = "" : goodsexchangeuuid = ""
            ' The first tag with a matching itemuuid becomes item. The detail row's itemcost fills
            ' in the tag's cost only when the tag has none. Recurrence start, stop and item uuid
            ' are fetched for this detail line when isRecurrItem_for_this_priceuuid is positive.
            For Each i As ixlavel.item_tag In itemTags
                If i.itemuuid = itemuuid Then
                    item = i
                    Exit For
                End If
            Next
            If item.itemCost Is Nothing Then
                item.itemCost = itemCost
            End If
            If item.isRecurrItem_for_this_priceuuid > 0 Then
                item.recurrence_startDate = invItem_dll.getRecurrenceStartDate(dtlUUID)
                item.recurrence_stopdate = invItem_dll.getRecurrenceEndDate(dtlUUID)
                item.recurrence_item_uuid = invItem_dll.getRecurrItemUUID(dtlUUID)
            End If
            ' When the receipt has any service-by rows at all, the single admin from
            ' pos_detail_ext is dropped and the line's staff is rebuilt from the cache. A line
            ' with no matching cache rows therefore ends up with no staff. Matches are
            ' comma-joined: usercodes A1 and B2 give servby "A1,B2", and servbyid lists the two
            ' adminuuids in the same order.
            If serv_cache.Rows.Count > 0 Then
                servby = ""
                servbyid = ""
            End If
            For cnti As Integer = 0 To serv_cache.Rows.Count - 1
                If serv_cache.Rows(cnti)("posdtluuid") = dtlUUID Then
                    If servbyid = "" Then
                        servby = serv_cache.Rows(cnti)("usercode").ToString()
                        servbyid = serv_cache.Rows(cnti)("adminuuid").ToString()
                    Else
                        servby = servby.ToString() + "," + serv_cache.Rows(cnti)("usercode").ToString()
                        servbyid = servbyid.ToString() + "," + serv_cache.Rows(cnti)("adminuuid").ToString()
                    End If
                End If
            Next
            ' The goods exchange display text is the itemcode, a space, a minus sign and the
            ' amount to two places, joined with commas. For example, codes X and Y with amounts
            ' 12.5 and 3 give "X -12.50,Y -3.00".
            For cnti As Integer = 0 To goodsExc_cache.Rows.Count - 1
                If goodsExc_cache.Rows(cnti)("posdetailuuid") = dtlUUID Then
                    If goodsexchange = "" Then
                        goodsexchange = goodsExc_cache.Rows(cnti)("itemcode").ToString() & " -" & Val(goodsExc_cache.Rows(cnti)("amount").ToString()).ToString("0.00")
                    Else
                        goodsexchange = goodsexchange + "," + goodsExc_cache.Rows(cnti)("itemcode").ToString() & " -" & Val(goodsExc_cache.Rows(cnti)("amount").ToString()).ToString("0.00")
                    End If
                End If
            Next
            ' The same matching rows are packed again into a structured string. Six fields
            ' (refposdetailuuid, itemqty, amount, return_onhand, balanceuuid, serialuuid) are
            ' joined by "|^|", and records are joined by "|~|".
            For cnti As Integer = 0 To goodsExc_cache.Rows.Count - 1
                If goodsExc_cache.Rows(cnti)("posdetailuuid") = dtlUUID Then
                    If goodsexchangeuuid = "" Then
                        goodsexchangeuuid = goodsExc_cache.Rows(cnti)("refposdetailuuid").ToString() & "|^|" & goodsExc_cache.Rows(cnti)("itemqty").ToString() & "|^|" & goodsExc_cache.Rows(cnti)("amount").ToString() & "|^|" & goodsExc_cache.Rows(cnti)("return_onhand").ToString() & "|^|" & goodsExc_cache.Rows(cnti)("balanceuuid").ToString() & "|^|" & goodsExc_cache.Rows(cnti)("serialuuid").ToString()
                    Else
                        goodsexchangeuuid = goodsexchangeuuid + "|~|" & goodsExc_cache.Rows(cnti)("refposdetailuuid").ToString() & "|^|" & goodsExc_cache.Rows(cnti)("itemqty").ToString() & "|^|" & goodsExc_cache.Rows(cnti)("amount").ToString() & "|^|" & goodsExc_cache.Rows(cnti)("return_onhand").ToString() & "|^|" & goodsExc_cache.Rows(cnti)("balanceuuid").ToString() & "|^|" & goodsExc_cache.Rows(cnti)("serialuuid").ToString()
                    End If
                End If
            Next
            chk = False
            ' chk is True only when the stored value reads as "1".
            If ds("chk").ToString.Replace("'", "") = "1" Then
                chk = True
            End If
            Dim servByName As String = ds("usercode").ToString.Replace("'", "")
            adminuuid = ds("adminuuid").ToString.Replace("'", "")

            ' Dates are compared as style-20 strings, which sort in date order, so anything before
            ' 1901 counts as unset: the box is blanked and its value set to 1900-01-01. Every
            ' detail row carries the same header dates, so the last row read decides these fields.
            ' A real pickup date also enables the pickup-done box.
            If IsDBNull(ds("pickup_date")) Or (ds("pickup_date") < "1901-01-01 00:00:00") Then
                getPOSfrm.txtPickupDate.Text = ""
                getPOSfrm.txtPickupDate.Value = CDate("1900-01-01 00:00:00")
            Else
                getPOSfrm.txtPickupDate.Text = ds("pickup_date").ToString()
                getPOSfrm.chkPickupDone.Enabled = True
            End If
            If IsDBNull(ds("warranty_date")) Or (ds("warranty_date") < "1901-01-01 00:00:00") Then
                getPOSfrm.txtWarrantyDt.Text = ""
                getPOSfrm.txtWarrantyDt.Value = CDate("1900-01-01 00:00:00")
            Else
                getPOSfrm.txtWarrantyDt.Text = ds("warranty_date").ToString()
            End If
            If IsDBNull(ds("service_date")) Or (ds("service_date") < "1901-01-01 00:00:00") Then
                getPOSfrm.txtServiceDt.Text = ""
                getPOSfrm.txtServiceDt.Value = CDate("1900-01-01 00:00:00")
            Else
                getPOSfrm.txtServiceDt.Text = ds("service_date").ToString()
                getPOSfrm.chkServiceDone.Enabled = True
            End If
            ' A missing pickup done date, or one before 1901, leaves the box unchecked. A real
            ' date checks it and shows the stored value.
            If IsDBNull(ds("pickup_donedate")) Then
                getPOSfrm.chkPickupDone.Checked = False
            ElseIf (ds("pickup_donedate") < "1901-01-01 00:00:00") Then
                getPOSfrm.chkPickupDone.Checked = False
            Else
                getPOSfrm.chkPickupDone.Checked = True
                getPOSfrm.dtpPickupDoneDate.Value = CDate(ds("pickup_donedate"))
            End If
            ' The service-done box ends up checked in all three branches, and only the date
            ' differs. The current time is used when no real done date is stored.
            If IsDBNull(ds("service_donedate")) Then
                getPOSfrm.chkServiceDone.Checked = True
                getPOSfrm.dtpServiceDoneDate.Value = Date.Now
            ElseIf (ds("service_donedate") < "1901-01-01 00:00:00") Then
                getPOSfrm.chkServiceDone.Checked = True
                getPOSfrm.dtpServiceDoneDate.Value = Date.Now
            Else
                getPOSfrm.chkServiceDone.Checked = True
                getPOSfrm.dtpServiceDoneDate.Value = CDate(ds("service_donedate"))
            End If
            ' Each alert picker gets 1900-01-01 when its alert is NULL, otherwise the parsed
            ' stored text.
            If IsDBNull(ds("alert1")) Then
                getPOSfrm.dtpAlert1.Value = (CDate("1900-01-01 00:00:00"))
            Else
                getPOSfrm.dtpAlert1.Value = (CDate(ds("alert1")))
            End If
            If IsDBNull(ds("alert2")) Then
                getPOSfrm.dtpAlert2.Value = (CDate("1900-01-01 00:00:00"))
            Else
                getPOSfrm.dtpAlert2.Value = (CDate(ds("alert2")))
            End If
            If IsDBNull(ds("alert3")) Then
                getPOSfrm.dtpAlert3.Value = (CDate("1900-01-01 00:00:00"))
            Else
                getPOSfrm.dtpAlert3.Value = (CDate(ds("alert3")))
            End If

            locuuid = ds("locuuid").ToString()
            ' price is read with Val, so non-numeric text becomes 0. The sign of the price decides
            ' how serials are matched below.
            amt = Val(ds("price").ToString())
            Dim voucherserial As String = ""
            Dim voucheruuid As String = ""
            ' For negative-priced lines, only serial rows flagged voucher = 1 are taken, and they
            ' are matched on the receipt uuid plus itemuuid. Other lines match on the detail uuid
            ' plus itemuuid. Serials are comma-joined for display, and their serialuuids are
            ' joined with "|~|".
            If amt < 0 Then
                For cntj As Integer = 0 To serial_cache.Rows.Count - 1
                    If serial_cache.Rows(cntj)("dtluuid") = posuuid And serial_cache.Rows(cntj)("itemuuid") = itemuuid And serial_cache.Rows(cntj)("voucher") = 1 Then
                        If voucherserial = "" Then
                            voucherserial = serial_cache.Rows(cntj)("serial").ToString()
                        Else
                            voucherserial = voucherserial + "," + serial_cache.Rows(cntj)("serial").ToString()
                        End If
                        If voucheruuid = "" Then
                            voucheruuid = serial_cache.Rows(cntj)("serialuuid").ToString()
                        Else
                            voucheruuid = voucheruuid + "|~|" + serial_cache.Rows(cntj)("serialuuid").ToString()
                        End If
                    End If
                Next
            Else
                For cntj As Integer = 0 To serial_cache.Rows.Count - 1
                    If serial_cache.Rows(cntj)("dtluuid") = dtlUUID And serial_cache.Rows(cntj)("itemuuid") = itemuuid Then
                        If voucherserial = "" Then
                            voucherserial = serial_cache.Rows(cntj)("serial").ToString()
                        Else
                            voucherserial = voucherserial + "," + serial_cache.Rows(cntj)("serial").ToString()
                        End If
                        If voucheruuid = "" Then
                            voucheruuid = serial_cache.Rows(cntj)("serialuuid").ToString()
                        Else
                            voucheruuid = voucheruuid + "|~|" + serial_cache.Rows(cntj)("serialuuid").ToString()
                        End If
                    End If
                Next
            End If
            ' With no cached serial, an online lookup runs only when the voucher-online permission
            ' is held and internet is True. Negative-price lines ask voucher3x_cls by receipt and
            ' item; other lines ask inventory3x_cls by detail uuid. voucheruuid is passed to both
            ' calls.
            If voucherserial = "" Then
                If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                    If amt < 0 Then
                        voucherserial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, voucheruuid)
                    Else
                        voucherserial = inventory3x_cls.getSerialOnline(dtlUUID, voucheruuid)
                    End If
                End If
            End If
            ' invalid_itemRef stays True unless the item cache holds this itemuuid. Such lines are
            ' added through the placeholder branch after the option loop. invalIndex records where
            ' the row landed so the option loop can write back to it.
            Dim invalid_itemRef As Boolean = True
            Dim invalIndex As Integer = -1
            For i As Integer = 0 To item_cache.Rows.Count - 1
                If item_cache.Rows(i)("itemuuid") = itemuuid Then
                    invalid_itemRef = False
                    ' The price is formatted with the setDecimal format, and the same text fills
                    ' price, amount and price_ori_value.
                    Dim price As String = amt.ToString(WELSALIXAdmin3x.setDecimal)
                    Dim itemloaded As String = "1"
                    If setid = "1" Or setid = "2" Then
                        itemloaded = ""
                    End If
                    ' The tax label is built from the stored type and amount. An amount of 6 gives
                    ' "6 % incl" for "Inclusive Percentage", "6 %" for "Percentage", "6 incl" for
                    ' "Inclusive Amount", and plain "6" for any other type. A zero amount keeps
                    ' "0" with tax_enabled False, except for an inclusive percentage, which shows
                    ' "0% incl".
                    Dim voucherTax As String = "0"
                    Dim voucherTaxEnabled As Boolean = False
                    If dtlTaxAmount > 0 Then
                        If dtlTaxType = "Inclusive Percentage" Then
                            voucherTax = dtlTaxAmount.ToString() + " % incl"
                        ElseIf dtlTaxType = "Percentage" Then
                            voucherTax = dtlTaxAmount.ToString() + " %"
                        ElseIf dtlTaxType = "Inclusive Amount" Then
                            voucherTax = dtlTaxAmount.ToString() + " incl"
                        Else
                            voucherTax = dtlTaxAmount.ToString()
                        End If
                        voucherTaxEnabled = True
                    ElseIf dtlTaxType = "Inclusive Percentage" Then
                        voucherTax = "0% incl"
                    End If
                    Dim img As System.Drawing.Image
                    ' The image is loaded from inv_imagepath only when image display is on and the
                    ' file exists. A file that fails to load, a missing file, or display turned
                    ' off all give the noPhoto resource.
                    If (WELSALIXAdmin3x.varPosDisplayImage) Then
                        If File.Exists(item_cache.Rows(i)("inv_imagepath").ToString()) Then
                            Try
                                img = Image.FromFile((item_cache.Rows(i)("inv_imagepath").ToString()))
                            Catch ex As Exception
                                img = My.Resources.Resources.noPhoto
                            End Try
                        Else
                            img = My.Resources.Resources.noPhoto
                        End If
                    Else
                        img = My.Resources.Resources.noPhoto
                    End If

                    ' Images wider than 100 pixels are passed to resizePhoto with 100, but only
                    ' when image display is on.
                    If img.Width > 100 And WELSALIXAdmin3x.varPosDisplayImage = True Then
                        img = resizePhoto(img, 100)
                    End If
                    ' For time-charged items, the quantity is recomputed in hours from the
                    ' creation time to now. With varQtyByTimeFree10Min, the first 10 minutes of a
                    ' started hour are free. For example, 65 minutes gives 65/60 − 1 ≈ 0.083,
                    ' which is under 1/6, so the result is 1 hour; 95 minutes gives 0.583, so it
                    ' rounds up to 2. Without that setting, 95 minutes becomes "1.58".
                    If item.qty_by_time = 1 Then
                        timeNow = CDate(dateCreation)
                        itemqty = DateDiff(DateInterval.Minute, timeNow, Date.Now)
                        If WELSALIXAdmin3x.varQtyByTimeFree10Min = True Then
                            Dim free10min As Double = 1 / 6
                            Dim hr As Integer = Math.Floor(itemqty / 60)
                            If itemqty / 60 - hr < free10min Then
                                itemqty = hr
                            Else
                                itemqty = Math.Ceiling(itemqty / 60)
                            End If
                        Else
                            itemqty = (itemqty / 60).ToString("0.00")
                        End If

                    End If
                    ' Lines with a parent detail belong to a set and go to POStblSet; all other
                    ' lines go to POStbl.
                    Dim drow As DataRow = frmPOS25x.POStbl.NewRow
                    If parentDtlUUID <> "" Then
                        drow = frmPOS25x.POStblSet.NewRow()
                    Else
                        drow = frmPOS25x.POStbl.NewRow()
                    End If
                    drow("ColImg") = img
                    ' The code stored on the detail wins over the catalogue code whenever it is
                    ' not empty.
                    drow("item") = IIf(dtlitemcode <> "", dtlitemcode, item_cache.Rows(i)("itemcode").ToString())
                    drow("nickname") = item_cache.Rows(i)("nickname").ToString()
                    drow("itemDesc") = item_cache.Rows(i)("itemdesc").ToString()
                    drow("price") = price
                    drow("qty") = itemqty
                    drow("amount") = price
                    drow("itemuuid") = item_cache.Rows(i)("itemuuid").ToString()
                    drow("disc") = discountedAmt.ToString(WELSALIXAdmin3x.setDecimal)
                    ' The discount percentage is per unit of quantity. For example, discount 5,
                    ' price 20.00 and quantity 2 give 5 / 20 × 100 / 2 = 12.5. The division
                    ' converts the string operands to numbers.
                    drow("percentage") = Val(((discountedAmt.ToString() / price) * 100 / itemqty).ToString(WELSALIXAdmin3x.setDecimal))
                    drow("parent_itemuuid") = ""
                    drow("unituuid") = unituuid
                    drow("remark") = remark
                    drow("option") = opt
                    drow("optionuuid") = optuuid
                    drow("serial") = voucherserial
                    drow("serialuuid") = voucheruuid
                    drow("goodsexchange") = goodsexchange
                    drow("goodsexchangeuuid") = goodsexchangeuuid
                    drow("tax") = voucherTax
                    drow("chk") = chk
                    drow("serv") = servby
                    drow("servByid") = servbyid
                    drow("setid") = setid
                    drow("priceuuid") = priceuuid
                    drow("unit") = unitname
                    drow("dateCreation") = dateCreation
                    drow("cost") = itemCost
                    drow("tax_type") = dtlTaxType
                    drow("tax_enabled") = voucherTaxEnabled
                    drow("categoryuuid") = item_cache.Rows(i)("categoryuuid").ToString()
                    drow("posdetailuuid") = dtlUUID
                    drow("parent_dtluuid") = parentDtlUUID
                    drow("taxcodeuuid") = dtlTaxCodeUuid
                    ' The completion date is stored as yyyy-MM-dd HH:mm:ss text, and 1900-01-01
                    ' 00:00:00 means no completion.
                    drow("complete_date") = dt_complete_date.ToString("yyyy-MM-dd HH:mm:ss")
                    ' The matched item tag is stored in the row, carrying the cost and recurrence
                    ' values set above.
                    drow("item_tag") = item
                    drow("hide_from_receipt") = automaticHideFromReceiptPrint
                    ' disc_ori_value, disc_ori_percent and price_ori_value keep the loaded
                    ' discount and price next to the editable columns. The percent here is not
                    ' passed through setDecimal, unlike percentage.
                    drow("disc_ori_value") = discountedAmt.ToString()
                    drow("disc_ori_percent") = Val(((discountedAmt.ToString() / price) * 100 / itemqty).ToString())
                    drow("price_ori_value") = price
                    ' Every row built in this branch is tagged "*" in loadedrow.
                    drow("loadedrow") = "*"
                    ' Set rows are appended to POStblSet and other rows to POStbl. If adding to
                    ' POStbl fails, the error is shown in a message box and loading continues.
                    If parentDtlUUID <> "" Then
                        frmPOS25x.POStblSet.Rows.Add(drow)
                        invalIndex = frmPOS25x.POStblSet.Rows.Count - 1
                    Else
                        Try
                            frmPOS25x.POStbl.Rows.Add(drow)
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                        invalIndex = frmPOS25x.POStbl.Rows.Count - 1

                    End If

                    ' Grid focus moves to the last POStbl row, and that same index is what the
                    ' second display is told to refresh.
                    Dim invalidRow As Integer = frmPOS25x.POStbl.Rows.Count - 1
                    frmPOS25x.gvPOS.FocusedRowHandle = invalidRow
                    ' When dual screen is on and the second display is visible, the row is
                    ' mirrored there as a set row or a normal row. Any error from the second
                    ' display is ignored.
                    If WELSALIXAdmin3x.varDualScreen Then
                        Try
                            If frm2ndDisplay3x.Visible = True Then
                                If parentDtlUUID <> "" Then
                                    frm2ndDisplay3x.addSetRow(drow)
                                Else
                                    frm2ndDisplay3x.addRow(drow)
                                End If
                                frm2ndDisplay3x.update2nddisplayPOS(invalidRow)
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    Dim item_toprint_with_parent As Boolean = IIf(setid = 0, False, True)
                    ' Items with components get one extra row per component in the POS form's
                    ' POStbl, priced 0 and linked back through parent_itemuuid. Quantity scales
                    ' with the parent line: elementqty 2 on a line of quantity 3 gives 6. This
                    ' reader runs on cmdCat's connection while the detail reader is still open on
                    ' cmd.
                    If item_cache.Rows(i)("element_cnt") > 0 Then
                        cmdCat.CommandText = "Select 0, i.itemcode, i.itemdesc, c.elementqty, u.unituuid, c.itemuuid,c.elementuuid From inventoryitem_component c Inner Join inventoryitem i On c.elementuuid = i.itemuuid Inner Join unit u On c.element_unituuid = u.unituuid where c.itemuuid=@itemuuid and c.companyid=@companyid"
                        cmdCat.Parameters.Clear()
                        cmdCat.Parameters.AddWithValue("@itemuuid", itemuuid)
                        cmdCat.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        Dim ds2nd As SqlDataReader = cmdCat.ExecuteReader

                        Do While ds2nd.Read
                            Dim tempRowArray() As Object = {"", ds2nd(1).ToString, "0.00", CDbl(ds2nd(3).ToString) * itemqty, "0.00", ds2nd(6).ToString(), 0, 0, itemuuid, locuuid, ds2nd(4).ToString()}
                            Dim insertRowArray() As Object = {ds2nd(3), ds2nd(1).ToString, "0.00", "0.00"}
                            Dim dtlrow As DataRow = getPOSfrm().POStbl.NewRow
                            dtlrow("item") = ds2nd(1).ToString
                            dtlrow("price") = 0
                            dtlrow("qty") = Val(ds2nd(3).ToString) * itemqty
                            dtlrow("amount") = 0
                            dtlrow("itemuuid") = ds2nd(6).ToString()
                            dtlrow("disc") = 0
                            dtlrow("percentage") = 0
                            dtlrow("parent_itemuuid") = itemuuid
                            dtlrow("unituuid") = ds2nd(4).ToString()
                            getPOSfrm().POStbl.Rows.Add(dtlrow)

                        Loop
                        ds2nd.Close()
                    End If

                    ' Only the first matching item cache row is used.
                    Exit For
                End If
            Next

            ' Each option stored for this detail adds a POStblOption row (top-level lines only)
            ' and extends the line's option text and uuid list. For example, "Large" at 1.50
            ' followed by "Extra" at 0 gives "Large Add: 1.5,Extra Add: 0", with the two option
            ' uuids joined by "|~|". The text on the row at invalIndex is rewritten after each
            ' option.
            For cnto As Integer = 0 To option_cache.Rows.Count - 1
                If option_cache.Rows(cnto)("docuuid") = dtlUUID Then
                    Dim dOptrow As DataRow = frmPOS25x.POStblOption.NewRow
                    Dim option_uuid As String = option_cache.Rows(cnto)("options_uuid").ToString()
                    Dim options_Val As String = option_cache.Rows(cnto)("options").ToString()
                    ' The option price is rounded to two places as text and then converted back to
                    ' Double, so the Add: text drops trailing zeros, as in 1.5 rather than 1.50.
                    Dim options_val_amt As String = Val(option_cache.Rows(cnto)("price").ToString()).ToString("0.00")
                    Dim options_val_double As Double = CDbl(options_val_amt)
                    Dim optqty As Integer = 1
                    dOptrow("docuuid") = option_cache.Rows(cnto)("docuuid").ToString()
                    dOptrow("itemgroupuuid") = option_uuid
                    dOptrow("option_name") = options_Val
                    dOptrow("option_price") = options_val_double
                    dOptrow("qty") = 1
                    If opt = "" Then
                        opt = options_Val & " Add: " & options_val_double
                    Else
                        opt = opt & "," & options_Val & " Add: " & options_val_double
                    End If
                    If optuuid = "" Then
                        optuuid = option_uuid
                    Else
                        optuuid = optuuid & "|~|" & option_uuid
                    End If
                    If parentDtlUUID = "" Then
                        frmPOS25x.POStblOption.Rows.Add(dOptrow)
                        frmPOS25x.POStbl(invalIndex)("option") = opt
                        frmPOS25x.POStbl(invalIndex)("optionuuid") = optuuid
                    Else
                        ' For set members, the option text goes to the set row, and the second
                        ' display is refreshed with that row; its errors are ignored.
                        frmPOS25x.POStblSet(invalIndex)("option") = opt
                        frmPOS25x.POStblSet(invalIndex)("optionuuid") = optuuid
                        If WELSALIXAdmin3x.varDualScreen = True Then
                            Try
                                frm2ndDisplay3x.updateSetRow(frmPOS25x.POStblSet(invalIndex))
                            Catch ex As Exception

                            End Try

                        End If
                    End If
                End If

            Next
            ' Lines whose item is not in the item cache are still shown. They appear as a
            ' placeholder coded with the stored detail itemcode, or "Item Not Found", and always
            ' use the noPhoto image. Unlike the found-item branch, the time-charged quantity here
            ' is always plain hours to two places, and a zero inclusive-percentage tax stays "0".
            If invalid_itemRef = True Then
                Dim price As String = amt.ToString(WELSALIXAdmin3x.setDecimal)
                Dim itemloaded As String = "1"
                If setid = "1" Or setid = "2" Then
                    itemloaded = ""
                End If
                Dim voucherTax As String = "0"
                Dim voucherTaxEnabled As Boolean = False
                If dtlTaxAmount > 0 Then
                    If dtlTaxType = "Inclusive Percentage" Then
                        voucherTax = dtlTaxAmount.ToString() + " % incl"
                    ElseIf dtlTaxType = "Percentage" Then
                        voucherTax = dtlTaxAmount.ToString() + " %"
                    ElseIf dtlTaxType = "Inclusive Amount" Then
                        voucherTax = dtlTaxAmount.ToString() + " incl"
                    Else
                        voucherTax = dtlTaxAmount.ToString()
                    End If
                    voucherTaxEnabled = True
                End If
                Dim img As System.Drawing.Image
                img = My.Resources.Resources.noPhoto
                If img.Width > 100 And WELSALIXAdmin3x.varPosDisplayImage = True Then
                    img = resizePhoto(img, 100)
                End If
                If item.qty_by_time = 1 Then
                    timeNow = CDate(dateCreation)
                    itemqty = DateDiff(DateInterval.Minute, timeNow, Date.Now)
                    itemqty = (itemqty / 60).ToString("0.00")
                End If
                Dim tempRowArray() As Object = {1, IIf(dtlitemcode <> "", dtlitemcode, "Item Not Found"), "", price, price}
                Dim item_tag As New ixlavel.item_tag
                item_tag.pos_colImg = img
                item_tag.pos_itemcode = IIf(dtlitemcode <> "", dtlitemcode, "Item Not Found")
                item_tag.price = price
                item_tag.qty = itemqty
                item_tag.itemuuid = itemuuid
                item_tag.pos_Disc = discountedAmt
                ' pos_amount receives the per-unit discount percentage, computed the same way as
                ' the percentage column above.
                item_tag.pos_amount = Val((discountedAmt.ToString() / price * 100 / itemqty).ToString(WELSALIXAdmin3x.setDecimal))
                item_tag.locuuid = locuuid
                item_tag.unituuid = unituuid
                item_tag.pos_remark = remark
                item_tag.pos_option = opt
                item_tag.pos_optionuuid = optuuid
                item_tag.pos_serial = voucherserial
                item_tag.pos_serialuuid = voucheruuid
                item_tag.doc_goods_exchange = goodsexchange
                item_tag.doc_goods_exchange_uuid = goodsexchangeuuid
                item_tag.tax_amount = voucherTax
                item_tag.pos_chk = chk
                item_tag.pos_serv_by = servby
                item_tag.pos_servbyid = servbyid
                item_tag.pos_setid = setid
                item_tag.priceuuid = priceuuid
                item_tag.unitname = unitname
                item_tag.pos_datecreation = dateCreation
                item_tag.itemCost = itemCost
                item_tag.tax_type = dtlTaxType
                item_tag.tax_enabled = voucherTaxEnabled
                item_tag.pos_detailuuid = dtlUUID
                item_tag.pos_tax_code = dtlTaxCode
                item_tag.pos_taxcodeuuid = dtlTaxCodeUuid
                item_tag.pos_complete_date = dt_complete_date
                item_tag.auto_hide = automaticHideFromReceiptPrint
                item_tag.pos_Disc = discountedAmt
                item_tag.pos_Disc_percent = Val(discountedAmt.ToString() / price * 100 / itemqty)
                ' additemtopos_tbl adds the tag to POStbl with the contact taken from leContacts
                ' and returns the index of the new row. That index is used to mirror the row on
                ' the second display.
                Dim index As Integer = frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl, frmPOS25x.leContacts.EditValue, itemuuid, price, item_tag.pos_itemcode, locuuid, unituuid, priceuuid, item_tag, "", "", 1, 0, 0, "", False, False, False, False, False, False, "", "", "", "", False)
                If WELSALIXAdmin3x.varDualScreen Then
                    Try
                        If (frm2ndDisplay3x.Visible = True) Then
                            Dim invalidRow As DataRow = getPOSfrm.POStbl.Rows(index)
                            frm2ndDisplay3x.addRow(invalidRow)
                        End If

                    Catch ex As Exception

                    End Try
                End If


            End If
        Loop
        ' The detail reader is closed before the header query reuses cmd's connection.
        ds.Close()


        ' The header query returns the receipt's customer, payment totals, service charge and tax
        ' settings, table and layout name, transaction date, receipt header and pager number.
        cmd.CommandText = "Select coalesce(c.comname, '') as comname, p.customeruuid, p.posuuid, p.personid, pay.paidamount, pay.amount, pay.discount, p.tableno, pay.otax_type, pay.otax_amount" & _
                            ",pay.s_charge_type, pay.s_charge_amount,p.customerid,p.status,COALESCE(p.void, 0) as void, pl.pos_layout_name as tablename" & _
                            ", convert(nvarchar(50), p.transdate, 20) as transdate, p.pos_headeruuid, coalesce(ph.pos_line1, '') as pos_line1, coalesce(pay.tourism_tax_enabled, 0) as tourism_tax_enabled" & _
                            ", coalesce(p.pager_no, 0) as pager_no" & _
                            " From pos" & tableSuffix & " p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment" & tableSuffix & " pay On p.posuuid = pay.posuuid" & _
                            " Left Join pos_layout pl On pl.pos_layout_id = p.tableno left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid" & _
                            " where p.posuuid=@posuuid"
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        ds = cmd.ExecuteReader
        ' Only the first row is used. If no header row exists, the first field access inside the
        ' Try throws, and the header assignments after it are not made.
        ds.Read()
        Dim paidAmt As Double = 0.0
        Dim amount_amount As Double = 0.0
        Dim gender As Integer = 0
        Try
            ' Service charge label: an amount of 10 with type Percentage or Incl Percent becomes
            ' "10%", and any other type gives "10". A zero or non-numeric amount leaves the label
            ' empty.
            frmPOS25x.posReceipt.srvcPct = ""
            If Val(ds("s_charge_amount").ToString) > 0 Then
                If ds("s_charge_type").ToString() = "Percentage" Or ds("s_charge_type").ToString() = "Incl Percent" Then
                    frmPOS25x.posReceipt.srvcPct = ds("s_charge_amount").ToString() & "%"
                Else
                    frmPOS25x.posReceipt.srvcPct = ds("s_charge_amount").ToString()
                End If
            End If
            ' The order tax label follows the same rule, using the types Percentage and Inclusive
            ' Percent.
            frmPOS25x.rcpPayment.taxAmt = ""
            If Val(ds("otax_amount").ToString) > 0 Then
                If ds("otax_type").ToString() = "Percentage" Or ds("otax_type").ToString() = "Inclusive Percent" Then
                    frmPOS25x.rcpPayment.taxAmt = ds("otax_amount").ToString() & "%"
                Else
                    frmPOS25x.rcpPayment.taxAmt = ds("otax_amount").ToString()
                End If
            End If
            getPOSfrm.leContacts.EditValue = ds("customeruuid").ToString()
            ' personid is converted with CInt and mapped to an admin user code for the service-by
            ' box.
            getPOSfrm.cboServiceBy.Text = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(ds("personid").ToString()))
            frmPOS25x.rcpPayment.tableNo = ds("tableno")
            ' When a table is assigned (tableno not "0"), the layout button is disabled if
            ' varDisableLayoutBtn is set. With no table, it is enabled.
            If ds("tableno").ToString() <> "0" Then
                getPOSfrm.btnTableLayout.Enabled = IIf(WELSALIXAdmin3x.varDisableLayoutBtn = True, False, True)
            Else
                getPOSfrm.btnTableLayout.Enabled = True
            End If
            ''populating from receipt
            populatingPOSFromReceipt = True
            ' The table is selected while populatingPOSFromReceipt is True, and the flag is
            ' lowered right after the layout name is shown.
            getPOSfrm.txtTableName.SelectedValue = ds("tableno").ToString()
            frmPOS25x.tsLblTable.Text = ds("tablename").ToString()
            populatingPOSFromReceipt = False
            amount_amount = Val(ds("amount").ToString())
            frmPOS25x.posReceipt.extraDisc = Val(ds("discount").ToString())
            getPOSfrm.txtPax.Text = ds("customerid").ToString()
            frmPOS25x.btnPager.Text = ds("pager_no").ToString()
            ' An empty status shows as "None". The Tag value is what setPOPStatusDisplay receives
            ' at the end of the block.
            getPOSfrm.btnPosStatus.Tag = IIf(ds("status").ToString() = "", "None", ds("status").ToString())
            getPOSfrm.btnPosStatus.Text = IIf(ds("status").ToString() = "", "None", ds("status").ToString())
            getPOSfrm.cboReceiptHeader.SelectedValue = ds("pos_headeruuid").ToString()
            ' gender holds the receipt's void flag (NULL is read as 0). On an unpaid receipt, it
            ' decides whether the ordering and payment buttons are locked.
            gender = CInt(ds("void").ToString())
            refreshStatus()
            paidAmt = Val(ds("paidamount").ToString())
            frmPOS25x.posReceipt.paidHist = runningReceipt3x.getTotalPaymentHistory(posuuid)
            ' tendered is reset to 0 regardless of the payment type.
            If runningReceipt3x.getPaymenttype(posuuid) = "Multi" Then
                frmPOS25x.posReceipt.tendered = 0
            Else
                frmPOS25x.posReceipt.tendered = 0
            End If
            ' The timer is stopped before the stored transaction date is put into the now-visible
            ' receipt date picker.
            frmPOS25x.Timer_time.Stop()
            getPOSfrm.dtpNewReceiptDate.Visible = True
            getPOSfrm.dtpNewReceiptDate.CustomFormat = "dd MMM yyyy hh:mm:ss tt "
            getPOSfrm.dtpNewReceiptDate.Value = CDate(ds("transdate"))
            If Val(ds("tourism_tax_enabled").ToString()) = 1 Then
                frmPOS25x.rcpPayment.tourismTax = True
            Else
                frmPOS25x.rcpPayment.tourismTax = False
            End If
            setPOPStatusDisplay(getPOSfrm.btnPosStatus.Tag)
        Catch ex As Exception

        End Try
        ds.Close()

        ' Only installment rows flagged '1' are read. When one exists, it checks the installment
        ' box and shows the reminder frequency and the next reminder date.
        cmd.CommandText = "select installment, installment_remind_fre, installment_next_reminder from pos_ext" & tableSuffix & " where posuuid = @posuuid and installment = '1';"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        ds = cmd.ExecuteReader
        Do While ds.Read
            If Val(ds("installment").ToString) = 1 Then
                getPOSfrm.chkInstallment.Checked = True
                getPOSfrm.nuInstallRemindFre.Value = Val(ds("installment_remind_fre").ToString)
                getPOSfrm.lblNextReminderDate.Text = "Next remind date is " + ds("installment_next_reminder").ToString
            End If
        Loop
        ds.Close()
        ' All three connections opened at the start are closed here, before the event, vehicle and
        ' pet loads.
        cmd.Connection.Close()
        cmd2nd.Connection.Close()
        cmdCat.Connection.Close()
        ' Events and vehicle details are always loaded into their controls; pet details are loaded
        ' only for the Pets customer type.
        loadEvents(posuuid, getPOSfrm.txtAppt)
        loadVehicle(posuuid, getPOSfrm.txtVehicleNo, getPOSfrm.txtVehicleMileage, getPOSfrm.cboMaker, getPOSfrm.cboModel, getPOSfrm.cboColor, getPOSfrm.txtRemark, getPOSfrm.txtNextServiceMileage, getPOSfrm.dtpVehicleNextServiceDate)
        If WELSALIXAdmin3x.varCustomerType = "Pets" Then
            loadPet(posuuid, getPOSfrm.txtPet, getPOSfrm.txtPetRemark, getPOSfrm.dtpPetNextServDate)
        End If

        Dim isPaidTrans As Boolean = runningReceipt3x.isPaid(posuuid)

        ' A paid receipt unlocks void, reopen and update, and locks ordering and the cash, other
        ' and exact payment buttons on both frmTransInfo3x and frmPOS25x. Attach, detach and
        ' clear-tag are disabled unless varAttachPaid is set, in which case update-attach is shown
        ' instead.
        If isPaidTrans Then
            If Not suppressMsgBox Then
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
            ' On an unpaid receipt, void and reopen stay off. A voided one (gender 1) gets the
            ' same ordering and payment lock as a paid one. Otherwise checkBtn sets the buttons,
            ' the modify-order permission can still lock ordering and line deletion, and the petty
            ' cash limit check runs.
            getPOSfrm.btnVoid.Enabled = False
            getPOSfrm.btnReopen.Enabled = False
            getPOSfrm.btnUpdateAttach.Visible = True
            If gender = 1 Then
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
        ' Bank charges and other extra charges are loaded before calcAll, so they are included in
        ' the first total. The voucher loaders take the grand total from that pass, so calcAll
        ' must run before them. A second pass runs only when the vouchers add a positive amount,
        ' which is also shown in tsLblCoupon.
        loadCCBankCharges(pos_cls.ccBankCharges, posuuid)
        otherExtraCharges = loadOtherPaymentExtraCharges(posuuid)
        pos_cls.calcAll()
        Dim allCouponAmt As Double = 0
        allCouponAmt = allCouponAmt + loadOfflineVoucher(pos_cls.cvoucheroffline, posuuid, frmPOS25x.posReceipt.grandTotal)
        allCouponAmt = allCouponAmt + load3rdPartyVoucher(pos_cls.thirdPartyVoucher, posuuid, frmPOS25x.posReceipt.grandTotal)
        If allCouponAmt > 0 Then
            frmPOS25x.tsLblCoupon.Text = allCouponAmt.ToString("0.00")
            pos_cls.calcAll()
        End If
        ' posuuid is stored on posReceipt only after the totals are calculated.
        frmPOS25x.posReceipt.posuuid = posuuid
        pos_cls.loadAttach(posuuid, getPOSfrm.dgwAttach)
        pos_cls.resettxtfield(False)
        ' populatingPOS is lowered before the grid rows are re-expanded.
        populatingPOS = False
        Dim gvindex As Int32
        gvindex = 0
        ' Every valid row handle from 0 upward is collapsed and expanded again, rebuilding each
        ' master row's detail view from the loaded tables before layout resumes.
        While frmPOS25x.gvPOS.IsValidRowHandle(gvindex)
            frmPOS25x.gvPOS.CollapseMasterRow(gvindex)
            frmPOS25x.gvPOS.ExpandMasterRow(gvindex)
            gvindex = gvindex + 1
        End While
        getPOSfrm.gcPOS.ResumeLayout()

    End Sub

End Class
