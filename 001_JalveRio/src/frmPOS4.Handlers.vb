' Handlers of the receipt number and customer dialogs and the item grids that frmPOS4 builds in code.
Partial Public Class frmPOS4

    ' The customer chosen in the customer dialog (contactsSearch reads both after it closes).
    Private selected_customer_uuid As String = ""
    Private selected_customer_name As String = ""

    ' The on-screen keyboards type into the box that has the focus.
    Private Sub txtSearchNo_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        XwKey2.focusCtrl = sender
    End Sub

    Private Sub txtCustomNo_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        XwKey2.focusCtrl = sender
    End Sub

    Private Sub leContacts_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        XwKey3.focusCtrl = sender
    End Sub

    Private Sub txtSearchContact_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        XwKey3.focusCtrl = sender
    End Sub

    Private Sub receiptForm_Shown(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, Form).Controls("txtSearchNo").Focus()
    End Sub

    Private Sub customerForm_Shown(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, Form).Controls("txtSearchContact").Focus()
    End Sub

    ' The number searched for becomes the receipt number; btnReceiptNo_Click opens that receipt
    ' once the dialog is closed.
    Private Sub btnSearchNo_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As Form = CType(sender, Control).FindForm
        getPOSfrm.txtReceiptNo.Text = frm.Controls("txtSearchNo").Text
        frm.Close()
    End Sub

    ' The item window's grid numbers and expands its lines as the sale grid does.
    Private Sub gvItem_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs)
        gvPOS_CustomDrawRowIndicator(sender, e)
    End Sub

    Private Sub gvItem_MasterRowExpanded(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomMasterRowEventArgs)
        gvPOS_MasterRowExpanded(sender, e)
    End Sub

    ' A click on a set line's option opens its options, as on the option grid.
    Private Sub MasterRowExpanded_cell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs)
        Dim h As New cq With {.gvOption = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView), .posForm = Me}
        h.gvPOSOption_RowCellClick(sender, e)
    End Sub
End Class
