Imports MySqlConnector
Imports RestSharp

Module ModelSrEnvios
    ''' <summary>
    ''' Carrier tracking status through SrEnvios: its reply as JSON {"error": "0", "data": [{"status": ...}]}, or with
    ''' "error": "1" when it doesn't know the shipment. The service's address and api key are the m_configuration
    ''' rows ENDPOINT_SRENVIOS and ENDPOINT_SRENVIOS_APIKEY.
    ''' </summary>
    Public Function _getSrEnviosShippingEstatus(carrier_name As String, tracking_number As String) As String
        Dim cmd As New MySqlCommand("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_SRENVIOS'")
        Dim client As New RestClient(_execScalar(cmd))
        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_SRENVIOS_APIKEY'"
        Dim request As New RestRequest(Method.GET)
        request.AddHeader("apikey", _execScalar(cmd))
        request.AddQueryParameter("carrier", carrier_name)
        request.AddQueryParameter("tracking_number", tracking_number)
        Dim response As IRestResponse = client.Execute(request)
        _addRequestTrack(carrier_name & " " & tracking_number, response.Content, "0", "0", "SrEnviosTracking")
        If String.IsNullOrEmpty(response.Content) Then
            Return "{""error"": ""1"", ""data"": []}"
        End If
        Return response.Content
    End Function
End Module
