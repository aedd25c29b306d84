''' <summary>
''' Declares the public class PurchaseOrderForm; its body declares no members.
''' </summary>
Public Class PurchaseOrderForm

End Class
