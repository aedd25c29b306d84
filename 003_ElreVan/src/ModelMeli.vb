Imports MySqlConnector
Imports Newtonsoft.Json.Linq
Imports RestSharp

''' <summary>
''' Mercado Libre post-sale messages to the buyer, sent on the account of m_configuration's token to Mercado Libre's
''' API (appSettings "mdlMercadoLibre.Url", by default its public host).
''' </summary>
Module ModelMeli
    Private ReadOnly Api As String = If(System.Configuration.ConfigurationManager.AppSettings("mdlMercadoLibre.Url"), "https://api.mercadolibre.com")

    ''' <summary>
    ''' The buyer message fields ("message", "message2", ...) for an order's label message: its pack (pack_id, or the
    ''' order number), seller and buyer (m_meliorder), and two texts telling the buyer the order's tracking number(s)
    ''' and carrier. Empty when the order isn't a known Mercado Libre order.
    ''' </summary>
    Public Function GetMessageInfo(sale_order_id, reference_order_number) As Dictionary(Of String, String)
        Dim message_info As New Dictionary(Of String, String)
        Dim cmd As New MySqlCommand
        cmd.CommandText = "SELECT IFNULL(NULLIF(h.pack_id, ''), m.meli_oid) AS pack_id, m.seller_id, m.buyer_id, h.shipping_recipient, h.shipment_provider, " &
            "IFNULL((SELECT GROUP_CONCAT(DISTINCT t.tracking_number SEPARATOR ', ') FROM sale_order_tracking_number t WHERE t.sale_order_id = h.sale_order_id AND t.tracking_number IS NOT NULL), h.tracking_number) AS guias " &
            "FROM sale_order_header h JOIN m_meliorder m ON m.meli_oid = h.reference_order_number WHERE h.sale_order_id = @sale_order_id AND h.reference_order_number = @reference_order_number"
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@reference_order_number", reference_order_number)
        Dim dt As DataTable = _GetDataTable(cmd)
        If dt Is Nothing Then Return message_info
        Dim row As DataRow = dt.Rows(0)
        message_info("sale_order_id") = sale_order_id.ToString
        message_info("reference_order_number") = reference_order_number
        message_info("pack_id") = row("pack_id").ToString
        message_info("seller_id") = row("seller_id").ToString
        message_info("buyer_id") = row("buyer_id").ToString
        message_info("message") = "Hola " & row("shipping_recipient").ToString & ", tu pedido " & reference_order_number & " fue entregado a " & row("shipment_provider").ToString & " con la(s) guia(s): " & row("guias").ToString & "."
        message_info("message2") = "Puedes seguir tu envio con la(s) guia(s) " & row("guias").ToString & " en el sitio de " & row("shipment_provider").ToString & ". Gracias por tu compra."
        Return message_info
    End Function

    ''' <summary>
    ''' Sends message_info("message") from the seller to the buyer of its pack; the exchange is recorded (pcg_request,
    ''' "Mensaje ML"). True when Mercado Libre took it.
    ''' </summary>
    Public Function SendMessage(message_info As Dictionary(Of String, String)) As Boolean
        Dim body As New JObject(New JProperty("from", New JObject(New JProperty("user_id", message_info("seller_id")))),
                                New JProperty("to", New JObject(New JProperty("user_id", message_info("buyer_id")))),
                                New JProperty("text", message_info("message")))
        Dim response As IRestResponse = Request(Method.POST, "/messages/packs/" & message_info("pack_id") & "/sellers/" & message_info("seller_id") & "?tag=post_sale", body)
        _addRequestTrack(body.ToString, response.Content, message_info("reference_order_number"), message_info("sale_order_id"), "Mensaje ML")
        Return response.IsSuccessful
    End Function

    ''' <summary>A request with a JSON body to Mercado Libre's resource, on the account's token.</summary>
    Friend Function Request(verb As Method, resource As String, body As JObject) As IRestResponse
        Dim mercadoLibre As New mdlMercadoLibre
        mercadoLibre.Login()
        Dim client As New RestClient(Api & resource)
        Dim req As New RestRequest(verb)
        req.AddHeader("Authorization", "Bearer " & mercadoLibre.Token)
        req.AddParameter("application/json", body.ToString, ParameterType.RequestBody)
        Return client.Execute(req)
    End Function
End Module
