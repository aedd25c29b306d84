Module ModelMeli
    ''' <summary>
    ''' The buyer message fields ("message", "message2", ...) for an order's label message.
    ''' </summary>
    Public Function GetMessageInfo(sale_order_id, reference_order_number) As Dictionary(Of String, String)
        Throw New NotImplementedException("Pending: Mercado Libre buyer messages")
    End Function

    Public Function SendMessage(message_info As Dictionary(Of String, String)) As Boolean
        Throw New NotImplementedException("Pending: Mercado Libre buyer messages")
    End Function
End Module
