Imports MySqlConnector
Imports System.Net

Module ModelWalmart
    ''' <summary>
    ''' Confirms the order's shipment at Walmart through the confirm-shipping service (m_configuration
    ''' ENDPOINT_WM_CONFIRMSHIPPING), called with the order number and its "-A" suffix as the label download does. The
    ''' request and the answer (or the refusal's text) are recorded in pcg_request for the order.
    ''' </summary>
    Public Sub _confirmShippingWM(reference_order_number, shipping_id_number, sale_order_id)
        Dim cmd As New MySqlCommand("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_WM_CONFIRMSHIPPING';")
        Dim url As String = _execScalar(cmd) & "?order_id=" & reference_order_number & "-A"
        Dim respuesta As String
        Try
            respuesta = New WebClient().DownloadString(url)
        Catch ex As WebException When ex.Response IsNot Nothing
            respuesta = New IO.StreamReader(ex.Response.GetResponseStream()).ReadToEnd()
        End Try
        _addRequestTrack(url, respuesta, "0", sale_order_id, "WalmartConfirmShipping")
    End Sub
End Module
