''' <summary>
''' A Windows form that edits the offer items attached to one item price, whose id and unit price it
''' reads from frmItem3x when it loads. On load it builds the grid columns, fills the grid from a
''' SQL query for that price id, and seeds the edit controls. Clicking a grid row copies that row
''' into the edit controls. The insert, update and remove buttons pass those controls to
''' inventory3x_cls and then reload the grid for the same price id. The total price and unit price
''' boxes recompute each other through nuQtyAlt.
''' </summary>
Public Class frmOfferItem
    Public Enum selCtrl_enum
        cboItemName_suggest
    End Enum
    Public selCtrl As selCtrl_enum
    ''' <summary>
    ''' The initializer reads frmItem3x when the form is constructed, and Load reads it again, so
    ''' the id in use is the one current at load time.
    ''' </summary>
    Private selectedItemPriceuuid As String = frmItem3x.selectedItemPriceuuid

    Private Sub frmOfferItem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        selectedItemPriceuuid = frmItem3x.selectedItemPriceuuid
        cboItemName_suggest.Enabled = False
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Layout must run first, because pupolateOfferItem adds each row as a ten-element string
        ' array that is matched to the columns by position.
        Call layoutOfferItem()
        Call pupolateOfferItem(selectedItemPriceuuid)
        ' Setting this text raises txtUnitPriceAlt_TextChanged, which fills txtPriceAlt with unit
        ' price × quantity; for example, 2.5 with a quantity of 4 gives 10.
        txtUnitPriceAlt.Text = frmItem3x.selectedItemUnitPrice
        cboItemName_suggest.Text = inventory3x_cls.getItemNameViaPriceuuid(selectedItemPriceuuid)
        cboDiscType.SelectedIndex = 1
    End Sub

    Private Sub cboItemName_suggest_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboItemName_suggest.SelectedIndexChanged
        ' The suggestion combo is recorded as the active control in selCtrl on a selection change
        ' and again on every key release.
        selCtrl = selCtrl_enum.cboItemName_suggest
    End Sub

    Private Sub cboItemName_suggest_KeyUp(sender As Object, e As KeyEventArgs) Handles cboItemName_suggest.KeyUp
        selCtrl = selCtrl_enum.cboItemName_suggest
    End Sub

    Private Sub txtPriceAlt_TextChanged(sender As Object, e As EventArgs) Handles txtPriceAlt.TextChanged
        Dim qty As Double = CDbl(nuQtyAlt.Value)
        Dim amt As Double = Val(txtPriceAlt.Text)
        ' The unit price is derived as amount ÷ quantity; for example, 12 with a quantity of 3
        ' gives 4.
        Dim upricecalc As Double = amt / qty
        Dim uprice As Double = If(txtUnitPriceAlt.Text = "", 0, Val(txtUnitPriceAlt.Text))
        ' When the price box is 0 or empty and the computed value already equals the unit price
        ' box, the handler returns without writing. This keeps an empty price from overwriting the
        ' unit price.
        If amt = 0 And upricecalc = uprice Then
            Return
        End If
        ' The Double is converted implicitly to text, and writing it raises
        ' txtUnitPriceAlt_TextChanged in turn.
        txtUnitPriceAlt.Text = upricecalc
    End Sub

    Private Sub txtUnitPriceAlt_TextChanged(sender As Object, e As EventArgs) Handles txtUnitPriceAlt.TextChanged
        Dim qty As Double = CDbl(nuQtyAlt.Value)
        Dim uprice As Double = Val(txtUnitPriceAlt.Text)
        ' The total is derived as unit price × quantity; for example, 4 × 3 gives 12.
        Dim pricecalc As Double = uprice * qty
        Dim amt As Double = If(txtPriceAlt.Text = "", 0, Val(txtPriceAlt.Text))
        ' When the unit price is 0 and the price box already holds the computed total, the handler
        ' returns without writing back.
        If uprice = 0 And amt = pricecalc Then
            Return
        End If
        txtPriceAlt.Text = pricecalc
    End Sub

    ''' <summary>
    ''' The ten columns are added in the same order as the row arrays built in pupolateOfferItem.
    ''' The last three are hidden and carry the price id, the discount type and the offer item id,
    ''' which the click handler and the update and remove buttons read.
    ''' </summary>
    Public Sub layoutOfferItem()
        dgwOfferItem.Columns.Clear()
        dgwOfferItem.Columns.Add("no", "No")
        dgwOfferItem.Columns("no").Width = 60
        dgwOfferItem.Columns("no").Visible = True
        dgwOfferItem.Columns.Add("itemcode", "Item")
        dgwOfferItem.Columns("itemcode").Width = 180
        dgwOfferItem.Columns("itemcode").Visible = True
        dgwOfferItem.Columns.Add("quantity", "Quantity")
        dgwOfferItem.Columns("quantity").Width = 60
        dgwOfferItem.Columns("quantity").Visible = True
        dgwOfferItem.Columns.Add("ttl_price", "Total Price")
        dgwOfferItem.Columns("ttl_price").Width = 60
        dgwOfferItem.Columns("ttl_price").Visible = True
        dgwOfferItem.Columns.Add("unit_price", "Unit Price")
        dgwOfferItem.Columns("unit_price").Width = 60
        dgwOfferItem.Columns("unit_price").Visible = True
        dgwOfferItem.Columns.Add("discount", "Discount")
        dgwOfferItem.Columns("discount").Width = 60
        dgwOfferItem.Columns("discount").Visible = True
        dgwOfferItem.Columns.Add("discount_perc", "Discount %")
        dgwOfferItem.Columns("discount_perc").Width = 60
        dgwOfferItem.Columns("discount_perc").Visible = True

        dgwOfferItem.Columns.Add("priceuuid", "priceuuid")
        dgwOfferItem.Columns("priceuuid").Visible = False
        dgwOfferItem.Columns.Add("discount_type", "discount_type")
        dgwOfferItem.Columns("discount_type").Visible = False
        dgwOfferItem.Columns.Add("offeritemuuid", "offeritemuuid")
        dgwOfferItem.Columns("offeritemuuid").Visible = False
    End Sub

    Private Sub btnAddItem_Click(sender As Object, e As EventArgs)
        Dim iuuid As String = inventory3x_cls.getItemUUIDviaItemCode(cboItemName_suggest.Text)
    End Sub

    ''' <summary>
    ''' Reads the offer rows joined to their item code for one price id, and sets the buttons
    ''' according to whether any rows came back.
    ''' </summary>
    Private Sub pupolateOfferItem(priceuuid As String)
        Dim cn = getCmd()
        Dim i As Integer
        cn.Connection.Open()
        dgwOfferItem.Rows.Clear()
        ' Rows whose offline value is '3' are excluded, while rows with a null offline value are
        ' kept.
        cn.CommandText = "Select oi.*, ii.itemcode " &
                               "from inventoryitem ii, itemprice ip, offeritem oi " &
                               "where ii.itemuuid = ip.itemuuid and itempriceuuid = priceuuid " &
                               "and itempriceuuid = @priceuuid " &
                               "and (oi.offline != '3' or oi.offline is null);"
        cn.Parameters.Clear()
        cn.Parameters.AddWithValue("@priceuuid", priceuuid)
        Dim dr As SqlClient.SqlDataReader = cn.ExecuteReader
        i = 0
        Do While dr.Read()
            Dim row As String()
            Dim orgprice As Double = dr("offerprice")
            Dim orgdisc As Double = dr("offerdiscount").ToString
            Dim discount As Double = dr("offerdiscount").ToString
            Dim disctype As String = dr("offerdiscounttype").ToString
            ' The stored discount is normalised so both grid columns are filled. A percentage of
            ' 10 on a price of 200 becomes an amount of 20, and otherwise an amount of 20 on 200
            ' becomes 10 percent.
            If disctype = "Percentage" Then
                discount = (orgprice * (orgdisc / 100))
            Else
                orgdisc = discount / orgprice * 100
            End If
            ' The unit price shown in the grid is the offer price ÷ offerqty; for example, 200 ÷ 4
            ' gives 50.
            Dim unitprice As Double = orgprice / dr("offerqty")
            row = New String() {i + 1,
                                dr("itemcode").ToString,
                                dr("offerqty").ToString,
                                orgprice.ToString("0.00"),
                                unitprice.ToString("0.00"),
                                discount.ToString("0.00"),
                                orgdisc.ToString("0.00"),
                                dr("itempriceuuid").ToString,
                                dr("offerdiscounttype").ToString,
                                dr("offeritemuuid").ToString}
            dgwOfferItem.Rows.Add(row)
            ' The current cell is reset to row 0 on every pass, so the first row ends up selected.
            dgwOfferItem.CurrentCell = dgwOfferItem.Rows(0).Cells(0)
            i = i + 1
        Loop

        ' Insert is allowed only while this price has no offer rows, and update and remove only
        ' once it has at least one.
        If i > 0 Then
            btnMemInsert.Enabled = False
            btnMemRemove.Enabled = True
            btnMemUpdate.Enabled = True
        Else
            btnMemInsert.Enabled = True
            btnMemRemove.Enabled = False
            btnMemUpdate.Enabled = False
        End If
        dr.Close()
        cn.Connection.Close()
    End Sub

    Private Sub dgwOfferItem_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwOfferItem.CellContentClick
        ' Copying the row into the price boxes raises their TextChanged handlers, which recompute
        ' against the current nuQtyAlt value.
        cboItemName_suggest.Text = dgwOfferItem.Item("itemcode", dgwOfferItem.CurrentRow.Index).Value.ToString
        txtPriceAlt.Text = dgwOfferItem.Item("ttl_price", dgwOfferItem.CurrentRow.Index).Value
        txtUnitPriceAlt.Text = dgwOfferItem.Item("unit_price", dgwOfferItem.CurrentRow.Index).Value
        cboDiscType.Text = dgwOfferItem.Item("discount_type", dgwOfferItem.CurrentRow.Index).Value
        ' The discount box receives either the percentage or the amount, chosen by the row's
        ' hidden discount type.
        If cboDiscType.Text = "Percentage" Then
            nuDisc.Value = dgwOfferItem.Item("discount_perc", dgwOfferItem.CurrentRow.Index).Value
        Else
            nuDisc.Value = dgwOfferItem.Item("discount", dgwOfferItem.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub btnMemInsert_Click(sender As Object, e As EventArgs) Handles btnMemInsert.Click
        Dim newID As String
        Dim iuuid As String = inventory3x_cls.getItemUUIDviaItemCode(cboItemName_suggest.Text)
        ' The price box text is passed as typed, and an empty returned id is treated as a failed
        ' insert.
        newID = inventory3x_cls.addOfferItem(iuuid, nuQtyAlt.Value, txtPriceAlt.Text, nuDisc.Value, cboDiscType.Text, selectedItemPriceuuid)

        If newID <> "" Then
            MsgBox("New offer item inserted.")
            pupolateOfferItem(selectedItemPriceuuid)
            Dim i As Integer
            ' After the reload, the new row is found by its offer item id and selected.
            For i = 0 To (dgwOfferItem.RowCount() - 1)
                If Trim(dgwOfferItem.Item("offeritemuuid", i).Value.ToString()) = newID Then
                    dgwOfferItem.CurrentCell = dgwOfferItem.Rows(i).Cells(0)
                    Exit For
                End If
            Next
        Else
            MsgBox("Fail to insert new offer item.")
        End If
    End Sub

    Private Sub btnMemUpdate_Click(sender As Object, e As EventArgs) Handles btnMemUpdate.Click
        Dim offeritemuuid As String
        ' The target is the hidden id of the current grid row, while every other value comes from
        ' the edit controls.
        offeritemuuid = dgwOfferItem.Item("offeritemuuid", dgwOfferItem.CurrentRow.Index).Value
        Dim iuuid As String = inventory3x_cls.getItemUUIDviaItemCode(cboItemName_suggest.Text)
        Dim affectedrows As Integer = inventory3x_cls.updateOfferItem(offeritemuuid, iuuid, nuQtyAlt.Value, txtPriceAlt.Text, nuDisc.Value, cboDiscType.Text)
        If affectedrows > 0 Then
            MsgBox("Offer item updated.")
        Else
            MsgBox("Fail to update offer item.")
        End If
        ' The grid is reloaded whether or not any row was updated.
        pupolateOfferItem(selectedItemPriceuuid)
    End Sub

    Private Sub btnMemRemove_Click(sender As Object, e As EventArgs) Handles btnMemRemove.Click
        Dim affectedrows As Integer
        ' The offer item is deleted by the hidden id of the current grid row, and the grid is
        ' reloaded below regardless of the result.
        affectedrows = inventory3x_cls.delOfferItem(dgwOfferItem.Item("offeritemuuid", dgwOfferItem.CurrentRow.Index).Value)
        If affectedrows > 0 Then
            MsgBox("Offer item deleted.")
        Else
            MsgBox("Fail to delete offer item.")
        End If

        pupolateOfferItem(selectedItemPriceuuid)
    End Sub


End Class
