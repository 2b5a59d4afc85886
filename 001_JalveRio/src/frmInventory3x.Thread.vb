Partial Public Class frmInventory3x

    ''' <summary>
    ''' The stock list query of populateStocksStr runs on its own thread; tPopulateItem binds the
    ''' table once populatingStocks is cleared.
    ''' </summary>
    Private Sub populatingGridThnks()
        fillItemToGV(queryString)
    End Sub

End Class
