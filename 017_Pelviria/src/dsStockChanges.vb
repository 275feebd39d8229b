Partial Class dsStockChanges

    Partial Public Class StockChangesDataTable

    End Class

End Class
