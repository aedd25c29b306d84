''' <summary>
''' Detail of one sale order line. Its callers fill the boxes through the default instance and remove
''' the kit (TabPage2) or cart (TabPage3) tab of MainTab when they don't apply.
''' </summary>
Public Class SaleOrderDetailForm

    Public Sub _loadReturnLabels()
        Throw New NotImplementedException("Pending: SaleOrderDetailForm return labels")
    End Sub

    Public Sub _loadWarrantyLabels()
        Throw New NotImplementedException("Pending: SaleOrderDetailForm warranty labels")
    End Sub
End Class
