Partial Public Class frmItem3x

    ' The buttons and menu item that optionPage and the option list's menu build at run time.

    Private Sub btnNewOptionCategory_Click(ByVal sender As Object, ByVal e As EventArgs)
        frmItemOptionCategory.ShowDialog()
        loadOptionGrid()
    End Sub

    Private Sub btnOptionNew_Click(ByVal sender As Object, ByVal e As EventArgs)
        gvopt.AddNewRow()
    End Sub

    ''' <summary>No option of the item stays its default.</summary>
    Private Sub btnClearDefaultOption_Click(ByVal sender As Object, ByVal e As EventArgs)
        clearOptionDefaults()
    End Sub

End Class
