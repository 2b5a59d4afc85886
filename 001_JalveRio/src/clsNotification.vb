''' <summary>
''' Handlers for the menus the POS item buttons show on a right click.
''' </summary>
Public Class clsNotification

    ''' <summary>
    ''' "Edit Item": opens the item form on the item of the button the menu was shown for.
    ''' </summary>
    Public Sub editItem(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim menuItem As ToolStripItem = CType(sender, ToolStripItem)
            Dim cms As ContextMenuStrip = CType(menuItem.Owner, ContextMenuStrip)
            If cms.SourceControl Is Nothing OrElse cms.SourceControl.Tag Is Nothing Then Exit Sub
            Dim tag As ixlavel.item_tag = cms.SourceControl.Tag
            frmItem4x.selectedItemuuid = tag.itemuuid
            frmItem4x.selectedItemPriceuuid = tag.priceuuid
            frmItem4x.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
