Imports System.Threading

Partial Public Class clsTcpAPI3x

    ''' <summary>
    ''' Answers one API message, from the socket listener or from the program itself. A message
    ''' reads as command, "(^|^)", body, "&lt;EOF&gt;"; a header may carry a tag before "@". Body
    ''' fields are split on "~~" in the order of the handler's parameters (queue messages keep
    ''' their "(^v^)" fields). The reply is command, "(^|^)", the handler's text and "&lt;EOF&gt;",
    ''' the form getDataTable reads. Queue requests go to queueMsg; a command this side does not
    ''' serve gets an empty body.
    ''' </summary>
    Public Function apiMsg(ByVal msg As String) As String
        Dim raw As String = If(msg, "")
        If raw.Contains("<EOF>") Then raw = raw.Substring(0, raw.IndexOf("<EOF>"))
        Dim parts() As String = Split(raw, "(^|^)", 2)
        Dim command As String = Trim(parts(0))
        If command.Contains("@") Then command = command.Substring(command.LastIndexOf("@") + 1)
        Dim body As String = If(parts.Length > 1, parts(1), "")
        Dim f() As String = Split(body, "~~")
        ' Missing fields read as "", so a short message reaches the handler with blanks.
        Dim fld = Function(i As Integer) As String
                      Return If(i < f.Length, f(i), "")
                  End Function

        Dim result As String = ""
        Try
            Select Case command
                Case proto.versionCheck.ToString : result = version
                Case proto.getRemoteAddr.ToString : result = getRemoteAddr()
                Case proto.login.ToString
                    Dim adminID As String = "", groupPermissionID As String = ""
                    result = verifyUser(fld(0), fld(1), adminID, groupPermissionID)
                Case proto.getUnit.ToString : result = getUnit()
                Case proto.getCategory.ToString : result = getCategory()
                Case proto.addCategory.ToString : result = addCategory(f)
                Case proto.updateCategory.ToString : result = updateCategory(f, fld(f.Length - 1))
                Case proto.getItemType.ToString, proto.itemType.ToString : result = getItemType()
                Case proto.addItemType.ToString : result = addItemType(fld(0))
                Case proto.getOptionList.ToString : result = getOptionList()
                Case proto.getItemOptions.ToString : result = getItemOptions(fld(0))
                Case proto.getItemSerials.ToString : result = getItemSerials(fld(0))
                Case proto.itemInfoSerialCode.ToString : result = getItemuuidFromSerial(fld(0))
                Case proto.itemInfoItemUUID.ToString : result = populateItemInfo(fld(0), "", fld(1), fld(2))
                Case proto.itemInfoMFGCode.ToString : result = populateItemInfo("", fld(0), fld(1), fld(2))
                Case proto.itemInfoItemUUIDs.ToString : result = populateItemInfos(Split(fld(0), "|"), "", fld(1), fld(2))
                Case proto.categoryInitial.ToString, proto.categoryAll.ToString : result = populateCategoryInitial(command = proto.categoryAll.ToString)
                Case proto.categorySub.ToString : result = populateCategorySub(fld(0))
                Case proto.categoryItem.ToString : result = populateCategoryItem(fld(0), fld(1), fld(2) = "1", fld(3), fld(4) = "1")
                Case proto.getItemList.ToString
                    result = getItemList(fld(0), fld(1), fld(2) = "1", fld(3), fld(4), fld(5), fld(6), fld(7), fld(8), fld(9), fld(10))
                Case proto.getItemListSimple.ToString : result = getItemListSimple(fld(0), fld(1), fld(2))
                Case proto.contactList.ToString : result = getContactList(fld(0), fld(1), fld(2))
                Case proto.getSetList.ToString : result = populateSet()
                Case proto.getSetDetail.ToString : result = populateSetDetail(fld(0))
                Case proto.getRemarkTemplate.ToString : result = populateRemarkTemplate()
                Case proto.getMembershipCategory.ToString : result = populateMembershipCategory()
                Case proto.getMembershipCategoryDiscount.ToString : result = populateMembershipCategoryDiscount(fld(0))
                Case proto.getBarcodeSetting.ToString : result = getBarcodeSettings()
                Case proto.getImage.ToString : result = populateImageString(fld(0), fld(1))
                Case proto.getImages.ToString : result = populateAllImageString(CInt(Val(fld(0))), CInt(Val(fld(1))))
                Case proto.getReceiptList.ToString : result = getReceiptList(fld(0), fld(1), fld(2), fld(3))
                Case proto.getReceiptNOList.ToString : result = getReceiptNOList(fld(0), fld(1), fld(2), fld(3))
                Case proto.getReceiptDetailviaPosUUID.ToString : result = getReceiptDetailviaPosUUID(fld(0))
                Case proto.updateHeader.ToString : result = updateHeader(body)
                Case proto.makeNewOrder.ToString : result = makeNewOrder(body)
                Case proto.makePayment.ToString, proto.submitPayment.ToString : result = pos_btnCashClick(body)
                Case proto.printitem.ToString
                    printKitchenItem(fld(0))
                    result = "1"
                Case proto.stockCountList.ToString : result = stockCountList()
                Case proto.setQueueInsert.ToString : result = setQueueInsert(body, False)
                Case proto.setQueueInsertForCall.ToString : result = setQueueInsert(body, True)
                Case proto.getReport.ToString : result = getReportFromRDL(fld(0), fld(1))
                Case Else
                    result = If(queueMsg(command, body), "")
            End Select
        Catch ex As Exception
            result = ""
        End Try
        Return command & "(^|^)" & result & "<EOF>"
    End Function

    ''' <summary>
    ''' Saves a new unpaid order for the customer named first in the header (body: header, "(^h^)",
    ''' item records as makePayment takes them) and returns "posuuid~~receipt number".
    ''' </summary>
    Private Function makeNewOrder(ByVal msg As String) As String
        Dim msgArr() As String = Split(msg, "(^h^)")
        If msgArr.Length < 2 Then Return ""
        Dim custuuid As String = Split(msgArr(0), "~~")(0)
        Dim itemArr() As String = splitToItemArr(msgArr(1))
        Dim itemTags(itemArr.Count - 1) As item_tag
        For idx As Integer = 0 To itemArr.Count - 1
            itemTags(idx) = invItem_dll.getItemTag(Split(itemArr(idx), "~~")(0), False, "", False, "")
        Next
        Dim itemDS As DataSet = itemarr_to_dataset(itemArr, itemTags)
        Dim payment As clsReceipt3x.recptPayment = Nothing
        payment.payment_type = "1"
        payment.payment_type_name = "Cash"
        Dim receiptno As String = WELSALIXAdmin3x.varPrefix & runningReceipt3x.getReceiptNo
        Dim posuuid As String = runningReceipt3x.saveReceipt(receiptno, itemDS, itemTags, 0, "", "", "", custuuid, payment, 0, 0, 0, "", Nothing, Nothing, Nothing, "", 0, WELSALIXAdmin3x.varAutoPosStatusOrder)
        ' The order takes the running number as the till's receipts do, and the counter moves on past it.
        runningReceipt3x.updateTransNo(posuuid, receiptno, False)
        Return posuuid & "~~" & receiptno
    End Function

    ''' <summary>
    ''' After a category is saved from the API: the pictures of items and categories kept on this
    ''' till are sent to the server, on a thread of its own.
    ''' </summary>
    Private Sub AutoSyncAllImages()
        Dim label As String = "Upload Images"
        Try
            WELSALIX3x.uploadImgLocal(label)
        Catch ex As Exception
        End Try
    End Sub

End Class
