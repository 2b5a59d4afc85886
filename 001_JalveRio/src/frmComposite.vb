Imports System.Data.SqlClient
Public Class frmComposite
    Private Sub showCompositeItem(ByVal itemUUID As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Lists the components of one item, each with its own code, description, quantity per item
        ' and unit name, limited to the current company.
        cmd.CommandText = "Select 0, i.itemcode, i.itemdesc, c.elementqty, u.unitname, c.itemuuid From inventoryitem_component c " &
            "Inner Join inventoryitem i On c.elementuuid = i.itemuuid " &
            "Inner Join unit u On c.element_unituuid = u.unituuid" &
            " where c.itemuuid=@itemuuid and c.companyid=@companyid"
        cmd.Parameters.AddWithValue("@itemuuid", itemUUID)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim rder As SqlDataReader = cmd.ExecuteReader
        ' The grid is cleared only after the query has run, so an exception from ExecuteReader
        ' leaves the earlier rows in place.
        dgwComposite.Rows.Clear()
        While rder.Read
            ' The first cell numbers the rows from the grid's current count; the query's first and
            ' last columns are never shown.
            dgwComposite.Rows.Add(dgwComposite.RowCount + 1, rder(1).ToString(), rder(2).ToString(), rder(3).ToString(), rder(4).ToString())
        End While
        cmd.Connection.Close()
    End Sub

    Private Sub frmComposite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Follows the shared admin setting for whether this window stays above other windows.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub
End Class
