''' <summary>
''' Declares the class; no members or event handlers are added here.
''' </summary>
Public Class WarehousePickingList

End Class
