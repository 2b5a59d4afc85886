Partial Public Class frmCategory4x

    ' The tree's context menu (treeCategory_MouseClick), as frmCategory3x's menu does it.

    Private Sub NewItemToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs)
        clearAll()
    End Sub

    ''' <summary>A new category under the selected one.</summary>
    Private Sub Context2Menu_click(ByVal sender As Object, ByVal e As EventArgs)
        Dim nc As nodeclass = treeCategory.SelectedNode.Tag
        clearAll()
        cboParentCategory.SelectedValue = nc.categoryuuid
    End Sub

    Private Sub DeleteCategoryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        deleteCategory_click()
    End Sub

    Private Sub EnableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        disableCategory_click(0)
    End Sub

    Private Sub DisableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        disableCategory_click(1)
    End Sub

    ''' <summary>Edit Item: item nodes are named by their itemuuid.</summary>
    Private Sub Context3Menu_click(ByVal sender As Object, ByVal e As EventArgs)
        Dim inventory As New clsInventory3x(sqlceloc)
        inventory.editItem(treeCategory.SelectedNode.Name)
    End Sub

End Class
