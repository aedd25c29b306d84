' Builds SOAP envelopes by hand for three Estafeta web services: label creation, rate quotation
' and shipment tracking. It posts them over HTTP and interprets the replies. Each public function
' follows the same path: it assembles the XML string with caller values passed through XmlText,
' reads the endpoint URL from m_configuration via _execScalar, and installs
' ValidateServerCertificate as the certificate check. It then POSTs the UTF-8 bytes, reads the
' reply, hands it to _addRequestTrack and parses it. The label and tracking calls return the raw
' reply or "0", and the rate call returns service nodes or Nothing. Option Compare Text makes the
' string comparisons below case-insensitive.
Option Compare Text

Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Net.Security
Imports System.Security
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' The module keeps no fields; the only state that lasts between calls is the process-wide
''' certificate callback that each request assigns.
''' </summary>
Module ModelEstafeta

    ''' <summary>
    ''' Requests one shipping label for a sale order and returns the service's response XML, or "0"
    ''' when resultCode is not "0" or a WebException occurs. info_to, info_from and info_product are
    ''' DataSets whose first row of the first table supplies the destination, origin and product
    ''' columns read below, and quantity scales the content and reference strings. The parameters
    ''' are untyped, so every column access, comparison and multiplication below is late-bound.
    ''' </summary>
    Public Function _createEstafetaLabel(sale_order_id, info_to, info_from, info_product, quantity) As String
        Dim xmlDoc As New XmlDocument()
        Dim requestWriter As Stream
        Dim request As WebRequest
        Dim response As WebResponse
        Dim responseData As Stream
        Dim responseReader As StreamReader
        Dim sentXml As String
        Dim responseXml As String

        Dim XMLbyte() As Byte
        Dim newCmdT As String
        Dim isKit As Integer
        Dim reference As String

        Dim dt As DataSet
        Dim maxWeight As Double
        Dim sWS As MerchantBLLWPF.wsEstafeta.EstafetaLabelService
        Dim soapReq As MerchantBLLWPF.wsEstafeta.EstafetaLabelRequest
        Dim shipping_recipient As String

        ' A product counts as a kit only when is_kit equals "1"; DBNull or any other value gives
        ' 0, so a missing flag is handled as a single product.
        If IsDBNull(info_product.Tables(0).Rows(0).Item("is_kit")) Then
            isKit = 0
        Else
            If info_product.Tables(0).Rows(0).Item("is_kit") = "1" Then
                isKit = 1
            Else
                isKit = 0
            End If
        End If

        ' Both strings start empty so the kit loop can append one entry per component.
        newCmdT = ""
        reference = ""
        ' For kits, each component row from _getKitItems adds its seller_sku and p_kit_product_id,
        ' with the per-kit p_quantity multiplied by the ordered quantity and a trailing "/".
        ' Example: quantity 2 with components A1 (p_quantity 3) and B2 (p_quantity 1) gives
        ' content "A1:6/B2:2/".
        If isKit = 1 Then
            dt = _getKitItems(info_product.Tables(0).Rows(0).Item("product_id"))

            For Each dr As DataRow In dt.Tables(0).Rows
                newCmdT += dr.Item("seller_sku") & ":" & (dr.Item("p_quantity") * quantity) & "/"
                reference += dr.Item("p_kit_product_id") & ":" & (dr.Item("p_quantity") * quantity) & "/"
            Next
        Else
            ' A single product yields one entry with no trailing slash; for example, SKU "X9" with
            ' quantity 4 gives "X9:4", and the reference uses product_id in the same form.
            newCmdT = info_product.Tables(0).Rows(0).Item("seller_sku") & ":" & quantity
            reference = info_product.Tables(0).Rows(0).Item("product_id") & ":" & quantity
        End If

        ' A string longer than 25 characters is cut to its first 23. A 30-character content is
        ' sent as 23 characters, while one of 24 or 25 stays whole, so long kit lists can lose
        ' trailing components.
        If Len(newCmdT) > 25 Then
            newCmdT = newCmdT.Substring(0, 23)
        End If

        ' The reference follows the same rule: it is cut to 23 characters only when it exceeds 25.
        If Len(reference) > 25 Then
            reference = reference.Substring(0, 23)
        End If

        ' The weight sent is capped at 70; a product weight of 85 goes out as 70, while 12.5
        ' passes unchanged.
        If info_product.Tables(0).Rows(0).Item("weight") > 70 Then
            maxWeight = 70
        Else
            maxWeight = info_product.Tables(0).Rows(0).Item("weight")
        End If

        sWS = New MerchantBLLWPF.wsEstafeta.EstafetaLabelService
        soapReq = New MerchantBLLWPF.wsEstafeta.EstafetaLabelRequest

        soapReq.customerNumber = "YOUR_ACCOUNT_NUMBER"
        soapReq.login = "YOUR_ACCOUNT_NUMBER"
        soapReq.paperType = 1
        soapReq.password = "YOUR_PASSWORD"
        soapReq.quadrant = 0
        soapReq.suscriberId = "YOUR_SUBSCRIBER_ID"

        ' contactName receives the recipient cut to 30 characters, whereas corporateName further
        ' down reads the untruncated column again.
        shipping_recipient = info_to.Tables(0).Rows(0).Item("shipping_recipient").ToString
        If shipping_recipient.Length > 30 Then
            shipping_recipient = shipping_recipient.Substring(0, 30)
        End If


        ' A fixed SOAP-encoded createLabel request carrying exactly one label description. Each
        ' interpolated column goes through XmlText so characters such as & or < in names and
        ' addresses stay valid XML, while maxWeight is concatenated directly as a number.
        sentXml = "<soapenv:Envelope xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:est=""http://estafetalabel.webservices.estafeta.com"">
           <soapenv:Header/>
           <soapenv:Body>
              <est:createLabel soapenv:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/"">
                 <in0 xsi:type=""dto:EstafetaLabelRequest"" xmlns:dto=""http://dto.estafetalabel.webservices.estafeta.com"">
                    <customerNumber xsi:type=""xsd:string"">YOUR_ACCOUNT_NUMBER</customerNumber>
                    <!--1 or more repetitions:-->
                    <labelDescriptionList xsi:type=""dto:LabelDescriptionList"">
                       <aditionalInfo xsi:type=""xsd:string"">so:" & XmlText(sale_order_id) & "</aditionalInfo>
                       <content xsi:type=""xsd:string"">" & XmlText(newCmdT) & "</content>
                       <contentDescription xsi:type=""xsd:string"">" & XmlText(info_product.Tables(0).Rows(0).Item("product_name")) & "</contentDescription>
                       <costCenter xsi:type=""xsd:string"">12345</costCenter>
                       <deliveryToEstafetaOffice xsi:type=""xsd:boolean"">False</deliveryToEstafetaOffice>
                       <destinationCountryId xsi:type=""xsd:string"">MX</destinationCountryId>
                       <destinationInfo xsi:type=""dto:DestinationInfo"">
                          <address1 xsi:type=""xsd:string"">" & XmlText(info_to.Tables(0).Rows(0).Item("shipping_address1")) & "</address1>
                          <address2 xsi:type=""xsd:string"">" & XmlText(info_to.Tables(0).Rows(0).Item("shipping_address2")) & "</address2>
                          <cellPhone xsi:type=""xsd:string"">" & XmlText(info_to.Tables(0).Rows(0).Item("shipping_phone")) & "</cellPhone>
                          <city xsi:type=""xsd:string"">" & XmlText(info_to.Tables(0).Rows(0).Item("shipping_city")) & "</city>
                          <contactName xsi:type=""xsd:string"">" & XmlText(shipping_recipient) & "</contactName>
                          <corporateName xsi:type=""xsd:string"">" & XmlText(info_to.Tables(0).Rows(0).Item("shipping_recipient")) & "</corporateName>
                          <customerNumber xsi:type=""xsd:string"">0000000</customerNumber>
                          <neighborhood xsi:type=""xsd:string"">" & XmlText(info_to.Tables(0).Rows(0).Item("shipping_neighborhood")) & "</neighborhood>
                          <phoneNumber xsi:type=""xsd:string"">" & XmlText(info_to.Tables(0).Rows(0).Item("shipping_phone")) & "</phoneNumber>
                          <state xsi:type=""xsd:string"">" & XmlText(info_to.Tables(0).Rows(0).Item("shipping_state")) & "</state>
                          <valid xsi:type=""xsd:boolean"">True</valid>
                          <zipCode xsi:type=""xsd:string"">" & XmlText(info_to.Tables(0).Rows(0).Item("shipping_zipcode")) & "</zipCode>
                       </destinationInfo>
                       <numberOfLabels xsi:type=""xsd:int"">1</numberOfLabels>
                       <officeNum xsi:type=""xsd:string"">465</officeNum>
                       <originInfo xsi:type=""dto:OriginInfo"">
                          <address1 xsi:type=""xsd:string"">" & XmlText(info_from.Tables(0).Rows(0).Item("address_1")) & "</address1>
                          <address2 xsi:type=""xsd:string"">___</address2>
                          <cellPhone xsi:type=""xsd:string"">" & XmlText(info_from.Tables(0).Rows(0).Item("contact_phone")) & "</cellPhone>
                          <city xsi:type=""xsd:string"">" & XmlText(info_from.Tables(0).Rows(0).Item("city")) & "</city>
                          <contactName xsi:type=""xsd:string"">" & XmlText(info_from.Tables(0).Rows(0).Item("contact_name")) & "</contactName>
                          <corporateName xsi:type=""xsd:string"">" & XmlText(info_from.Tables(0).Rows(0).Item("company")) & "</corporateName>
                          <customerNumber xsi:type=""xsd:string"">YOUR_ACCOUNT_NUMBER</customerNumber>
                          <neighborhood xsi:type=""xsd:string"">" & XmlText(info_from.Tables(0).Rows(0).Item("address_2")) & "</neighborhood>
                          <phoneNumber xsi:type=""xsd:string"">" & XmlText(info_from.Tables(0).Rows(0).Item("contact_phone")) & "</phoneNumber>
                          <state xsi:type=""xsd:string"">" & XmlText(info_from.Tables(0).Rows(0).Item("statecode")) & "</state>
                          <valid xsi:type=""xsd:boolean"">True</valid>
                          <zipCode xsi:type=""xsd:string"">" & XmlText(info_from.Tables(0).Rows(0).Item("zipcode")) & "</zipCode>
                       </originInfo>
                       <originZipCodeForRouting xsi:type=""xsd:string"">" & XmlText(info_from.Tables(0).Rows(0).Item("zipcode")) & "</originZipCodeForRouting>
                       <parcelTypeId xsi:type=""xsd:int"">1</parcelTypeId>
                       <reference xsi:type=""xsd:string"">" & XmlText(reference) & "</reference>
                       <returnDocument xsi:type=""xsd:boolean"">False</returnDocument>
                       <serviceTypeId xsi:type=""xsd:string"">70</serviceTypeId>
                       <valid xsi:type=""xsd:boolean"">True</valid>
                       <weight xsi:type=""xsd:float"">" & maxWeight & "</weight>
                    </labelDescriptionList>
                    <labelDescriptionListCount xsi:type=""xsd:int"">1</labelDescriptionListCount>
                    <login xsi:type=""xsd:string"">YOUR_ACCOUNT_NUMBER</login>
                    <paperType xsi:type=""xsd:int"">1</paperType>
                    <password xsi:type=""xsd:string"">YOUR_PASSWORD</password>
                    <quadrant xsi:type=""xsd:int"">0</quadrant>
                    <suscriberId xsi:type=""xsd:string"">YOUR_SUBSCRIBER_ID</suscriberId>
                    <valid xsi:type=""xsd:boolean"">True</valid>
                 </in0>
              </est:createLabel>
           </soapenv:Body>
        </soapenv:Envelope>"

        ' Only WebException is caught below. A failure in the configuration query, a reply that
        ' does not parse, or a reply without a resultCode element propagates to the caller instead
        ' of producing "0".
        Try
            Dim cmd As New MySqlConnector.MySqlCommand

            ' The endpoint is read from configuration on every call, so changing that row
            ' redirects the next request without rebuilding.
            cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_ESTAFETACREATELABEL';"
            Dim webservice_url = _execScalar(cmd)

            ' ContentLength must count bytes, not characters, so the envelope is encoded first;
            ' any non-ASCII character in a name or address takes more than one byte in UTF-8.
            XMLbyte = System.Text.Encoding.UTF8.GetBytes(sentXml)

            ' Validate the web server certificate returned
            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate

            ' Create the web request  
            request = WebRequest.Create(webservice_url)
            ' Adding Headers, do not remove the empty "" below.
            request.Headers.Add("SOAPAction", "")
            ' Adding Content-type
            request.ContentType = "text/xml; charset=utf-8"
            ' Adding Content-length
            request.ContentLength = XMLbyte.Length
            ' The method, headers, content type and length are all set before GetRequestStream,
            ' because the request begins sending once its stream is obtained.
            request.Method = "POST"

            ' Get Stream object 
            requestWriter = request.GetRequestStream()
            ' Write SOAP XML data to Stream object 
            requestWriter.Write(XMLbyte, 0, XMLbyte.Length)
            ' Closing the writer completes the request body; GetResponse is called only after
            ' that.
            requestWriter.Close()
            ' Get response 
            response = request.GetResponse()
            ' Get response stream 
            responseData = response.GetResponseStream()
            ' ReadToEnd loads the whole reply into responseXml before the streams and response are
            ' closed.
            responseReader = New StreamReader(responseData)
            responseXml = responseReader.ReadToEnd()
            responseData.Close()
            responseReader.Close()
            response.Close()

            ' The sent and received XML go to _addRequestTrack with the sale order id before
            ' parsing, so a reply is passed on even if reading resultCode then fails.
            _addRequestTrack(sentXml, responseXml, "0", sale_order_id, "Estafeta")

            xmlDoc.LoadXml(responseXml)

            ' Only the first resultCode element is examined. If none exists, Item(0) returns
            ' Nothing and reading InnerXml throws, which the WebException handler does not catch.
            Dim result = xmlDoc.GetElementsByTagName("resultCode")(0).InnerXml

            ' Any code other than "0" is shown in a message box and the return value becomes "0",
            ' the same marker the exception path returns; on success the full response XML is
            ' returned.
            If result <> "0" Then
                MsgBox("Ocurrio un error al enviar WS Estafeta: " & result)
                responseXml = "0"
            End If

            Return responseXml
        Catch ex As WebException
            ' On a transport or HTTP error, the exception text is passed to _addRequestTrack in
            ' place of a reply and shown to the user before "0" is returned.
            _addRequestTrack(sentXml, ex.ToString(), "0", sale_order_id, "Estafeta")
            MsgBox("Ocurrio un error al enviar WS Estafeta: " & ex.ToString())
            responseXml = "0"

            Return responseXml
        End Try
    End Function

    ''' <summary>
    ''' Asks the rate service for package quotes between two zip codes using the given dimensions
    ''' and weight. Returns the TipoServicio nodes of the reply, or Nothing on any failure;
    ''' sale_order_id is used only when passing the exchange to _addRequestTrack.
    ''' </summary>
    Public Function _getEstafetaRate(sale_order_id, length, width, height, weight, from_zipcode, to_zipcode) As XmlNodeList
        Dim xmlDoc As New XmlDocument()
        Dim requestWriter As Stream
        Dim request As WebRequest
        Dim response As WebResponse
        Dim responseData As Stream
        Dim responseReader As StreamReader
        Dim sentXml As String
        Dim responseXml As String

        Dim XMLbyte() As Byte

        ' esLista is fixed to true and esFrecuencia to false. One origin and one destination zip
        ' code are sent, and the four package values are inserted as given after XML escaping,
        ' with no conversion.
        sentXml = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:est=""http://www.estafeta.com/"">
                   <soapenv:Header/>
                   <soapenv:Body>
                      <est:FrecuenciaCotizador>
                         <est:idusuario>YOUR_USER_ID</est:idusuario>
                         <!--Optional:-->
                         <est:usuario>YOUR_ACCOUNT_NUMBER</est:usuario>
                         <!--Optional:-->
                         <est:contra>YOUR_PASSWORD</est:contra>
                         <est:esFrecuencia>false</est:esFrecuencia>
                         <est:esLista>true</est:esLista>
                         <!--Optional:-->
                         <est:tipoEnvio>
                            <est:EsPaquete>true</est:EsPaquete>
                            <est:Largo>" & XmlText(length) & "</est:Largo>
                            <est:Peso>" & XmlText(weight) & "</est:Peso>
                            <est:Alto>" & XmlText(height) & "</est:Alto>
                            <est:Ancho>" & XmlText(width) & "</est:Ancho>
                         </est:tipoEnvio>
                         <!--Optional:-->
                         <est:datosOrigen>
                            <!--Zero or more repetitions:-->
                            <est:string>" & XmlText(from_zipcode) & "</est:string>
                         </est:datosOrigen>
                         <!--Optional:-->
                         <est:datosDestino>
                            <!--Zero or more repetitions:-->
                            <est:string>" & XmlText(to_zipcode) & "</est:string>
                         </est:datosDestino>
                      </est:FrecuenciaCotizador>
                   </soapenv:Body>
                </soapenv:Envelope>"

        ' Unlike the label call, every exception type is caught here, so the caller only ever
        ' receives a node list or Nothing.
        Try
            Dim cmd As New MySqlConnector.MySqlCommand

            ' The rate endpoint comes from its own configuration row, separate from the label and
            ' tracking endpoints.
            cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_ESTAFETARATESERVICE';"
            Dim webservice_url = _execScalar(cmd)

            XMLbyte = System.Text.Encoding.UTF8.GetBytes(sentXml)

            ' Validate the web server certificate returned
            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate

            ' Create the web request  
            request = WebRequest.Create(webservice_url)
            ' Adding Headers
            request.Headers.Add("SOAPAction", "http://www.estafeta.com/FrecuenciaCotizador")
            ' Adding Content-type
            request.ContentType = "text/xml; charset=utf-8"
            ' Adding Content-length
            request.ContentLength = XMLbyte.Length
            request.Method = "POST"

            ' Get Stream object 
            requestWriter = request.GetRequestStream()
            ' Write SOAP XML data to Stream object 
            requestWriter.Write(XMLbyte, 0, XMLbyte.Length)
            requestWriter.Close()
            ' Get response 
            response = request.GetResponse()
            ' Get response stream 
            responseData = response.GetResponseStream()
            responseReader = New StreamReader(responseData)
            responseXml = responseReader.ReadToEnd()
            responseData.Close()
            responseReader.Close()
            response.Close()

            ' As in the label call, the exchange goes to _addRequestTrack before the reply is
            ' parsed; the catch block below shows a message without calling it.
            _addRequestTrack(sentXml, responseXml, "0", sale_order_id, "Estafeta")

            xmlDoc.LoadXml(responseXml)

            ' Success means the first Error element holds "000". A reply without that element
            ' makes Item(0) Nothing, so reading InnerXml throws and lands in the catch block.
            Dim result = xmlDoc.GetElementsByTagName("Error").Item(0).InnerXml

            If result = "000" Then
                Dim xNdFull = xmlDoc.GetElementsByTagName("TipoServicio")

                ' The node list comes from GetElementsByTagName on xmlDoc. It is empty, not
                ' Nothing, when a successful reply contains no TipoServicio elements.
                Return xNdFull
            Else
                MsgBox("No se pudo consultar informacion de tarifas Estafeta", MsgBoxStyle.Information, "Aviso")

                Return Nothing
            End If
        Catch ex As Exception
            ' Network, configuration and parse errors end here with the same message as a
            ' non-"000" code, so the return value alone cannot tell them apart.
            MsgBox("No se pudo consultar informacion de tarifas Estafeta", MsgBoxStyle.Information, "Aviso")

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Queries the tracking service for one waybill and returns the reply XML, or "0" when
    ''' errorCode is not "0" or any exception occurs.
    ''' </summary>
    Public Function _getEstafetaTracking(sale_order_id, tracking_number) As String
        Dim xmlDoc As New XmlDocument()
        Dim requestWriter As Stream
        Dim request As WebRequest
        Dim response As WebResponse
        Dim responseData As Stream
        Dim responseReader As StreamReader
        Dim sentXml As String
        Dim responseXml As String

        Dim XMLbyte() As Byte

        ' The waybill range uses tracking_number as both its initial and final waybill, so the
        ' range spans that single waybill; every include flag in the search configuration is sent
        ' as 0.
        sentXml = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:est=""http://www.estafeta.com/"">
            <soapenv:Header/>
            <soapenv:Body>
                <est:ExecuteQuery>
                    <!--Optional:-->
                    <est:suscriberId>YOUR_TRACKING_SUBSCRIBER_ID</est:suscriberId>
                    <!--Optional:-->
                    <est:login>YOUR_ACCOUNT_NUMBER</est:login>
                    <!--Optional:-->
                    <est:password>YOUR_PASSWORD</est:password>
                    <!--Optional:-->
                    <est:searchType>
                    <!--Optional:-->
                    <est:waybillRange>
                        <!--Optional:-->
                        <est:initialWaybill>" & XmlText(tracking_number) & "</est:initialWaybill>
                        <!--Optional:-->
                        <est:finalWaybill>" & XmlText(tracking_number) & "</est:finalWaybill>
                    </est:waybillRange>
                    <!--Optional:-->
                    <est:waybillList>
                        <!--Optional:-->
                        <est:waybillType>R</est:waybillType>
                        <!--Optional:-->
                        <est:waybills>
                            <!--Zero or more repetitions:-->
                            <est:string>201505906741C604100756</est:string>
                        </est:waybills>
                    </est:waybillList>
                    <!--Optional:-->
                    <est:type>R</est:type>
                    </est:searchType>
                    <!--Optional:-->
                    <est:searchConfiguration>
                    <est:includeDimensions>0</est:includeDimensions>
                    <est:includeWaybillReplaceData>0</est:includeWaybillReplaceData>
                    <est:includeReturnDocumentData>0</est:includeReturnDocumentData>
                    <est:includeMultipleServiceData>0</est:includeMultipleServiceData>
                    <est:includeInternationalData>0</est:includeInternationalData>
                    <est:includeSignature>0</est:includeSignature>
                    <est:includeCustomerInfo>0</est:includeCustomerInfo>
                    <!--Optional:-->
                    <est:historyConfiguration>
                        <est:includeHistory>0</est:includeHistory>
                        <!--Optional:-->
                        <est:historyType>ALL</est:historyType>
                    </est:historyConfiguration>
                    <!--Optional:-->
                    <est:filterType>
                        <est:filterInformation>0</est:filterInformation>
                        <!--Optional:-->
                        <est:filterType>?</est:filterType>
                    </est:filterType>

                    </est:searchConfiguration>
                </est:ExecuteQuery>
            </soapenv:Body>
        </soapenv:Envelope>"


        ' Every exception, not only WebException, is caught below, passed to _addRequestTrack and
        ' turned into "0", so this function does not throw for network or parse failures.
        Try
            Dim cmd As New MySqlConnector.MySqlCommand

            ' The tracking endpoint has its own configuration row, read on every call like the
            ' other two.
            cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_ESTAFETACONSULTAENVIOS';"
            Dim webservice_url = _execScalar(cmd)

            XMLbyte = System.Text.Encoding.UTF8.GetBytes(sentXml)

            ' Validate the web server certificate returned
            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate

            ' Create the web request  
            request = WebRequest.Create(webservice_url)
            ' Adding Headers
            request.Headers.Add("SOAPAction", "http://www.estafeta.com/ExecuteQuery")
            ' Adding Content-type
            request.ContentType = "text/xml; charset=utf-8"
            ' Adding Content-length
            request.ContentLength = XMLbyte.Length
            ' The request follows the same sequence as the label call: headers and length first,
            ' then the body is written and closed, then the response is read.
            request.Method = "POST"

            ' Get Stream object 
            requestWriter = request.GetRequestStream()
            ' Write SOAP XML data to Stream object 
            requestWriter.Write(XMLbyte, 0, XMLbyte.Length)
            requestWriter.Close()
            ' Get response 
            response = request.GetResponse()
            ' Get response stream 
            responseData = response.GetResponseStream()
            responseReader = New StreamReader(responseData)
            responseXml = responseReader.ReadToEnd()
            responseData.Close()
            responseReader.Close()
            response.Close()

            ' The exchange goes to _addRequestTrack before parsing, so the raw reply is passed on
            ' even when errorCode is missing.
            _addRequestTrack(sentXml, responseXml, "0", sale_order_id, "Estafeta")

            xmlDoc.LoadXml(responseXml)

            ' The outcome is read from the first errorCode element; a missing element throws and
            ' is handled by the catch block below.
            Dim result = xmlDoc.GetElementsByTagName("errorCode").Item(0).InnerXml

            If result <> "0" Then
                MsgBox("Ocurrio un error al enviar WS Estafeta: " & result)
                responseXml = "0"
            End If

            ' Callers must compare the result with "0" themselves, since both service errors and
            ' exceptions return that marker instead of raising.
            Return responseXml
        Catch ex As Exception
            _addRequestTrack(sentXml, ex.ToString(), "0", sale_order_id, "Estafeta")
            MsgBox("Ocurrio un error al enviar WS Estafeta: " & ex.ToString())
            responseXml = "0"

            Return responseXml
        End Try
    End Function

    ''' <summary>
    ''' Concatenating with "" turns any value into text, so Nothing becomes an empty string before
    ''' escaping. SecurityElement.Escape then replaces &lt;, &gt;, &amp;, " and ' with XML entities,
    ''' keeping caller data from altering the envelope structure.
    ''' </summary>
    Private Function XmlText(ByVal value As Object) As String
        Return SecurityElement.Escape("" & value)
    End Function

    ''' <summary>
    ''' Assigned as the certificate callback before each request. It accepts the server certificate
    ''' only when the framework reports no SSL policy errors, so a name mismatch or an untrusted
    ''' chain fails the request with a WebException. ServicePointManager's callback is process-wide,
    ''' so the assignment also covers other HTTPS requests in the same application.
    ''' </summary>
    Private Function ValidateServerCertificate(ByVal sender As Object, ByVal certification As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function
End Module
