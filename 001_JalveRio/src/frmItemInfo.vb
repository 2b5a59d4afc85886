' Shows one POS line item held in an item_tag and lets the user set its recurrence start and end
' dates. populateItem copies the tag's fields into the form's boxes. For a recurrence item with no
' stored start date, it reads the item price's payment types from the database and gets dates from
' inventory3x_cls. OK writes the chosen dates back into the tag and stores the tag in the
' frmPOS25x grid row at selectedItemIdx, so callers must set itemTag and selectedItemIdx first.
Imports System.Data.SqlClient
Public Class frmItemInfo
    ''' <summary>
    ''' Row index in frmPOS25x.gvPOS whose item_tag column receives itemTag when OK is clicked.
    ''' </summary>
    Public selectedItemIdx As Integer
    ''' <summary>
    ''' populateItem reads this item, and btnOK_Click changes its recurrence dates in place before
    ''' storing it in the grid.
    ''' </summary>
    Public itemTag As ixlavel.item_tag
    Private Sub frmRecurrenceInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = modGlobals.WELSALIXAdmin3x.varTopMost
    End Sub
    ''' <summary>
    ''' Load does not call this, so the caller must run it after assigning itemTag.
    ''' </summary>
    Sub populateItem()
        Me.chkItemCheck.Checked = itemTag.pos_chk
        Me.txtPosNo.Text = itemTag.pos_loadedrow
        Me.txtPosNo.Tag = itemTag
        Me.txtItemCode.Text = itemTag.pos_itemcode
        Me.txtItemDesc.Text = itemTag.pos_itemDesc
        Me.txtprice.Text = itemTag.price
        Me.txtqty.Text = itemTag.qty
        Me.txtAmount.Text = itemTag.pos_amount
        Me.txtDiscount.Text = itemTag.pos_Disc
        Me.txtDisc_percent.Text = itemTag.pos_Disc_percent
        Me.txtRemark.Text = itemTag.pos_remark
        Me.txtOption.Text = itemTag.pos_option
        Me.txtSerial.Text = itemTag.pos_serial
        Me.txtTax.Text = itemTag.pos_tax
        Me.txtServiceBy.Text = itemTag.pos_serv_by
        Me.txtUnit.Text = itemTag.unitname
        Me.txtCost.Text = itemTag.itemCost
        ' Cost shows only when both the display setting and the cost permission are true; because
        ' And does not short-circuit, getPermission runs even when the setting is false.
        If modGlobals.WELSALIXAdmin3x.varPosDisplayCost And modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_Cost) Then
            Me.txtCost.Visible = True
        Else
            Me.txtCost.Visible = False
        End If
        Me.txtTaxCode.Text = itemTag.pos_tax_code
        Me.txtCompleteDate.Text = itemTag.pos_complete_date
        Me.txtPaymentType.Text = itemTag.recurrence_payment_type
        Me.txtOnHand.Text = modGlobals.inventory3x_cls.getOnHand(itemTag.itemuuid)
        ' Both dates default to now, and stay that way if the query returns no rows.
        Dim tmpDate As Date = Now
        Dim tmpStopDate As Date = Now
        ' Any value above zero enables the recurrence dates; otherwise the group is disabled and
        ' the pickers keep their values.
        If itemTag.isRecurrItem_for_this_priceuuid > 0 Then
            Me.grpRecurrence.Enabled = True
            ' A year after 2001 counts as already chosen; a default Date (year 1) or any year up
            ' to 2001 triggers the lookup instead.
            If itemTag.recurrence_startDate.Year > 2001 Then
                tmpDate = itemTag.recurrence_startDate
                tmpStopDate = itemTag.recurrence_stopdate
            Else
                Dim cmd As SqlCommand
                cmd = modGlobals.getCmd()
                cmd.Connection.Open()
                cmd.CommandText = "Select P.payment_type_id, P.itemuuid, P.priceuuid, T.*, s.initiate_actuuid, s.expired_actuuid, s.membercat_uuid, s.pay_alert_type_id " +
                                "From itemprice P Left Join payment_type T On P.payment_type_id = T.payment_type_id Left Join schedule_pay_date s On P.priceuuid = s.priceuuid And P.payment_type_id = s.payment_type_id" +
                                " WHERE P.companyid = @companyid AND P.itemuuid  = @itemuuid AND P.priceuuid = @priceuuid AND P.payment_type_id IS NOT NULL  AND (P.payment_type_id != '' or NOT P.payment_type_id is null ) AND P.payment_type_id != '11' AND P.payment_type_id != '0'"
                ' Null ids are sent as empty strings so every parameter has a value.
                cmd.Parameters.AddWithValue("@companyid", If(modGlobals.WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@itemuuid", If(itemTag.itemuuid, ""))
                cmd.Parameters.AddWithValue("@priceuuid", If(itemTag.priceuuid, ""))
                Dim rd As SqlDataReader
                rd = cmd.ExecuteReader
                Dim addedDays As Integer
                Dim compareResult As Integer
                Dim currentDate As Date
                Dim tmpActUuid As String
                Dim tmpExpiredActUuid As String
                Dim tmpMembercatUuid As String
                Dim tmpPaymentTypeId As String
                Dim tmpPayAlertType As String
                ' Each row overwrites the stop date, payment type name and note, so the last row
                ' wins, while tmpDate only ever moves later.
                While rd.Read
                    tmpPaymentTypeId = rd("payment_type_id").ToString
                    tmpPayAlertType = rd("pay_alert_type_id").ToString
                    tmpActUuid = rd("initiate_actuuid").ToString
                    tmpExpiredActUuid = rd("expired_actuuid").ToString
                    tmpMembercatUuid = rd("membercat_uuid").ToString
                    currentDate = modGlobals.inventory3x_cls.getCurrentRecurrenceDate(itemTag.itemuuid, itemTag.pos_customeruuid, tmpPaymentTypeId, tmpPayAlertType)
                    ' For example, if currentDate is next month and tmpDate is now, the result is
                    ' positive and the start moves to next month.
                    compareResult = DateTime.Compare(currentDate, tmpDate)
                    If compareResult > 0 Then tmpDate = currentDate
                    ' Reset for each row, so the note below reports only a value the following
                    ' call sets for this row.
                    addedDays = 0
                    ' CInt rounds a fractional quantity to the nearest whole number before the
                    ' stop date is computed.
                    tmpStopDate = modGlobals.inventory3x_cls.getNextRecurrenceDate(tmpPaymentTypeId, tmpPayAlertType, itemTag.pos_customeruuid, itemTag.itemuuid, tmpDate, CInt(itemTag.qty), itemTag.priceuuid, addedDays)
                    Me.txtPaymentType.Text = rd("name").ToString
                    Me.lblRecurNote.Text = "* Recurrence items only" & vbCrLf & "* Please make sure end date is correct before proceeding"
                    If addedDays > 0 Then
                        Me.lblRecurNote.Text &= vbCrLf & "* " & addedDays.ToString & " day(s) added to end date to match your bill cycle"
                    End If
                End While
                rd.Close()
                cmd.Connection.Close()
            End If
            ' The pickers show either the stored dates or the computed ones.
            Me.dtpStartDate.Value = tmpDate
            Me.dtpEndDate.Value = tmpStopDate
        Else
            Me.grpRecurrence.Enabled = False
        End If
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        itemTag.recurrence_startDate = Me.dtpStartDate.Value
        itemTag.recurrence_stopdate = Me.dtpEndDate.Value
        ' Uses the default instance of frmPOS25x, so the write reaches the grid on that instance.
        Dim dtRow As DataRow = frmPOS25x.gvPOS.GetDataRow(selectedItemIdx)
        Try
            ' A failure here is only shown in a message box, and the form still closes.
            dtRow("item_tag") = itemTag
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Close()
    End Sub
End Class
