Imports MySqlConnector
Imports RestSharp

Module ModelElektra
    ''' <summary>
    ''' Starts the handling of the order at Elektra (VTEX: POST api/oms/pvt/orders/{id}/start-handling at the
    ''' m_configuration address ENDPOINT_EK) with the session token of mdlElektra.Login. An order already in handling is
    ''' refused by Elektra; the answer is recorded in pcg_request either way.
    ''' </summary>
    Public Sub _EK_starthandling(reference_order_number, token)
        Dim cmd As New MySqlCommand("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_EK';")
        Dim url As String = _execScalar(cmd) & "api/oms/pvt/orders/" & Uri.EscapeDataString(reference_order_number) & "/start-handling"
        Dim request As New RestRequest(Method.POST)
        request.AddHeader("VtexIdclientAutCookie", token)
        Dim response As IRestResponse = New RestClient(url).Execute(request)
        _addRequestTrack(url, response.StatusCode & " " & response.Content, "0", "0", "ElektraStartHandling")
    End Sub
End Module
