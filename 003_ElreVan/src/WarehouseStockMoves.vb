''' <summary>
''' Declares the class; it adds no members or event handlers here.
''' </summary>
Public Class WarehouseStockMoves

End Class
