''' <summary>
''' The price-only form for an item whose price must be entered when it is sold (the setting
''' varItemOnTheFlyPrice). The caller sets item and selectedItemPriceuuid; OK (btnEdit, also
''' pressed from frmNumPad) saves the price on the item as frmItemOnTheFly does and adds it to the sale.
''' </summary>
Public Class frmItemOnTheFlyPrice

    Public item As New clsInventory3x.item
    Public selectedItemPriceuuid As String = ""

    Private Sub frmItemOnTheFlyPrice_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        lblItemName.Text = item.name
        txtItemPrice.Text = item.price
        txtRemark.Text = ""
        txtItemPrice.Focus()
        txtItemPrice.SelectAll()
    End Sub

    Private Sub btnNumPad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNumPad.Click
        txtItemPrice.Text = ""
        frmNumPad.gbonumpad.Text = "Edit Price On The Fly"
        frmNumPad.Show()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If Not IsNumeric(txtItemPrice.Text) Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Please enter a price", 1300)
            Exit Sub
        End If
        Try
            item.price = txtItemPrice.Text
            Dim ip As clsInventory3x.itemprice
            If inventory3x_cls.updateItem(item, False, ip) = True Then
                Dim weight As Double
                frmPOS25x.GetWeightFromWeightMachine(item.itemuuid)
                weight = Val(frmPOS25x.weightMachineValue)
                frmPOS25x.weightMachineValue = ""
                pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl,
                          "",
                          item.itemuuid,
                          "", "", "",
                          txtRemark.Text,
                          False, False, False, False, False, True,
                          "", "", False, "", False, False, weight)
                If frmNumPad.Visible Then frmNumPad.Close()
                Me.Close()
            End If
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If frmNumPad.Visible Then frmNumPad.Close()
        Me.Close()
    End Sub

End Class
