''' <summary>
''' Declares the public class PurchaseOrderList; its body declares no members.
''' </summary>
Public Class PurchaseOrderList

End Class
