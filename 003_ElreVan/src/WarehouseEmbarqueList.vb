''' <summary>
''' Declares the class and adds no fields, methods or handlers.
''' </summary>
Public Class WarehouseEmbarqueList

End Class
