''' <summary>
''' Declares the class; it adds no fields, methods or event handlers here.
''' </summary>
Public Class SaleOrderFormfrm

End Class
