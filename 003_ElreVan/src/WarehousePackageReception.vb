''' <summary>
''' Declares the class; it holds no members or event handlers here.
''' </summary>
Public Class WarehousePackageReception

End Class
