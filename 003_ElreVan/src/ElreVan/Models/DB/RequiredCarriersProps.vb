Namespace ElreVan.Models.DB
    ''' <summary>
    ''' The order data that the carrier classes read, taken from the first row of the order's table.
    ''' </summary>
    Public Class RequiredCarriersProps
        Public Property sale_order_id As String
    End Class
End Namespace
