' Holds one sold line's tax-inclusive unit price, quantity, seller SKU and product name, together
' with its sale order and reference number. It has no JSON attributes.
Namespace BoletinarPost_.model
Public Class FacturaDetalle
    Public Property UnitPriceTaxInc As Double
    Public Property Quantity As Integer
    Public Property SellerSku As String
    Public Property SaleOrderId As String
    Public Property ReferenceOrderNumber As String
    Public Property ProductName As String
End Class
End Namespace
