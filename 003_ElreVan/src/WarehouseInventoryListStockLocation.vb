Public Class WarehouseInventoryListStockLocation
    Public product_id As Integer

End Class
