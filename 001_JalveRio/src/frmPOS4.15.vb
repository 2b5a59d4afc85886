' Handles part of a point-of-sale screen: reading a value from a serial scale, summing quantities
' in the caller's order DataTable, choosing minimum-quantity price tiers from the itemprice table,
' and button handlers for payment, user, receipt status and table layout. getQtyDiscount_tbl
' counts the item with countSameItemQty_tbl, keeps the highest tier that count reaches, and then
' either rewrites the matching order rows or only reports the tier when the count is an exact
' multiple of it. Table choice runs from pos_btnReceiptLayoutClick through frmLayout3x into
' pos_btnReceiptLayoutClick2, which can reload an unpaid receipt through populatePOS. Much of the
' state lives in shared objects such as posReceipt, rcpPayment and button Tag values.
Imports System.Threading
Imports DevExpress.Portable
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports DevExpress.XtraPrinting.Native
Imports System.Math
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports
Imports ixlavel
Imports System.Web
Imports System.Data.SqlServerCe
Imports System.Drawing.Drawing2D
Imports System.Data.Common

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the text currently held in comtext into weightMachineValue. Before that it raises
    ''' stophandler and flushes any bytes still waiting on the scale port, so stale input is not
    ''' read afterwards.
    ''' </summary>
    Private Sub UpdateDisplay()

        stophandler = True
        If serialWeight.IsOpen = True Then
            serialWeight.DiscardInBuffer()
        End If
        If WELSALIXAdmin3x.varWeightPS1X Then
            ' Blocks the calling thread for 10 ms before clearing weightMachineWait, and only when
            ' varWeightPS1X is on.
            Thread.Sleep(10)
            weightMachineWait = False
        End If
        weightMachineValue = comtext
    End Sub

    ''' <summary>
    ''' Picks a contrasting text colour from one threshold. Any single channel above 150 gives
    ''' black: (200, 20, 20) returns Black, while (100, 100, 100) returns White.
    ''' </summary>
    Private Function InvertColor(ByVal sourceColor As Color) As Color
        If sourceColor.R > 150 Or sourceColor.G > 150 Or sourceColor.B > 150 Then
            Return Color.Black
        Else
            Return Color.White
        End If
    End Function


    ''' <summary>
    ''' Clears the scan box and recalculates with calcAll. It moves focus back only when selCtrl
    ''' points at txtMfgCode2. The return value is always True.
    ''' </summary>
    Private Function cleartxtmfg()
        txtMfgCode2.Text = ""
        calcAll()
        Select Case selCtrl
            Case selCtrl_enum.txtMfgCode2
                Me.txtMfgCode2.Focus()
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Sums the quantities of order rows in the same category group, starting from qty, which by
    ''' default counts the item about to be added as 1. A category missing from
    ''' dic_cateuuid_uuid_all returns qty unchanged. Example: qty 1 plus matching rows of 2 and 3
    ''' gives 6.
    ''' </summary>
    Public Function countItemSameCategoryAndSubCategory_tbl(ByVal categoryuuid As String, ByRef tbl As DataTable, Optional ByVal qty As Double = 1) As Double

        If dic_cateuuid_uuid_all.ContainsKey(categoryuuid) = True Then
            Dim str As String = dic_cateuuid_uuid_all(categoryuuid)
            Dim adr As DataRow
            Dim i As Integer
            ' Only the first "|"-separated part is used. A row matches when its categoryuuid
            ' occurs anywhere inside that text and its setid is 0.
            Dim st() As String = str.Split("|"c)
            Dim mainuuid As String = st(0).ToString

            For i = 0 To tbl.Rows.Count - 1
                adr = tbl.Rows(i)
                If mainuuid.Contains(adr("categoryuuid")) = True And adr("setid") = 0 Then


                    qty += (adr("qty"))

                End If
            Next
        End If

        Return qty
    End Function

    ''' <summary>
    ''' Adds the qty of rows for the same item whose setid is 0 or 3 to the starting qty. With
    ''' countDisc set, only rows with disc_ori_percent above 0 count. Example: start 1, rows of 2
    ''' and 4 gives 7.
    ''' </summary>
    Public Function countSameItemQty_tbl(ByVal itemuuid As String, ByRef tbl As DataTable, Optional ByVal qty As Double = 1, Optional ByVal countDisc As Boolean = False) As Double

        Dim adr As DataRow
        Dim i As Integer
        For i = 0 To tbl.Rows.Count - 1
            adr = tbl.Rows(i)
            If Not countDisc And adr("itemuuid") = itemuuid And (adr("setid") = 0 Or adr("setid") = 3) Then
                qty += adr("qty")
            ElseIf countDisc And adr("itemuuid") = itemuuid And (adr("setid") = 0 Or adr("setid") = 3) And adr("disc_ori_percent") > 0 Then
                qty += adr("qty")
            End If
        Next

        Return qty
    End Function
    ''' <summary>
    ''' Returns the total of the positive Disc values, but only when the flag is on; otherwise it
    ''' returns 0. Val reads text that does not start with a number as 0, so such rows add nothing.
    ''' </summary>
    Public Function getDiscountedItemAmount(ByVal postbl As DataTable, varAutoDisableExtraDiscCalc As Boolean) As Double
        Dim discountItemAmt As Double
        If varAutoDisableExtraDiscCalc Then
            For i As Integer = 0 To postbl.Rows.Count - 1
                If Val(postbl.Rows(i).Item("Disc").ToString) > 0 Then

                    discountItemAmt = discountItemAmt + Val(postbl.Rows(i).Item("Disc").ToString)

                End If
            Next
        End If
        Return discountItemAmt
    End Function

    ''' <summary>
    ''' Returns the original price (oriprice) of the chosen tier as text, or "-1" when no tier
    ''' applies. The ByRef priceuuid, remark, discount_amt and discount_percent carry the tier
    ''' details back. The item count includes the starting 1 and is held as an Integer, so
    ''' fractional quantities are rounded.
    ''' </summary>
    Public Function getQtyDiscount_tbl(ByVal itemuuid As String, ByRef priceuuid As String, ByRef tbl As DataTable, Optional ByVal memberCatuuid As String = "", Optional ByRef remark As String = "", Optional ByRef discount_amt As String = "0", Optional ByRef discount_percent As String = "0") As String
        'minium qty disocunt
        Dim qty As Integer = countSameItemQty_tbl(itemuuid, tbl, 1, False) 'calculate same item qty
        Dim adr As DataRow
        Dim dt As New DataTable
        Dim da As SqlDataAdapter
        Dim sql As String

        ' Both strings are pasted into the SQL as literals. Their formats match CONVERT styles 20
        ' and 108, so plain string comparison orders them the same way as dates and times.
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim timenow As String = DateTime.Now.ToString("HH:mm:ss")

        ' Each row's price is already discounted, either by a percentage or by a fixed amount. A
        ' tier qualifies when now lies inside its effective dates, when both dates are blank, when
        ' both years are before 2010, or when now lies inside a set time window. min_qty must be
        ' positive and the membership category must match or allcategory be set. The ascending
        ' min_qty order lets the loop below end on the largest reachable tier.
        sql = "Select i.itemcode,i.mfgcode, i.itemuuid," +
               "case when discounttype = 'Percentage' then itemprice.price - (itemprice.price*COALESCE(discount, 0)/100) else itemprice.price - COALESCE(discount, 0) end as price," +
               "itemprice.locuuid,itemprice.qty ,i.tax_type,i.tax_enabled,i.tax_amount,itemprice.priceuuid  " +
               ",CONVERT(nvarchar(50), itemprice.effective_fr, 20) as fr,CONVERT(nvarchar(50), itemprice.effective_to, 20) as to2, min_qty, itemprice.price as oriprice, COALESCE(itemprice.price_title,'') as price_title  " +
               "From itemprice left join inventoryitem i On i.itemuuid = itemprice.itemuuid " +
               "Where itemprice.itemuuid = @itemuuid" +
               " and i.companyid = @companyid" +
               " And i.itemuuid=@itemuuid" +
               " and (itemprice.locuuid = @locuuid or itemprice.allbranch=1 )" +
               " and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & datenow & "'), 20)<= '" & datenow & "'" +
               " and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & datenow & "'), 20) >='" & datenow & "')" +
               "or ((itemprice.effective_fr='' or itemprice.effective_fr is null ) and (itemprice.effective_to='' or itemprice.effective_to is null)) or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010')" +
               " or ( CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & timenow & "'), 108)<= '" & timenow & "'" +
               " and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & timenow & "'), 108) >='" & timenow & "'" +
               " and itemprice.time_from is not null)) " +
               " and i.pos_sequence !='-2' and min_qty > 0 and (membership_category_uuid = @memberCatuuid or allcategory = '1')" +
               " and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) order by min_qty asc, fr asc;"

        sql = tsql_mysql.t_my_select(sql)
        da = getAdp(sql)
        ' If(x, "") turns Nothing into an empty string, so no parameter is ever bound to null.
        da.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        da.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        da.SelectCommand.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        da.SelectCommand.Parameters.AddWithValue("@memberCatuuid", If(memberCatuuid, ""))
        da.Fill(dt)

        ' The function-name variable holds the discounted price found. "-1" stays as a marker
        ' until some tier is reached.
        getQtyDiscount_tbl = "-1"
        Dim minid As Integer = 0
        Dim priceuuidFound As String = ""
        Dim minprice As Double = -1
        Dim discount_amt2 As Double = 0
        Dim discount_percent2 As Double = 0

        If dt.Rows.Count > 0 Then
            For Each adr In dt.Rows
                ' Each qualifying row overwrites the previous one. Example: count 5, tiers 3
                ' (10.00 down to 9.00) and 6. Tier 3 wins with amount 1.00 and percentage 10.00,
                ' and tier 6 is skipped.
                If qty >= Val(adr("min_qty").ToString) Then
                    minprice = Val(adr("oriprice").ToString)
                    getQtyDiscount_tbl = (adr("price").ToString)
                    minid = Val(adr("min_qty").ToString)
                    priceuuidFound = adr("priceuuid").ToString
                    discount_amt2 = minprice - Val(getQtyDiscount_tbl)
                    discount_percent2 = discount_amt2 / minprice * 100
                    remark = adr("price_title")
                End If
            Next
        End If

        ' Val("-1") is negative, so nothing below runs when no tier qualified.
        If Val(getQtyDiscount_tbl) >= 0 Then

            ' In this mode every row of the item gets the original price, the tier's priceuuid and
            ' remark, and a percentage. disc is price × qty × percentage / 100. Example: 10.00 × 2
            ' × 10 / 100 gives "2.00".
            If WELSALIXAdmin3x.varMinimumQtyCond Then

                'Due to rounding issue in real world case we will apply percentage directly to the item instead of amount
                'so we need to add a popasst column to isplay discount percentage

                For i As Integer = 0 To tbl.Rows.Count - 1
                    adr = tbl.Rows(i)
                    If adr("itemuuid") = itemuuid Then
                        adr("price") = Val(minprice).ToString("0.00")
                        adr("priceuuid") = priceuuidFound
                        priceuuid = priceuuidFound
                        If remark = "" Then
                            remark = "Discount for minimum quantity"
                        End If
                        adr("Remark") = remark

                        adr("percentage") = discount_percent2.ToString("0.00")
                        adr("disc") = (Val(minprice * adr("qty") * discount_percent2 / 100).ToString("0.00"))
                        discount_amt = discount_amt2.ToString("0.00")
                        discount_percent = discount_percent2.ToString("0.00")
                    End If
                Next


            Else
                ' Without varMinimumQtyCond, the tier applies only when the count is an exact
                ' multiple of min_qty. Order rows are never changed in this branch.
                If minid > 0 Then

                    ' Example: count 5 with min_qty 3 leaves 2, so the result becomes "-1". A
                    ' count of 6 leaves 0, so the tier details are returned.
                    Dim align As Integer = qty Mod minid
                    If align <> 0 Then
                        getQtyDiscount_tbl = "-1"
                        ' The string "-1" is converted to the Double -1, which is what the final
                        ' Return reports.
                        minprice = "-1"
                    Else
                        priceuuid = priceuuidFound
                        If remark = "" Then
                            remark = "Discount for minimum quantity"
                        End If
                        discount_amt = discount_amt2.ToString("0.00")
                        discount_percent = discount_percent2.ToString("0.00")
                    End If
                End If
            End If
        End If
        Return minprice.ToString
    End Function

#Region "receipt payment button"
    ''' <summary>
    ''' Shows the rounded total on the first customer display, and on the second when its port is
    ''' open. It then opens frmTransInfo4x modally for the current receipt.
    ''' </summary>
    Private Sub btnPayment_Click(sender As System.Object, e As System.EventArgs) Handles btnPayment.Click
        pos_cls.sendToDisplay1("Total " & WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"), "   ")
        If SerialPortDisplay2.IsOpen = True Then
            pos_cls.clearStandDisplay2(SerialPortDisplay2)
            SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("Total " & WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00")))
            SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("   "))
        End If

        posReceipt.receiptno = btnReceiptNo.Text
        frmTransInfo4x.txtTendered.Focus()

        frmTransInfo4x.dontClear = True
        frmTransInfo4x.checkingOnly = True
        frmTransInfo4x.pReceipt = posReceipt
        frmTransInfo4x.ShowDialog()
        ' The flag is cleared once the modal dialog returns, so checkingOnly affects only this
        ' opening.
        frmTransInfo4x.checkingOnly = False

        txtMfgCode2.Focus()
    End Sub

#End Region
    ''' <summary>
    ''' Replaces the indicator text with a 1-based row number, so handle 0 shows "1". Negative
    ''' handles keep their default text.
    ''' </summary>
    Private Sub gvPOS_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gvPOS.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    ''' <summary>
    ''' Builds a small user-picker dialog at runtime and hooks its combo and Apply button to
    ''' handlers on f. The combo starts with a blank entry plus each admin key whose
    ''' employment-status check passes, and it preselects the current btnUser text and tag.
    ''' </summary>
    Private Sub btnUser_Click(sender As System.Object, e As System.EventArgs) Handles btnUser.Click
        Dim f As New cu
        f.aka = Me

        Dim font As New System.Drawing.Font("Microsoft Sans Serif", 12.0, FontStyle.Regular)

        f.ajz = New Form
        With f.ajz
            .Name = "frmUser"
            .Text = "User"

            .Width = 500
            .Height = 500
            .StartPosition = FormStartPosition.CenterScreen
            .Icon = My.Resources.idea_ico32
        End With

        Dim lbluser As New Label
        With lbluser
            .Name = "lbluser"
            .Width = 120
            .Text = "User"
            .Font = font
            .Location = New Point(20, 20)
        End With

        f.ajy = New ComboBox
        With f.ajy
            .Name = "cboServiceBy_single"
            .Width = 200
            .Font = font
            ' Places the combo 10 px to the right of the label, on the same row.
            .Location = New Point(lbluser.Location.X + lbluser.Width + 10, lbluser.Location.Y)
            .Enabled = L.OpenedBy
        End With
        f.ajy.Items.Add("")
        For Each admin In WELSALIX3x.dicAdminAll
            If WELSALIX3x.getAdminEmploymentStatus(WELSALIX3x.getAdminIDFromAdminUsercode(admin.Key.ToString)) Then
                f.ajy.Items.Add(admin.Key.ToString)
            End If
        Next
        With f.ajy
            ' Sorting is switched on after the items are filled, so the blank entry sorts to the
            ' top.
            .Sorted = True
            .Text = btnUser.Text
            .Tag = btnUser.Tag
            AddHandler .SelectedIndexChanged, AddressOf f.akb
        End With

        Dim btnApply As New Button
        With btnApply
            .Name = "btnApply"
            .Text = "Apply"
            .Width = 80
            .Height = 40
            .Font = font
            .Location = New Point(f.ajy.Location.X, f.ajy.Location.Y + f.ajy.Height + 10)
            AddHandler .Click, AddressOf f.akd
        End With
        With f.ajz
            .Controls.Add(lbluser)
            .Controls.Add(f.ajy)
            .Controls.Add(btnApply)
        End With
        f.ajz.ShowDialog()
    End Sub

    ''' <summary>
    ''' With OCC statuses on, the button steps to the next name in the comma list and wraps to the
    ''' first. A tag not in the list gives IndexOf -1, which also lands on the first name. Example:
    ''' "A,B,C" with tag C goes to A. Otherwise frmPOPStatus opens at the status named by
    ''' btnStatus.Tag.
    ''' </summary>
    Private Sub btnStatus_Click(sender As System.Object, e As System.EventArgs) Handles btnStatus.Click
        If WELSALIXAdmin3x.varReceiptStatusEnableOCC Then
            If WELSALIXAdmin3x.varReceiptStatusOCC = "" Then
                MsgBox("Please Enable at least 2 status")
                Exit Sub
            End If
            Dim statusarr As String() = WELSALIXAdmin3x.varReceiptStatusOCC.Split(",")

            Dim tmpstatusIndex As Integer
            tmpstatusIndex = Array.IndexOf(statusarr, btnStatus.Tag)
            If (tmpstatusIndex + 1) < statusarr.Count Then
                tmpstatusIndex = tmpstatusIndex + 1
            Else
                tmpstatusIndex = 0
            End If
            pos_cls.setPOPStatusDisplay(statusarr(tmpstatusIndex))
        Else
            ' When no tag is set on getPOSfrm.btnPosStatus, it defaults to "None".
            If getPOSfrm.btnPosStatus.Tag Is Nothing Then
                getPOSfrm.btnPosStatus.Tag = "None"
            End If
            ' Enum.Parse throws if the tag text is not a ReceiptStatus name.
            frmPOPStatus.r_status = [Enum].Parse(GetType(ReceiptStatus), btnStatus.Tag)
            frmPOPStatus.ShowDialog()

            pos_cls.setPOPStatusDisplay([Enum].GetName(GetType(ReceiptStatus), frmPOPStatus.r_status))
        End If
        txtMfgCode2.Focus()
    End Sub

    Private Sub gcPOS_Click(sender As Object, e As EventArgs) Handles gcPOS.Click
    End Sub

    Private Sub Timer_time_Tick(sender As System.Object, e As System.EventArgs) Handles Timer_time.Tick
        ' Each tick sets the new-receipt date to the current date and time.
        dtpNewReceiptDate.Value = Now()
    End Sub

    Private Sub btnMenu_Click(sender As System.Object, e As System.EventArgs) Handles btnMenu.Click
        frmMenu.ShowDialog()
    End Sub

    Private Sub btnTable_Click(sender As System.Object, e As System.EventArgs) Handles btnTable.Click
        ' When varShowLayoutFirst is on, this form is hidden before the layout opens.
        If WELSALIXAdmin3x.varShowLayoutFirst = True Then
            Me.Hide()
        End If
        pos_btnReceiptLayoutClick()
        txtMfgCode2.Focus()
    End Sub

    Public Sub pos_btnReceiptLayoutClick()
        ' selectedidx is reset to -1 so that closing the layout without a choice is not read as a
        ' selection.
        frmLayout3x.selectedidx = -1
        frmLayout3x.selectMode = True
        frmLayout3x.Location = New Point(Me.Location.X + 50, 100)
        ' In keep-open mode the layout runs non-modally. An existing instance is activated instead
        ' of opening a second one, and the selection is not processed here.
        If WELSALIXAdmin3x.varKeepLayoutOpen = True Then
            For Each f As Form In Application.OpenForms
                If TypeOf f Is frmLayout3x Then
                    f.Activate()
                    Exit Sub
                End If
            Next
            frmLayout3x.Show()
        Else
            frmLayout3x.ShowDialog()
            pos_btnReceiptLayoutClick2()
        End If

    End Sub

    ''' <summary>
    ''' Applies the table chosen in frmLayout3x: number, name, tag and any customer. customeruuid is
    ''' cleared afterwards so the same customer is not applied again. Any exception is caught and
    ''' dropped, so fields set before a failure stay set.
    ''' </summary>
    Public Sub pos_btnReceiptLayoutClick2()
        Try
            Dim lay_rcpno As String
            If frmLayout3x.selectedidx <> -1 Then
                rcpPayment.tableNo = frmLayout3x.selectedidx
                btnTable.Text = frmLayout3x.selectedTableName
                btnTable.Tag = frmLayout3x.selectedidx

                If frmLayout3x.customeruuid <> "" Then
                    btnCustomer.Text = frmLayout3x.customerName
                    btnCustomer.Tag = frmLayout3x.customeruuid
                    frmLayout3x.customeruuid = ""
                End If

                If rcpPayment.tableNo > 0 Then
                    lay_rcpno = runningReceipt3x.findReceiptByTable_notpaid(rcpPayment.tableNo, "", "")

                    Dim rno As String

                    ' An unpaid receipt on the table is loaded through populatePOS. If the grid
                    ' already has rows the user is asked first, and saying no detaches the table
                    ' instead.
                    If lay_rcpno <> "" Then
                        rno = runningReceipt3x.getReceiptNo(lay_rcpno)
                        btnReceiptNo.Text = rno



                        If gvPOS.RowCount > 0 Then
                            Dim msgresult As MsgBoxResult
                            msgresult = MsgBox("There's an unpaid receipt attached to this table, overwrite the current item list?", vbYesNo, "Confirmation")
                            If msgresult = vbYes Then
                                populatePOS(lay_rcpno, False, "", False)

                            Else
                                rcpPayment.tableNo = 0
                                btnTable.Text = ""
                                btnTable.Tag = ""
                            End If
                        Else
                            populatePOS(lay_rcpno, False, "", False)
                        End If
                    End If
                    ' With no unpaid receipt, the layout's event body and uuid go into txtAppt.
                    ' The current order may then be cleared, but only when that option is on,
                    ' posReceipt has a posuuid and no customer is set.
                    If lay_rcpno = "" Then
                        getPOSfrm.txtAppt.Text = frmLayout3x.eventbody
                        getPOSfrm.txtAppt.Tag = frmLayout3x.eventuuid

                        If WELSALIXAdmin3x.varAutoClearOrderChangeTable = True And Not posReceipt.posuuid = "" And btnCustomer.Tag.ToString = "" Then
                            pos_btnClearClick(False, True)

                        End If
                    End If

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
