Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Imports Newtonsoft.Json
Imports MerchantBLLWinForm
Imports MySqlConnector

''' <summary>
''' Sends sale orders, transfers and purchase-order receipts to outside warehouse and delivery
''' services over HTTP, and reports whether each send was accepted. Each sending function builds a
''' request from its arguments, sometimes filled out by MySQL lookups through _execScalar or
''' _GetDataSet, posts it, hands the request and response text to _addRequestTrack, and then judges
''' the reply. _sendCti concatenates a SOAP envelope, while the others fill model objects and turn
''' them into JSON with DataContractJsonSerializer. Most functions, on a failure caught inside their
''' Try, also add an (id, "ERROR", detail) row to WarehouseDeliveryOrderListLog.DataGridView1 and
''' return False. _SendEBOXVelocity calls _SendGuidePDFVelocity after creating an order, to attach
''' its label.
''' </summary>
Module ModelDropshippingCtiGroup

    'CTI GROUP
    Public Function _sendCti(sale_order_id, seller_sku, quantity, tracking_number, base64_tracking_number, carrier_name, is_kit, KitItems, zpl_code, product_id) As Boolean

        ' Builds an InsertarPedidos SOAP envelope by string concatenation and posts it to the
        ' endpoint held in configuration. Returns True when the first "id" element in the reply is
        ' "1", or when the "description" contains the mail error text. Any other reply, and any
        ' exception, adds a grid row and returns False. Parameters are untyped, so each value is
        ' late-bound and converted where it is used.
        Dim soapRequest As New XmlDocument()
        ' Starts as True, but every path below assigns it before returning, so this initial value
        ' is never what the caller sees.
        Dim result As Boolean = True
        Dim wreq As WebRequest
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim bytesSoap() As Byte
        Dim endpoint As String
        ' Used for the configuration lookup only; the query has no parameters.
        Dim cmn As New MySqlCommand

        ' The endpoint is read from the m_configuration table on every call, so a change to the
        ' ENDPOINT_CTIGROUP row takes effect on the next send without touching this code.
        cmn.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_CTIGROUP';"
        endpoint = _execScalar(cmn)

        ' Values are inserted as raw text without XML escaping, so sale_order_id, the tracking
        ' values and the carrier must not contain markup characters such as < or &, or the
        ' envelope will not parse on the server.
        Dim soapBody As String = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:tem=""http://tempuri.org/"">
                   <soapenv:Header/>
                   <soapenv:Body>
                      <tem:InsertarPedidos>
                         <tem:pedido>
                            <tem:sale_order_id>" & sale_order_id & "</tem:sale_order_id>
                            <tem:items>"

        ' Only is_kit = 1 expands the kit; any other value, including 0, takes the single-item
        ' branch. Each kit row becomes one Items element whose quantity is the component quantity
        ' times the ordered quantity. For example, P_quantity 2 with quantity 3 sends 6.
        If is_kit = 1 Then
            For ite As Integer = 0 To (KitItems.Tables(0).Rows.Count - 1)
                ' The component SKU comes from P_kit_product_id and is lowercased. KitItems must
                ' be a DataSet whose first table has the P_kit_product_id and P_quantity columns.
                soapBody = soapBody & "<tem:Items>
                                    <tem:sku>" & LCase(KitItems.Tables(0).Rows(ite).Item("P_kit_product_id")) & "</tem:sku>
                                    <tem:quantity>" & KitItems.Tables(0).Rows(ite).Item("P_quantity") * quantity & "</tem:quantity>
                                </tem:Items>"
            Next
        Else
            ' The non-kit SKU is product_id as given, not lowercased, unlike the kit branch and
            ' the JSON senders below.
            soapBody = soapBody & "<tem:Items>
                                    <tem:sku>" & product_id & "</tem:sku>
                                    <tem:quantity>" & quantity & "</tem:quantity>
                                </tem:Items>"
        End If

        ' Closes the item list, then adds the tracking number, the base64 tracking content and the
        ' carrier name as plain text nodes.
        soapBody = soapBody & "</tem:items>
                        <tem:tracking_number>" & tracking_number & "</tem:tracking_number>
                        <tem:tracking>" & base64_tracking_number & "</tem:tracking>
                        <tem:carrier>" & carrier_name & "</tem:carrier>
                        </tem:pedido>
                    </tem:InsertarPedidos>
                </soapenv:Body>
            </soapenv:Envelope>"

        'request to API
        Try
            ' ContentLength must count bytes, not characters: a value containing "ñ" adds two
            ' bytes but one character, so the length is taken from the UTF-8 byte array.
            bytesSoap = Encoding.UTF8.GetBytes(soapBody)

            ' ServerCertificateValidationCallback is a static, process-wide setting. After this
            ' line runs once, every later WebRequest in the process, including those in the other
            ' functions here, uses ValidateServerCertificate.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate
            wreq = WebRequest.Create(endpoint)
            ' The SOAPAction header tells a SOAP 1.1 service which operation the body targets; it
            ' must match the InsertarPedidos element in the envelope.
            wreq.Headers.Add("SOAPAction", "http://tempuri.org/InsertarPedidos")
            wreq.ContentType = "text/xml; charset=utf-8"
            wreq.ContentLength = bytesSoap.Length
            wreq.Method = "POST"
            ' The body is written and the request stream closed before GetResponse; the request is
            ' only sent once the stream is complete.
            dataStream = wreq.GetRequestStream()
            dataStream.Write(bytesSoap, 0, bytesSoap.Length)
            dataStream.Close()
            ' For an HTTP error status, GetResponse throws WebException instead of returning, so
            ' non-2xx replies are handled in the first Catch.
            response = wreq.GetResponse()
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()

            ' The raw exchange is logged before the reply is parsed, so the response is kept even
            ' when LoadXml or the element lookups below throw.
            _addRequestTrack(soapBody, responseFromServer, ("0"), sale_order_id, "CTI")

            ' A reply that is not well-formed XML throws XmlException here, which falls to the
            ' general Catch and returns False.
            soapRequest.LoadXml(responseFromServer)

            Dim result_order_id As String
            ' GetElementsByTagName searches the whole document by qualified name and takes the
            ' first match. If no "id" element exists, Item(0) is Nothing and reading InnerXml
            ' throws, which ends in the general Catch.
            result_order_id = soapRequest.GetElementsByTagName("id").Item(0).InnerXml

            ' The comparison is on the string "1"; a reply id of "01" or " 1" counts as a failure.
            If result_order_id = "1" Then
                result = True
            Else
                ' The variable is reused to hold the description text for the mail-error check;
                ' the id value is not needed after the test above.
                result_order_id = soapRequest.GetElementsByTagName("description").Item(0).InnerXml

                ' InStr with CompareMethod.Text ignores letter case, so a description containing
                ' that text in any casing counts as an accepted order and returns True without a
                ' grid row.
                If InStr(1, result_order_id, "ERROR AL ENVIAR MAIL", CompareMethod.Text) > 0 Or InStr(1, result_order_id, "ERROR AL ENVIAR MAIL", CompareMethod.Text) Then
                    result = True
                Else
                    ' The grid row reads the description again from the reply rather than using
                    ' the variable above, which holds the same text.
                    Dim row As String() = {sale_order_id, "ERROR", soapRequest.GetElementsByTagName("description").Item(0).InnerXml}
                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                    result = False
                End If
            End If

            'CLOSE 
            dataStream.Close()
            ' The streams are closed explicitly here, and the Finally block closes the reader and
            ' response again after this Return.
            reader.Close()
            response.Close()

            Return result

        Catch ex As WebException

            ' WebException covers connection failures, timeouts and HTTP error statuses;
            ' ex.ToString includes the status message and stack trace, and is logged in place of a
            ' response.
            _addRequestTrack(soapBody, ex.ToString, ("0"), sale_order_id, "CTI")

            Dim row As String() = {sale_order_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Catch ex As Exception

            ' Catches everything else, such as XML parse errors or a missing id or description
            ' element, and logs the same way as the WebException path.
            _addRequestTrack(soapBody, ex.ToString, ("0"), sale_order_id, "CTI")

            Dim row As String() = {sale_order_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Finally
            ' Finally runs even after the Return statements in Try and Catch. If an exception
            ' occurs before the reader or response is assigned, that variable is Nothing and is
            ' skipped.
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Function

    Public Function _sendCtiCargowise(sale_order_id, seller_sku, quantity, tracking_number, base64_tracking_number, carrier_name, is_kit, KitItems, zpl_code, product_id) As Boolean

        ' Sends the same kind of order as _sendCti but as JSON, built from a
        ' wsCTIService.OrderRequest and posted to a fixed Order endpoint. Success is judged only
        ' by the absence of the text "Error" in the reply.
        Dim result As Boolean = True
        Dim wreq As WebRequest
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim bytesSoap() As Byte
        Dim endpoint As String
        Dim JsonRequest As String = ""

        ' Carrier normalisation runs before the Try, so a Nothing carrier_name throws to the
        ' caller instead of being logged. String.Contains is ordinal, and Option Compare Text does
        ' not affect it: "Carrier 99" becomes "99 MINUTOS".
        If carrier_name.ToString.Contains("99") Then
            carrier_name = "99 MINUTOS"
        End If

        ' Because Contains is case-sensitive, "FedEx Express Saver" does not contain "Fedex" and
        ' needs its own test. "Fedex Ground" matches the first test. Both become "FEDEX", but
        ' "FEDEX" or "fedex" input is left as it is.
        If carrier_name.ToString.Contains("Fedex") Or carrier_name.ToString.Contains("FedEx Express Saver") Then
            carrier_name = "FEDEX"
        End If

        'request to API
        Try
            Dim ctiItemsRequest() As wsCTIService.ItemsRequest
            Dim ctiOrderRequest As wsCTIService.OrderRequest
            Dim serializer As Json.DataContractJsonSerializer
            Dim stream As MemoryStream

            ' A kit sizes the array to the row count. With zero kit rows, ReDim to -1 gives an
            ' empty array and the order is sent with no items.
            If is_kit = 1 Then

                ReDim ctiItemsRequest(KitItems.Tables(0).Rows.Count - 1)

                For ite As Integer = 0 To (KitItems.Tables(0).Rows.Count - 1)
                    Dim ctiItemRequest As New wsCTIService.ItemsRequest
                    ' Kit components use P_kit_product_id lowercased. The quantity is P_quantity
                    ' times the ordered quantity, e.g. 4 × 2 = 8.
                    ctiItemRequest.SKU = LCase(KitItems.Tables(0).Rows(ite).Item("P_kit_product_id"))
                    ctiItemRequest.Cantidad = KitItems.Tables(0).Rows(ite).Item("P_quantity") * quantity
                    ctiItemsRequest(ite) = ctiItemRequest
                Next
            Else
                ' The non-kit path always sends a one-element array. Here product_id is
                ' lowercased, unlike in _sendCti.
                ReDim ctiItemsRequest(0)
                Dim ctiItemRequest As New wsCTIService.ItemsRequest
                ctiItemRequest.SKU = LCase(product_id)
                ctiItemRequest.Cantidad = quantity
                ctiItemsRequest(0) = ctiItemRequest

            End If


            ctiOrderRequest = New wsCTIService.OrderRequest
            ' num_guia carries the tracking number. The base64 tracking content and zpl_code are
            ' not part of this request.
            ctiOrderRequest.sale_order_id = sale_order_id
            ctiOrderRequest.num_guia = tracking_number
            ctiOrderRequest.cliente_id = "YOUR_CTI_CLIENT_ID"
            ctiOrderRequest.carrier = carrier_name

            ctiOrderRequest.items = ctiItemsRequest

            ' The JSON property names come from the data contract of wsCTIService.OrderRequest,
            ' not from the VB property spelling used here.
            serializer = New Json.DataContractJsonSerializer(GetType(wsCTIService.OrderRequest))
            stream = New MemoryStream()
            serializer.WriteObject(stream, ctiOrderRequest)

            ' ToArray returns exactly the written bytes; stream.Length is a Long, implicitly
            ' narrowed to Integer for GetString.
            JsonRequest = Encoding.UTF8.GetString(stream.ToArray(), 0, stream.Length)
            ' The endpoint is fixed here, unlike _sendCti, which reads it from the database.
            endpoint = "https://cargowise.ctigroup.com.mx:44443/CTIService.svc/Order"

            bytesSoap = Encoding.UTF8.GetBytes(JsonRequest)

            wreq = WebRequest.Create(endpoint)
            ' A SOAPAction header is still sent although the body is JSON with an application/json
            ' content type.
            wreq.Headers.Add("SOAPAction", "http://tempuri.org/ICTIService/Order")
            wreq.ContentType = "application/json"
            wreq.ContentLength = bytesSoap.Length
            wreq.Method = "POST"
            dataStream = wreq.GetRequestStream()
            dataStream.Write(bytesSoap, 0, bytesSoap.Length)
            dataStream.Close()
            response = wreq.GetResponse()
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()

            ' Logged under the "CTI-CargoWise" tag, with sale_order_id in the fourth argument and
            ' "0" in the third.
            _addRequestTrack(JsonRequest, responseFromServer, "0", sale_order_id, "CTI-CargoWise")

            ' The check is a case-sensitive substring search over the whole reply. Text containing
            ' "Error" anywhere fails; a reply with only "error" in lowercase counts as success.
            If responseFromServer.Contains("Error") Then
                Dim row As String() = {sale_order_id, "ERROR", responseFromServer}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                result = False
            Else
                result = True
            End If

            'CLOSE 
            dataStream.Close()
            reader.Close()
            response.Close()

            Return result

        Catch ex As WebException

            ' JsonRequest starts as "", so an exception thrown before serialization logs an empty
            ' request body.
            _addRequestTrack(JsonRequest, ex.ToString, ("0"), sale_order_id, "CTI-CargoWise")

            Dim row As String() = {sale_order_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Catch ex As Exception

            _addRequestTrack(JsonRequest, ex.ToString, ("0"), sale_order_id, "CTI-CargoWise")

            Dim row As String() = {sale_order_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Finally
            ' Same cleanup as in _sendCti; the Return values already chosen in Try or Catch are
            ' not changed by Finally.
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Function

    Function ValidateServerCertificate(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        ' Accepts a server certificate only when the framework reports no SSL policy errors, which
        ' matches its default decision when no callback is set.
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    Public Function _sendCtiCargowiseOC(ds_productos, container, carrier_name, purcharse_order_id) As Boolean

        ' Sends a purchase-order receipt as JSON: one item per product row, a single container,
        ' and fixed header values. It is posted to the Receipt endpoint and judged by the same
        ' "Error" substring test as _sendCtiCargowise.
        Dim result As Boolean = True
        Dim wreq As WebRequest
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim JsonRequest As String = ""
        Dim endpoint As String
        Dim ds_prod As DataSet
        Dim bytesSoap() As Byte

        'request to API
        Try

            ' ds_productos is late-bound. A value that is not a DataSet throws
            ' InvalidCastException here, inside the Try, so it is logged and returns False.
            ds_prod = ds_productos

            Dim ctiItemsRequest() As wsCTIService.ItemsRequest

            ' With more than one row, every row is copied. Otherwise only row 0 is read, which
            ' gives the same result for exactly one row; zero rows make Rows(0) throw, ending in
            ' the general Catch.
            If ds_prod.Tables(0).Rows.count > 1 Then
                ReDim ctiItemsRequest(ds_prod.Tables(0).Rows.count - 1)

                For row As Integer = 0 To ds_prod.Tables(0).Rows.Count - 1 Step 1

                    Dim ctiItemRequest As New wsCTIService.ItemsRequest

                    ' product_id is lowercased for the SKU, and quantity is copied unchanged and
                    ' converted implicitly to the Cantidad type.
                    ctiItemRequest.SKU = LCase(ds_prod.Tables(0).Rows(row).Item("product_id"))

                    ctiItemRequest.Cantidad = ds_prod.Tables(0).Rows(row).Item("quantity")

                    ctiItemsRequest(row) = ctiItemRequest

                Next

            Else
                ReDim ctiItemsRequest(0)

                Dim ctiItemRequest As New wsCTIService.ItemsRequest
                ctiItemRequest.SKU = LCase(ds_prod.Tables(0).Rows(0).Item("product_id"))
                ctiItemRequest.Cantidad = ds_prod.Tables(0).Rows(0).Item("quantity")
                ctiItemsRequest(0) = ctiItemRequest
            End If

            Dim ctiContenedor() As wsCTIService.ContainersReceiptRequest

            ' Exactly one container is sent. Its number is the container argument, with an empty
            ' seal and an empty type.
            ReDim ctiContenedor(0)

            Dim ctiContenedorRequest As New wsCTIService.ContainersReceiptRequest

            ctiContenedorRequest.num_contenedor = container
            ctiContenedorRequest.num_sello = ""
            ctiContenedorRequest.tipo_contenedor = ""

            ctiContenedor(0) = ctiContenedorRequest

            Dim ctiReceiptRequest As wsCTIService.ReceiptRequest
            Dim serializer As Json.DataContractJsonSerializer
            Dim stream As MemoryStream

            ctiReceiptRequest = New wsCTIService.ReceiptRequest

            ' Header values other than carrier, container and purchase order id are fixed
            ' literals. The totals below stay at 1 whatever the item count.
            ctiReceiptRequest.cliente_id = "YOUR_CTI_CLIENT_ID"
            ctiReceiptRequest.bl = "-"
            ctiReceiptRequest.carrier = carrier_name
            ctiReceiptRequest.contenedores = ctiContenedor
            ' eta is the current local time. DataContractJsonSerializer writes DateTime in its
            ' "\/Date(ms±offset)\/" form, and this function keeps the escaped slashes since no
            ' Replace follows.
            ctiReceiptRequest.eta = Date.Now()
            ctiReceiptRequest.factura = "XXX"
            ctiReceiptRequest.items = ctiItemsRequest
            ctiReceiptRequest.master = "-"
            ' The pedimento field reuses the container number, so the same value appears twice in
            ' the request.
            ctiReceiptRequest.pedimento = container
            ctiReceiptRequest.po = "po"
            ctiReceiptRequest.purchase_order_id = purcharse_order_id
            ctiReceiptRequest.supplier = "YOUR_CTI_SUPPLIER_ID"
            ctiReceiptRequest.total_packages = 1
            ctiReceiptRequest.total_pallets = 1
            ctiReceiptRequest.total_units = 1
            ctiReceiptRequest.vehicle_number = "-"

            serializer = New Json.DataContractJsonSerializer(GetType(wsCTIService.ReceiptRequest))
            stream = New MemoryStream()
            serializer.WriteObject(stream, ctiReceiptRequest)

            ' Same serialize-then-decode step as the other JSON senders. The JSON string is logged
            ' exactly as sent.
            JsonRequest = Encoding.UTF8.GetString(stream.ToArray(), 0, stream.Length)
            endpoint = "https://cargowise.ctigroup.com.mx:44443/CTIService.svc/Receipt"

            bytesSoap = Encoding.UTF8.GetBytes(JsonRequest)

            wreq = WebRequest.Create(endpoint)
            wreq.Headers.Add("SOAPAction", "http://tempuri.org/ICTIService/Receipt")
            wreq.ContentType = "application/json"
            wreq.ContentLength = bytesSoap.Length
            wreq.Method = "POST"
            dataStream = wreq.GetRequestStream()
            dataStream.Write(bytesSoap, 0, bytesSoap.Length)
            dataStream.Close()
            response = wreq.GetResponse()
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()

            ' The purchase order id goes in the fourth argument, as in the other CTI functions,
            ' under the "CTI-CargoWiseOC" tag.
            _addRequestTrack(JsonRequest, responseFromServer, "0", purcharse_order_id, "CTI-CargoWiseOC")

            ' Case-sensitive substring check, the same as in _sendCtiCargowise; the grid row uses
            ' the purchase order id.
            If responseFromServer.Contains("Error") Then
                Dim row As String() = {purcharse_order_id, "ERROR", responseFromServer}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                result = False
            Else
                result = True
            End If

            'CLOSE 
            dataStream.Close()
            reader.Close()
            response.Close()

            Return result

        Catch ex As WebException

            _addRequestTrack(JsonRequest, ex.ToString, ("0"), purcharse_order_id, "CTI-CargoWiseOC")

            Dim row As String() = {purcharse_order_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Catch ex As Exception

            _addRequestTrack(JsonRequest, ex.ToString, ("0"), purcharse_order_id, "CTI-CargoWiseOC")

            Dim row As String() = {purcharse_order_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Finally
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Function

    Public Function _sendEBOXSPAOC(ds_productos, container, carrier_name, purcharse_order_id, pedimento) As Boolean

        ' Sends a purchase-order receipt to the warehouse API as an AtributosEnvioOcLoditec
        ' object, with one RecepcionDetalle line per product row. Success requires the reply's
        ' CodigoMensaje to equal 100; any other code or exception adds a grid row and returns
        ' False.
        Dim result As Boolean = True
        Dim wreq As WebRequest
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim JsonRequest As String = ""
        Dim endpoint As String
        Dim ds_prod As DataSet

        Dim bytesSoap() As Byte
        'request to API

        Try
            ds_prod = ds_productos

            Dim lista_detalle_producto As New List(Of MerchantBLLWPF.Modelos.RecepcionDetalle)
            Dim detalle_producto_loditec As MerchantBLLWPF.Modelos.RecepcionDetalle

            ' Same more-than-one / else pattern as _sendCtiCargowiseOC: one row takes the else
            ' branch, and zero rows throw at Rows(0) into the general Catch.
            If ds_prod.Tables(0).Rows.count > 1 Then
                For i As Integer = 0 To (ds_prod.Tables(0).Rows.count) - 1


                    detalle_producto_loditec = New MerchantBLLWPF.Modelos.RecepcionDetalle
                    ' The product code is the lowercased seller_sku. Cantidad, the EAN code and
                    ' the name are all taken as strings via ToString.
                    detalle_producto_loditec.CodigoProducto = LCase(ds_prod.Tables(0).Rows(i).Item("seller_sku").ToString)
                    detalle_producto_loditec.Cantidad = ds_prod.Tables(0).Rows(i).Item("quantity").ToString
                    ' Packaging "CA" and dispatch type "FIFO" are fixed for every receipt line.
                    detalle_producto_loditec.Embalaje = "CA"
                    detalle_producto_loditec.CodigoEan = ds_prod.Tables(0).Rows(i).Item("codebar").ToString
                    detalle_producto_loditec.NombreProducto = ds_prod.Tables(0).Rows(i).Item("product_name").ToString
                    detalle_producto_loditec.TipoDespacho = "FIFO"
                    lista_detalle_producto.Add(detalle_producto_loditec)

                Next
            Else
                detalle_producto_loditec = New MerchantBLLWPF.Modelos.RecepcionDetalle
                detalle_producto_loditec.CodigoProducto = LCase(ds_prod.Tables(0).Rows(0).Item("seller_sku").ToString)
                detalle_producto_loditec.Cantidad = ds_prod.Tables(0).Rows(0).Item("quantity").ToString
                detalle_producto_loditec.Embalaje = "CA"
                detalle_producto_loditec.CodigoEan = ds_prod.Tables(0).Rows(0).Item("codebar").ToString
                detalle_producto_loditec.NombreProducto = ds_prod.Tables(0).Rows(0).Item("product_name").ToString
                detalle_producto_loditec.TipoDespacho = "FIFO"
                lista_detalle_producto.Add(detalle_producto_loditec)
            End If

            Dim atributos_Envio_Loditec As MerchantBLLWPF.Modelos.AtributosEnvioOcLoditec
            Dim serializer As Json.DataContractJsonSerializer
            Dim stream As MemoryStream

            Dim fecha_orden As String = ""

            ' Only the first row's date_add is used, and it fills both FechaOrden and
            ' FechaDocumento.
            If ds_prod.Tables(0).Rows.Count > 0 Then
                fecha_orden = ds_prod.Tables(0).Rows(0).Item("date_add").ToString
            End If


            ' The purchase order id fills both NumeroOrden and OrdenCompra, and the container
            ' fills NumeroDocumento; CodigoCuenta is the string "101" here.
            atributos_Envio_Loditec = New MerchantBLLWPF.Modelos.AtributosEnvioOcLoditec With {
                .CodigoCuenta = "101",
                .Rut = "",
                .CodigoProveedor = "YOUR_SUPPLIER_CODE",
                .RazonSocial = "COMERCIAL EJEMPLO, SAS",
                .Direccion = "",
                .Comuna = "",
                .TipoOrden = "IM",
                .NumeroOrden = purcharse_order_id,
                .OrdenCompra = purcharse_order_id,
                .FechaOrden = fecha_orden,
                .Procedencia = "CHN",
                .TipoDocumento = "P",
                .NumeroDocumento = container,
                .FechaDocumento = fecha_orden,
                .RecepcionDetalle = lista_detalle_producto
            }

            serializer = New Json.DataContractJsonSerializer(GetType(MerchantBLLWPF.Modelos.AtributosEnvioOcLoditec))
            stream = New MemoryStream()
            serializer.WriteObject(stream, atributos_Envio_Loditec)

            JsonRequest = Encoding.UTF8.GetString(stream.ToArray(), 0, stream.Length)
            ' DataContractJsonSerializer escapes "/" as "\/"; this Replace undoes it, so a date
            ' such as "dd\/mm\/yyyy" reaches the API as "dd/mm/yyyy". It also changes any literal
            ' "\/" sequence inside a product name.
            JsonRequest = JsonRequest.Replace("\/", "/")
            endpoint = "https://apiebox.loditec.cl/api/Recepcion"


            bytesSoap = Encoding.UTF8.GetBytes(JsonRequest)

            wreq = WebRequest.Create(endpoint)
            wreq.ContentType = "application/json"
            ' The API key travels in a custom APIKEY header; the content type is set on both sides
            ' of this line with the same value.
            wreq.Headers.Add("APIKEY", "YOUR_LODITEC_API_KEY")


            wreq.ContentType = "application/json"
            wreq.ContentLength = bytesSoap.Length
            wreq.Method = "POST"
            dataStream = wreq.GetRequestStream()
            dataStream.Write(bytesSoap, 0, bytesSoap.Length)
            dataStream.Close()
            response = wreq.GetResponse()
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()

            ' Argument order differs from the CTI functions: the purchase order id is third and
            ' "0" is fourth, under the "EBOX SPA OC" tag.
            _addRequestTrack(JsonRequest, responseFromServer, purcharse_order_id, "0", "EBOX SPA OC")

            ' A reply that is not valid JSON throws from Json.NET and lands in the general Catch.
            Dim respuesta = JsonConvert.DeserializeObject(Of MerchantBLLWPF.Modelos.AtributosRespuestaEnvioOcLoditec)(responseFromServer)

            ' 100 is the only code treated as accepted; the whole raw reply goes into the grid row
            ' otherwise.
            If respuesta.CodigoMensaje <> 100 Then
                Dim row As String() = {purcharse_order_id, "ERROR", responseFromServer}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                result = False
            Else
                result = True
            End If

            'CLOSE 
            dataStream.Close()
            reader.Close()
            response.Close()

            Return result

        Catch ex As WebException

            _addRequestTrack(JsonRequest, ex.ToString, purcharse_order_id, "0", "EBOX SPA OC")

            Dim row As String() = {purcharse_order_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Catch ex As Exception

            _addRequestTrack(JsonRequest, ex.ToString, purcharse_order_id, "0", "EBOX SPA OC")

            Dim row As String() = {purcharse_order_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Finally
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Function

    Public Function _sendEBOXSPAFullFillmentFBF(TipoOrden, Transfer_id, carrier_name, datagrid, info_to) As Boolean
        ' Stays empty and is sent as TipoLogistica unchanged.
        Dim TipoLogistica As String = ""

        ' The order number is "F" followed by the transfer id, e.g. transfer 5012 gives "F5012",
        ' and it is reused as OrdenCompra.
        Dim numero_orden As String = "F" & Transfer_id.ToString
        Dim cmn As New MySqlCommand
        Dim fecha_orden As String
        Dim tipo_documento As String
        Dim numero_documento As String
        Dim fecha_documento As String
        Dim fechaSolicitadaEntrega As String
        Dim orden_compra As String

        Dim numero_mp As String
        Dim rut_destinatario As String
        Dim destinatario As String
        Dim direccion As String
        Dim comuna As String
        Dim telefono As String
        Dim contacto As String
        Dim nombre_recibe As String
        Dim email As String
        Dim portal As String
        Dim transporte As String
        Dim codigo_cliente As String

        Dim datagrid_detail As DataGridView

        ' Transfers send the literal "Fullfillment" for invoice, guide and ZPL label instead of
        ' real documents.
        Dim factura As String = "Fullfillment"
        Dim guia As String = "Fullfillment"
        Dim etiquetaZpl As String = "Fullfillment"


        ' In DATE_FORMAT, "%/" is not a defined specifier and MySQL emits the character after "%",
        ' so "%d/%m%/%Y" yields day/month/year with slashes.
        cmn.CommandText = "select DATE_FORMAT(a.date_created , '%d/%m%/%Y') as date_add from transfer_header as a where transfer_id=@transfer_id;"
        ' The parameter is added once. The second query below reuses the same command and
        ' parameter after only its text is swapped.
        cmn.Parameters.AddWithValue("@transfer_id", Transfer_id)

        ' These queries run before the Try, so a database error propagates to the caller without
        ' being logged or added to the grid.
        fecha_orden = _execScalar(cmn)
        orden_compra = numero_orden
        tipo_documento = ""
        numero_documento = ""
        fecha_documento = ""

        '    In caso de FBF ( Fullfillment) como es marketplace la fecha de salida es dia siguiente 
        cmn.CommandText = "select DATE_FORMAT(date_add(a.date_created,interval 1 day), '%d/%m%/%Y') as date_add from transfer_header as a where transfer_id=@transfer_id;"
        ' The requested delivery date is the creation date plus one day via DATE_ADD, so a
        ' transfer created on a month's last day is due on the first of the next month.
        fechaSolicitadaEntrega = _execScalar(cmn)

        transporte = carrier_name
        ' The portal and client code "FL01" identify the destination channel for this variant; the
        ' FBM and FBP variants differ only in these two values.
        portal = "https://www.falabella.com/falabella-cl"
        numero_mp = Transfer_id
        rut_destinatario = ""
        ' The recipient data comes from the first row of info_to. An info_to with no rows throws
        ' here, before the Try, straight to the caller.
        destinatario = info_to.Tables(0).Rows(0).Item("reference").ToString
        ' The two address lines are joined with ", " even when address_2 is empty, giving text
        ' such as "Street 1, ".
        direccion = info_to.Tables(0).Rows(0).Item("address_1").ToString & ", " & info_to.Tables(0).Rows(0).Item("address_2").ToString
        comuna = info_to.Tables(0).Rows(0).Item("city").ToString


        contacto = info_to.Tables(0).Rows(0).Item("city").ToString
        ' contacto ends up holding contact_name, the same value as nombre_recibe.
        contacto = info_to.Tables(0).Rows(0).Item("contact_name").ToString
        nombre_recibe = info_to.Tables(0).Rows(0).Item("contact_name").ToString
        telefono = info_to.Tables(0).Rows(0).Item("contact_phone").ToString
        email = info_to.Tables(0).Rows(0).Item("contact_email").ToString

        codigo_cliente = "FL01"

        ' datagrid is late-bound, so any argument that is not a DataGridView throws
        ' InvalidCastException here, before the Try.
        datagrid_detail = datagrid


        'request to API

        Dim wreq As WebRequest
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim JsonRequest As String = ""
        Dim endpoint As String

        Dim result As Boolean = True

        Dim bytesSoap() As Byte

        Try

            Dim lista_detalle_producto As New List(Of MerchantBLLWPF.Modelos.PedidoDetalle)
            Dim detalle_producto_loditec As MerchantBLLWPF.Modelos.PedidoDetalle

            ' More than one grid row reads every row; otherwise only row 0 is read. With no rows
            ' at all, Rows(0) throws inside the Try and is logged.
            If datagrid_detail.Rows.Count > 1 Then
                For elemento = 0 To datagrid_detail.Rows.Count - 1
                    detalle_producto_loditec = New MerchantBLLWPF.Modelos.PedidoDetalle With {
                        .CodigoProducto = LCase(datagrid_detail.Rows(elemento).Cells("seller_sku").Value),
                        .Cantidad = CLng(datagrid_detail.Rows(elemento).Cells("quantity").Value),
                        .Embalaje = "CA",
                        .Almacen = "",
                        .Lote = ""
                    }
                    lista_detalle_producto.Add(detalle_producto_loditec)
                Next
            Else
                detalle_producto_loditec = New MerchantBLLWPF.Modelos.PedidoDetalle With {
                    .CodigoProducto = LCase(datagrid_detail.Rows(0).Cells("seller_sku").Value),
                    .Cantidad = CLng(datagrid_detail.Rows(0).Cells("quantity").Value),
                    .Embalaje = "CA",
                    .Almacen = "",
                    .Lote = ""
                }
                lista_detalle_producto.Add(detalle_producto_loditec)
            End If


            Dim atributos_Envio_Loditec As MerchantBLLWPF.Modelos.AtributosEnvioLoditec
            Dim serializer As Json.DataContractJsonSerializer
            Dim stream As MemoryStream

            ' CodigoCuenta is the number 101 here, not a string as in the receipt sender. Rut and
            ' RazonSocial are sent empty for transfers.
            atributos_Envio_Loditec = New MerchantBLLWPF.Modelos.AtributosEnvioLoditec With {
            .CodigoCuenta = 101,
            .Rut = "",
            .CodigoCliente = codigo_cliente,
            .RazonSocial = "",
            .Direccion = direccion,
            .Comuna = comuna,
            .Telefono = telefono,
            .TipoOrden = TipoOrden,
            .NumeroOrden = numero_orden,
            .FechaOrden = fecha_orden,
            .TipoDocumento = tipo_documento,
            .NumeroDocumento = numero_documento,
            .FechaDocumento = fecha_documento,
            .FechaSolicitadaEntrega = fechaSolicitadaEntrega,
            .Transporte = transporte,
            .Portal = portal,
            .NumeroMp = numero_mp,
            .RutDestinatario = rut_destinatario,
            .Destinatario = destinatario,
            .Contacto = contacto,
            .NombreRecibe = nombre_recibe,
            .Email = email,
            .OrdenCompra = orden_compra,
            .TipoLogistica = TipoLogistica,
            .Factura = factura,
            .Guia = guia,
            .EtiquetaZpl = etiquetaZpl,
            .PedidoDetalle = lista_detalle_producto
        }

            serializer = New Json.DataContractJsonSerializer(GetType(MerchantBLLWPF.Modelos.AtributosEnvioLoditec))
            stream = New MemoryStream()
            serializer.WriteObject(stream, atributos_Envio_Loditec)

            JsonRequest = Encoding.UTF8.GetString(stream.ToArray(), 0, stream.Length)
            ' The same slash unescaping as in _sendEBOXSPAOC, so the dd/mm/yyyy dates from MySQL
            ' arrive with plain slashes.
            JsonRequest = JsonRequest.Replace("\/", "/")
            ' Transfers and sale orders share the SolicitudPedido endpoint; the receipt sender
            ' uses Recepcion instead.
            endpoint = "https://apiebox.loditec.cl/api/SolicitudPedido"

            bytesSoap = Encoding.UTF8.GetBytes(JsonRequest)

            wreq = WebRequest.Create(endpoint)
            wreq.ContentType = "application/json"
            wreq.Headers.Add("APIKEY", "YOUR_LODITEC_API_KEY")


            wreq.ContentType = "application/json"
            wreq.ContentLength = bytesSoap.Length
            wreq.Method = "POST"
            dataStream = wreq.GetRequestStream()
            dataStream.Write(bytesSoap, 0, bytesSoap.Length)
            dataStream.Close()
            response = wreq.GetResponse()
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()


            ' The transfer id is passed third and "0" fourth, matching _sendEBOXSPAOC but not the
            ' sale-order senders.
            _addRequestTrack(JsonRequest, responseFromServer, Transfer_id, "0", "EBOX SPA")

            Dim respuesta = JsonConvert.DeserializeObject(Of MerchantBLLWPF.Modelos.AtributosRespuestaEnvioLoditec)(responseFromServer)

            ' The reply is read as AtributosRespuestaEnvioLoditec, and again only code 100 counts
            ' as accepted.
            If respuesta.CodigoMensaje <> 100 Then
                ' The grid row is keyed by the transfer id rather than the "F"-prefixed order
                ' number sent to the API.
                Dim row As String() = {Transfer_id, "ERROR", responseFromServer}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                result = False
            Else
                result = True
            End If

            'CLOSE 
            dataStream.Close()
            reader.Close()
            response.Close()

            Return result

        Catch ex As WebException

            _addRequestTrack(JsonRequest, ex.ToString, Transfer_id, "0", "EBOX SPA")

            Dim row As String() = {Transfer_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Catch ex As Exception

            _addRequestTrack(JsonRequest, ex.ToString, Transfer_id, "0", "EBOX SPA")

            Dim row As String() = {Transfer_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Finally
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same steps and payload as _sendEBOXSPAFullFillmentFBF; only the portal and the client code
    ''' "ML01" differ.
    ''' </summary>
    Public Function _sendEBOXSPAFullFillmentFBM(TipoOrden, Transfer_id, carrier_name, datagrid, info_to) As Boolean
        Dim TipoLogistica As String = ""

        Dim numero_orden As String = "F" & Transfer_id.ToString
        Dim cmn As New MySqlCommand
        Dim fecha_orden As String
        Dim tipo_documento As String
        Dim numero_documento As String
        Dim fecha_documento As String
        Dim fechaSolicitadaEntrega As String
        Dim orden_compra As String

        Dim numero_mp As String
        Dim rut_destinatario As String
        Dim destinatario As String
        Dim direccion As String
        Dim comuna As String
        Dim telefono As String
        Dim contacto As String
        Dim nombre_recibe As String
        Dim email As String
        Dim portal As String
        Dim transporte As String
        Dim codigo_cliente As String

        Dim datagrid_detail As DataGridView

        Dim factura As String = "Fullfillment"
        Dim guia As String = "Fullfillment"
        Dim etiquetaZpl As String = "Fullfillment"


        ' The date queries, date format and next-day delivery rule are the same as in the FBF
        ' variant, and also run outside the Try.
        cmn.CommandText = "select DATE_FORMAT(a.date_created , '%d/%m%/%Y') as date_add from transfer_header as a where transfer_id=@transfer_id;"
        cmn.Parameters.AddWithValue("@transfer_id", Transfer_id)

        fecha_orden = _execScalar(cmn)
        orden_compra = numero_orden
        tipo_documento = ""
        numero_documento = ""
        fecha_documento = ""

        '    In caso de FBF ( Fullfillment) como es marketplace la fecha de salida es dia siguiente 
        cmn.CommandText = "select DATE_FORMAT(date_add(a.date_created,interval 1 day), '%d/%m%/%Y') as date_add from transfer_header as a where transfer_id=@transfer_id;"
        fechaSolicitadaEntrega = _execScalar(cmn)

        transporte = carrier_name
        ' Marketplace portal for this variant, paired with client code "ML01" below.
        portal = "https://www.mercadolibre.cl"
        numero_mp = Transfer_id
        rut_destinatario = ""
        ' info_to must have at least one row; its first row supplies the recipient, address, city,
        ' contact, phone and email.
        destinatario = info_to.Tables(0).Rows(0).Item("reference").ToString
        direccion = info_to.Tables(0).Rows(0).Item("address_1").ToString & ", " & info_to.Tables(0).Rows(0).Item("address_2").ToString
        comuna = info_to.Tables(0).Rows(0).Item("city").ToString


        ' As in the FBF variant, contacto is overwritten and ends as contact_name.
        contacto = info_to.Tables(0).Rows(0).Item("city").ToString
        contacto = info_to.Tables(0).Rows(0).Item("contact_name").ToString
        nombre_recibe = info_to.Tables(0).Rows(0).Item("contact_name").ToString
        telefono = info_to.Tables(0).Rows(0).Item("contact_phone").ToString
        email = info_to.Tables(0).Rows(0).Item("contact_email").ToString

        codigo_cliente = "ML01"

        datagrid_detail = datagrid


        'request to API

        Dim wreq As WebRequest
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim JsonRequest As String = ""
        Dim endpoint As String

        Dim result As Boolean = True

        Dim bytesSoap() As Byte

        Try

            Dim lista_detalle_producto As New List(Of MerchantBLLWPF.Modelos.PedidoDetalle)
            Dim detalle_producto_loditec As MerchantBLLWPF.Modelos.PedidoDetalle

            ' A single grid row takes the else branch; the result matches the loop for exactly one
            ' row.
            If datagrid_detail.Rows.Count > 1 Then
                For elemento = 0 To datagrid_detail.Rows.Count - 1
                    detalle_producto_loditec = New MerchantBLLWPF.Modelos.PedidoDetalle With {
                        .CodigoProducto = LCase(datagrid_detail.Rows(elemento).Cells("seller_sku").Value),
                        .Cantidad = CLng(datagrid_detail.Rows(elemento).Cells("quantity").Value),
                        .Embalaje = "CA",
                        .Almacen = "",
                        .Lote = ""
                    }
                    lista_detalle_producto.Add(detalle_producto_loditec)
                Next
            Else
                detalle_producto_loditec = New MerchantBLLWPF.Modelos.PedidoDetalle With {
                    .CodigoProducto = LCase(datagrid_detail.Rows(0).Cells("seller_sku").Value),
                    .Cantidad = CLng(datagrid_detail.Rows(0).Cells("quantity").Value),
                    .Embalaje = "CA",
                    .Almacen = "",
                    .Lote = ""
                }
                lista_detalle_producto.Add(detalle_producto_loditec)
            End If


            Dim atributos_Envio_Loditec As MerchantBLLWPF.Modelos.AtributosEnvioLoditec
            Dim serializer As Json.DataContractJsonSerializer
            Dim stream As MemoryStream

            ' Built with the same field mapping as the FBF variant, so a change to the request
            ' shape must be repeated in all three transfer functions.
            atributos_Envio_Loditec = New MerchantBLLWPF.Modelos.AtributosEnvioLoditec With {
            .CodigoCuenta = 101,
            .Rut = "",
            .CodigoCliente = codigo_cliente,
            .RazonSocial = "",
            .Direccion = direccion,
            .Comuna = comuna,
            .Telefono = telefono,
            .TipoOrden = TipoOrden,
            .NumeroOrden = numero_orden,
            .FechaOrden = fecha_orden,
            .TipoDocumento = tipo_documento,
            .NumeroDocumento = numero_documento,
            .FechaDocumento = fecha_documento,
            .FechaSolicitadaEntrega = fechaSolicitadaEntrega,
            .Transporte = transporte,
            .Portal = portal,
            .NumeroMp = numero_mp,
            .RutDestinatario = rut_destinatario,
            .Destinatario = destinatario,
            .Contacto = contacto,
            .NombreRecibe = nombre_recibe,
            .Email = email,
            .OrdenCompra = orden_compra,
            .TipoLogistica = TipoLogistica,
            .Factura = factura,
            .Guia = guia,
            .EtiquetaZpl = etiquetaZpl,
            .PedidoDetalle = lista_detalle_producto
        }

            serializer = New Json.DataContractJsonSerializer(GetType(MerchantBLLWPF.Modelos.AtributosEnvioLoditec))
            stream = New MemoryStream()
            serializer.WriteObject(stream, atributos_Envio_Loditec)

            JsonRequest = Encoding.UTF8.GetString(stream.ToArray(), 0, stream.Length)
            ' Undoes the serializer's "\/" escaping before the request is sent and logged.
            JsonRequest = JsonRequest.Replace("\/", "/")
            endpoint = "https://apiebox.loditec.cl/api/SolicitudPedido"

            bytesSoap = Encoding.UTF8.GetBytes(JsonRequest)

            wreq = WebRequest.Create(endpoint)
            wreq.ContentType = "application/json"
            wreq.Headers.Add("APIKEY", "YOUR_LODITEC_API_KEY")

            wreq.ContentType = "application/json"
            wreq.ContentLength = bytesSoap.Length
            wreq.Method = "POST"
            dataStream = wreq.GetRequestStream()
            dataStream.Write(bytesSoap, 0, bytesSoap.Length)
            dataStream.Close()
            response = wreq.GetResponse()
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()


            ' Logged under the shared "EBOX SPA" tag, so log entries from the three transfer
            ' variants are told apart only by their request body.
            _addRequestTrack(JsonRequest, responseFromServer, Transfer_id, "0", "EBOX SPA")

            Dim respuesta = JsonConvert.DeserializeObject(Of MerchantBLLWPF.Modelos.AtributosRespuestaEnvioLoditec)(responseFromServer)

            If respuesta.CodigoMensaje <> 100 Then
                Dim row As String() = {Transfer_id, "ERROR", responseFromServer}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                result = False
            Else
                result = True
            End If

            'CLOSE 
            dataStream.Close()
            reader.Close()
            response.Close()

            Return result

        Catch ex As WebException

            _addRequestTrack(JsonRequest, ex.ToString, Transfer_id, "0", "EBOX SPA")

            Dim row As String() = {Transfer_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Catch ex As Exception

            _addRequestTrack(JsonRequest, ex.ToString, Transfer_id, "0", "EBOX SPA")

            Dim row As String() = {Transfer_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Finally
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Function


    ''' <summary>
    ''' Same steps and payload as _sendEBOXSPAFullFillmentFBF; only the empty portal and the client
    ''' code "PR01" differ.
    ''' </summary>
    Public Function _sendEBOXSPAFullFillmentFBP(TipoOrden, Transfer_id, carrier_name, datagrid, info_to) As Boolean
        Dim TipoLogistica As String = ""

        Dim numero_orden As String = "F" & Transfer_id.ToString
        Dim cmn As New MySqlCommand
        Dim fecha_orden As String
        Dim tipo_documento As String
        Dim numero_documento As String
        Dim fecha_documento As String
        Dim fechaSolicitadaEntrega As String
        Dim orden_compra As String

        Dim numero_mp As String
        Dim rut_destinatario As String
        Dim destinatario As String
        Dim direccion As String
        Dim comuna As String
        Dim telefono As String
        Dim contacto As String
        Dim nombre_recibe As String
        Dim email As String
        Dim portal As String
        Dim transporte As String
        Dim codigo_cliente As String

        Dim datagrid_detail As DataGridView

        Dim factura As String = "Fullfillment"
        Dim guia As String = "Fullfillment"
        Dim etiquetaZpl As String = "Fullfillment"


        ' Order date and next-day delivery date come from transfer_header through two queries on
        ' one command, before the Try.
        cmn.CommandText = "select DATE_FORMAT(a.date_created , '%d/%m%/%Y') as date_add from transfer_header as a where transfer_id=@transfer_id;"
        cmn.Parameters.AddWithValue("@transfer_id", Transfer_id)

        fecha_orden = _execScalar(cmn)
        orden_compra = numero_orden
        tipo_documento = ""
        numero_documento = ""
        fecha_documento = ""

        '    In caso de FBF ( Fullfillment) como es marketplace la fecha de salida es dia siguiente 
        cmn.CommandText = "select DATE_FORMAT(date_add(a.date_created,interval 1 day), '%d/%m%/%Y') as date_add from transfer_header as a where transfer_id=@transfer_id;"
        fechaSolicitadaEntrega = _execScalar(cmn)

        transporte = carrier_name
        ' This variant sends an empty portal, unlike the FBF and FBM versions.
        portal = ""
        numero_mp = Transfer_id
        rut_destinatario = ""
        destinatario = info_to.Tables(0).Rows(0).Item("reference").ToString
        direccion = info_to.Tables(0).Rows(0).Item("address_1").ToString & ", " & info_to.Tables(0).Rows(0).Item("address_2").ToString
        comuna = info_to.Tables(0).Rows(0).Item("city").ToString


        contacto = info_to.Tables(0).Rows(0).Item("city").ToString
        contacto = info_to.Tables(0).Rows(0).Item("contact_name").ToString
        nombre_recibe = info_to.Tables(0).Rows(0).Item("contact_name").ToString
        telefono = info_to.Tables(0).Rows(0).Item("contact_phone").ToString
        email = info_to.Tables(0).Rows(0).Item("contact_email").ToString

        ' Client code for this variant; it is the same code that _sendEBOXSPA assigns for customer
        ' 112.
        codigo_cliente = "PR01"

        datagrid_detail = datagrid


        'request to API

        Dim wreq As WebRequest
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim JsonRequest As String = ""
        Dim endpoint As String

        Dim result As Boolean = True

        Dim bytesSoap() As Byte

        Try

            Dim lista_detalle_producto As New List(Of MerchantBLLWPF.Modelos.PedidoDetalle)
            Dim detalle_producto_loditec As MerchantBLLWPF.Modelos.PedidoDetalle

            ' A single grid row takes the else branch; an empty grid throws at Rows(0) and is
            ' logged.
            If datagrid_detail.Rows.Count > 1 Then
                For elemento = 0 To datagrid_detail.Rows.Count - 1
                    detalle_producto_loditec = New MerchantBLLWPF.Modelos.PedidoDetalle With {
                        .CodigoProducto = LCase(datagrid_detail.Rows(elemento).Cells("seller_sku").Value),
                        .Cantidad = CLng(datagrid_detail.Rows(elemento).Cells("quantity").Value),
                        .Embalaje = "CA",
                        .Almacen = "",
                        .Lote = ""
                    }
                    lista_detalle_producto.Add(detalle_producto_loditec)
                Next
            Else
                detalle_producto_loditec = New MerchantBLLWPF.Modelos.PedidoDetalle With {
                    .CodigoProducto = LCase(datagrid_detail.Rows(0).Cells("seller_sku").Value),
                    .Cantidad = CLng(datagrid_detail.Rows(0).Cells("quantity").Value),
                    .Embalaje = "CA",
                    .Almacen = "",
                    .Lote = ""
                }
                lista_detalle_producto.Add(detalle_producto_loditec)
            End If

            Dim atributos_Envio_Loditec As MerchantBLLWPF.Modelos.AtributosEnvioLoditec
            Dim serializer As Json.DataContractJsonSerializer
            Dim stream As MemoryStream

            ' Same object layout as the other two transfer senders, with "Fullfillment" literals
            ' in Factura, Guia and EtiquetaZpl.
            atributos_Envio_Loditec = New MerchantBLLWPF.Modelos.AtributosEnvioLoditec With {
            .CodigoCuenta = 101,
            .Rut = "",
            .CodigoCliente = codigo_cliente,
            .RazonSocial = "",
            .Direccion = direccion,
            .Comuna = comuna,
            .Telefono = telefono,
            .TipoOrden = TipoOrden,
            .NumeroOrden = numero_orden,
            .FechaOrden = fecha_orden,
            .TipoDocumento = tipo_documento,
            .NumeroDocumento = numero_documento,
            .FechaDocumento = fecha_documento,
            .FechaSolicitadaEntrega = fechaSolicitadaEntrega,
            .Transporte = transporte,
            .Portal = portal,
            .NumeroMp = numero_mp,
            .RutDestinatario = rut_destinatario,
            .Destinatario = destinatario,
            .Contacto = contacto,
            .NombreRecibe = nombre_recibe,
            .Email = email,
            .OrdenCompra = orden_compra,
            .TipoLogistica = TipoLogistica,
            .Factura = factura,
            .Guia = guia,
            .EtiquetaZpl = etiquetaZpl,
            .PedidoDetalle = lista_detalle_producto
        }

            serializer = New Json.DataContractJsonSerializer(GetType(MerchantBLLWPF.Modelos.AtributosEnvioLoditec))
            stream = New MemoryStream()
            serializer.WriteObject(stream, atributos_Envio_Loditec)

            JsonRequest = Encoding.UTF8.GetString(stream.ToArray(), 0, stream.Length)
            ' Slash unescaping as in the other JSON senders.
            JsonRequest = JsonRequest.Replace("\/", "/")
            endpoint = "https://apiebox.loditec.cl/api/SolicitudPedido"

            bytesSoap = Encoding.UTF8.GetBytes(JsonRequest)

            wreq = WebRequest.Create(endpoint)
            wreq.ContentType = "application/json"
            wreq.Headers.Add("APIKEY", "YOUR_LODITEC_API_KEY")

            wreq.ContentType = "application/json"
            wreq.ContentLength = bytesSoap.Length
            wreq.Method = "POST"
            dataStream = wreq.GetRequestStream()
            dataStream.Write(bytesSoap, 0, bytesSoap.Length)
            dataStream.Close()
            response = wreq.GetResponse()
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()


            ' Transfer id is third and "0" is fourth, as in the sibling transfer functions.
            _addRequestTrack(JsonRequest, responseFromServer, Transfer_id, "0", "EBOX SPA")

            Dim respuesta = JsonConvert.DeserializeObject(Of MerchantBLLWPF.Modelos.AtributosRespuestaEnvioLoditec)(responseFromServer)

            ' Only code 100 is treated as accepted; otherwise the raw reply is shown in the grid.
            If respuesta.CodigoMensaje <> 100 Then
                Dim row As String() = {Transfer_id, "ERROR", responseFromServer}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                result = False
            Else
                result = True
            End If

            'CLOSE 
            dataStream.Close()
            reader.Close()
            response.Close()

            Return result

        Catch ex As WebException

            _addRequestTrack(JsonRequest, ex.ToString, Transfer_id, "0", "EBOX SPA")

            Dim row As String() = {Transfer_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Catch ex As Exception

            _addRequestTrack(JsonRequest, ex.ToString, Transfer_id, "0", "EBOX SPA")

            Dim row As String() = {Transfer_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Finally
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Function

    Public Function _SendEBOXVelocity(TipoOrden, sale_order_id, seller_sku, quantity, tracking_number, base64_tracking_number, carrier_name, is_kit, KitItems, zpl_code, product_id, reference_order_number, customer_id, codebar) As Boolean


        ' Both ids default to 0 when no branch matches, and a 0 is then sent to the order API as
        ' it is.
        Dim integration_type_id As Integer
        Dim delivery_provider_id As Integer

        ' Maps customer_id to an integration type: 113 → 345, 81 → 354, 112 → 10015, 111 → 9, 27 →
        ' 3. customer_id is late-bound and compared numerically.
        If customer_id = 113 Then
            integration_type_id = 345
        ElseIf customer_id = 81 Then
            integration_type_id = 354
        ElseIf customer_id = 112 Then
            integration_type_id = 10015
        ElseIf customer_id = 111 Then
            integration_type_id = 9
        ElseIf customer_id = 27 Then
            integration_type_id = 3
        End If

        ' With Option Compare Text, these = comparisons ignore case, so "starken" or "Bluexpress"
        ' match too. Example: "STARKEN" gives 9, and an unlisted carrier gives 0.
        If carrier_name = "BLUEXPRESS" Then
            delivery_provider_id = 8
        ElseIf carrier_name = "STARKEN" Then
            delivery_provider_id = 9
        ElseIf carrier_name = "Mercadazo" Then
            delivery_provider_id = 34
        End If

        'request to API
        Dim velocity_o As New MerchantBLLWPF.Modelos.AtributosVelocity

        ' The order is marked approved, with no cash-on-delivery amount and a fixed business id
        ' and country id.
        velocity_o.approved = True
        velocity_o.business_id = "YOUR_VELOCITY_BUSINESS_ID"
        velocity_o.cod_total = 0
        velocity_o.country_id = 3

        ' The customer block holds fixed values, not the buyer's data.
        Dim customer_o As New MerchantBLLWPF.Modelos.CustomerVelocity

        customer_o.dni = "101"
        customer_o.document_type_id = 1
        customer_o.email = ""
        customer_o.full_name = "Comercial Ejemplo"
        customer_o.phone_number = ""


        velocity_o.customer = customer_o
        ' In this custom format "T" is copied literally and "zzz" adds the UTC offset, giving text
        ' such as "2024-05-01T14:05:09-04:00".
        velocity_o.delivery_date = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:sszzz")
        velocity_o.delivery_provider_id = delivery_provider_id
        velocity_o.discount = Nothing
        ' Our sale order id is the order_number; the marketplace reference goes in
        ' external_order_id.
        velocity_o.order_number = sale_order_id
        velocity_o.external_order_id = reference_order_number
        velocity_o.guide_id = Nothing
        velocity_o.guide_link = Nothing
        velocity_o.integration_type_id = integration_type_id
        velocity_o.invoiceable = Nothing
        velocity_o.is_last_mile = Nothing

        ' Exactly one item is sent: seller_sku as external_id, codebar as sku, and the ordered
        ' quantity. is_kit and KitItems do not change the payload.
        Dim item_o As MerchantBLLWPF.Modelos.ItemVelocity
        velocity_o.items = New List(Of MerchantBLLWPF.Modelos.ItemVelocity)
        item_o = New MerchantBLLWPF.Modelos.ItemVelocity
        item_o.external_id = seller_sku
        item_o.height = Nothing
        item_o.large = Nothing
        ' Prices are fixed at 1, and dimensions, weight and tax are left as Nothing.
        item_o.price = 1
        item_o.product_id = ""
        item_o.promo_price = 1
        item_o.quantity = quantity
        item_o.sku = codebar
        item_o.tax = Nothing
        item_o.weight = Nothing
        item_o.width = Nothing
        velocity_o.items.Add(item_o)

        velocity_o.notes = ""
        ' The order type is a fixed numeric id.
        velocity_o.order_type_id = 27

        Dim origin_shipping_information_o As New MerchantBLLWPF.Modelos.ShippingInformationVelocity

        ' The origin address is fixed for every order.
        origin_shipping_information_o.address = "Calle Ejemplo 100 bodega 1"
        origin_shipping_information_o.address_line = ""
        origin_shipping_information_o.city = "Quilicura"
        origin_shipping_information_o.city_dane_id = Nothing
        origin_shipping_information_o.country = "Chile"
        origin_shipping_information_o.lat = Nothing
        origin_shipping_information_o.lng = Nothing
        origin_shipping_information_o.state = "RM (Metropolitana)"
        origin_shipping_information_o.zip = Nothing

        velocity_o.origin_shipping_information = origin_shipping_information_o

        velocity_o.payment_method_id = 1
        velocity_o.payment_type_id = Nothing

        Dim shipping_information_o As New MerchantBLLWPF.Modelos.ShippingInformationVelocity

        ' The destination is fixed placeholder text rather than the buyer's address; the label is
        ' uploaded separately by _SendGuidePDFVelocity.
        shipping_information_o.address = "No enviaremos con etiqueta de despacho"
        shipping_information_o.address_line = ""
        shipping_information_o.city = "Sin comuna"
        shipping_information_o.city_dane_id = Nothing
        shipping_information_o.country = "Chile"
        shipping_information_o.lat = Nothing
        shipping_information_o.lng = Nothing
        shipping_information_o.state = "RM (Metropolitana)"
        shipping_information_o.zip = Nothing
        velocity_o.shipping_information = shipping_information_o
        velocity_o.subtotal = Nothing
        ' The total, shipping total and warehouse id are fixed numbers, independent of the item
        ' and quantity sent.
        velocity_o.total = 25000
        velocity_o.total_shipment = 3000
        velocity_o.tracking_link = Nothing
        velocity_o.warehouse_id = 344

        ' Serialization and request writing happen before the Try, so a serialization or
        ' connection failure here propagates to the caller unlogged.
        Dim serializer = New Json.DataContractJsonSerializer(GetType(MerchantBLLWPF.Modelos.AtributosVelocity))
        Dim stream = New MemoryStream()
        serializer.WriteObject(stream, velocity_o)

        Dim JsonRequest = Encoding.UTF8.GetString(stream.ToArray(), 0, stream.Length)
        ' Removes the serializer's "\/" escapes, which also restores slashes in the offset date
        ' text.
        JsonRequest = JsonRequest.Replace("\/", "/")

        Dim endpoint = "https://api.velocity-x.co/orders"
        Dim bytesSoap() As Byte = Encoding.UTF8.GetBytes(JsonRequest)

        Dim wreq = System.Net.WebRequest.Create(endpoint)

        wreq.Method = "POST"
        wreq.ContentType = "application/json"
        wreq.ContentLength = bytesSoap.Length
        ' The access token is sent in a custom header; _SendGuidePDFVelocity sends the same header
        ' for the label upload.
        wreq.Headers.Add("X-Velocity-Access-Token", "YOUR_VELOCITY_ACCESS_TOKEN")

        ' The body is written and the stream closed before GetResponse, which sends the request.
        Dim dataStream = wreq.GetRequestStream()
        dataStream.Write(bytesSoap, 0, bytesSoap.Length)
        dataStream.Close()

        Try
            'get Response
            Dim response = wreq.GetResponse()
            Dim responseFromServer As String = ""

            ' The nested Using blocks dispose the reader and the response stream even if ReadToEnd
            ' throws.
            Using responseStream = response.GetResponseStream()
                Using reader = New System.IO.StreamReader(responseStream)
                    responseFromServer = reader.ReadToEnd()
                End Using
            End Using

            ' The created order's Id from the reply is needed to build the label upload URL; a
            ' reply without an Id leaves idOrden empty.
            Dim respVelocity As MerchantBLLWPF.Modelos.VelocityOrderResponse = JsonConvert.DeserializeObject(Of MerchantBLLWPF.Modelos.VelocityOrderResponse)(responseFromServer)

            Dim idOrden As String
            idOrden = respVelocity.Id

            ' The exchange is logged only after the reply has been parsed, so a parse failure is
            ' logged by the Catch with ex.Message instead.
            _addRequestTrack(JsonRequest, responseFromServer, "0", sale_order_id, "EBOX SPA Velocity Create Order")

            ' CInt(sale_order_id) throws for a non-numeric id, which makes this function return
            ' False even though the order was already created remotely.
            Dim resultPDF = _SendGuidePDFVelocity(idOrden, CStr(base64_tracking_number), CInt(sale_order_id), CStr(tracking_number), "https://api.velocity-x.co", "YOUR_VELOCITY_ACCESS_TOKEN")

            ' The upload result is only written to the console. The function returns True even
            ' when the label upload fails.
            If resultPDF Then
                Console.WriteLine("PDF enviado correctamente.")
            Else
                Console.WriteLine("Error al enviar el PDF.")
            End If

            Return True
        Catch ex As Exception
            ' Logs ex.Message rather than ex.ToString, so there is no stack trace in this log
            ' entry.
            _addRequestTrack(JsonRequest, ex.Message, "0", sale_order_id, "EBOX SPA Velocity Create Order")
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Uploads a shipping label for an existing order as multipart form data to
    ''' {base}/orders/{orderId}/label, with the file and guide_id fields. Returns the HTTP success
    ''' flag. Every failure, including bad input, is logged and returns False instead of throwing.
    ''' _SendEBOXVelocity passes both optional arguments explicitly.
    ''' </summary>
    Public Function _SendGuidePDFVelocity(
    orderId As String,
    base64PDF As String,
    sale_order_id As Integer,
    tracking_number As String,
    Optional velocityBaseUrl As String = "https://api.velocity-x.co",
    Optional velocityToken As String = "JVBERi0xLjMKMyAwIG9iago8PC9UeXBlIC9QYWdlCi9QYXJlbnQgMSAwIFIKL01lZGlhQm94IFswIDAgMjU1LjEyIDIwNi45M10KL1Jlc291cmNlcyAyIDAgUgovQ29udGVudHMgNCAwIFI+PgplbmRvYmoKNCAwIG9iago8PC9GaWx0ZXIgL0ZsYXRlRGVjb2RlIC9MZW5ndGggMTQzNj4+CnN0cmVhbQp4nJ1YTY/bNhC9+1fwmKAxw++P3LS2duvUtnZlbYAEuRTppmjRFkguBfrr+0hKsrzWOFgDi7XpJw4fhzNvhlLs/UJw69m/+BBCsLuF5EZhmD+UsNxK9jdTVnMvhvFf7LA4/WV8Ik9LeP6S/xHYOPP4ZMIEV2FYXoY8Ohoo46N5a7lwE7yME+4MN/G4RhlOcBkV925CoozPn5Becj/lUMbTJ5w+ZVnGI8uguZt4oQxH1DnuJv4rwxE18QQtwxHVijtxRMtwwmzAB6Kj/5XjwY5L98Oj8ZuOvb2VTEpuBeu+srpbfGMlPn5n3xhgy5XBcXgeIut+YyHygCf/Y68OXdX+Uu9fs+5PTGMPDH+DPbiWMCclgtCCp+NRZ4OGC5sNtvVt3db71aZ6x2asIggUbVYELjx4Wi4LT52fhVmnlPGzLCNtLnou4JYQuDM9S9WzrHb31btZfrQ9pULidbTnFFc62xPKzBozZ8ZEyqvyuRy+DIDv49HyoNkXHDQDhv/LAixHZMIMC51MA61XDb/lI53FQyGjpzvzkWs42nsu8ZGiYono0YZ9f2JfFwH7EgMqeDSnKOLCDKhKa56gsWThPBo1t4ZcF+GkAzlXCsHlaFqnrD6FDQ+BZC2F497TcB/RJGyTRtBw2RCxL6nyDBrOm6HhnPfkvnX+TnpNI5kUzVyXHKGMG6inpqkZk4oRuTYkSkV6bau41BfgLHM0DP2LNDUkp1UXYJ8lkWKOqiEueM0rHiVp/Jlu9GFtPTcu5WcU3BQZUjplS1Jl+1IFjiiEafdF0qBFkceQjd7Wq5+fa9tzJZOor2EyGxJii9CiOC2FWqprCUGFfBZH+AaVOZlcdRVfdTX/ASckiZYTAy6kwps5GRGtjFcysvmkk0EzVL2WP/LuR3xwoLlHGab7sWgy75yLVoSlm+XkjnW4lHSJgi9SmCETlwhM7UqgIDdT4hdUJn+doIFHN6Cay3CCIvWUJ+caxFyk0ZC6qB41aX9TFD1VUiuCsxOJCYnqXFgo1GclI9CUVIrk7EvZIbyBw1G0J1HQDO0rFDRnSW8gW6MlOUfDJe2rGErmz6NSIDg0SUui1w20t1LFEpZ0iESKa0Ebl3ESmOewQvArem2FEPH02hp9/wXmWk+Cc2a2T/0VdR7SqEl4njM3Nv9OwjGrDAVbM4nQGdglcSI3htyIF84bAiTdBdhzTcdhqjmODsRUi45qcc4cVzERaJ+jNdYXzhstr6XTWkZEywVqEOJIi5GMcaIoZ9SUKLWKMK4EooWmpnDduBCpCo2bos9bIUs0fd59X+3IEpQuXD5dO2KuIOh+0xdUkKiERP1QQkjjPNoAdAFoAjCcvUZcuoklgj6vk244IhdPrLDetPVqtWn2c7ecS2VT565rtIjmxZQ7zrY5sFWFC+MeX4zbNrsKPzTbpq3W1eENO1R7dl+v24ata7at2H316arNuHw3SZtB51oKbnNzqNsPFb0d+gggB0gq2BSDg/or2/enr0/fn/758sev17EUPORuDqmh+q6ivgNB9hFO2T3uqxcSLWahP+WKjsLSdz9tmHMtWze7zWqzfSl5SDO098jecy/zMtVdvrVjhUO32TcvZV/sHunnO2mym+IcHtmv6nt+aDpEzcemxYFc5XWjU3CW2FCFd+FbdVW7aV4aHMWoHl6LQKd0Ib2r2hWi/L7qWji5YbtmizXYXfW+atcN44zP0r+wEhoyaM+4VMg1Li31+dVP1n1+zSABEdctra9yTHkllAzL1BaWcNxtunrf1dd5RYbUb8Fiunf3b2FW1Q6hwbYNwx2j/lC3EAIh3rCbZl3fVUy9YQ+Pm+1m9dheF/0Q6z71z90TtJGooHMCCQEX9FsbkV9SYTvK9S+BUIyS6ZvHbUeEzI/t5dccxZwugQjxfnsm4P8DVg2OMwplbmRzdHJlYW0KZW5kb2JqCjEgMCBvYmoKPDwvVHlwZSAvUGFnZXMKL0tpZHMgWzMgMCBSIF0KL0NvdW50IDEKL01lZGlhQm94IFswIDAgODQxLjg5IDU5NS4yOF0KPj4KZW5kb2JqCjUgMCBvYmoKPDwvRmlsdGVyIC9GbGF0ZURlY29kZSAvTGVuZ3RoIDM2ND4+CnN0cmVhbQp4nF1Sy26DMBC88xU+pocITBqCJYRESZA49KHSfgCBJUUqBhly4O+7u3bSqkhY47FndlZrPy+Ppe4X4b+ZsalgEV2vWwPzeDUNiDNceu3JULR9s7gdr81QT56P4mqdFxhK3Y1ekvjveDYvZhWbrB3P8OD5r6YF0+uL2HzmFe6r6zR9wwB6EYGXpqKFDn2e6+mlHkD4LNuWLZ73y7pFze+Nj3UCEfJe2izN2MI81Q2YWl/AS4IgFUlRpB7o9t9ZZBXn7u/VQ4FLgF/qJXGEOD7gEgYhEUoiViETMiZiR8SjJXIiSKKsRO6QyFx9MkVMMW4FpboFaL5qg+UClmXkE7siGWEqEkisi9jVOhHe22QR4ZjuhDljxfyOW8hYGzF+srwinDO/Z88T48OR8jtP4pX1PHJf7Ckt7zwlYedJOZXzpLaV86ScqrA4dt1ztzQOejD3OTdXY3DE/Kp4tjTVXsP94U3jRCr6fwB/DbapCmVuZHN0cmVhbQplbmRvYmoKNiAwIG9iago8PC9UeXBlIC9Gb250Ci9CYXNlRm9udCAvSGVsdmV0aWNhLUJvbGQKL1N1YnR5cGUgL1R5cGUxCi9FbmNvZGluZyAvV2luQW5zaUVuY29kaW5nCi9Ub1VuaWNvZGUgNSAwIFIKPj4KZW5kb2JqCjcgMCBvYmoKPDwvVHlwZSAvRm9udAovQmFzZUZvbnQgL0hlbHZldGljYQovU3VidHlwZSAvVHlwZTEKL0VuY29kaW5nIC9XaW5BbnNpRW5jb2RpbmcKL1RvVW5pY29kZSA1IDAgUgo+PgplbmRvYmoKOCAwIG9iago8PC9UeXBlIC9Gb250Ci9CYXNlRm9udCAvQ291cmllcgovU3VidHlwZSAvVHlwZTEKL0VuY29kaW5nIC9XaW5BbnNpRW5jb2RpbmcKL1RvVW5pY29kZSA1IDAgUgo+PgplbmRvYmoKMiAwIG9iago8PAovUHJvY1NldCBbL1BERiAvVGV4dCAvSW1hZ2VCIC9JbWFnZUMgL0ltYWdlSV0KL0ZvbnQgPDwKL0YxIDYgMCBSCi9GMiA3IDAgUgovRjMgOCAwIFIKPj4KL1hPYmplY3QgPDwKPj4KPj4KZW5kb2JqCjkgMCBvYmoKPDwKL1Byb2R1Y2VyIChGUERGIDEuODIpCi9DcmVhdGlvbkRhdGUgKEQ6MjAyNTAyMjUxNDI1MDgpCj4+CmVuZG9iagoxMCAwIG9iago8PAovVHlwZSAvQ2F0YWxvZwovUGFnZXMgMSAwIFIKL09wZW5BY3Rpb24gWzMgMCBSIC9GaXRIIG51bGxdCi9QYWdlTGF5b3V0IC9TaW5nbGVQYWdlCj4+CmVuZG9iagp4cmVmCjAgMTEKMDAwMDAwMDAwMCA2NTUzNSBmIAowMDAwMDAxNjI0IDAwMDAwIG4gCjAwMDAwMDI0ODcgMDAwMDAgbiAKMDAwMDAwMDAwOSAwMDAwMCBuIAowMDAwMDAwMTE3IDAwMDAwIG4gCjAwMDAwMDE3MTEgMDAwMDAgbiAKMDAwMDAwMjE0NSAwMDAwMCBuIAowMDAwMDAyMjYzIDAwMDAwIG4gCjAwMDAwMDIzNzYgMDAwMDAgbiAKMDAwMDAwMjYxMSAwMDAwMCBuIAowMDAwMDAyNjg3IDAwMDAwIG4gCnRyYWlsZXIKPDwKL1NpemUgMTEKL1Jvb3QgMTAgMCBSCi9JbmZvIDkgMCBSCj4+CnN0YXJ0eHJlZgoyNzkyCiUlRU9GCg==") As Boolean

        Try
            ' 1) Validaciones
            If String.IsNullOrWhiteSpace(orderId) Then Throw New ArgumentException("orderId requerido")
            ' Validation failures throw ArgumentException, caught by the general Catch below, so
            ' the caller sees False and a log entry.
            If String.IsNullOrWhiteSpace(base64PDF) Then Throw New ArgumentException("base64PDF requerido")
            If String.IsNullOrWhiteSpace(tracking_number) Then Throw New ArgumentException("tracking_number requerido")

            ' 2) Limpiar prefijo data-uri si viene (data:application/pdf;base64,....)
            Dim b64 As String = base64PDF
            ' A data URI such as "data:application/pdf;base64,QUJD" is cut after the first comma
            ' to "QUJD". Plain base64 has no comma and no "data:" prefix, so it is left as it is.
            Dim comaIdx As Integer = b64.IndexOf(","c)
            If b64.StartsWith("data:", StringComparison.OrdinalIgnoreCase) AndAlso comaIdx > -1 Then
                b64 = b64.Substring(comaIdx + 1)
            End If

            ' 3) Convertir a bytes
            Dim fileBytes As Byte() = Convert.FromBase64String(b64)

            ' 4) Construir cliente y request
            Using client As New Net.Http.HttpClient()
                ' A request taking longer than 60 seconds is cancelled and throws, which is
                ' handled by the general Catch.
                client.Timeout = TimeSpan.FromSeconds(60)
                ' The token comes from the parameter, so the caller decides which credentials are
                ' used.
                client.DefaultRequestHeaders.Add("X-Velocity-Access-Token", velocityToken)

                ' TrimEnd removes trailing slashes from the base URL, so a base given with or
                ' without a final "/" yields a single slash before "orders".
                Dim endpoint As String = $"{velocityBaseUrl.TrimEnd("/"c)}/orders/{orderId}/label"

                Using form As New Net.Http.MultipartFormDataContent()
                    ' file
                    Dim byteContent As New Net.Http.ByteArrayContent(fileBytes)
                    ' The part is declared as application/pdf whatever bytes were decoded; the
                    ' content is not checked.
                    byteContent.Headers.ContentType = New Net.Http.Headers.MediaTypeHeaderValue("application/pdf")
                    ' The file goes in the form field "file" with the file name "label.pdf", and
                    ' the tracking number is sent as the guide_id text field.
                    form.Add(byteContent, "file", "label.pdf")

                    ' guide_id
                    form.Add(New Net.Http.StringContent(tracking_number), "guide_id")

                    ' Request
                    Dim response As Net.Http.HttpResponseMessage = client.PostAsync(endpoint, form).GetAwaiter().GetResult()
                    ' The reply body is read whether or not the status indicates success, so error
                    ' details from the API are kept in the log.
                    Dim responseText As String = response.Content.ReadAsStringAsync().GetAwaiter().GetResult()

                    ' This is the only log call here whose third argument depends on the outcome:
                    ' "1" for a success status, "0" otherwise. The status code and body are joined
                    ' into one text.
                    _addRequestTrack($"POST {endpoint} (multipart form-data)", $"HTTP {CInt(response.StatusCode)} - {responseText}", If(response.IsSuccessStatusCode, "1", "0"), sale_order_id, "Velocity Upload Label")

                    ' Returning inside the Using blocks still disposes the form content and the
                    ' HttpClient.
                    Return response.IsSuccessStatusCode

                End Using
            End Using

        Catch ex As FormatException
            ' FormatException comes from Convert.FromBase64String when the label text, after
            ' stripping, is not valid base64.
            _addRequestTrack("Velocity Upload Label - Base64 inválido", ex.Message, "0", sale_order_id, "Velocity Upload Label ERROR")
            Return False
        Catch ex As Exception
            ' Catches validation errors, timeouts and connection failures; only ex.Message is
            ' logged.
            _addRequestTrack("Velocity Upload Label - Excepción", ex.Message, "0", sale_order_id, "Velocity Upload Label ERROR")
            Return False
        End Try

    End Function

    'EBOX SPA
    Public Function _sendEBOXSPA(TipoOrden, sale_order_id, seller_sku, quantity, tracking_number, base64_tracking_number, carrier_name, is_kit, KitItems, zpl_code, product_id, reference_order_number, customer_id) As Boolean

        ' In VB.NET, "Dim a, b As New T" creates a separate new instance for each variable, so
        ' each query gets its own command and parameters.
        Dim cmn, cmn_sale_order, cmn_sale_order_to, cmn_date_actual As New MySqlCommand
        Dim dts_sku, dts_sale_order, dts_sale_order_to As DataSet

        ' Product details for product_id are loaded into dts_sku before the Try.
        cmn.CommandText = "select product_id,product_name,weight,height,width,length,seller_sku,is_kit from product where product_id = @product_id;"
        cmn.Parameters.AddWithValue("@product_id", product_id)

        ' Shipping recipient, address, city and phone for the order come from sale_order_header;
        ' the date uses the same day/month/year DATE_FORMAT pattern as the transfer queries.
        cmn_sale_order_to.CommandText = "SELECT
            a.sale_order_id,
            a.shipping_recipient,
            a.shipping_address1,
            a.shipping_address2,
            a.shipping_city,
            a.shipping_state,
            a.shippinig_statecode,
            a.shipping_zipcode,
            a.shipping_neighborhood,
            a.shipping_municipality,
            a.shipping_phone,
            a.shipping_cost,
            a.comments,
            DATE_FORMAT(a.date_add , '%d/%m%/%Y') as date_add
            FROM
            sale_order_header AS a
            WHERE
            a.sale_order_id = @sale_order_id;"
        cmn_sale_order_to.Parameters.AddWithValue("@sale_order_id", sale_order_id)

        ' _GetDataSet runs outside the Try, so a database error propagates to the caller.
        dts_sku = _GetDataSet(cmn, "info_product")

        dts_sale_order_to = _GetDataSet(cmn_sale_order_to, "info_to")

        cmn_date_actual.CommandText = "select DATE_FORMAT(a.date_add , '%d/%m%/%Y') as date_add from sale_order_header as a where sale_order_id=@sale_order_id;"
        cmn_date_actual.Parameters.AddWithValue("@sale_order_id", sale_order_id)

        Dim numero_orden As String
        ' An order id with no sale_order_header row has no Rows(0), and this line throws to the
        ' caller before anything is sent.
        Dim fecha_orden As String = dts_sale_order_to.Tables(0).Rows(0).Item("date_add").ToString
        Dim tipo_documento As String = ""
        Dim numero_documento As String = ""
        Dim fecha_documento As String = ""
        Dim fechaSolicitadaEntrega As String
        Dim orden_compra As String = ""

        numero_orden = CStr(sale_order_id)
        tipo_documento = ""
        numero_documento = ""
        fecha_documento = ""
        ' Sale orders request delivery on the order date itself, whereas the transfer functions
        ' add one day.
        fechaSolicitadaEntrega = fecha_orden
        orden_compra = ""

        Dim numero_mp As String
        Dim rut_destinatario As String
        Dim destinatario As String
        Dim direccion As String
        Dim comuna As String
        Dim telefono As String
        Dim contacto As String
        Dim nombre_recibe As String
        Dim email As String = ""
        Dim portal As String = ""
        Dim transporte As String = carrier_name
        Dim codigo_cliente As String = ""

        Dim factura As String = ""
        Dim guia As String = ""
        Dim etiquetaZpl As String = ""

        ' Any customer_id other than 27, 112 or 111 leaves the portal and client code empty in the
        ' request.
        If customer_id = 27 Then '# MERCADO LIBRE
            portal = "https://www.mercadolibre.cl"
            codigo_cliente = "ML01"
        ElseIf customer_id = 112 Then '# PARIS
            portal = "https://www.paris.cl/"
            codigo_cliente = "PR01"
        ElseIf customer_id = 111 Then '# FALABELLA
            portal = "https://www.falabella.com/falabella-cl"
            codigo_cliente = "FL01"
        End If


        ' The marketplace reference is sent as both NumeroMp and OrdenCompra.
        numero_mp = reference_order_number
        rut_destinatario = ""
        destinatario = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_recipient").ToString
        direccion = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_address1").ToString & ", " & dts_sale_order_to.Tables(0).Rows(0).Item("shipping_address2").ToString
        ' The city is uppercased and trimmed, so " city one " becomes "CITY ONE".
        comuna = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_city").ToString.ToUpper.Trim
        contacto = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_city").ToString.ToUpper.Trim
        ' contacto ends up holding the recipient name, the same value as nombre_recibe.
        contacto = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_recipient").ToString
        nombre_recibe = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_recipient").ToString
        telefono = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_phone").ToString


        'request to API

        Dim bytesSoap() As Byte
        Dim result As Boolean = True

        Dim wreq As WebRequest
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim JsonRequest As String = ""
        Dim endpoint As String

        Try

            Dim lista_detalle_producto As New List(Of MerchantBLLWPF.Modelos.PedidoDetalle)
            Dim detalle_producto_loditec As MerchantBLLWPF.Modelos.PedidoDetalle

            ' Kits expand into one line per component row; the kit table must have seller_sku and
            ' P_quantity columns. Example: P_quantity 2 and quantity 3 give Cantidad 6 after CLng.
            If is_kit = 1 Then

                For elemento = 0 To (KitItems.Tables(0).Rows.Count - 1)
                    detalle_producto_loditec = New MerchantBLLWPF.Modelos.PedidoDetalle With {
                        .CodigoProducto = LCase(KitItems.Tables(0).Rows(elemento).Item("seller_sku")),
                        .Cantidad = CLng(KitItems.Tables(0).Rows(elemento).Item("P_quantity") * quantity),
                        .Embalaje = "CA",
                        .Almacen = "",
                        .Lote = ""
                    }
                    lista_detalle_producto.Add(detalle_producto_loditec)
                Next
            Else
                ' The non-kit line uses the seller_sku argument lowercased, not the product table
                ' loaded above.
                detalle_producto_loditec = New MerchantBLLWPF.Modelos.PedidoDetalle With {
                    .CodigoProducto = LCase(seller_sku),
                    .Cantidad = CLng(quantity),
                    .Embalaje = "CA",
                    .Almacen = "",
                    .Lote = ""
                }
                lista_detalle_producto.Add(detalle_producto_loditec)

            End If


            Dim atributos_Envio_Loditec As MerchantBLLWPF.Modelos.AtributosEnvioLoditec
            Dim serializer As Json.DataContractJsonSerializer
            Dim stream As MemoryStream

            ' The order id goes as NumeroOrden, the tracking number as Guia and the ZPL code as
            ' EtiquetaZpl; the company name is fixed.
            atributos_Envio_Loditec = New MerchantBLLWPF.Modelos.AtributosEnvioLoditec With {
            .CodigoCuenta = 101,
            .Rut = "",
            .CodigoCliente = codigo_cliente,
            .RazonSocial = "COMERCIAL EJEMPLO, SAS",
            .Direccion = direccion,
            .Comuna = comuna,
            .Telefono = telefono,
            .TipoOrden = TipoOrden,
            .NumeroOrden = sale_order_id,
            .FechaOrden = fecha_orden,
            .TipoDocumento = tipo_documento,
            .NumeroDocumento = numero_documento,
            .FechaDocumento = fecha_documento,
            .FechaSolicitadaEntrega = fechaSolicitadaEntrega,
            .Transporte = transporte,
            .Portal = portal,
            .NumeroMp = numero_mp,
            .RutDestinatario = rut_destinatario,
            .Destinatario = destinatario,
            .Contacto = contacto,
            .NombreRecibe = nombre_recibe,
            .Email = email,
            .OrdenCompra = numero_mp,
            .TipoLogistica = "",
            .Factura = factura,
            .Guia = tracking_number,
            .EtiquetaZpl = zpl_code,
            .PedidoDetalle = lista_detalle_producto
        }

            serializer = New Json.DataContractJsonSerializer(GetType(MerchantBLLWPF.Modelos.AtributosEnvioLoditec))
            stream = New MemoryStream()
            serializer.WriteObject(stream, atributos_Envio_Loditec)

            JsonRequest = Encoding.UTF8.GetString(stream.ToArray(), 0, stream.Length)
            ' Slash unescaping as in the other JSON senders, so the dd/mm/yyyy dates arrive with
            ' plain slashes.
            JsonRequest = JsonRequest.Replace("\/", "/")
            ' Only this function reads the base URL from the Loditec.Url app setting. When the key
            ' is absent, If() falls back to the fixed host, and "/api/SolicitudPedido" is appended
            ' in both cases.
            endpoint = If(System.Configuration.ConfigurationManager.AppSettings("Loditec.Url"), "https://apiebox.loditec.cl") & "/api/SolicitudPedido"

            bytesSoap = Encoding.UTF8.GetBytes(JsonRequest)

            wreq = WebRequest.Create(endpoint)
            wreq.ContentType = "application/json"
            wreq.Headers.Add("APIKEY", "YOUR_LODITEC_API_KEY")

            wreq.ContentType = "application/json"
            wreq.ContentLength = bytesSoap.Length
            wreq.Method = "POST"
            dataStream = wreq.GetRequestStream()
            dataStream.Write(bytesSoap, 0, bytesSoap.Length)
            dataStream.Close()
            response = wreq.GetResponse()
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()


            ' The sale order id is fourth and "0" third here, the reverse of the transfer and
            ' receipt functions.
            _addRequestTrack(JsonRequest, responseFromServer, "0", sale_order_id, "EBOX SPA")

            Dim respuesta = JsonConvert.DeserializeObject(Of MerchantBLLWPF.Modelos.AtributosRespuestaEnvioLoditec)(responseFromServer)

            ' Only code 100 counts as accepted; otherwise the raw reply goes into the grid row
            ' keyed by sale_order_id.
            If respuesta.CodigoMensaje <> 100 Then
                Dim row As String() = {sale_order_id, "ERROR", responseFromServer}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                result = False
            Else
                result = True
            End If

            'CLOSE 
            dataStream.Close()
            reader.Close()
            response.Close()

            Return result

        Catch ex As WebException

            _addRequestTrack(JsonRequest, ex.ToString, "0", sale_order_id, "EBOX SPA")

            Dim row As String() = {sale_order_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Catch ex As Exception

            _addRequestTrack(JsonRequest, ex.ToString, "0", sale_order_id, "EBOX SPA")

            Dim row As String() = {sale_order_id, "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Finally
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Function
    ''' <summary>
    ''' Same as _sendEBOXSPA for ids carrying "GC". String.Replace is case-sensitive and removes
    ''' every occurrence: "GC1234" becomes "1234" for database lookups, logging and grid rows, while
    ''' the request keeps "GC1234".
    ''' </summary>
    Public Function _sendEBOXSPAGC(TipoOrden, sale_order_id, seller_sku, quantity, tracking_number, base64_tracking_number, carrier_name, is_kit, KitItems, zpl_code, product_id, reference_order_number, customer_id, comments) As Boolean

        Dim cmn, cmn_sale_order, cmn_sale_order_to, cmn_date_actual As New MySqlCommand
        Dim dts_sku, dts_sale_order, dts_sale_order_to As DataSet

        cmn.CommandText = "select product_id,product_name,weight,height,width,length,seller_sku,is_kit from product where product_id = @product_id;"
        cmn.Parameters.AddWithValue("@product_id", product_id)

        cmn_sale_order_to.CommandText = "SELECT
            a.sale_order_id,
            a.shipping_recipient,
            a.shipping_address1,
            a.shipping_address2,
            a.shipping_city,
            a.shipping_state,
            a.shippinig_statecode,
            a.shipping_zipcode,
            a.shipping_neighborhood,
            a.shipping_municipality,
            a.shipping_phone,
            a.shipping_cost,
            a.comments,
            DATE_FORMAT(a.date_add , '%d/%m%/%Y') as date_add
            FROM
            sale_order_header AS a
            WHERE
            a.sale_order_id = @sale_order_id;"
        ' sale_order_id must be a String at run time for the late-bound Replace call; the stripped
        ' id is what the header query matches.
        cmn_sale_order_to.Parameters.AddWithValue("@sale_order_id", sale_order_id.replace("GC", ""))

        dts_sku = _GetDataSet(cmn, "info_product")

        dts_sale_order_to = _GetDataSet(cmn_sale_order_to, "info_to")

        cmn_date_actual.CommandText = "select DATE_FORMAT(a.date_add , '%d/%m%/%Y') as date_add from sale_order_header as a where sale_order_id=@sale_order_id;"
        cmn_date_actual.Parameters.AddWithValue("@sale_order_id", sale_order_id.replace("GC", ""))

        Dim numero_orden As String
        ' As in _sendEBOXSPA, a missing header row throws here before the Try.
        Dim fecha_orden As String = dts_sale_order_to.Tables(0).Rows(0).Item("date_add").ToString
        Dim tipo_documento As String = ""
        Dim numero_documento As String = ""
        Dim fecha_documento As String = ""
        Dim fechaSolicitadaEntrega As String
        Dim orden_compra As String = ""

        ' NumeroOrden in the request uses sale_order_id with its prefix intact, unlike the
        ' database lookups.
        numero_orden = CStr(sale_order_id)
        tipo_documento = ""
        numero_documento = ""
        fecha_documento = ""
        fechaSolicitadaEntrega = fecha_orden
        orden_compra = ""

        Dim numero_mp As String
        Dim rut_destinatario As String
        Dim destinatario As String
        Dim direccion As String
        Dim comuna As String
        Dim telefono As String
        Dim contacto As String
        Dim nombre_recibe As String
        Dim email As String = ""
        Dim portal As String = ""
        Dim transporte As String = carrier_name
        Dim codigo_cliente As String = ""

        Dim factura As String = ""
        Dim guia As String = ""
        Dim etiquetaZpl As String = ""

        ' The customer id to portal and client code mapping is the same as in _sendEBOXSPA; other
        ' ids leave both empty.
        If customer_id = 27 Then '# MERCADO LIBRE
            portal = "https://www.mercadolibre.cl"
            codigo_cliente = "ML01"
        ElseIf customer_id = 112 Then '# PARIS
            portal = "https://www.paris.cl/"
            codigo_cliente = "PR01"
        ElseIf customer_id = 111 Then '# FALABELLA
            portal = "https://www.falabella.com/falabella-cl"
            codigo_cliente = "FL01"
        End If


        numero_mp = reference_order_number
        rut_destinatario = ""
        destinatario = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_recipient").ToString
        ' Address and city handling match _sendEBOXSPA: lines joined with ", ", and the city
        ' uppercased and trimmed.
        direccion = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_address1").ToString & ", " & dts_sale_order_to.Tables(0).Rows(0).Item("shipping_address2").ToString
        comuna = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_city").ToString.ToUpper.Trim
        contacto = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_city").ToString.ToUpper.Trim
        contacto = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_recipient").ToString
        nombre_recibe = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_recipient").ToString
        telefono = dts_sale_order_to.Tables(0).Rows(0).Item("shipping_phone").ToString


        'request to API

        Dim bytesSoap() As Byte
        Dim result As Boolean = True

        Dim wreq As WebRequest
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim JsonRequest As String = ""
        Dim endpoint As String

        Try

            Dim lista_detalle_producto As New List(Of MerchantBLLWPF.Modelos.PedidoDetalle)
            Dim detalle_producto_loditec As MerchantBLLWPF.Modelos.PedidoDetalle

            ' Kit expansion is the same as in _sendEBOXSPA, multiplying each component's
            ' P_quantity by the ordered quantity.
            If is_kit = 1 Then

                For elemento = 0 To (KitItems.Tables(0).Rows.Count - 1)

                    detalle_producto_loditec = New MerchantBLLWPF.Modelos.PedidoDetalle With {
                        .CodigoProducto = LCase(KitItems.Tables(0).Rows(elemento).Item("seller_sku")),
                        .Cantidad = CLng(KitItems.Tables(0).Rows(elemento).Item("P_quantity") * quantity),
                        .Embalaje = "CA",
                        .Almacen = "",
                        .Lote = ""
                    }
                    lista_detalle_producto.Add(detalle_producto_loditec)
                Next
            Else
                detalle_producto_loditec = New MerchantBLLWPF.Modelos.PedidoDetalle With {
                    .CodigoProducto = LCase(seller_sku),
                    .Cantidad = CLng(quantity),
                    .Embalaje = "CA",
                    .Almacen = "",
                    .Lote = ""
                }
                lista_detalle_producto.Add(detalle_producto_loditec)

            End If


            Dim atributos_Envio_Loditec As MerchantBLLWPF.Modelos.AtributosEnvioLoditec
            Dim serializer As Json.DataContractJsonSerializer
            Dim stream As MemoryStream

            ' Differs from _sendEBOXSPA in Guia, which is sent empty here instead of carrying the
            ' tracking number.
            atributos_Envio_Loditec = New MerchantBLLWPF.Modelos.AtributosEnvioLoditec With {
            .CodigoCuenta = 101,
            .Rut = "",
            .CodigoCliente = codigo_cliente,
            .RazonSocial = "COMERCIAL EJEMPLO, SAS",
            .Direccion = direccion,
            .Comuna = comuna,
            .Telefono = telefono,
            .TipoOrden = TipoOrden,
            .NumeroOrden = sale_order_id,
            .FechaOrden = fecha_orden,
            .TipoDocumento = tipo_documento,
            .NumeroDocumento = numero_documento,
            .FechaDocumento = fecha_documento,
            .FechaSolicitadaEntrega = fechaSolicitadaEntrega,
            .Transporte = transporte,
            .Portal = portal,
            .NumeroMp = numero_mp,
            .RutDestinatario = rut_destinatario,
            .Destinatario = destinatario,
            .Contacto = contacto,
            .NombreRecibe = nombre_recibe,
            .Email = email,
            .OrdenCompra = numero_mp,
            .TipoLogistica = "",
            .Factura = factura,
            .Guia = "",
            .EtiquetaZpl = zpl_code,
             .PedidoDetalle = lista_detalle_producto
         }

            serializer = New Json.DataContractJsonSerializer(GetType(MerchantBLLWPF.Modelos.AtributosEnvioLoditec))
            stream = New MemoryStream()
            serializer.WriteObject(stream, atributos_Envio_Loditec)

            JsonRequest = Encoding.UTF8.GetString(stream.ToArray(), 0, stream.Length)
            JsonRequest = JsonRequest.Replace("\/", "/")
            ' This endpoint is fixed and does not read the Loditec.Url setting that _sendEBOXSPA
            ' uses.
            endpoint = "https://apiebox.loditec.cl/api/SolicitudPedido"

            bytesSoap = Encoding.UTF8.GetBytes(JsonRequest)

            wreq = WebRequest.Create(endpoint)
            wreq.ContentType = "application/json"
            wreq.Headers.Add("APIKEY", "YOUR_LODITEC_API_KEY")

            wreq.ContentType = "application/json"
            wreq.ContentLength = bytesSoap.Length
            wreq.Method = "POST"
            dataStream = wreq.GetRequestStream()
            dataStream.Write(bytesSoap, 0, bytesSoap.Length)
            dataStream.Close()
            response = wreq.GetResponse()
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()


            ' Log entries and grid rows use the id without "GC", so they line up with the
            ' sale_order_header row rather than the number sent to the API.
            _addRequestTrack(JsonRequest, responseFromServer, "0", sale_order_id.replace("GC", ""), "EBOX SPA")

            Dim respuesta = JsonConvert.DeserializeObject(Of MerchantBLLWPF.Modelos.AtributosRespuestaEnvioLoditec)(responseFromServer)

            ' Only code 100 counts as accepted, the same as the other warehouse API senders.
            If respuesta.CodigoMensaje <> 100 Then
                Dim row As String() = {sale_order_id.replace("GC", ""), "ERROR", responseFromServer}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                result = False
            Else
                result = True
            End If

            'CLOSE 
            dataStream.Close()
            reader.Close()
            response.Close()

            Return result

        Catch ex As WebException

            _addRequestTrack(JsonRequest, ex.ToString, "0", sale_order_id.replace("GC", ""), "EBOX SPA")

            Dim row As String() = {sale_order_id.replace("GC", ""), "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Catch ex As Exception

            _addRequestTrack(JsonRequest, ex.ToString, "0", sale_order_id.replace("GC", ""), "EBOX SPA")

            Dim row As String() = {sale_order_id.replace("GC", ""), "ERROR", ex.ToString()}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)

            result = False
            Return result

        Finally
            If reader IsNot Nothing Then reader.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Function

End Module
