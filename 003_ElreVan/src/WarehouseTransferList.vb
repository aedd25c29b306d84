''' <summary>
''' Declares the class and adds no fields, methods or handlers.
''' </summary>
Public Class WarehouseTransferList

End Class
