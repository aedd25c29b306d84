''' <summary>
''' Declares the public class PurchaseSaleOrderList, holding one public Integer, warehouse_id,
''' starting at 0.
''' </summary>
Public Class PurchaseSaleOrderList
    Public warehouse_id As Integer = 0

End Class
