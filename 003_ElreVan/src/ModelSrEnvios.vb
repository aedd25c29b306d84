Module ModelSrEnvios
    ''' <summary>
    ''' Carrier tracking status through SrEnvios as JSON {"error": ..., "data": [{"status": ...}]}.
    ''' </summary>
    Public Function _getSrEnviosShippingEstatus(carrier_name As String, tracking_number As String) As String
        Throw New NotImplementedException("Pending: carrier tracking (SrEnvios web service)")
    End Function
End Module
