''' <summary>
''' Declares the class with no members or event handlers of its own.
''' </summary>
Public Class SaleOrderListfrm

End Class
