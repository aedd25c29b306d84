Module ModelWalmart
    Public Sub _confirmShippingWM(reference_order_number, shipping_id_number, sale_order_id)
        Throw New NotImplementedException("Pending: Walmart marketplace (ActualizaEstatusMkp)")
    End Sub
End Module
