Module ModelFedex
    ''' <summary>
    ''' FedEx tracking status of a shipment as JSON {"error": "0", "msg": status}.
    ''' </summary>
    Public Function _getFedexShippingStatus(tracking_number As String) As String
        Throw New NotImplementedException("Pending: carrier tracking (FedEx web service)")
    End Function
End Module
